Imports LibLorbetoWin.Globals
Imports Xunit
Imports yNotes
Imports W = LibLorbetoWin
Imports Tests.NotesRun

''' <summary>
''' yNotes started in the test's process as its Sub Main starts it (the default frmMain shown),
''' its data folder in a temp folder (through XDG_DATA_HOME) holding the given notes.
''' </summary>
Public Class NotesRun
    Implements IDisposable
    Private ReadOnly Home As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)).FullName
    ''' <summary>
    ''' Kept so Dispose can point the log back where it was before yNotes began logging into its
    ''' data folder.
    ''' </summary>
    Private ReadOnly OldLog As String = cLog.CurrentLogFilename
    Public ReadOnly Data As String
    Public ReadOnly Main As frmMain

    ''' <summary>
    ''' Items is the inner XML of Notes.xml, made from any number of concatenated Item strings. Site
    ''' becomes the program's LorbetoSite setting.
    ''' </summary>
    Public Sub New(ByVal Items As String, Optional ByVal Site As String = "http://127.0.0.1:9/")
        ' Must be set before LocalAppFolderNoVersion is read, so the data folder resolves inside
        ' Home.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Home)
        Data = IO.Directory.CreateDirectory(cSpecialFolders.LocalAppFolderNoVersion).FullName
        IO.File.WriteAllText(Path("Notes.xml"), "<ITEMS>" & Items & "</ITEMS>")
        ' Automatic update checks are switched off, so starting the program does not open the
        ' updater.
        IO.File.WriteAllLines(Path("yNotes.ini"), {"UpdaterNoAutoCheck=True", "LorbetoSite=" & Site})
        IO.Directory.CreateDirectory(Path("Autobackups"))
        ' A file with today's weekday name and non-archive content.
        ' StartShowsEachNoteWhereItWasLeftAndBacksUp checks that startup replaces it with a real
        ' archive.
        IO.File.WriteAllText(Path("Autobackups/" & Format(Now, "ddd") & ".zip"), "old")
        ' The default instance from My.Forms is the same form a normal start shows.
        Main = yNotes.My.MyProject.Forms.frmMain
        Main.Show()
        ' Lets the shown form run for 1.5 seconds before the tests inspect its notes.
        Pump(1.5)
    End Sub

    ''' <summary>
    ''' A stored note 300 wide at (100 * ID, 50 * ID).
    ''' </summary>
    Public Shared Function Item(ByVal ID As Integer, ByVal Title As String, Optional ByVal Text As String = "", Optional ByVal Height As Integer = 250) As String
        ' ID 3 gives LEFT 300 and TOP 150, which is the Rectangle(300, 150, 300, 250) expected at
        ' start.
        Return String.Format("<ITEM><ID>{0}</ID><TITLE>{1}</TITLE><DESCTEXT>{2}</DESCTEXT><LEFT>{3}</LEFT><TOP>{4}</TOP><HEIGHT>{5}</HEIGHT><WIDTH>300</WIDTH></ITEM>", ID, Title, Text, 100 * ID, 50 * ID, Height)
    End Function

    Public Function Path(ByVal Name As String) As String
        Return IO.Path.Combine(Data, Name)
    End Function

    Public Function Saved() As String
        Return IO.File.ReadAllText(Path("Notes.xml"))
    End Function

    Public Function Notes() As List(Of frmNote)
        ' Hidden notes stay in Application.OpenForms, so tests can see and check notes that are
        ' not Visible.
        Return Application.OpenForms.OfType(Of frmNote).ToList
    End Function

    Public Function Note(ByVal Title As String) As frmNote
        ' Single throws when no note or more than one note has the title, which makes an
        ' unexpected or duplicate note fail the test.
        Return Notes.Single(Function(N) N.lblTitle.Text = Title)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Notes are disposed before the main form, then the environment and log path are restored
        ' before Home is deleted.
        Notes.ForEach(Sub(N) N.Dispose())
        Main.Dispose()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
        cLog.OverrideLogFilename(OldLog)
        IO.Directory.Delete(Home, True)
    End Sub
End Class

Public Class YNotesTests
    ''' <summary>
    ''' Answers the input box that Trigger opens: OK with Text, or Cancel when Text is Nothing.
    ''' </summary>
    Private Sub InputAnswer(ByVal Text As String, ByVal Trigger As Action)
        ' The dialog must hold exactly one TextBox and one button captioned OK or Cancel, or
        ' Single throws.
        Dim Answer As Action(Of Form) = Sub(D)
            If Text IsNot Nothing Then AllControls(D).OfType(Of TextBox).Single.Text = Text
            AllControls(D).OfType(Of Button).Single(Function(B) B.Text = If(Text Is Nothing, "Cancel", "OK")).PerformClick()
        End Sub
        WithDialog(Answer, Trigger)
    End Sub

    <Fact>
    Public Sub StartShowsEachNoteWhereItWasLeftAndBacksUp()
        ' The third note, left off the 1280 x 1024 screen, is brought back onto it.
        Using R As New NotesRun(Item(3, "One") & Item(5, "Two", Height:=200) & Item(20, "Off"))
            ' The notes are ordered by ID. ID 20 would sit at (2000, 1000), off the screen, and is
            ' moved to (980, 774): 1280 - 300 and 1024 - 250.
            Assert.Equal({New Rectangle(300, 150, 300, 250), New Rectangle(500, 250, 300, 200), New Rectangle(980, 774, 300, 250)}, R.Notes.OrderBy(Function(N) N.ID).Select(Function(N) N.Bounds))
            Assert.True(R.Notes.All(Function(N) N.Visible))
            Assert.False(R.Main.Visible)
            Assert.True(R.Main.NotifyIcon1.Visible)
            ' unzip -Z1 lists one name per line. Joined with spaces, the list shows today's
            ' archive now holds the data folder's three files.
            Assert.Equal("log.txt Notes.xml yNotes.ini", Run("unzip", "-Z1 """ & R.Path("Autobackups/" & Format(Now, "ddd") & ".zip") & """").Trim.Replace(vbLf, " "))
        End Using
    End Sub

    <Fact>
    Public Sub NewNoteComesFromTheFileTrayAndNoteMenus()
        Using R As New NotesRun(Item(3, "One"))
            R.Main.NewNoteToolStripMenuItem.PerformClick()
            R.Main.NewToolStripMenuItem.PerformClick()
            R.Note("One").NewNoteToolStripMenuItem.PerformClick()
            ' Unsaved notes have ID 0. Each of the three menus must add one visible new note.
            Assert.Equal(3, R.Notes.Where(Function(N) N.ID = 0 And N.Visible).Count)
        End Using
    End Sub

    <Fact>
    Public Sub WrittenNoteIsSavedFromItsMenuAndItsCloseButtonAndOthersKeepTheirSize()
        Using R As New NotesRun(Item(3, "One", "first", 220))
            R.Main.NewNoteToolStripMenuItem.PerformClick()
            Dim N As frmNote = R.Notes.Single(Function(x) x.ID = 0)
            N.txtMain.Text = "milk"
            N.SaveToolStripMenuItem.PerformClick()
            ' On its first save, the new note gets ID 4, one past the highest stored ID of 3.
            Assert.Contains("<ID>4</ID>" & vbCrLf & vbTab & "<TITLE></TITLE>" & vbCrLf & vbTab & "<DESCTEXT>milk</DESCTEXT>", R.Saved)
            N.txtMain.Text = "milk & eggs"
            N.Bounds = New Rectangle(120, 130, 320, 260)
            N.Button1.PerformClick()
            Assert.False(N.Visible)
            Dim Saved As String = R.Saved
            ' The ampersand is stored escaped as &amp;. The other note's HEIGHT of 220 shows that
            ' saving one note leaves the other's size alone.
            For Each Part As String In {"<DESCTEXT>milk &amp; eggs</DESCTEXT>", "<LEFT>120</LEFT>", "<TOP>130</TOP>", "<HEIGHT>260</HEIGHT>", "<WIDTH>320</WIDTH>", "<WS>0</WS>", "<HEIGHT>220</HEIGHT>"}
                Assert.Contains(Part, Saved)
            Next
            ' Splitting on "<ITEM>" gives one more piece than there are items, so 3 means exactly
            ' two notes and no duplicate of the new one.
            Assert.Equal(3, Saved.Split({"<ITEM>"}, StringSplitOptions.None).Length)
        End Using
    End Sub

    <Fact>
    Public Sub UsersCloseHidesTheNoteAndASessionEndLetsItClose()
        Using R As New NotesRun(Item(3, "One"))
            Dim N As frmNote = R.Note("One")
            N.txtMain.Text = "kept"
            N.Close()
            ' A user's close hides the note and saves it, but does not dispose it.
            Assert.False(N.Visible Or N.IsDisposed)
            Assert.Contains("<DESCTEXT>kept</DESCTEXT>", R.Saved)
            ' Mono passes no session end on to a window, so the note gets the closing event with
            ' the reason Windows gives at log off or shut down.
            Dim e As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
            N.txtMain.Text = "last"
            Raise(N, "OnFormClosing", e)
            Assert.False(e.Cancel, "the note blocks the session end")
            Assert.Contains("<DESCTEXT>last</DESCTEXT>", R.Saved)
        End Using
    End Sub

    <Fact>
    Public Sub TitleChangesOnlyWhenANewOneIsGiven()
        Using R As New NotesRun(Item(3, "One"))
            Dim N As frmNote = R.Note("One")
            ' Double-clicking the title opens the same title box as the menu item.
            InputAnswer("Groceries", Sub() Raise(N.lblTitle, "OnDoubleClick", EventArgs.Empty))
            Assert.Contains("<TITLE>Groceries</TITLE>", R.Saved)
            ' With the file deleted, any later save would recreate it. Its absence at the end
            ' shows that cancelling, or giving the same title, saves nothing.
            IO.File.Delete(R.Path("Notes.xml"))
            InputAnswer(Nothing, Sub() N.ChangeTitleToolStripMenuItem.PerformClick())
            InputAnswer("Groceries", Sub() N.ChangeTitleToolStripMenuItem.PerformClick())
            Assert.Equal("Groceries", N.lblTitle.Text)
            Assert.False(IO.File.Exists(R.Path("Notes.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub GripDragMovesTheNoteAResizeIsKeptWhenTheButtonIsReleasedAndCollapseExpandsBackToIt()
        Using R As New NotesRun(Item(3, "One"))
            Dim N As frmNote = R.Note("One")
            Dim P As Point = N.Panel2.PointToScreen(New Point(10, 10))
            ' Dragging the grip on Panel2 by (100, 50) should move the note from (300, 150) to
            ' (400, 200).
            Run("xdotool", String.Format("mousemove {0} {1} mousedown 1 sleep 0.3 mousemove {2} {3} sleep 0.3 mouseup 1", P.X, P.Y, P.X + 100, P.Y + 50))
            Assert.Equal(New Point(400, 200), N.Location)
            P = N.txtMain.PointToScreen(New Point(50, 50))
            Run("xdotool", String.Format("mousemove {0} {1} mousedown 1", P.X, P.Y))
            ' The height changes while the mouse button is held down. The release that follows is
            ' what must keep the new height.
            N.Height = 330
            Run("xdotool", "mouseup 1")
            N.cmdMin.PerformClick()
            ' Collapsing leaves only a short strip, and expanding must restore the 330 kept from
            ' the resize.
            Assert.InRange(N.Height, 1, 70)
            N.cmdMin.PerformClick()
            Assert.Equal(330, N.Height)
            N.SaveToolStripMenuItem.PerformClick()
            Assert.Contains("<LEFT>400</LEFT>" & vbCrLf & vbTab & "<TOP>200</TOP>" & vbCrLf & vbTab & "<HEIGHT>330</HEIGHT>", R.Saved)
        End Using
    End Sub

    <Fact>
    Public Sub NoteIsDeletedFromItsMenuAndFromTheMainWindowAndStaysGone()
        Using R As New NotesRun(Item(3, "One") & Item(5, "Two") & Item(7, "Three"))
            Dim One As frmNote = R.Note("One"), Two As frmNote = R.Note("Two")
            AnswerMessageBoxes("No", Sub() One.CloseToolStripMenuItem.PerformClick())
            Assert.True(One.Visible)
            ' The returned list holds the text of each message box answered. Exactly one must
            ' appear, and it asks for confirmation.
            Assert.Contains("Delete this note?", AnswerMessageBoxes("Yes", Sub() One.CloseToolStripMenuItem.PerformClick()).Single)
            R.Main.ShowMainToolStripMenuItem.PerformClick()
            R.Main.DeleteNoteToolStripMenuItem.PerformClick()
            Pump(0.3)
            Assert.False(Two.IsDisposed, "with no note chosen, none is deleted")
            ' List items are keyed by note ID, so "5" is the note titled Two.
            R.Main.ListView1.Items("5").Selected = True
            R.Main.ListView1.Items("5").Focused = True
            R.Main.DeleteNoteToolStripMenuItem.PerformClick()
            Pump(0.3)
            Assert.True(One.IsDisposed And Two.IsDisposed)
            ' Show is clicked twice, so any deleted note that lingered as a form would be among
            ' those listed below.
            R.Main.ShowToolStripMenuItem.PerformClick()
            R.Main.ShowToolStripMenuItem.PerformClick()
            Assert.Equal({"Three"}, R.Notes.Select(Function(N) N.lblTitle.Text))
            Assert.Equal({"Three"}, R.Main.ListView1.Items.Cast(Of ListViewItem).Select(Function(L) L.Text))
            Assert.DoesNotMatch("One|Two", R.Saved)
        End Using
    End Sub

    <Fact>
    Public Sub ListShowsTitleAndTextAndADoubleClickBringsTheNoteUp()
        Using R As New NotesRun(Item(3, "One", "a" & vbCrLf & "b"))
            R.Note("One").Button1.PerformClick()
            Dim L As ListViewItem = R.Main.ListView1.Items(0)
            ' The list row has two parts, and the note text's line break is shown as a space.
            Assert.Equal({"One", "a b"}, L.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text))
            L.Focused = True
            Raise(R.Main.ListView1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
            Assert.True(R.Note("One").Visible)
            R.Main.ShowToolStripMenuItem.PerformClick()
            R.Main.ShowToolStripMenuItem.PerformClick()
            Assert.True(R.Note("One").Visible, "a note opened from the list is shown again by Show all")
        End Using
    End Sub

    <Fact>
    Public Sub TrayClickShowsAndHidesNotesAndItsMenuShowsTheMainWindow()
        Using R As New NotesRun(Item(3, "One") & Item(5, "Two"))
            ' Each left click on the tray icon toggles all notes: the first hides them and the
            ' second shows them again.
            Raise(R.Main.NotifyIcon1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.True(R.Notes.All(Function(N) Not N.Visible))
            Raise(R.Main.NotifyIcon1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.True(R.Notes.All(Function(N) N.Visible))
            ' A closed note stays hidden through Show all and still saves.
            Dim One As frmNote = R.Note("One")
            One.Button1.PerformClick()
            R.Main.ShowToolStripMenuItem.PerformClick()
            R.Main.ShowToolStripMenuItem.PerformClick()
            Assert.False(One.Visible)
            Assert.True(R.Note("Two").Visible)
            One.txtMain.Text = "again"
            One.SaveToolStripMenuItem.PerformClick()
            Assert.Contains("<DESCTEXT>again</DESCTEXT>", R.Saved)
            R.Main.ShowMainToolStripMenuItem.PerformClick()
            Assert.True(R.Main.Visible)
            R.Main.Close()
            ' Closing the main window only hides it.
            Assert.False(R.Main.Visible Or R.Main.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateAndBetaChecksLogAndAbout()
        ' The site is listed first so it is disposed after the program run that uses it.
        Using Site As New UpdateSite, R As New NotesRun(Item(3, "One"), Site.Address)
            Site.Put("updates/yNotes/version.txt", "9.0.0.0")
            Site.Put("updates/yNotes/details.txt", "Faster notes")
            Site.Put("updates/yNotes/yNotesUpd.exe", "installer")
            Site.Put("updates/yNotes/beta/version.txt", "9.1.0.0")
            ' The dialog is found while open, its download is clicked, and it is returned for the
            ' checks after it closes.
            Dim U = WithDialog(Of W.frmUpdater)(Sub(D) D.cmdDownload.PerformClick(), Sub() R.Main.CheckForUpdateToolStripMenuItem.PerformClick())
            Assert.Equal("Faster notes", U.txtDetails.Text)
            Assert.Equal("installer", IO.File.ReadAllText(R.Path("yNotesUpd.exe")))
            WithDialog(Of W.frmUpdater)(Sub(D) D.Close(), Sub() R.Main.CheckForBetaVersionToolStripMenuItem.PerformClick())
            ' The beta version is reported in the main window's status bar rather than only in the
            ' dialog.
            Assert.EndsWith(" 9.1.0.0 is available.", R.Main.tsbStatus.Text)
            ' Viewing the log must open only the log.txt in the data folder.
            Assert.Equal({R.Path("log.txt")}, Opened(Sub() R.Main.ViewLogFileToolStripMenuItem.PerformClick()))
            Assert.Contains("EVENT: Updater has finished.", IO.File.ReadAllText(R.Path("log.txt")))
            Dim A = WithDialog(Of W.frmAbout)(Sub(D) D.Close(), Sub() R.Main.AboutToolStripMenuItem.PerformClick())
            ' The About box must not show its donate tab.
            Assert.DoesNotContain(A.TabPageDonate, A.TabControl1.TabPages.Cast(Of TabPage))
        End Using
    End Sub

    <Fact>
    Public Sub RegisterStoresNameAndSerialThatTheStandInRefuses()
        Using R As New NotesRun("")
            For Each Name As String In {"Ann", "Bob"}
                Dim Answer As Action(Of W.frmReg) = Sub(D)
                    D.txtName.Text = Name
                    D.txtSerial.Text = "1234"
                    ' Only Ann's entry is confirmed with OK; Bob's is cancelled and must leave the
                    ' stored values alone.
                    If Name = "Ann" Then D.cmdOK.PerformClick() Else D.cmdCancel.PerformClick()
                End Sub
                WithDialog(Answer, Sub() R.Main.RegisterToolStripMenuItem.PerformClick())
            Next
            Assert.Equal("Ann/1234", cSettings.sGet("RegName", "") & "/" & cSettings.sGet("RegSer", ""))
            ' The stored serial does not register the program, so the title still says it is
            ' unregistered.
            Assert.EndsWith("(Unregistered Version)", R.Main.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The README's start, HOME in a temp folder and no notes yet: the main window shows.
    ''' </summary>
    <Fact>
    Public Sub ProgramStartsWithItsMainWindowAndQuitSavesEverything()
        Dim Home As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)).FullName
        ' HOME is set and XDG_DATA_HOME is not, so the program keeps its data under HOME's
        ' .local/share.
        Dim Data As String = IO.Path.Combine(Home, ".local/share/yNotes/yNotes/")
        Dim Info As New ProcessStartInfo("mono", "yNotes.exe") With {.UseShellExecute = False, .WorkingDirectory = IO.Path.GetDirectoryName(GetType(frmMain).Assembly.Location)}
        Info.EnvironmentVariables("HOME") = Home
        Using P As Process = Process.Start(Info)
            Try
                Dim Main As String = ""
                ' Polls up to 100 times for the visible main window, whose title contains
                ' "Unregistered Version", and stops early if the program has exited.
                For i As Integer = 1 To 100
                    If Main = "" And Not P.HasExited Then Main = Run("xdotool", "search --onlyvisible --name ""Unregistered Version""").Trim
                Next
                Threading.Thread.Sleep(1000)
                ' getwindowgeometry --shell prints lines such as X=.. and Y=..; the clicks below
                ' are offsets from that corner.
                Dim At = Text.RegularExpressions.Regex.Match(Run("xdotool", "getwindowgeometry --shell " & Main), "X=(\d+)\s+Y=(\d+)").Groups
                Dim X As Integer = At(1).Value, Y As Integer = At(2).Value
                ' File > New note, a click in the note at (0, 0) and typing, File > Quit.
                Run("xdotool", String.Format("mousemove {0} {1} click 1 sleep 0.5 mousemove {2} {3} click 1 sleep 1 mousemove 200 150 click 1 type bye", X + 29, Y + 15, X + 82, Y + 41))
                Run("xdotool", String.Format("mousemove {0} {1} click 1 sleep 0.5 mousemove {2} {3} click 1", X + 29, Y + 15, X + 62, Y + 92))
                Assert.True(P.WaitForExit(15000), "yNotes did not quit")
            Finally
                ' Kills the program if it did not quit, so a failed run leaves no process behind.
                If Not P.HasExited Then P.Kill()
            End Try
        End Using
        Assert.Contains("<DESCTEXT>bye</DESCTEXT>", IO.File.ReadAllText(Data & "Notes.xml"))
        ' The main window's size and the note's size must both be written on quit.
        Assert.Matches("MainWindowWidth=[\s\S]*Main0_W=", IO.File.ReadAllText(Data & "yNotes.ini"))
        Assert.Matches("EVENT: yNotes startup[\s\S]*Removing Tray Icon", IO.File.ReadAllText(Data & "log.txt"))
        IO.Directory.Delete(Home, True)
    End Sub
End Class
