Imports LibLorbetoWin.Globals
Imports Xunit
Imports yNotes

''' <summary>
''' yNotes started in the test's process the way its Sub Main starts it (the default frmMain
''' shown), its data folder in a temp folder (through XDG_DATA_HOME) holding the given notes.
''' </summary>
Public Class NotesRun
    Implements IDisposable
    Private ReadOnly Home As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)).FullName
    Private ReadOnly OldLog As String = cLog.CurrentLogFilename
    Public ReadOnly Data As String
    Public ReadOnly Main As frmMain

    Public Sub New(ByVal Items As String, Optional ByVal Site As String = "http://127.0.0.1:9/")
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Home)
        Data = IO.Directory.CreateDirectory(cSpecialFolders.LocalAppFolderNoVersion).FullName
        IO.File.WriteAllText(Path("Notes.xml"), "<ITEMS>" & Items & "</ITEMS>")
        IO.File.WriteAllLines(Path("yNotes.ini"), {"UpdaterNoAutoCheck=True", "LorbetoSite=" & Site})
        IO.Directory.CreateDirectory(Path("Autobackups"))
        IO.File.WriteAllText(Path("Autobackups/" & Format(Now, "ddd") & ".zip"), "old")
        Main = yNotes.My.MyProject.Forms.frmMain
        Main.Show()
        Pump(1.5)
    End Sub

    Public Shared Function Item(ByVal ID As Integer, ByVal Title As String, Optional ByVal Text As String = "", Optional ByVal Height As Integer = 250) As String
        Return "<ITEM><ID>" & ID & "</ID><TITLE>" & Title & "</TITLE><DESCTEXT>" & Text & "</DESCTEXT><LEFT>" & (100 * ID) & "</LEFT><TOP>" & (50 * ID) &
            "</TOP><HEIGHT>" & Height & "</HEIGHT><WIDTH>300</WIDTH></ITEM>"
    End Function

    Public Function Path(ByVal Name As String) As String
        Return IO.Path.Combine(Data, Name)
    End Function

    Public Function Saved() As String
        Return IO.File.ReadAllText(Path("Notes.xml"))
    End Function

    Public Function Notes() As List(Of frmNote)
        Return Application.OpenForms.OfType(Of frmNote).ToList
    End Function

    Public Function Note(ByVal Title As String) As frmNote
        Return Notes.Single(Function(N) N.lblTitle.Text = Title)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each N As frmNote In Notes()
            N.Dispose()
        Next
        Main.Dispose()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
        cLog.OverrideLogFilename(OldLog)
        IO.Directory.Delete(Home, True)
    End Sub
End Class

