Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Imports Xunit

''' <summary>
''' The maker's site for the update tests: python's http.server on 127.0.0.1 and a free port,
''' serving a temp folder that the tests fill.
''' </summary>
Public Class UpdateSite
    Implements IDisposable
    ''' <summary>
    ''' Each fixture gets its own randomly named temp folder. It is both the served root and the
    ''' parent of the tests' "saved" download folder, so the one recursive delete in Dispose removes
    ''' both.
    ''' </summary>
    Public ReadOnly Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)).FullName
    ''' <summary>
    ''' Built from the port in the constructor and ending in a slash. The tests store it as the
    ''' LorbetoSite setting so the updater reads from this server.
    ''' </summary>
    Public ReadOnly Address As String
    Private ReadOnly Server As Process

    Public Sub New()
        ' The port number is chosen first and used in both the URL and the server command line, so
        ' the two always agree.
        Dim Port As Integer = FreePort()
        Address = "http://127.0.0.1:" & Port & "/"
        Server = StartServer("-m http.server " & Port & " --bind 127.0.0.1 -d " & Folder, Port)
    End Sub

    ''' <summary>
    ''' File is relative to Folder and may hold subfolders such as updates/Prog/beta. The parent
    ''' folders are created first, and WriteAllText replaces an existing file, which the tests rely
    ''' on to change version.txt.
    ''' </summary>
    Public Sub Put(ByVal File As String, ByVal Text As String)
        Dim Full As String = IO.Path.Combine(Folder, File)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Full))
        IO.File.WriteAllText(Full, Text)
    End Sub

    ''' <summary>
    ''' The server process is stopped and waited for before the folder it serves is deleted.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
        Server.WaitForExit()
        IO.Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>
