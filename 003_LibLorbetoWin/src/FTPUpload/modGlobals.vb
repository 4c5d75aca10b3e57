Namespace LibLorbetoWin.FTPUpload
''' <summary>
''' The FTP sites shared by the upload and download forms.
''' </summary>
Public Module modGlobals
    Public cSites As New clsSites
End Module
End Namespace
