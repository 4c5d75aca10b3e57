Namespace LibLorbetoWin
Public Class clsSpecialFolders
    ''' <summary>
    ''' The program's folder in the user's local application data, without the version folder
    ''' that Application.LocalUserAppDataPath adds: ...\Company\Product.
    ''' </summary>
    Public Function LocalAppFolderNoVersion() As String
        LocalAppFolderNoVersion = IO.Path.Combine(App.App.AppdataLocal, Application.CompanyName, Application.ProductName)
    End Function
End Class

Public Class clsFindSettingsFolder
    ''' <summary>
    ''' The program's own folder when ContainsThisFilename stands there (a portable install), else
    ''' its local application data folder, made first when CreateIfMissing is set.
    ''' </summary>
    Public Function FindSettingsFolder(ByVal ContainsThisFilename As String, ByVal CreateIfMissing As Boolean) As String
        If cFile.FileExists(IO.Path.Combine(App.App.Path, ContainsThisFilename)) Then
            FindSettingsFolder = App.App.Path
        Else
            FindSettingsFolder = cSpecialFolders.LocalAppFolderNoVersion
            If CreateIfMissing Then cFile.MkMissingDir(FindSettingsFolder)
        End If
    End Function
End Class
End Namespace
