Namespace LibLorbetoWin
''' <summary>
''' Checks the maker's site for a newer version of a program. The version file holds one version
''' number such as 1.2.0.0. A newer one is announced; unless the check is quiet, this form then
''' shows the details and Download fetches the installer from the version file's folder into
''' SaveToFolder. Whether checks run by themselves, and when the site last answered one, are kept
''' in settings.
''' </summary>
Public Class frmUpdater
    Public Event NewVersionAvailable(ByVal VersionString As String)
    Public Event Status(ByVal Message As String)
    Public Event InstallFile(ByVal SaveToFolder As String, ByVal UpdateFilename As String)
    Public Event Finished()

    Const CheckEveryDays As Integer = 1

    Private mvarSettingsFile As String
    Private mvarSaveSettings As Boolean
    Private mvarInstallerLink As String
    Private mvarUpdaterFile As String
    Private mvarSaveToFolder As String

    ''' <summary>
    ''' With SaveSettings, the updater's settings are written to SettingsFile as soon as they change.
    ''' </summary>
    Public Sub New(ByVal SettingsFile As String, ByVal SaveSettings As Boolean)
        InitializeComponent()
        mvarSettingsFile = SettingsFile
        mvarSaveSettings = SaveSettings
    End Sub

    ''' <summary>
    ''' As above, with the program's SETTINGS_FILE.
    ''' </summary>
    Public Sub New(ByVal SaveSettings As Boolean)
        Me.New(SETTINGS_FILE, SaveSettings)
    End Sub

    ''' <summary>
    ''' True when the user has switched automatic checks off on this form.
    ''' </summary>
    Public Property NoAutoCheck As Boolean
        Get
            NoAutoCheck = cSettings.sGet("UpdaterNoAutoCheck", False)
        End Get
        Set(ByVal value As Boolean)
            cSettings.sSet("UpdaterNoAutoCheck", value)
            StoreSettings()
        End Set
    End Property

    ''' <summary>
    ''' True when the site has not answered a check for a day or more, or never has.
    ''' </summary>
    Public ReadOnly Property DoCheckNow As Boolean
        Get
            DoCheckNow = Now >= cSettings.sGet("UpdaterLastCheck", Date.MinValue).AddDays(CheckEveryDays)
        End Get
    End Property

    ''' <summary>
    ''' Reads the newest version from VersionLink and compares it with CurrentVersion. Every outcome
    ''' is raised as Status and, unless SuppressForm, shown on this form as a dialog; Finished is
    ''' raised last.
    ''' </summary>
    Public Sub CheckForUpdate(ByVal SuppressForm As Boolean, ByVal VersionLink As String, ByVal DetailsLink As String,
                              ByVal UpdaterFile As String, ByVal SaveToFolder As String,
                              ByVal CurrentVersion As String, ByVal ProductName As String)
        Dim cInternet As New clsInternet
        Dim NewVersion As Version = Nothing
        Try
            mvarUpdaterFile = UpdaterFile
            mvarSaveToFolder = SaveToFolder
            mvarInstallerLink = VersionLink.Substring(0, VersionLink.LastIndexOf("/") + 1) & UpdaterFile
            txtDetails.Text = ""
            cmdDownload.Enabled = False
            ShowStatus("Checking for an update of " & ProductName & "...")

            ' The download gives an empty string when the site cannot be reached.
            Dim sVersion As String = cInternet.DownloadToString(cSettings, VersionLink).Trim
            If sVersion = "" Then
                ShowStatus("The update site could not be reached.")
            ElseIf Not Version.TryParse(sVersion, NewVersion) Then
                ShowStatus("The update site gave no version number.")
            Else
                cSettings.sSet("UpdaterLastCheck", Now)
                StoreSettings()
                If NewVersion > New Version(CurrentVersion) Then
                    RaiseEvent NewVersionAvailable(ProductName & " " & sVersion)
                    ShowStatus(ProductName & " " & sVersion & " is available.")
                    If Not SuppressForm Then txtDetails.Text = cInternet.DownloadToString(cSettings, DetailsLink)
                    cmdDownload.Enabled = True
                Else
                    ShowStatus(ProductName & " is up to date.")
                End If
            End If

            If Not SuppressForm Then
                chkAutoCheck.Checked = Not NoAutoCheck
                ShowDialog()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        RaiseEvent Finished()
    End Sub

    ''' <summary>
    ''' Fetches the installer into SaveToFolder and hands it on through InstallFile. A failed
    ''' download leaves the form open for another try.
    ''' </summary>
    Private Sub cmdDownload_Click(sender As Object, e As EventArgs) Handles cmdDownload.Click
        Dim cInternet As New clsInternet
        Try
            cmdDownload.Enabled = False
            ShowStatus("Downloading " & mvarUpdaterFile & "...")
            If cInternet.DownloadFile(cSettings, mvarInstallerLink, IO.Path.Combine(mvarSaveToFolder, mvarUpdaterFile), False) Then
                ShowStatus("The update will be installed when the program closes.")
                RaiseEvent InstallFile(mvarSaveToFolder, mvarUpdaterFile)
                Close()
            Else
                ShowStatus("The update could not be downloaded.")
                cmdDownload.Enabled = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub chkAutoCheck_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoCheck.CheckedChanged
        NoAutoCheck = Not chkAutoCheck.Checked
    End Sub

    Private Sub ShowStatus(ByVal Message As String)
        lblStatus.Text = Message
        RaiseEvent Status(Message)
    End Sub

    Private Sub StoreSettings()
        If mvarSaveSettings Then cSettings.SaveSettings(mvarSettingsFile)
    End Sub

    Private Sub frmUpdater_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StandardFormSetup(Me, "Updater")
    End Sub
End Class
End Namespace
