Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Imports Xunit

''' <summary>
''' Runs the LCDTester program, both as a separate process driven by real mouse clicks and as forms
''' created inside the test.
''' </summary>
Public Class LCDTesterTests

    ''' <summary>
    ''' Clicks at X, Y within the window named Title, as a user's mouse does.
    ''' </summary>
    Private Shared Sub ClickAt(ByVal Title As String, ByVal X As Integer, ByVal Y As Integer)
        ' The first line of the window search is the window id. The --shell form of
        ' getwindowgeometry prints name=value lines such as X= and Y=, which Value reads as
        ' integers.
        Dim Geometry As String = Run("xdotool", "getwindowgeometry --shell " & Run("xdotool", "search --sync --name """ & Title & """").Split(CChar(vbLf))(0))
        Dim Value = Function(Name As String) CInt(Geometry.Split(CChar(vbLf)).First(Function(l) l.StartsWith(Name & "=")).Substring(Name.Length + 1))
        ' X and Y are offsets from the window's top-left corner. The second of sleep gives the
        ' program time to react before the next step.
        Run("xdotool", String.Format("mousemove {0} {1} click 1", Value("X") + X, Value("Y") + Y))
        Threading.Thread.Sleep(1000)
    End Sub

    <Fact>
    Public Sub RunsFromItsFolderFindsAnUpdateAndRunsTheInstallerOnQuit()
        Using Site As New UpdateSite
            ' The update site holds the three files under updates/LCDTester: a version, the
            ' details text and the installer.
            Site.Put("updates/LCDTester/version.txt", "99.0.0.0")
            Site.Put("updates/LCDTester/details.txt", "Faster")
            Site.Put("updates/LCDTester/LCDTesterUpd.exe", "installer")
            Dim Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(Site.Folder, "app")).FullName
            ' Every .dll and .exe next to the test's copy of LCDTester is copied into a new app
            ' folder, so that the program runs from there with its own ini and log.
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(GetType(LCDTester.frmMain).Assembly.Location)).Where(Function(x) x.EndsWith(".dll") Or x.EndsWith(".exe"))
                IO.File.Copy(F, IO.Path.Combine(Folder, IO.Path.GetFileName(F)))
            Next
            ' The ini points the program at the test's own update site.
            IO.File.WriteAllText(IO.Path.Combine(Folder, "LCDTester.ini"), "LorbetoSite=" & Site.Address)
            Dim Log As String = IO.Path.Combine(Folder, "opened.txt")
            Dim Start As New ProcessStartInfo("mono", "LCDTester.exe") With {.WorkingDirectory = Folder, .UseShellExecute = False}
            ' The path in XDG_OPEN_LOG is the file that the check below expects to list the
            ' installer path as its one line.
            Start.EnvironmentVariables("XDG_OPEN_LOG") = Log
            Using P As Process = Process.Start(Start)
                ' The search waits until the main window exists. The two seconds after it give the
                ' window time to finish drawing.
                Run("xdotool", "search --sync --name ""LCDTester by Bluebird Labs""")
                Threading.Thread.Sleep(2000)
                ClickAt("LCDTester by Bluebird Labs", 80, 15)
                ClickAt("LCDTester by Bluebird Labs", 110, 40)
                ' The pattern ^Update$ waits for a window titled exactly "Update", and Return then
                ' answers it.
                Run("xdotool", "search --sync --name ""^Update$""")
                Threading.Thread.Sleep(1000)
                Run("xdotool", "key Return")
                Threading.Thread.Sleep(2000)
                ClickAt("LCDTester by Bluebird Labs", 29, 15)
                ClickAt("LCDTester by Bluebird Labs", 47, 40)
                ' The program has 20 seconds to end, and it must exit with code 0.
                Assert.True(P.WaitForExit(20000), "File > Quit ends the program")
                Assert.Equal(0, P.ExitCode)
            End Using
            Dim Installer As String = IO.Path.Combine(Folder, "LCDTesterUpd.exe")
            ' The installer in the app folder holds the site's "installer" text, so it was
            ' downloaded there.
            Assert.Equal("installer", IO.File.ReadAllText(Installer))
            ' The installer is the one and only path recorded as opened.
            Assert.Equal({Installer}, IO.File.ReadAllLines(Log))
            Assert.Contains("LorbetoSite=" & Site.Address, IO.File.ReadAllText(IO.Path.Combine(Folder, "LCDTester.ini")))
            ' log.txt is written in the app folder the program ran from.
            Dim Logged As String = IO.File.ReadAllText(IO.Path.Combine(Folder, "log.txt"))
            Assert.Contains("EVENT: LCDTester startup", Logged)
            Assert.Contains("Running " & Installer, Logged)
        End Using
    End Sub

    <Fact>
    Public Sub TestScreenStepsColoursAndEscapeGivesBeginBack()
        Using F As New LCDTester.frmMain
            F.Show()
            ' The update timer is stopped so that it does not run during the test.
            F.TimerUpdate.Enabled = False
            Assert.Equal(cSpecialFolders.LocalAppFolderNoVersion, DATAPATH)
            Assert.Equal(IO.Path.Combine(DATAPATH, "log.txt"), cLog.CurrentLogFilename)
            ' Begin turns itself off and opens exactly one frmLCD. Single throws if there is none
            ' or more than one.
            F.cmdBegin.PerformClick()
            Assert.False(F.cmdBegin.Enabled)
            Dim L As LCDTester.frmLCD = Application.OpenForms.OfType(Of LCDTester.frmLCD).Single
            Assert.Equal(Color.White, L.BackColor)
            ' The screen starts white, and each click steps it to black, red, green, blue and back
            ' to white.
            For Each Expected As Color In {Color.Black, Color.Red, Color.Green, Color.Blue, Color.White}
                ClickOn(L)
                Assert.Equal(Expected, L.BackColor)
            Next
            ClickOn(L)
            Raise(L, "OnKeyUp", New KeyEventArgs(Keys.Right))
            ' After the Right key, the window's location must equal the top-left of the last
            ' screen in the list.
            Assert.Equal(Screen.AllScreens.Last.Bounds.Location, L.Location)
            ' Escape hides the form rather than closing it and turns Begin back on.
            Raise(L, "OnKeyUp", New KeyEventArgs(Keys.Escape))
            Assert.False(L.Visible)
            Assert.True(F.cmdBegin.Enabled)
            F.cmdBegin.PerformClick()
            ' Begin shows the same frmLCD again, starting from white once more.
            Assert.Equal(Color.White, L.BackColor)
            ClickOn(L)
            ' Close is what the system close command does (CloseReason UserClosing).
            L.Close()
            ' Close leaves the form neither visible nor disposed, so it can be shown again.
            Assert.False(L.Visible Or L.IsDisposed)
            Assert.True(F.cmdBegin.Enabled)

            ' The menu item opens exactly one path, the current log file.
            Assert.Equal({cLog.CurrentLogFilename}, Opened(Sub() F.ViewLogFileToolStripMenuItem.PerformClick()))
            Assert.Contains("EVENT: LCDTester startup", IO.File.ReadAllText(cLog.CurrentLogFilename))
            WithDialog(Of frmAbout)(Sub(A) A.Close(), Sub() F.AboutToolStripMenuItem.PerformClick())
            F.Hide()
        End Using
    End Sub
End Class