''' xUnit shares one UpdateSite across this class but builds a new UpdaterTests for each test. Files
''' a test puts on the site therefore stay for later tests, while the constructor and Dispose reset
''' version.txt and the settings.
''' </summary>
Public Class UpdaterTests
    Implements IClassFixture(Of UpdateSite), IDisposable
    Private ReadOnly Site As UpdateSite
    Private ReadOnly SaveTo As String
    Private ReadOnly SettingsFile As String

    Public Sub New(ByVal Site As UpdateSite)
        Me.Site = Site
        SaveTo = IO.Directory.CreateDirectory(IO.Path.Combine(Site.Folder, "saved")).FullName
        SettingsFile = IO.Path.Combine(SaveTo, "settings.ini")
        ' Points the updater at the local server. SiteDownIsAnErrorStatusAndNotACheck overwrites
        ' this with an address that has no server.
        cSettings.sSet("LorbetoSite", Site.Address)
        ' Resets the site to the same version that Check passes as the running one. A test that
        ' puts nothing newer therefore gets "up to date".
        Site.Put("updates/Prog/version.txt", "2.0.0.0")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing these three settings after every test stops one test's site address, last-check
        ' time or auto-check switch from reaching the next test.
        For Each Name As String In {"LorbetoSite", "UpdaterLastCheck", "UpdaterNoAutoCheck"}
            cSettings.DeleteSettingByName(Name)
        Next
    End Sub

    ''' <summary>
    ''' Checks for Prog 2.0.0.0 the way the programs call it and returns the events raised. Unless
    ''' Quiet, Act runs on the form once it shows and must close it.
    ''' </summary>
    Private Function Check(ByVal U As frmUpdater, ByVal Quiet As Boolean, ByVal Beta As Boolean, Optional ByVal Act As Action = Nothing) As List(Of String)
        ' Events are recorded in the order they are raised. Callers can index them: entry 0 is the
        ' "Checking for an update of Prog..." status, and entry 1 is the result.
        Dim Events As New List(Of String)
        AddHandler U.NewVersionAvailable, Sub(V) Events.Add("New " & V)
        AddHandler U.Status, Sub(M) Events.Add(M)
        ' InstallFile passes folder and file name separately. Joining them lets tests compare
        ' against the full path in SaveTo.
        AddHandler U.InstallFile, Sub(F, N) Events.Add("Install " & IO.Path.Combine(F, N))
        AddHandler U.Finished, Sub() Events.Add("Finished")
        RunDialog(U, Act, Sub() U.CheckForUpdate(Quiet, cWWW.GenVersionLink("Prog", Beta), cWWW.GenDetailsLink("Prog", Beta), If(Beta, "ProgBetaUpd.exe", "ProgUpd.exe"), SaveTo, "2.0.0.0", "Prog"))
        ' Whatever the outcome, a check must end with Finished as its last event.
        Assert.Equal("Finished", Events.Last)
        Return Events
    End Function

    <Fact>
    Public Sub NewerVersionShowsDetailsAndDownloadsTheInstaller()
        Site.Put("updates/Prog/version.txt", "2.1.0.0")
        Site.Put("updates/Prog/details.txt", "What is new")
        Site.Put("updates/Prog/ProgUpd.exe", "installer")
        Using U As New frmUpdater(False)
            Dim Events = Check(U, False, False, Sub()
                                                    Assert.Equal("What is new", U.txtDetails.Text)
                                                    Assert.True(U.cmdDownload.Enabled)
                                                    ' The click downloads ProgUpd.exe into SaveTo and
                                                    ' must hide the form, which ends the dialog.
                                                    U.cmdDownload.PerformClick()
                                                    Assert.False(U.Visible)
                                                End Sub)
            Assert.Equal("New Prog 2.1.0.0", Events(1))
            Assert.Contains("Install " & IO.Path.Combine(SaveTo, "ProgUpd.exe"), Events)
            Assert.Equal("installer", IO.File.ReadAllText(IO.Path.Combine(SaveTo, "ProgUpd.exe")))
        End Using
    End Sub

    <Fact>
    Public Sub SameVersionIsUpToDate()
        Using U As New frmUpdater(False)
            Assert.Equal({"Checking for an update of Prog...", "Prog is up to date.", "Finished"}, Check(U, True, False))
        End Using
    End Sub

    <Fact>
    Public Sub BetaReadsTheBetaFiles()
        ' Only the beta file is newer; the plain version.txt stays at 2.0.0.0. A "New" event
        ' therefore shows the beta link was the one read.
        Site.Put("updates/Prog/beta/version.txt", "2.1.0.1")
        Using U As New frmUpdater(False)
            Assert.Contains("New Prog 2.1.0.1", Check(U, True, True))
        End Using
    End Sub

    <Fact>
    Public Sub SiteDownIsAnErrorStatusAndNotACheck()
        ' A newly found free port has no server behind it, so the request fails to connect.
        cSettings.sSet("LorbetoSite", "http://127.0.0.1:" & FreePort() & "/")
        Using U As New frmUpdater(False)
            Dim Events = Check(U, False, False, Sub()
                                                    Assert.Equal("The update site could not be reached.", U.lblStatus.Text)
                                                    Assert.False(U.cmdDownload.Enabled)
                                                    U.cmdClose.PerformClick()
                                                End Sub)
            Assert.Contains("The update site could not be reached.", Events)
            ' A failed attempt is not recorded as a check, so a check is still due.
            Assert.True(U.DoCheckNow)
        End Using
    End Sub

    <Fact>
    Public Sub NonsenseVersionIsReported()
        ' Text that is not a version number must get its own status rather than being taken as
        ' newer or up to date.
        Site.Put("updates/Prog/version.txt", "<html>Not found</html>")
        Using U As New frmUpdater(False)
            Assert.Contains("The update site gave no version number.", Check(U, True, False))
        End Using
    End Sub

    <Fact>
    Public Sub MissingInstallerLeavesTheFormOpenWithoutInstall()
        ' The beta path is used because no test ever puts ProgBetaUpd.exe on the site, while
        ' ProgUpd.exe may still be there from another test.
        Site.Put("updates/Prog/beta/version.txt", "2.2.0.0")
        Using U As New frmUpdater(False)
            Dim Events = Check(U, False, True, Sub()
                                                   U.cmdDownload.PerformClick()
                                                   Assert.True(U.Visible)
                                                   Assert.Equal("The update could not be downloaded.", U.lblStatus.Text)
                                                   Assert.True(U.cmdDownload.Enabled)
                                                   U.Close()
                                               End Sub)
            Assert.DoesNotContain(Events, Function(E) E.StartsWith("Install"))
        End Using
    End Sub

    <Fact>
    Public Sub AnsweredCheckAndAutoCheckSwitchAreKeptInTheSettingsFile()
        ' This form keeps its settings in SettingsFile. With no last check stored there, a check
        ' is due.
        Using U As New frmUpdater(SettingsFile, True)
            Assert.True(U.DoCheckNow)
            Check(U, False, False, Sub()
                                       U.chkAutoCheck.Checked = False
                                       U.Close()
                                   End Sub)
            Assert.False(U.DoCheckNow)
            Assert.True(U.NoAutoCheck)
            ' A separate settings object reads the file back, proving both values were written to
            ' disk and not only held in memory.
            Dim Saved As New LibLorbeto.SJSettings.clsSettings
            Saved.LoadSettings(SettingsFile)
            Assert.True(Saved.sGet("UpdaterNoAutoCheck", False))
            Assert.True(Saved.isSettingPresent("UpdaterLastCheck"))
            ' Moving the last check back one day makes a check due again.
            cSettings.sSet("UpdaterLastCheck", Now.AddDays(-1))
            Assert.True(U.DoCheckNow)
        End Using
    End Sub
End Class
