' Runs the main window of a sticky-notes program that lives in the tray. On load it picks a data
' folder, loads the settings and the notes file, writes a zip backup for the weekday, checks
' registration, opens a note window for each stored note and arms a one-shot update check. Note
' windows report back through four events wired in ShowNewNote, and each save rewrites the notes
' file and refills the list view. The user's close button only hides this window, and ExitProg is
' the path that saves settings, may run a downloaded update file and ends the process.
#Region " Imports "

Imports LibLorbeto
Imports LibLorbetoWin
Imports LibLorbeto.Globals.modGlobals
Imports LibLorbetoWin.Globals.modGlobals

#End Region ' Imports

Public Class frmMain

    ''' <summary>
    ''' Raises the NewVersionAvailable, Finished, Status and InstallFile events handled below. It is
    ''' created in frmMain_Load before TimerUpdate is enabled, because the tick handler reads it.
    ''' </summary>
    Private WithEvents Updater As frmUpdater

#Region " Constants "

    Private Const ProgName As String = "yNotes"
    ''' <summary>
    ''' Passed both to the registration check and to the registration dialog.
    ''' </summary>
    Private Const ShortCode As String = "YNOT"

#End Region ' Constants

#Region " Private Variables "

    ''' <summary>
    ''' Set only by the InstallFile event. It stays Nothing until then, and VB's &lt;&gt; treats
    ''' Nothing as equal to "", so the checks in ExitProg see both as no file to run.
    ''' </summary>
    Private RunOnExit As String
    ''' <summary>
    ''' Decides whether a tray click or the Show menu hides or shows the note windows.
    ''' CreateAndShowAllNotes, ShowAllNotes and HideAllNotes keep it current.
    ''' </summary>
    Private NotesVisible As Boolean = False

#End Region ' Private Variables

    Private Sub QuitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuitToolStripMenuItem.Click
        ExitProg()
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Only a close by the user becomes a hide. Other reasons, such as Windows shutting down or
        ' Application.Exit, fall through to ExitProg so that settings and notes are still saved.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
            Return
        End If

        ExitProg()

    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim dSplash As New frmSplash(ProgName, "Desktop Sticky Notes")
        dSplash.lblStatus.Text = "Starting up"
        dSplash.Show()

        ' If yNotes.ini sits next to the executable, all data stays in that folder. Otherwise it
        ' goes to the per-user local application folder. DATAPATH must be set and created before
        ' the log, settings and notes paths are built from it.
        If cFile.FileExists(IO.Path.Combine(App.App.Path, "yNotes.ini")) Then
            DATAPATH = App.App.Path
        Else
            DATAPATH = cSpecialFolders.LocalAppFolderNoVersion()
        End If
        cFile.MkMissingDir(DATAPATH)
        cLog.OverrideLogFilename(IO.Path.Combine(DATAPATH, "log.txt"))


        dSplash.lblStatus.Text = "Loading data"
        ' Load runs on the UI thread, so this lets the splash repaint its new status text.
        Application.DoEvents()

        SETTINGS_FILE = IO.Path.Combine(DATAPATH, "yNotes.ini")
        cSettings.LoadSettings(SETTINGS_FILE)

        cLog.LogEvent("yNotes startup", True)
        cLog.AddAction("Current settings file: " & SETTINGS_FILE)

        DATA_FILE = IO.Path.Combine(DATAPATH, "Notes.xml")
        cNotes.LoadDB(DATA_FILE)


        ' Autobackup
        Dim cBackup As New clsBackup
        ' Collects the log, the notes file and the settings file into one zip.
        Dim cFiles As New clsCollection(Of String)
        cFiles.Add(cLog.CurrentLogFilename)
        cFiles.Add(DATA_FILE)
        cFiles.Add(SETTINGS_FILE)
        ' Format(Now, "ddd") gives the short weekday name for the current culture, for example
        ' "Mon". The target then becomes DATAPATH\Autobackups\Mon.zip, so at most seven rolling
        ' backups exist.
        dSplash.lblStatus.Text = "Doing autobackup"
        ' Always overwrite autobackup for given weekday
        cBackup.BackupToZip(cFiles, IO.Path.Combine(DATAPATH, "Autobackups" & LibLorbetoWin.cSubs.SepChar() & Format(Now, "ddd")) & ".zip", DATAPATH)

        CheckReg()
        UpdateWindowTitle()

        ' Create start up note
        cDelay.Delay(0.5)
        ' Also fills the list and sets NotesVisible to True, which the tray toggle relies on.
        CreateAndShowAllNotes()

        dSplash.Hide()
        Application.DoEvents()
        dSplash.Close()

        ' Updater
        Updater = New frmUpdater(False)
        ' The tick handler turns the timer off at once, so the automatic check runs once per
        ' start.
        TimerUpdate.Enabled = True

        ' Window size and position, list columns
        cSettingsW.ReadWindowSettings("Main", Me)
        cSettingsW.ReadColumnSettings("Main", ListView1)


        If cNotes.Count > 0 Then
            ' We have at least one note, so don't show main window. Load is followed by the
            ' window being shown, so the hide is queued to run after that.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Hide))
        Else
            ' We need to show the main window otherwise there is nothing to get hold of
            Me.WindowState = FormWindowState.Normal
            Me.Show()
        End If

    End Sub


    ''' <summary>
    ''' The End statement stops the process at once, without the usual closing of the other forms.
    ''' For that reason note windows are saved explicitly first, and only those in Normal state are
    ''' saved.
    ''' </summary>
    Private Sub ExitProg()

        Try

            ' Close all note windows
            Dim fNote As frmNote
            ' Walks OpenForms by index from the last form to the first.
            For i As Integer = My.Application.OpenForms.Count - 1 To 0 Step -1
                If TypeOf My.Application.OpenForms(i) Is frmNote Then
                    fNote = My.Application.OpenForms(i)
                    If fNote.WindowState = FormWindowState.Normal Then
                        fNote.SaveAndHide()
                    End If
                End If
            Next

            ' Remember the window sizes and list settings
            cSettingsW.StoreWindowSettings("Main", Me)
            cSettingsW.StoreColumnSettings("Main", ListView1)


            cSettings.SaveSettings(SETTINGS_FILE)

            cLog.AddAction("Removing Tray Icon")
            ' Hidden before End so that no icon is left behind in the notification area.
            NotifyIcon1.Visible = False

            ' The run is logged, and the log is flushed before the file starts, because End
            ' follows right after.
            If RunOnExit <> "" Then
                cLog.AddAction("Running " & RunOnExit)
            End If
            cLog.WriteActionsToLog()

            If RunOnExit <> "" Then
                cFile.RunFile(RunOnExit)
                ' Gives the launched file a second to start before the process ends.
                cDelay.Delay(1)
            End If

            End

        Catch ex As Exception
            ' The program still quits, so a failed save leaves no running program behind.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            cLog.WriteActionsToLog()
            NotifyIcon1.Visible = False
            End
        End Try

    End Sub

    Private Sub TimerUpdate_Tick(eventSender As Object, eventArgs As EventArgs) Handles TimerUpdate.Tick

        ' Any error is logged, and execution carries on at the statement after the one that
        ' failed.
        On Error GoTo ErrorHandler

        TimerUpdate.Enabled = False

        ' Automatic checks use the stable channel, and SuppressForm is True so that no dialog is
        ' shown.
        If Updater.NoAutoCheck Then Return

        If (Updater.DoCheckNow) Then

            CheckForUpdate(True, False)


        End If

        Return
ErrorHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Sub

    ''' <summary>
    ''' SuppressForm is True only from the timer. The menu items and the balloon pass False. Beta
    ''' picks the links and the name of the updater executable. DATAPATH, the running version and
    ''' the product name are passed on to the updater.
    ''' </summary>
    Private Sub CheckForUpdate(SuppressForm As Boolean, Beta As Boolean)

        Dim strVersionLink As String = cWWW.GenVersionLink(ProgName, Beta)
        Dim strDetailsLink As String = cWWW.GenDetailsLink(ProgName, Beta)
        Dim strUpdaterApp As String

        If Beta Then
            strUpdaterApp = "yNotesBetaUpd.exe"
        Else
            strUpdaterApp = "yNotesUpd.exe"
        End If

        Updater.CheckForUpdate(SuppressForm, strVersionLink, strDetailsLink,
                               strUpdaterApp, DATAPATH, My.Application.Info.Version.ToString,
                               My.Application.Info.ProductName)

    End Sub

    Private Sub Updater_NewVersionAvailable(VersionString As String) Handles Updater.NewVersionAvailable

        tsbStatus.Text = VersionString & " is available. Click here for details."
        ' The balloon asks for a 10000 ms display. Clicking it starts a visible stable check.
        NotifyUpdate.ShowBalloonTip(10000, "Update available", VersionString & " is available. Click here for details.", ToolTipIcon.Info)

    End Sub


    Public Sub Updater_Finished() Handles Updater.Finished

        cLog.LogEvent("Updater has finished.")

    End Sub

    Public Sub Updater_Status(Message As String) Handles Updater.Status
        tsbStatus.Text = Message
    End Sub

    Public Sub Updater_InstallFile(SaveToFolder As String, UpdateFilename As String) Handles Updater.InstallFile
        ' Only the path is stored here. ExitProg runs the file when the program quits.
        RunOnExit = IO.Path.Combine(SaveToFolder, UpdateFilename)
    End Sub

    Private Sub CheckForUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForUpdateToolStripMenuItem.Click
        CheckForUpdate(False, False)
    End Sub

    Private Sub CheckForBetaVersionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForBetaVersionToolStripMenuItem.Click
        CheckForUpdate(False, True)
    End Sub

    Private Sub ViewLogFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewLogFileToolStripMenuItem.Click
        ' Pending actions are flushed first, so the file that opens is current.
        cLog.WriteActionsToLog()
        cFile.RunFile(cLog.CurrentLogFilename)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim fAbout As New LibLorbetoWin.frmAbout
        fAbout.HideDonate()
        fAbout.ShowDialog()
    End Sub

    Private Sub NotifyUpdate_BalloonTipClicked(sender As Object, e As EventArgs) Handles NotifyUpdate.BalloonTipClicked

        NotifyUpdate.Visible = False
        CheckForUpdate(False, False)

    End Sub

    Private Sub RegisterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RegisterToolStripMenuItem.Click
        Dim dReg As New LibLorbetoWin.frmReg(ShortCode, ProgName)
        dReg.ShowDialog()
        ' Re-reads the stored name and serial from settings, which also refreshes the window
        ' title.
        CheckReg()
        If Registered Then cLog.LogEvent("Registered to " & modGlobals.RegName)
    End Sub

    ''' <summary>
    ''' The globals are reset to unregistered first, so any failure leaves Registered False. Each
    ''' step has its own Try, so a failed decrypt still lets PassedReg run with empty strings.
    ''' </summary>
    Private Sub CheckReg()

        RegName = ""
        RegSerial = ""
        Registered = False

        Try
            RegName = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegName", ""))
            RegSerial = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegSer", ""))
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        Try
            If cReg.PassedReg(ShortCode, RegName, RegSerial) Then Registered = True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        UpdateWindowTitle()

    End Sub

    Private Sub UpdateWindowTitle()
        Text = "yNotes by Northwind Labs"
        If Registered Then
            Text = Text & " (Registered Version)"
        Else
            Text = Text & " (Unregistered Version)"
        End If
    End Sub

    Private Sub NewNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewNoteToolStripMenuItem.Click

        NewNote()

    End Sub

    Private Sub NewNote()
        Dim cItem As New clsItem
        Dim fNote As New frmNote(cItem)
        ShowNewNote(fNote)
        fNote.WindowState = cItem.WinState
    End Sub

    Private Sub ShowNewNote(ByRef fNote As frmNote)
        ' Every handler added here must be removed in DeleteNote, or deleted note forms stay
        ' wired to this form. Hidden notes stay wired, as they can be shown again.
        AddHandler fNote.SaveEvent, AddressOf SaveNote
        AddHandler fNote.CloseNote, AddressOf CloseNoteForm
        ' Lets a note window create another note through this form's NewNote.
        AddHandler fNote.NewNote, AddressOf NewNote
        AddHandler fNote.DeleteNote, AddressOf DeleteNote
        fNote.Show()
        fNote.BringToFront()
    End Sub

    ''' <summary>
    ''' Builds one window per stored note, then rebuilds the list once at the end.
    ''' </summary>
    Private Sub CreateAndShowAllNotes()
        For Each tmpItem As clsItem In cNotes
            Dim fNote As New frmNote(tmpItem)
            ShowNewNote(fNote)
        Next
        FillList()
        NotesVisible = True
    End Sub

    ''' <summary>
    ''' Rebuilds the list from cNotes. Each row's Name holds the note ID as text, which the
    ''' double-click and delete handlers turn back into an Integer to find the matching window. Line
    ''' breaks in the text become spaces so that each note fits in one row.
    ''' </summary>
    Private Sub FillList()

        ListView1.SuspendLayout()
        ListView1.Items.Clear()

        For Each tmpItem As clsItem In cNotes
            Dim Entry As ListViewItem = ListView1.Items.Add(tmpItem.Title)
            Entry.SubItems.Add(Replace(tmpItem.DescText, vbCrLf, " "))
            Entry.Name = tmpItem.ID
        Next
        ListView1.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Every save writes the whole notes file and rebuilds the list.
    ''' </summary>
    Private Sub SaveNote(ByRef cNote As clsItem)

        cNotes.AddItem(cNote)
        cNotes.SaveDB(DATA_FILE)
        FillList()

    End Sub

    Private Sub CloseNoteForm(ByRef cNote As clsItem, ByRef fNote As frmNote)

        SaveNote(cNote)
        ' The window is hidden, not closed, so it stays in OpenForms where ShowAllNotes and the
        ' list double-click can find it.
        fNote.Hide()
    End Sub

    Private Sub DeleteNote(ByRef cNote As clsItem, ByRef fNote As frmNote)
        ' Closing saves the note before it is removed by ID, so the file is written twice.
        CloseNoteForm(cNote, fNote)
        RemoveHandler fNote.SaveEvent, AddressOf SaveNote
        RemoveHandler fNote.CloseNote, AddressOf CloseNoteForm
        RemoveHandler fNote.NewNote, AddressOf NewNote
        RemoveHandler fNote.DeleteNote, AddressOf DeleteNote
        ' Removed only after the handlers are detached, so the hidden form can raise nothing more
        ' into this form.
        cNotes.RemoveByID(cNote.ID)
        cNotes.SaveDB(DATA_FILE)
        FillList()
        ' Disposed once the menu click that may have led here is over, so Show all cannot bring
        ' the window back.
        BeginInvoke(New MethodInvoker(AddressOf fNote.Dispose))
    End Sub

    Private Sub NotifyIcon1_MouseClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseClick

        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If NotesVisible Then
                HideAllNotes()
            Else
                ShowAllNotes()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Called by the Show main menu item. It restores the window even if it was minimized before
    ''' being hidden.
    ''' </summary>
    Public Sub DoShowWindow()
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.BringToFront()
    End Sub

    Private Sub ShowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowToolStripMenuItem.Click
        If NotesVisible Then
            HideAllNotes()
        Else
            ShowAllNotes()
        End If
    End Sub

    Private Sub ShowAllNotes()
        For i As Integer = My.Application.OpenForms.Count - 1 To 0 Step -1
            ' Only note windows are shown, and not those the user closed.
            If TypeOf My.Application.OpenForms(i) Is frmNote AndAlso Not DirectCast(My.Application.OpenForms(i), frmNote).ClosedByUser Then
                My.Application.OpenForms(i).Show()
                My.Application.OpenForms(i).BringToFront()
                ' Switching TopMost on and then off brings the window above other applications'
                ' windows without leaving it always on top.
                My.Application.OpenForms(i).TopMost = True
                My.Application.OpenForms(i).TopMost = False
            End If
        Next
        NotesVisible = True
    End Sub

    Private Sub HideAllNotes()
        ' Hides every open form except this one, not only note windows, and leaves ClosedByUser
        ' unchanged.
        For i As Integer = My.Application.OpenForms.Count - 1 To 0 Step -1
            If My.Application.OpenForms(i) IsNot Me Then
                My.Application.OpenForms(i).Hide()
            End If
        Next
        NotesVisible = False
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        ExitProg()
    End Sub

    Private Sub ShowMainToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowMainToolStripMenuItem.Click
        DoShowWindow()
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        Dim Item As ListViewItem = ListView1.FocusedItem
        Dim iID As Integer
        If Item IsNot Nothing Then
            ' Converts the row's Name back to the integer ID.
            iID = Item.Name
            For Each tmpForm As Form In My.Application.OpenForms
                If tmpForm IsNot Me Then
                    Try
                        ' Forms that are not frmNote throw on DirectCast. The empty Catch skips
                        ' them.
                        If DirectCast(tmpForm, frmNote).ID = iID Then
                            ' Clearing this flag lets later ShowAllNotes calls include the note
                            ' again.
                            DirectCast(tmpForm, frmNote).ClosedByUser = False
                            tmpForm.Show()
                            tmpForm.BringToFront()
                            tmpForm.TopMost = True
                            tmpForm.TopMost = False
                            Exit For
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub DeleteNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteNoteToolStripMenuItem.Click

        Dim Item As ListViewItem = ListView1.FocusedItem
        Dim iID As Integer
        ' The row must be both focused and selected, so a focused row left over after the
        ' selection is cleared is not deleted.
        If Item IsNot Nothing AndAlso Item.Selected Then
            iID = Item.Name
            ' ToList takes a copy, so changes to OpenForms during DeleteNote do not break the
            ' loop.
            For Each fNote As frmNote In My.Application.OpenForms.OfType(Of frmNote).ToList
                If fNote.ID = iID Then DeleteNote(cNotes.ItemByID(iID), fNote)
            Next
        End If
    End Sub

    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click
        NewNote()
    End Sub


End Class
