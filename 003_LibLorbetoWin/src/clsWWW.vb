Namespace LibLorbetoWin
''' <summary>
''' Pages of the maker's web sites, opened in the user's browser, and the links of its update files.
''' </summary>
Public Class clsWWW
    ''' <summary>
    ''' The maker's site, ending in "/". The LorbetoSite setting points it elsewhere.
    ''' </summary>
    Public ReadOnly Property SiteAddress As String
        Get
            SiteAddress = cSettings.sGet("LorbetoSite", "https://www.lorbeto.com/")
        End Get
    End Property

    ''' <summary>
    ''' The file on the maker's site that holds the newest version of ProgName, for example
    ''' updates/yNotes/version.txt; the beta one is in updates/yNotes/beta/. Installers sit beside it.
    ''' </summary>
    Public Function GenVersionLink(ByVal ProgName As String, ByVal Beta As Boolean) As String
        GenVersionLink = UpdateFolder(ProgName, Beta) & "version.txt"
    End Function

    ''' <summary>
    ''' The text that describes the newest version, beside the version file.
    ''' </summary>
    Public Function GenDetailsLink(ByVal ProgName As String, ByVal Beta As Boolean) As String
        GenDetailsLink = UpdateFolder(ProgName, Beta) & "details.txt"
    End Function

    Private Function UpdateFolder(ByVal ProgName As String, ByVal Beta As Boolean) As String
        UpdateFolder = SiteAddress & "updates/" & ProgName & "/" & If(Beta, "beta/", "")
    End Function

    Public Sub WebSiteVisit(ByVal URL As String)
        cFile.RunFile(URL)
    End Sub

    Public Sub VisitLorbetoCom(ByVal Page As String)
        WebSiteVisit(SiteAddress & Page)
    End Sub

    Public Sub VisitLorbetoComAu(ByVal Page As String)
        WebSiteVisit("https://www.lorbeto.com.au/" & Page)
    End Sub
End Class
End Namespace