Public Class YNotesTests
    ''' <summary>
    ''' Runs Trigger, and Act on the first visible modal window of type T that it opens.
    ''' </summary>
    Private Sub WithDialog(Of T As Form)(ByVal Act As Action(Of T), ByVal Trigger As Action)
        Dim Done As Boolean = False
        Using Tick As New Timer With {.Interval = 100}
            AddHandler Tick.Tick, Sub()
                                      Dim D As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible And x.Modal)
                                      If D IsNot Nothing And Not Done Then
                                          Done = True
                                          Act(D)
                                      End If
                                  End Sub
            Tick.Start()
            Trigger()
        End Using
        Assert.True(Done, GetType(T).Name & " did not open")
    End Sub

    ''' <summary>
    ''' Answers the input box that Trigger opens: OK with Text, or Cancel when Text is Nothing.
    ''' </summary>
    Private Sub InputAnswer(ByVal Text As String, ByVal Trigger As Action)
        WithDialog(Of Form)(Sub(D)
                                If Text IsNot Nothing Then AllControls(D).OfType(Of TextBox).Single.Text = Text
                                AllControls(D).OfType(Of Button).Single(Function(B) B.Text = If(Text Is Nothing, "Cancel", "OK")).PerformClick()
                            End Sub, Trigger)
    End Sub

    Private Sub Raise(ByVal Target As Object, ByVal Method As String, ByVal e As EventArgs)
        Target.GetType.GetMethod(Method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {e})
    End Sub

    Private Function Run(ByVal Program As String, ByVal Args As String) As String
        Using P As Process = Process.Start(New ProcessStartInfo(Program, Args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Run = P.StandardOutput.ReadToEnd
            P.WaitForExit()
        End Using
    End Function

    ''' <summary>
    ''' The pointer's moves and button presses, by xdotool, while this thread keeps the windows going.
    ''' </summary>
    Private Sub Mouse(ByVal Args As String)
        Using P As Process = Process.Start("xdotool", Args)
            Do Until P.HasExited
                Pump(0.05)
            Loop
        End Using
        Pump(0.5)
    End Sub

    <Fact>
    Public Sub StartShowsEachNoteWhereItWasLeftAndBacksUp()
        Using R As New NotesRun(NotesRun.Item(3, "One") & NotesRun.Item(5, "Two", Height:=200))
            Assert.Equal({New Rectangle(300, 150, 300, 250), New Rectangle(500, 250, 300, 200)}, R.Notes.OrderBy(Function(N) N.ID).Select(Function(N) N.Bounds))
            Assert.True(R.Notes.All(Function(N) N.Visible))
            Assert.False(R.Main.Visible)
            Assert.True(R.Main.NotifyIcon1.Visible)
            Assert.Equal({"Notes.xml", "log.txt", "yNotes.ini"}, Run("unzip", "-Z1 """ & R.Path("Autobackups/" & Format(Now, "ddd") & ".zip") & """").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).OrderBy(Function(S) S, StringComparer.Ordinal))
        End Using
    End Sub

    <Fact>
    Public Sub NewNoteComesFromTheFileTrayAndNoteMenus()
        Using R As New NotesRun(NotesRun.Item(3, "One"))
            R.Main.NewNoteToolStripMenuItem.PerformClick()
            R.Main.NewToolStripMenuItem.PerformClick()
            R.Note("One").NewNoteToolStripMenuItem.PerformClick()
            Assert.Equal(3, R.Notes.Where(Function(N) N.ID = 0 And N.Visible).Count)
        End Using
    End Sub

    <Fact>
    Public Sub WrittenNoteIsSavedFromItsMenuAndItsCloseButtonAndOthersKeepTheirSize()
        Using R As New NotesRun(NotesRun.Item(3, "One", "first", 220))
            R.Main.NewNoteToolStripMenuItem.PerformClick()
            Dim N As frmNote = R.Notes.Single(Function(x) x.ID = 0)
            N.txtMain.Text = "milk"
            N.SaveToolStripMenuItem.PerformClick()
            Assert.Contains("<ID>4</ID>" & vbCrLf & vbTab & "<TITLE></TITLE>" & vbCrLf & vbTab & "<DESCTEXT>milk</DESCTEXT>", R.Saved)
            N.txtMain.Text = "milk & eggs"
            N.Bounds = New Rectangle(120, 130, 320, 260)
            N.Button1.PerformClick()
            Assert.False(N.Visible)
            Dim Saved As String = R.Saved
            For Each Part As String In {"<DESCTEXT>milk &amp; eggs</DESCTEXT>", "<LEFT>120</LEFT>", "<TOP>130</TOP>", "<HEIGHT>260</HEIGHT>", "<WIDTH>320</WIDTH>", "<WS>0</WS>", "<HEIGHT>220</HEIGHT>"}
                Assert.Contains(Part, Saved)
            Next
            Assert.Equal(2, Saved.Split({"<ITEM>"}, StringSplitOptions.None).Length - 1)
        End Using
    End Sub

    <Fact>
    Public Sub TitleChangesOnlyWhenANewOneIsGiven()
        Using R As New NotesRun(NotesRun.Item(3, "One"))
            Dim N As frmNote = R.Note("One")
            InputAnswer("Groceries", Sub() Raise(N.lblTitle, "OnDoubleClick", EventArgs.Empty))
            Assert.Contains("<TITLE>Groceries</TITLE>", R.Saved)
            Assert.Equal("Groceries", R.Main.ListView1.Items(0).Text)
            IO.File.Delete(R.Path("Notes.xml"))
            InputAnswer(Nothing, Sub() N.ChangeTitleToolStripMenuItem.PerformClick())
            InputAnswer("Groceries", Sub() N.ChangeTitleToolStripMenuItem.PerformClick())
            Assert.Equal("Groceries", N.lblTitle.Text)
            Assert.False(IO.File.Exists(R.Path("Notes.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub NoteCollapsesAndExpands()
        Using R As New NotesRun(NotesRun.Item(3, "One"))
            Dim N As frmNote = R.Note("One")
            N.cmdMin.PerformClick()
            Assert.InRange(N.Height, 1, 70)
            N.cmdMin.PerformClick()
            Assert.Equal(250, N.Height)
        End Using
    End Sub

    <Fact>
    Public Sub GripDragMovesTheNoteAndAResizeIsKeptWhenTheButtonIsReleased()
        Using R As New NotesRun(NotesRun.Item(3, "One"))
            Dim N As frmNote = R.Note("One")
            Dim P As Point = N.Panel2.PointToScreen(New Point(10, 10))
            Mouse(String.Format("mousemove {0} {1} mousedown 1 sleep 0.3 mousemove {2} {3} sleep 0.3 mouseup 1", P.X, P.Y, P.X + 100, P.Y + 50))
            Assert.Equal(New Point(400, 200), N.Location)
            P = N.txtMain.PointToScreen(New Point(50, 50))
            Mouse(String.Format("mousemove {0} {1} mousedown 1", P.X, P.Y))
            N.Height = 330
            Mouse("mouseup 1")
            N.cmdMin.PerformClick()
            N.cmdMin.PerformClick()
            Assert.Equal(330, N.Height)
            N.SaveToolStripMenuItem.PerformClick()
            Assert.Contains("<LEFT>400</LEFT>" & vbCrLf & vbTab & "<TOP>200</TOP>" & vbCrLf & vbTab & "<HEIGHT>330</HEIGHT>", R.Saved)
        End Using
    End Sub

    <Fact>
    Public Sub NoteIsDeletedFromItsMenuAndFromTheMainWindowAndStaysGone()
        Using R As New NotesRun(NotesRun.Item(3, "One") & NotesRun.Item(5, "Two") & NotesRun.Item(7, "Three"))
            Dim One As frmNote = R.Note("One"), Two As frmNote = R.Note("Two")
            AnswerMessageBoxes("No", Sub() One.CloseToolStripMenuItem.PerformClick())
            Assert.True(One.Visible)
            Assert.Equal({"Delete this note?"}, AnswerMessageBoxes("Yes", Sub() One.CloseToolStripMenuItem.PerformClick()).Select(Function(S) S.Replace("yNotes", "").Trim))
            R.Main.ListView1.Items("5").Focused = True
            R.Main.DeleteNoteToolStripMenuItem.PerformClick()
            Pump(0.3)
            Assert.True(One.IsDisposed And Two.IsDisposed)
            R.Main.ShowToolStripMenuItem.PerformClick()
            R.Main.ShowToolStripMenuItem.PerformClick()
            Assert.Equal({"Three"}, R.Notes.Select(Function(N) N.lblTitle.Text))
            Assert.Equal({"Three"}, R.Main.ListView1.Items.Cast(Of ListViewItem).Select(Function(L) L.Text))
            Assert.DoesNotContain("One", R.Saved)
            Assert.DoesNotContain("Two", R.Saved)
        End Using
    End Sub

    <Fact>
    Public Sub ListShowsTitleAndTextAndADoubleClickBringsTheNoteUp()
        Using R As New NotesRun(NotesRun.Item(3, "One", "a" & vbCrLf & "b"))
            R.Note("One").Button1.PerformClick()
            Dim L As ListViewItem = R.Main.ListView1.Items(0)
            Assert.Equal({"One", "a b"}, L.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text))
            L.Focused = True
            Raise(R.Main.ListView1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
            Assert.True(R.Note("One").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TrayClickShowsAndHidesNotesAndItsMenuShowsTheMainWindow()
        Using R As New NotesRun(NotesRun.Item(3, "One") & NotesRun.Item(5, "Two"))
            Raise(R.Main.NotifyIcon1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.True(R.Notes.All(Function(N) Not N.Visible))
            Raise(R.Main.NotifyIcon1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.True(R.Notes.All(Function(N) N.Visible))
            ' A note closed and shown again still saves.
            Dim One As frmNote = R.Note("One")
            One.Button1.PerformClick()
            R.Main.ShowToolStripMenuItem.PerformClick()
            R.Main.ShowToolStripMenuItem.PerformClick()
            One.txtMain.Text = "again"
            One.SaveToolStripMenuItem.PerformClick()
            Assert.Contains("<DESCTEXT>again</DESCTEXT>", R.Saved)
            R.Main.ShowMainToolStripMenuItem.PerformClick()
            Assert.True(R.Main.Visible)
            R.Main.Close()
            Assert.False(R.Main.Visible Or R.Main.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateAndBetaChecksLogAndAbout()
        Using Site As New UpdateSite
            Site.Put("updates/yNotes/version.txt", "9.0.0.0")
            Site.Put("updates/yNotes/details.txt", "Faster notes")
            Site.Put("updates/yNotes/yNotesUpd.exe", "installer")
            Site.Put("updates/yNotes/beta/version.txt", "9.1.0.0")
            Using R As New NotesRun(NotesRun.Item(3, "One"), Site.Address)
                WithDialog(Of LibLorbetoWin.frmUpdater)(Sub(U)
                                              Assert.Equal("Faster notes", U.txtDetails.Text)
                                              U.cmdDownload.PerformClick()
                                          End Sub, Sub() R.Main.CheckForUpdateToolStripMenuItem.PerformClick())
                Assert.Equal("installer", IO.File.ReadAllText(R.Path("yNotesUpd.exe")))
                WithDialog(Of LibLorbetoWin.frmUpdater)(Sub(U) U.Close(), Sub() R.Main.CheckForBetaVersionToolStripMenuItem.PerformClick())
                Assert.EndsWith(" 9.1.0.0 is available.", R.Main.tsbStatus.Text)
                Assert.Equal({R.Path("log.txt")}, Opened(Sub() R.Main.ViewLogFileToolStripMenuItem.PerformClick()))
                Assert.Contains("EVENT: Updater has finished.", IO.File.ReadAllText(R.Path("log.txt")))
                WithDialog(Of LibLorbetoWin.frmAbout)(Sub(A)
                                            Assert.DoesNotContain(A.TabPageDonate, A.TabControl1.TabPages.Cast(Of TabPage))
                                            A.Close()
                                        End Sub, Sub() R.Main.AboutToolStripMenuItem.PerformClick())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub RegisterStoresNameAndSerialThatTheStandInRefuses()
        Using R As New NotesRun("")
            WithDialog(Of LibLorbetoWin.frmReg)(Sub(D)
                                      D.txtName.Text = "Ann"
                                      D.txtSerial.Text = "1234"
                                      D.cmdOK.PerformClick()
                                  End Sub, Sub() R.Main.RegisterToolStripMenuItem.PerformClick())
            WithDialog(Of LibLorbetoWin.frmReg)(Sub(D)
                                      D.txtName.Text = "Bob"
                                      D.cmdCancel.PerformClick()
                                  End Sub, Sub() R.Main.RegisterToolStripMenuItem.PerformClick())
            Assert.Equal("Ann/1234", cSettings.sGet("RegName", "") & "/" & cSettings.sGet("RegSer", ""))
            Assert.EndsWith("(Unregistered Version)", R.Main.Text)
        End Using
    End Sub
    ''' <summary>
    ''' The README's start: yNotes.exe under Mono with HOME in a temp folder and no notes yet, so
    ''' the main window shows. A note made there and written in is saved by File > Quit, with the
    ''' window and column settings and the log, and the program ends.
    ''' </summary>
    <Fact>
    Public Sub ProgramStartsWithItsMainWindowAndQuitSavesEverything()
        Dim Home As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)).FullName
        Dim Data As String = IO.Path.Combine(Home, ".local/share/yNotes/yNotes")
        Dim Info As New ProcessStartInfo("mono", "yNotes.exe") With {.UseShellExecute = False, .WorkingDirectory = IO.Path.GetDirectoryName(GetType(frmMain).Assembly.Location)}
        Info.EnvironmentVariables("HOME") = Home
        Info.EnvironmentVariables.Remove("XDG_DATA_HOME")
        Using P As Process = Process.Start(Info)
            Try
                Dim Main As String = ""
                For i As Integer = 1 To 100
                    Main = Run("xdotool", "search --onlyvisible --name ""Unregistered Version""").Trim
                    If Main <> "" Or P.HasExited Then Exit For
                    Threading.Thread.Sleep(200)
                Next
                Threading.Thread.Sleep(1000)
                Dim Geometry As String = Run("xdotool", "getwindowgeometry --shell " & Main)
                Dim X As Integer = CInt(Geometry.Split({"X="}, 2, StringSplitOptions.None)(1).Split(CChar(vbLf))(0))
                Dim Y As Integer = CInt(Geometry.Split({"Y="}, 2, StringSplitOptions.None)(1).Split(CChar(vbLf))(0))
                Run("xdotool", String.Format("mousemove {0} {1} click 1 sleep 0.5 mousemove {2} {3} click 1 sleep 1 mousemove 200 150 click 1 type bye", X + 29, Y + 15, X + 82, Y + 41))
                Run("xdotool", String.Format("sleep 0.5 mousemove {0} {1} click 1 sleep 0.5 mousemove {2} {3} click 1", X + 29, Y + 15, X + 62, Y + 92))
                Assert.True(P.WaitForExit(15000), "yNotes did not quit")
            Finally
                If Not P.HasExited Then P.Kill()
            End Try
        End Using
        Assert.Contains("<DESCTEXT>bye</DESCTEXT>", IO.File.ReadAllText(IO.Path.Combine(Data, "Notes.xml")))
        Dim Settings As String = IO.File.ReadAllText(IO.Path.Combine(Data, "yNotes.ini"))
        Assert.Contains("MainWindowWidth=", Settings)
        Assert.Contains("Main0_W=", Settings)
        Dim Log As String = IO.File.ReadAllText(IO.Path.Combine(Data, "log.txt"))
        Assert.Contains("EVENT: yNotes startup", Log)
        Assert.Contains("Removing Tray Icon", Log)
        IO.Directory.Delete(Home, True)
    End Sub
End Class
