' Main window that prepares the data folder, log and settings, checks for updates in the
' background, and opens the LCD test window. On load it stores data beside App.Path if an
' LCDTester.ini exists there, otherwise in a per-user folder, then loads settings and creates the
' updater. A timer fires once to run a quiet check. Updater events update the status text, show a
' tray balloon and record an installer path. On close, settings are saved, the log is flushed and
' that installer is launched before the process ends.
Option Explicit On
Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Public Class frmMain
    Private WithEvents Updater As frmUpdater
    Const ProgName As String = "LCDTester"
    Private RunOnExit As String
    Private WithEvents fLCD As New frmLCD

    Private Sub QuitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ExitProg()
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' An ini file next to the program keeps all data in that folder; otherwise a per-user
        ' folder is used.
        If cFile.FileExists(System.IO.Path.Combine(LibLorbetoWin.App.App.Path, "LCDTester.ini")) Then
            DATAPATH = LibLorbetoWin.App.App.Path
        Else
            DATAPATH = cSpecialFolders.LocalAppFolderNoVersion
        End If

        ' The folder is created before the log and settings paths are pointed into it.
        cFile.MkMissingDir(DATAPATH)
        cLog.OverrideLogFilename(System.IO.Path.Combine(DATAPATH, "log.txt"))
        SETTINGS_FILE = System.IO.Path.Combine(DATAPATH, "LCDTester.ini")
        cSettings.LoadSettings(SETTINGS_FILE)

        cLog.LogEvent("LCDTester startup", True)
        cLog.AddAction("Current settings file: " & SETTINGS_FILE)
        ' TimerUpdate_Tick uses Updater, so the timer is only enabled after Updater exists.
        Updater = New frmUpdater(SETTINGS_FILE, True)
        TimerUpdate.Enabled = True
    End Sub

    Private Sub ExitProg()
        cSettings.SaveSettings(SETTINGS_FILE)
        ' End disposes nothing, so the update icon is hidden by hand.
        NotifyUpdate.Visible = False

        ' This is logged before WriteActionsToLog so the entry reaches the file before End.
        If Not RunOnExit = "" Then cLog.AddAction("Running " & RunOnExit)

        cLog.WriteActionsToLog()

        If Not RunOnExit = "" Then
            cFile.RunFile(RunOnExit)
            ' Short pause after starting the installer, before End stops this process.
            cDelay.Delay(1)
        End If
        End
    End Sub


    Private Sub TimerUpdate_Tick(eventSender As System.Object, eventArgs As System.EventArgs) Handles TimerUpdate.Tick
        On Error GoTo ErrorHandler
        ' Disabling first makes the check run once per start, even when NoAutoCheck exits early.
        TimerUpdate.Enabled = False

        If Updater.NoAutoCheck Then Exit Sub

        'If we're auto checking, do the check quietly
        If Updater.DoCheckNow Then
            CheckForUpdate(True, False)
        End If

        Exit Sub
ErrorHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodInfo.GetCurrentMethod)
        ' Errors are only logged, and Resume Next carries on after the failing line, so a failed
        ' quiet check shows nothing to the user.
        Resume Next
    End Sub

    ''' <summary>
    ''' SuppressForm is True only for the timer's check. Beta picks the links and the installer
    ''' name; for example, the beta menu item passes (False, True) and gets "LCDTesterBetaUpd.exe".
    ''' </summary>
    Private Sub CheckForUpdate(SuppressForm As Boolean, Beta As Boolean)
        Dim VersionLink As String = cWWW.GenVersionLink(ProgName, Beta)
        Dim DetailsLink As String = cWWW.GenDetailsLink(ProgName, Beta)
        Dim UpdaterFile As String
        If Beta Then
            UpdaterFile = "LCDTesterBetaUpd.exe"
        Else
            UpdaterFile = "LCDTesterUpd.exe"
        End If
        Updater.CheckForUpdate(SuppressForm, VersionLink, DetailsLink, UpdaterFile, DATAPATH, My.Application.Info.Version.ToString, My.Application.Info.ProductName)
    End Sub

    Private Sub Updater_NewVersionAvailable(VersionString As String) Handles Updater.NewVersionAvailable
        tsbStatus.Text = VersionString & " is available. Click here for details."
        NotifyUpdate.Icon = Me.Icon
        NotifyUpdate.Visible = True
        NotifyUpdate.ShowBalloonTip(10000, "Update available", VersionString & " is available. Click here for details.", ToolTipIcon.Info)
    End Sub

    Sub Updater_Finished() Handles Updater.Finished
        cLog.LogEvent("Updater has finished.")
    End Sub

    Sub Updater_Status(Message As String) Handles Updater.Status
        tsbStatus.Text = Message
    End Sub

    Sub Updater_InstallFile(SaveToFolder As String, UpdateFilename As String) Handles Updater.InstallFile
        ' Only the path is kept here; ExitProg runs it at shutdown, and a later event overwrites
        ' an earlier one.
        RunOnExit = System.IO.Path.Combine(SaveToFolder, UpdateFilename)
    End Sub

    Private Sub CheckForUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForUpdateToolStripMenuItem.Click
        CheckForUpdate(False, False)
    End Sub

    Private Sub CheckForBetaVersionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForBetaVersionToolStripMenuItem.Click
        CheckForUpdate(False, True)
    End Sub

    Private Sub ViewLogFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewLogFileToolStripMenuItem.Click
        ' Pending actions are flushed first so the opened file includes them.
        cLog.WriteActionsToLog()
        cFile.RunFile(cLog.CurrentLogFilename)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim f As New frmAbout
        f.ShowDialog()
    End Sub


    Private Sub NotifyUpdate_BalloonTipClicked(sender As Object, e As EventArgs) Handles NotifyUpdate.BalloonTipClicked
        NotifyUpdate.Visible = False
        CheckForUpdate(False, False)
    End Sub

    Private Sub cmdBegin_Click(sender As Object, e As EventArgs) Handles cmdBegin.Click
        ' fLCD is a single instance, so Begin stays disabled until its ClosedForm event re-enables
        ' it.
        cmdBegin.Enabled = False
        fLCD.Show()
        fLCD.BringToFront()
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click, Label2.Click

    End Sub

    Private Sub fLCD_ClosedForm() Handles fLCD.ClosedForm
        cmdBegin.Enabled = True
    End Sub
End Class
