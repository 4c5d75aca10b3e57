Imports FluentFTP

Namespace LibLorbetoWin
''' <summary>
''' One FTP connection through the FluentFTP package, for the upload and download forms.
''' Transfers report through TransferProgress, and name each new file through TransferringFile.
''' Connecting, changing folder and downloading one file throw on failure. Folder and multi-file
''' transfers log a failure and return False, and take a relative remote folder from the folder
''' the login starts in.
''' </summary>
Public Class clsFTPFluent
    Private mvarFTP As New FtpClient
    Private mvarLoginFolder As String = "/"
    Private mvarLastPath As String = ""

    Public Event TransferProgress(ByVal Bytestransferred As Long, ByVal PercentTransferred As Integer, ByVal FileNumber As Integer, ByVal FileCount As Integer, ByVal LocalPath As String)
    Public Event TransferringFile(ByVal ActualFilename As String)

    ''' <summary>
    ''' Logs in, over explicit TLS when SSL is set. Throws when the server cannot be reached or
    ''' refuses the login.
    ''' </summary>
    Public Function OpenConnection(ByVal Address As String, ByVal Port As Integer, ByVal Login As String, ByVal Password As String, ByVal SSL As Boolean) As Boolean
        mvarFTP.Host = Address
        mvarFTP.Port = Port
        mvarFTP.Credentials = New Net.NetworkCredential(Login, Password)
        mvarFTP.Config.EncryptionMode = If(SSL, FtpEncryptionMode.Explicit, FtpEncryptionMode.None)
        mvarFTP.Connect()
        mvarLoginFolder = mvarFTP.GetWorkingDirectory
        OpenConnection = True
    End Function

    ''' <summary>
    ''' Transfers from the next one on are text; with ListingsToo, folder listings too.
    ''' </summary>
    Public Sub SetTransferASCII(ByVal ListingsToo As Boolean)
        mvarFTP.Config.DownloadDataType = FtpDataType.ASCII
        mvarFTP.Config.UploadDataType = FtpDataType.ASCII
        If ListingsToo Then mvarFTP.Config.ListingDataType = FtpDataType.ASCII
    End Sub

    Public Sub SetTransferBinary(ByVal ListingsToo As Boolean)
        mvarFTP.Config.DownloadDataType = FtpDataType.Binary
        mvarFTP.Config.UploadDataType = FtpDataType.Binary
        If ListingsToo Then mvarFTP.Config.ListingDataType = FtpDataType.Binary
    End Sub

    Public Sub SetFTPDirectory(ByVal Folder As String)
        mvarFTP.SetWorkingDirectory(Folder)
    End Sub

    ''' <summary>
    ''' Fetches RemoteName from the current folder to LocalPath, replacing a file there. Throws
    ''' with the server's reason when it fails.
    ''' </summary>
    Public Sub DownloadFile(ByVal RemoteName As String, ByVal LocalPath As String)
        Try
            mvarFTP.DownloadFile(LocalPath, RemoteName, FtpLocalExists.Overwrite, FtpVerify.None, AddressOf ReportProgress)
        Catch ex As Exception
            Throw New Exception(ex.GetBaseException.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches every file under RemoteFolder, subfolders too, into LocalFolder, replacing files
    ''' there. Mirror also deletes local files the server does not have. True when all came.
    ''' </summary>
    Public Function DownloadFolder(ByVal RemoteFolder As String, ByVal LocalFolder As String, ByVal Mirror As Boolean) As Boolean
        Try
            Dim Results = mvarFTP.DownloadDirectory(LocalFolder, FromLogin(RemoteFolder), If(Mirror, FtpFolderSyncMode.Mirror, FtpFolderSyncMode.Update), FtpLocalExists.Overwrite, FtpVerify.None, Nothing, AddressOf ReportProgress)
            DownloadFolder = Not Results.Any(Function(r) r.IsFailed)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            DownloadFolder = False
        End Try
    End Function

    ''' <summary>
    ''' Sends the files into RemoteFolder, making it when missing and replacing files there. True
    ''' when every file went.
    ''' </summary>
    Public Function UploadFiles(ByVal Files As ObjectModel.Collection(Of IO.FileInfo), ByVal RemoteFolder As String) As Boolean
        Try
            Dim Results = mvarFTP.UploadFiles(Files, FromLogin(RemoteFolder), FtpRemoteExists.Overwrite, True, FtpVerify.None, FtpError.None, AddressOf ReportProgress)
            UploadFiles = Results.Where(Function(r) r.IsSuccess).Count = Files.Count
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            UploadFiles = False
        End Try
    End Function

    Public Sub CloseConnection()
        mvarFTP.Disconnect()
    End Sub

    Private Function FromLogin(ByVal Folder As String) As String
        FromLogin = If(Folder.StartsWith("/"), Folder, mvarLoginFolder.TrimEnd("/"c) & "/" & Folder)
    End Function

    ''' <summary>
    ''' File numbers count from 1; the percent is -1 while the size is unknown.
    ''' </summary>
    Private Sub ReportProgress(ByVal P As FtpProgress)
        If P.LocalPath <> mvarLastPath Then
            mvarLastPath = P.LocalPath
            RaiseEvent TransferringFile(IO.Path.GetFileName(P.LocalPath))
        End If
        RaiseEvent TransferProgress(P.TransferredBytes, CInt(P.Progress), P.FileIndex + 1, P.FileCount, P.LocalPath)
    End Sub
End Class
End Namespace
