' Uploads a list of local files to a named FTP site and shows the progress on this form. DoUpload
' looks up the site and sets the transfer mode. It then connects, with one retry offered when not
' silent, and changes into the destination folder. ExpandAllWildcards turns the file list into
' FileInfo objects, which are handed to the FTP client. While the client works, its
' TransferProgress and TransferringFile events update the labels and the two progress bars.
' Failures go to a message box when interactive or to FTPErrorMsg when silent, and the shared
' FTPError flag carries the outcome into DoUpload's return value.
Imports LibLorbeto
Imports LibLorbetoWin.Globals
Imports LibLorbetoWin.FTPUpload

Namespace LibLorbetoWin
Friend Class frmUpload
    ''' <summary>
    ''' Set by DoUpload when the site details are incomplete or UploadFiles reports failure, and
    ''' read at the end to form the return value.
    ''' </summary>
    Private FTPError As Boolean
    Private FTPErrorMessage As String = ""

    Public Event ClosedForm()
    Public Event FTPErrorMsg(ErrorMessage As String)
    Public Event FTPFinished()
    Public Event FTPProgress(strMessage As String)

    Private Halt As Boolean = False

    ''' <summary>
    ''' Raised after the form has closed, so the owner can react once the form is gone.
    ''' </summary>
    Private Sub frmUpload_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RaiseEvent ClosedForm()
    End Sub

    Private Sub frmUpload_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        StandardFormSetup(Me)
        ClearForm()
    End Sub

    Public Sub HaltUploads()
        Halt = True
    End Sub

    ''' <summary>
    ''' Returns False when the site details are incomplete, when the connection, the directory
    ''' change or a file fails, or when an exception escapes. An empty DestFolder falls back to
    ''' the site's DefaultDest.
    ''' </summary>
    Public Function DoUpload(SiteName As String, DestFolder As String, FilesWithPaths As clsCollection(Of String), AsciiUpload As Boolean, Silent As Boolean) As Boolean
        Dim colExtendedFiles As ObjectModel.Collection(Of IO.FileInfo)

        Dim cFTP As clsFTPFluent = New clsFTPFluent

        Try
            Halt = False
            ' Setting the result first makes every Exit Function below return False.
            DoUpload = False

            ' Both handlers are attached before connecting, so that progress raised during
            ' UploadFiles reaches this form's labels.
            AddHandler cFTP.TransferProgress, AddressOf cFTP_TransferProgress
            AddHandler cFTP.TransferringFile, AddressOf cFTP_TransferringFile

            FTPError = False

            Text = "Uploading to: " & SiteName
            lblSiteAndPath.Text = "Dest: " & DestFolder

            ' Lets the new caption and label paint before the blocking FTP calls run on the UI
            ' thread.
            System.Windows.Forms.Application.DoEvents()

            Dim cNewSite As clsSite
            ' Any exception from the lookup or from reading the site's properties falls to the
            ' outer Catch, which reports it through FTPErrorMsg and returns False.
            cNewSite = cSites.SiteByName(SiteName)

            Dim blnUseSSL As Boolean = cNewSite.UseSSL

            Try
                If AsciiUpload Then
                    cFTP.SetTransferASCII(False)
                Else
                    cFTP.SetTransferBinary(False)
                End If
            Catch ex As Exception
                ' Some sites do not support this function.
            End Try

            ' Incomplete details do not exit early: the code falls through to close the
            ' connection, clear the form and raise FTPFinished, and it returns False because
            ' FTPError is set.
            If cNewSite.Address = "" Or cNewSite.Login = "" Or cNewSite.Password = "" Then
                FTPError = True
                FTPErrorMessage = "Site details incomplete - " & SiteName & " - upload failed."
                cLog.LogEvent(FTPErrorMessage)
                If Silent = False Then
                    MsgBox(FTPErrorMessage)
                Else
                    RaiseEvent FTPErrorMsg(FTPErrorMessage)
                End If
            Else
                ' If DefaultDest is also empty, the directory change below is skipped.
                If DestFolder = "" Then DestFolder = cNewSite.DefaultDest


                lblFileOnly.Text = "Connecting to " & cNewSite.Address

                System.Windows.Forms.Application.DoEvents()

                ' In silent mode a failed connection is reported once with no retry, and
                ' FTPFinished is not raised. Interactive mode allows exactly one retry.
                If Not cFTP.OpenConnection(cNewSite.Address, cNewSite.Port, cNewSite.Login, cNewSite.Password, blnUseSSL) Then
                    If Silent = True Then
                        RaiseEvent FTPErrorMsg("Could not connect to " & cNewSite.Address)
                        Me.Hide()
                        Exit Function
                    Else
                        If MsgBox("Could not connect to " & cNewSite.Address & " (" & FTPErrorMessage & ")", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                            Try
                                If Not cFTP.OpenConnection(cNewSite.Address, cNewSite.Port, cNewSite.Login, cNewSite.Password, blnUseSSL) Then
                                    MsgBox("Failed on second attempt to connect to " & cNewSite.Address)
                                    Me.Hide()
                                    Exit Function
                                End If
                            Catch ex As Exception
                                FTPErrorMessage = ex.Message
                                cLog.LogEvent(FTPErrorMessage)
                                MsgBox("Failed on second attempt to connect to " & cNewSite.Address & " (" & FTPErrorMessage & ")")
                                Me.Hide()
                                Exit Function
                            End Try
                        Else
                            Me.Hide()
                            Exit Function
                        End If
                    End If
                End If

                If DestFolder <> "" Then
                    Try
                        'Do the change of directory
                        cFTP.SetFTPDirectory(DestFolder)
                    Catch ex As Exception
                        FTPErrorMessage = ex.Message
                        cLog.LogEvent(FTPErrorMessage)
                        If Silent Then
                            RaiseEvent FTPErrorMsg("Could not change directory to " & DestFolder & " (" & FTPErrorMessage & ")")
                        Else
                            MsgBox("Could not change directory to " & DestFolder & " (" & FTPErrorMessage & ")")
                        End If
                        ' Closing errors are swallowed, so they cannot replace the directory error
                        ' already reported.
                        Try
                            cFTP.CloseConnection()
                        Catch
                        End Try
                        Me.Hide()
                        Exit Function
                    End Try
                End If

                ' Expansion runs after the connection is open, so an exception here (for example
                ' from GetFiles) reaches the outer Catch, which closes the connection.
                colExtendedFiles = ExpandAllWildcards(FilesWithPaths)


                Try
                    ' The job bar counts whole files, and the TransferProgress handler sets its
                    ' Value from the file number.
                    JobProgress.Maximum = colExtendedFiles.Count
                Catch ex As Exception

                End Try

                If Not cFTP.UploadFiles(colExtendedFiles, DestFolder) Then
                    FTPError = True
                    If Not Silent Then MsgBox("Error uploading one or more files.")
                End If
            End If

            Try
                cFTP.CloseConnection()
            Catch ex As Exception

            End Try

            Try
                RemoveHandler cFTP.TransferProgress, AddressOf cFTP_TransferProgress
            Catch ex As Exception

            End Try

            ClearForm()

            ' A successful run returns True only when neither the site check nor UploadFiles set
            ' FTPError.
            DoUpload = Not FTPError
            RaiseEvent FTPFinished()

        Catch ex As Exception
            ' The outer handler always reports through the event, even when not silent, and does
            ' not raise FTPFinished.
            Try
                cFTP.CloseConnection()
            Catch
            End Try
            RaiseEvent FTPErrorMsg(ex.Message)
            Me.Hide()

            Return False
        End Try
    End Function

    ''' <summary>
    ''' An entry containing ? or * is split into its folder and its file-name pattern and matched in
    ''' that folder only. For example, C:\out\*.htm adds every .htm file directly inside C:\out, and
    ''' a pattern with no matches adds nothing. Other entries are added as given.
    ''' </summary>
    Private Function ExpandAllWildcards(colFilenames As clsCollection(Of String)) As ObjectModel.Collection(Of IO.FileInfo)
        Dim strExpanded() As String
        Dim strThisFilename As String

        ExpandAllWildcards = New ObjectModel.Collection(Of IO.FileInfo)

        For Each strThisFilename In colFilenames

            If strThisFilename.Contains("?") Or strThisFilename.Contains("*") Then
                strExpanded = System.IO.Directory.GetFiles(cFile.PathOnly(strThisFilename), IO.Path.GetFileName(strThisFilename), IO.SearchOption.TopDirectoryOnly)
                For Each strFound As String In strExpanded
                    ExpandAllWildcards.Add(My.Computer.FileSystem.GetFileInfo(strFound))
                Next

            Else
                ExpandAllWildcards.Add(My.Computer.FileSystem.GetFileInfo(strThisFilename))
            End If
        Next strThisFilename
    End Function

    ''' <summary>
    ''' The per-file bar is fixed at 0–100 and takes the percentage directly, while the job bar
    ''' takes the file number.
    ''' </summary>
    Private Sub cFTP_TransferProgress(Bytestransferred As Long, PercentTransferred As Integer, FileNumber As Integer, FileCount As Integer, LocalPath As String)
        Try
            ProgressBar1.Maximum = 100
            ProgressBar1.Value = PercentTransferred
            ' A ProgressBar throws ArgumentOutOfRangeException for a Value outside its range, so
            ' this inner Try keeps the label updates going.
            Try
                JobProgress.Value = FileNumber
            Catch ex As Exception

            End Try

            ' Shows kilobytes rounded to a whole number. For example, 1536000 bytes gives 1500kb.
            lblMbDone.Text = Math.Round(Bytestransferred / 1024, 0) & "kb"
            lblFileOnly.Text = cFile.FileOnly(LocalPath)
            lblPath.Text = cFile.PathOnly(LocalPath)

            ' Reuses the label text so the owner's message matches what the form shows.
            RaiseEvent FTPProgress("Uploading " & cFile.FileOnly(LocalPath) & " - " & lblMbDone.Text)
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            ' Display errors are logged rather than thrown back into the FTP client's event.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the file name the client reports while each transfer starts.
    ''' </summary>
    Private Sub cFTP_TransferringFile(ActualFilename As String)
        Try
            lblFileOnly.Text = ActualFilename
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Called on load and after each upload. Setting JobProgress back to a Maximum of 1 makes the
    ''' next DoUpload start from an empty bar.
    ''' </summary>
    Private Sub ClearForm()
        lblFileXofY.Text = ""
        lblFileOnly.Text = ""
        lblPath.Text = ""
        lblSiteAndPath.Text = ""
        lblMbDone.Text = ""
        ProgressBar1.Maximum = 100
        ProgressBar1.Value = 0
        JobProgress.Value = 0
        JobProgress.Maximum = 1
    End Sub

    Private Sub frmUpload_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Halt = True
    End Sub
End Class
End Namespace
