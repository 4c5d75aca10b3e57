' Downloads files from a named FTP site into a local folder, shows progress on this form and
' raises events so a caller can follow along without the window. DoDownload looks up the site,
' sets the transfer mode, connects and changes to the source folder. It then pulls either the
' whole folder or each listed file in turn. The FTP object's events feed the two handlers here,
' which update the labels and re-raise FTPProgress, while FTPError and FTPErrorMessage carry state
' between the steps. Silent chooses between message boxes and the FTPErrorMsg event for most
' failures.
Imports LibLorbeto
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class frmDownload

    ''' <summary>
    ''' Set only when a whole-folder download reports failure; DoDownload clears it at the start of
    ''' each call and returns its negation at the end.
    ''' </summary>
    Private FTPError As Boolean
    Private FTPErrorMessage As String = ""

    Public Event ClosedForm()
    Public Event FTPErrorMsg(ErrorMessage As String)
    Public Event FTPFinished()
    Public Event FTPProgress(strMessage As String)

    Private Sub frmDownload_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RaiseEvent ClosedForm()

    End Sub

    Private Sub frmDownload_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        StandardFormSetup(Me)
        Me.ClearForm()
    End Sub

    ''' <summary>
    ''' Returns True only when the run reaches the end without FTPError; every early Exit Function
    ''' leaves the result at its default False. FileNames is read from index 1, and items may be
    ''' removed from it when a retry is chosen.
    ''' </summary>
    Public Function DoDownload(SiteName As String, SourceFolder As String, FileNames As clsCollection(Of String), DestFolder As String, AsciiDownload As Boolean, Silent As Boolean) As Boolean
        Dim blnSslChecked As Boolean

        Dim lngFileCt As Integer

        Dim resultPrefix As String

        Dim cFTP As clsFTPFluent
        Dim cSite As FTPUpload.clsSite
        Dim strNowDownloading As String
        Dim x As Integer
        Dim blnDownLoadDirectory As Boolean

        blnDownLoadDirectory = False
        cFTP = New clsFTPFluent


        ' A new FTP object is made on each call, so its progress and file-name events are attached
        ' here to reach this form's labels.
        AddHandler cFTP.TransferProgress, AddressOf cFTP_TransferProgress
        AddHandler cFTP.TransferringFile, AddressOf cFTP_TransferringFile
        resultPrefix = ""

        FTPError = False
        Me.Text = "Downloading From: " & SiteName

        lblSiteAndPath.Text = "Source: " & SourceFolder
        ' Lets the form repaint the new caption and label before the site lookup and the
        ' connection, which block the UI thread.
        Application.DoEvents()

        cSite = FTPUpload.modGlobals.cSites.SiteByName(SiteName)

        ' Whether SSL is used comes from the saved site settings, not from a parameter.
        blnSslChecked = cSite.UseSSL

        ' Errors while setting the mode are swallowed, so the download goes on regardless.
        Try
            If AsciiDownload Then
                cFTP.SetTransferASCII(False)
            Else
                cFTP.SetTransferBinary(False)
            End If
        Catch ex As Exception
            'do nothing yet if we want to change transfer mode
        End Try

        ' Or evaluates all three tests; any empty address, login or password stops before
        ' connecting, and FTPFinished is not raised on this path.
        If cSite.Address = "" Or cSite.Login = "" Or cSite.Password = "" Then

            FTPErrorMessage = "Site details incomplete - " & SiteName & " - download failed."

            cLog.LogEvent(FTPErrorMessage)
            If Not Silent Then
                MsgBox(FTPErrorMessage)
            Else
                RaiseEvent FTPErrorMsg(FTPErrorMessage)
            End If

            Exit Function
        End If


        ' An empty source falls back to the site's DefaultDest; if that is empty too, the
        ' directory change below is skipped.
        If SourceFolder = "" Then
            SourceFolder = cSite.DefaultDest
        End If

        Try
            lblFileOnly.Text = "Connecting to " & cSite.Address
            Application.DoEvents()

            cFTP.OpenConnection(cSite.Address, cSite.Port, cSite.Login, cSite.Password, blnSslChecked)

        Catch ex As Exception

            FTPErrorMessage = ex.Message

            cLog.LogEvent(FTPErrorMessage)

            ' Silent mode gets a single connection attempt; interactively the user is offered one
            ' retry, and a second failure ends the call.
            If Silent Then
                RaiseEvent FTPErrorMsg(FTPErrorMessage)
                Me.Hide()
                Exit Function
            End If

            If MsgBox("Could not connect to " & cSite.Address & " (" & FTPErrorMessage & ")", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then

                Try

                    cFTP.OpenConnection(cSite.Address, cSite.Port, cSite.Login, cSite.Password, blnSslChecked)

                Catch ex2 As Exception

                    FTPErrorMessage = ex2.Message
                    cLog.LogEvent(FTPErrorMessage)

                    MsgBox("Failed on second attempt to connect to " & cSite.Address & " (" & FTPErrorMessage & ")")

                    Me.Hide()
                    Exit Function
                End Try
            Else
                Me.Hide()
                Exit Function
            End If

        End Try

        If SourceFolder <> "" Then

            Try
                cFTP.SetFTPDirectory(SourceFolder)
            Catch ex As Exception

                FTPErrorMessage = ex.Message
                cLog.LogEvent(FTPErrorMessage)

                If Not Silent Then

                    MsgBox("Could not change directory to " & SourceFolder & " (" & FTPErrorMessage & ")")
                Else
                    RaiseEvent FTPErrorMsg("Could not change directory to " & SourceFolder & " (" & FTPErrorMessage & ")")
                End If

                Try
                    cFTP.CloseConnection()
                Catch
                End Try

                Me.Hide()
                Exit Function

            End Try


        End If


        ' A first name of "*" means the whole source folder is fetched in one call, and any other
        ' names in the list are ignored.
        If FileNames.Count > 0 AndAlso FileNames.Item(1).ToString = "*" Then
            If Not cFTP.DownloadFolder(SourceFolder, DestFolder, False) Then FTPError = True
            blnDownLoadDirectory = True
        End If

        If Not blnDownLoadDirectory Then


            Try

                ' JobProgress counts files; setting and advancing it are wrapped so that a
                ' progress-bar exception never stops the download.
                JobProgress.Maximum = FileNames.Count
            Catch ex As Exception

            End Try

            For lngFileCt = 1 To FileNames.Count

                Try
                    JobProgress.Value = lngFileCt
                Catch ex As Exception
                End Try

                ' The local target is DestFolder joined with the list entry; the remote name
                ' passed below is cFile.FileOnly of that same path.
                strNowDownloading = IO.Path.Combine(DestFolder, FileNames.Item(lngFileCt))

                lblFileXofY.Text = "File " & lngFileCt & " of " & FileNames.Count & resultPrefix

                ' The size shown is that of the local target path, read before its transfer
                ' starts.
                lblMbDone.Text = "0 of " & System.Math.Round(cFile.Filesize(strNowDownloading) / 1024, 0) & "kb"
                RaiseEvent FTPProgress("Downloading " & Me.lblFileXofY.Text & " - " & Me.lblMbDone.Text)

                Application.DoEvents()

                cLog.AddAction("Downloading " & strNowDownloading & " from " & cSite.Address)

                Try

                    cFTP.DownloadFile(cFile.FileOnly(strNowDownloading), strNowDownloading)

                Catch ex As Exception

                    Try

                        cFTP.CloseConnection()

                    Catch

                    End Try

                    FTPErrorMessage = ex.Message
                    ' This event is raised whether or not Silent is set; silent mode and Cancel
                    ' then end the call with False.
                    RaiseEvent FTPErrorMsg(FTPErrorMessage)

                    If Not Silent Then

                        If MsgBox("Download failed: " & cFile.FileOnly(strNowDownloading) & " (" & ex.Message & ")", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then

                            ClearForm()

                            ' Drops the files already downloaded so the retry starts at the failed
                            ' one: failing on file 3 of 5 removes two items, leaving three with
                            ' the failed file first.
                            For x = 1 To lngFileCt - 1
                                FileNames.Remove(1)
                            Next


                            ' The retry is a full new call, so it reconnects, resets the flags and
                            ' clears the form; its result and its FTPFinished stand for this call.
                            DoDownload = DoDownload(SiteName, SourceFolder, FileNames, DestFolder, AsciiDownload, Silent)
                            Exit Function

                        Else
                            RaiseEvent FTPFinished()
                            DoDownload = False

                            Exit Function
                        End If

                    Else

                        RaiseEvent FTPFinished()
                        DoDownload = False
                        Exit Function

                    End If


                End Try

            Next
        End If


        ' Close failures are ignored because the transfers are already done.
        Try
            cFTP.CloseConnection()
        Catch ex As Exception
        End Try

        Try
            ' Only the TransferProgress handler is detached here.
            RemoveHandler cFTP.TransferProgress, AddressOf cFTP_TransferProgress
        Catch ex As Exception

        End Try

        Me.ClearForm()

        ' A failed single file has already returned False, so at this point only a failed folder
        ' download can make the result False.
        DoDownload = Not Me.FTPError

        RaiseEvent FTPFinished()
    End Function

    ''' <summary>
    ''' Feeds the percentage straight into a bar fixed at 0 to 100 and shows bytes as rounded
    ''' kilobytes. Math.Round rounds halves to even, so 1536 bytes (1.5) show as 2kb and 2560 bytes
    ''' (2.5) also show as 2kb.
    ''' </summary>
    Private Sub cFTP_TransferProgress(ByVal Bytestransferred As Long, ByVal PercentTransferred As Integer, ByVal FileNumber As Integer, ByVal FileCount As Integer, ByVal LocalPath As String)

        ' Any exception while updating the display is logged and swallowed, so it does not pass
        ' back into the FTP object that raised the event.
        Try
            Me.ProgressBar1.Maximum = 100
            ProgressBar1.Value = PercentTransferred
            Me.lblFileOnly.Text = cFile.FileOnly(LocalPath)
            Me.lblPath.Text = cFile.PathOnly(LocalPath)
            Me.lblMbDone.Text = "" & System.Math.Round(Bytestransferred / 1024, 0) & "kb"
            RaiseEvent FTPProgress("Downloading " & cFile.FileOnly(LocalPath) & " - " & Me.lblMbDone.Text)
            Application.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the name the FTP object reports for the file being transferred, replacing the name
    ''' taken from the local path.
    ''' </summary>
    Private Sub cFTP_TransferringFile(ActualFilename As String)
        Try
            Me.lblFileOnly.Text = ActualFilename
            Application.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Both bars go back to zero, and JobProgress keeps a maximum of 1 until DoDownload sets it to
    ''' the file count.
    ''' </summary>
    Private Sub ClearForm()

        'clear the labels, progress bar etc
        Me.lblFileXofY.Text = ""
        Me.lblFileOnly.Text = ""
        Me.lblPath.Text = ""

        Me.lblSiteAndPath.Text = ""
        Me.lblMbDone.Text = ""

        Me.ProgressBar1.Value = 0
        Me.ProgressBar1.Maximum = 100
        Me.JobProgress.Value = 0
        Me.JobProgress.Maximum = 1

    End Sub


End Class
End Namespace
