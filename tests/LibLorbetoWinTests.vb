Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Imports LibLorbetoWin.MelroRen
Imports Xunit

''' <summary>
''' Checks the Windows library's dialogs, font handling, reports, drawing, printing, downloads and
''' settings.
''' </summary>
Public Class LibLorbetoWinTests

    <Fact>
    Public Sub AboutBoxShowsVersionAndOpensItsLinks()
        cSettings.sSet("LorbetoSite", "http://site.test/")
        Using F As New frmAbout
            ' The register link takes its address and the program name. The name then appears in
            ' the label text.
            F.ChangeDonateToRegister("http://site.test/register", "Tests")
            RunDialog(F, Sub()
                             Assert.Contains(" version " & App.App.Version, F.lblversion.Text)
                             ' Clicking the three links opens three addresses. They are sorted
                             ' here so the order of opening does not matter: the site setting, the
                             ' register address and a fixed address.
                             Assert.Equal({"http://site.test/", "http://site.test/register", "https://www.lorbeto.com.au/"},
                                          Opened(Sub()
                                                     ClickOn(F.LinkLabel1) : ClickOn(F.LinkLabel2) : ClickOn(F.LabelPaypalLink)
                                                 End Sub, 3).OrderBy(Function(x) x))
                             Assert.Equal("Register your copy of Tests", F.LabelPaypalLink.Text)
                             ' HideDonate removes the donate tab from the tab control.
                             F.HideDonate()
                             Assert.DoesNotContain(F.TabPageDonate, F.TabControl1.TabPages.Cast(Of TabPage))
                             F.Close()
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SplashShowsStatusAndHides()
        ' The title-and-text splash has a 450 by 300 client area. The splash built from a bitmap
        ' hides its status label.
        Using F As New frmSplash("App", "About it"), P As New frmSplash(New Bitmap(300, 200), True)
            Assert.Equal(New Size(450, 300), F.ClientSize)
            Assert.False(P.lblStatus.Visible)
            F.Show()
            F.UpdateSplash("Loading data")
            Pump(0.5)
            Assert.Equal("Loading data", F.lblStatus.Text)
            Using Shot As New Bitmap(F.lblApp.Width, F.lblApp.Height), G As Graphics = Graphics.FromImage(Shot)
                ' Pixels are copied from the screen where the title label is. At least one must be
                ' darker than 0.6 brightness, so something is painted there.
                G.CopyFromScreen(F.lblApp.PointToScreen(Point.Empty), Point.Empty, Shot.Size)
                Assert.True(Enumerable.Range(0, Shot.Width).Any(Function(x) Enumerable.Range(0, Shot.Height).Any(Function(y) Shot.GetPixel(x, y).GetBrightness < 0.6)), "the title is painted")
            End Using
            ' DoHide leaves the splash not visible.
            F.DoHide()
            Assert.False(F.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PasswordIsReadBackAfterOKAndClearedOnCancel()
        Using F As New frmPassword(True, "Password", True)
            Dim Boxes As List(Of String) = Nothing
            RunDialog(F, Sub()
                             F.txtPW.Text = "secret" : F.txtConfirmPwd.Text = "other"
                             ' Unmatched passwords bring up exactly one message box, which is
                             ' answered with OK. The form stays open.
                             Boxes = AnswerMessageBoxes("OK", Sub()
                                                                  F.cmdOK.PerformClick()
                                                                  Pump(0.5)
                                                              End Sub)
                             Assert.True(F.Visible)
                             F.txtConfirmPwd.Text = "secret" : F.chkRemember.Checked = True
                             ' With matching passwords, OK closes the form with Cancelled False,
                             ' Remember True and the password kept.
                             F.cmdOK.PerformClick()
                         End Sub)
            Assert.Contains("do not match", Boxes.Single)
            Assert.False(F.Cancelled)
            Assert.True(F.Remember)
            Assert.Equal("secret", F.Password)
            ' Cancel on the same form sets Cancelled and clears the password.
            RunDialog(F, Sub() F.cmdCancel.PerformClick())
            Assert.True(F.Cancelled)
            Assert.Equal("", F.Password)
        End Using
    End Sub

    <Fact>
    Public Sub FontSizeIsKeptWithinItsRange()
        Dim Normal As Single = cUIFont.DefaultUIFont.Size
        Using F As New frmSetFontSize
            Dim Boxes As List(Of String) = Nothing
            RunDialog(F, Sub()
                             ' The box shows the current UI font size rounded to two decimals.
                             Assert.Equal(CStr(Math.Round(cUIFont.UIFont.Size, 2)), F.txtFontSize.Text)
                             F.txtFontSize.Text = "18.5"
                             ' 18.5 is outside 8 to 18, so the first OK brings up a message box.
                             ' The second OK, with the default size plus 1, is accepted, and it
                             ' sets both the UI font and the OverrideFormFont setting.
                             Boxes = AnswerMessageBoxes("OK", Sub()
                                                                  F.cmdOk.PerformClick()
                                                                  Pump(0.3)
                                                                  F.txtFontSize.Text = CStr(Normal + 1)
                                                                  F.cmdOk.PerformClick()
                                                              End Sub)
                         End Sub)
            Assert.Contains("between 8 and 18", Boxes(0))
            Assert.Equal(Normal + 1, cUIFont.UIFont.Size)
            Assert.True(cSettings.sGet("OverrideFormFont", False))
        End Using
        ' The UI font and the setting are put back so later tests see the defaults.
        cUIFont.UIFont = cUIFont.DefaultUIFont
        cSettings.sSet("OverrideFormFont", False)
    End Sub

    <Fact>
    Public Sub FormFontGoesToMenusListsAndDeepControlsButNotRichText()
        Using F As New Form, Menu As New MenuStrip, Panel As New Panel, Box As New TextBox With {.Name = "txtSurname"}, Rich As New RichTextBox With {.Font = New Font(FontFamily.GenericMonospace, 9)}
            Dim mnuFont As New ToolStripMenuItem("Font")
            Menu.Items.Add(mnuFont)
            Panel.Controls.Add(Box)
            Panel.Controls.Add(Rich)
            F.Controls.AddRange({Menu, Panel})
            Dim Big As New Font(FontFamily.GenericSerif, 15)
            Dim cFont As New clsFormFont
            ' With False as the third argument, the form's own Font is not set to 15, but a box
            ' nested in the panel is. The rich text box keeps its 9-point font. The box's
            ' AccessibleName becomes its Name without the leading txt, so "txtSurname" becomes
            ' "Surname".
            cFont.SetFormFont(F, Big, False, True)
            Assert.NotEqual(15.0F, F.Font.Size)
            Assert.Equal(15.0F, Box.Font.Size)
            Assert.Equal(9.0F, Rich.Font.Size)
            Assert.Equal("Surname", Box.AccessibleName)
            ' With True as the third argument, the menu strip takes the font as well.
            cFont.SetFormFont(F, Big, True)
            Assert.Equal(15.0F, Menu.Font.Size)
            cFont.FillFontMenu(mnuFont)
            cFont.TickCurrentFont(mnuFont)
            ' After the menu is filled and ticked, exactly one item is checked: the font's own
            ' name or the "Windows Default (" entry.
            Dim Ticked = mnuFont.DropDownItems.Cast(Of ToolStripMenuItem).Where(Function(m) m.Checked).Single
            Assert.True(Ticked.Text = Big.Name Or Ticked.Text.StartsWith("Windows Default ("))
        End Using
    End Sub

    <Fact>
    Public Sub SubstitutionsAreEditedAndHandedBack()
        ' The second pair is disabled, and its LookFor holds an escaped ampersand.
        Dim Pairs As String = "<SUBSTITUTIONS><PAIR><LookFor>colour</LookFor><ReplaceWith>color</ReplaceWith><Enabled>True</Enabled></PAIR>" &
                              "<PAIR><LookFor>a &amp; b</LookFor><ReplaceWith>c</ReplaceWith><Enabled>False</Enabled></PAIR></SUBSTITUTIONS>"
        Dim File As String = IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName & ".xml")
        Using F As New frmSubstitutions(Pairs)
            RunDialog(F, Sub()
                             ' The list shows the LookFor texts, with &amp; read back as &. The
                             ' disabled pair is unchecked.
                             Assert.Equal({"colour", "a & b"}, F.ListSubs.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                             Assert.False(F.ListSubs.Items(1).Checked)
                             ' Refused pairs leave the dialog open; each dialog is disposed once answered.
                             Dim Refusing As frmSubstitute = WithDialog(Of frmSubstitute)(Sub(D)
                                                              ' An empty look-for, a blank one and one equal to
                                                              ' its replacement "x" each bring up exactly one
                                                              ' message box. None of them closes the dialog.
                                                              For Each Look As String In {"", "x", " "}
                                                                  D.txtLookfor.Text = Look : D.txtReplaceWith.Text = "x"
                                                                  Assert.Single(AnswerMessageBoxes("OK", Sub() D.cmdOK.PerformClick()))
                                                              Next
                                                              D.cmdCancel.PerformClick()
                                                          End Sub, Sub() F.cmdAdd.PerformClick())
                             Assert.True(Refusing.IsDisposed)
                             ' Help opens help/index.htm under the program's path.
                             Assert.Equal({IO.Path.Combine(App.App.Path, "help", "index.htm")}, Opened(Sub() F.cmdHelp.PerformClick()))
                             WithDialog(Of frmSubstitute)(Sub(D)
                                                              D.txtLookfor.Text = "grey" : D.txtReplaceWith.Text = "gray"
                                                              D.cmdOK.PerformClick()
                                                          End Sub, Sub() F.cmdAdd.PerformClick())
                             F.ListSubs.Items(2).Selected = True
                             ' Three promotes take "grey" from index 2 to 1, then to 0, and the
                             ' third leaves it at the top. The demote then puts it back at index
                             ' 1.
                             F.cmdPromote.PerformClick() : F.cmdPromote.PerformClick() : F.cmdPromote.PerformClick()
                             F.cmdDemote.PerformClick()
                             Assert.Equal({"colour", "grey", "a & b"}, F.ListSubs.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                             ' Remove deletes the selected "grey" item, leaving "colour" and "a &
                             ' b".
                             F.cmdRemove.PerformClick()
                             F.ListSubs.Items(1).Checked = True
                             F.ListSubs.FocusedItem = F.ListSubs.Items(1)
                             Dim Editing As frmSubstitute = WithDialog(Of frmSubstitute)(Sub(D)
                                                              Assert.Equal("a & b", D.txtLookfor.Text)
                                                              D.txtReplaceWith.Text = "d"
                                                              D.cmdOK.PerformClick()
                                                          End Sub, Sub() Raise(F.ListSubs, "OnDoubleClick", EventArgs.Empty))
                             Assert.True(Editing.IsDisposed)
                             ChooseFile(File, Sub() F.cmdExport.PerformClick())
                             F.cmdApply.PerformClick()
                         End Sub)
            Dim Expected As String = "<SUBSTITUTIONS>|<PAIR><LookFor>colour</LookFor><ReplaceWith>color</ReplaceWith><Enabled>True</Enabled></PAIR>|" &
                                     "<PAIR><LookFor>a &amp; b</LookFor><ReplaceWith>d</ReplaceWith><Enabled>True</Enabled></PAIR>|</SUBSTITUTIONS>"
            ' After tabs and CRs are removed and LFs turned into "|", the data has one element per
            ' line. The second pair now reads Enabled True, because it was checked.
            Assert.Equal(Expected, F.DataAsXML.Replace(vbTab, "").Replace(vbCr, "").Replace(vbLf, "|").TrimEnd("|"c))
            ' The exported file holds exactly what DataAsXML returns.
            Assert.Equal(F.DataAsXML, IO.File.ReadAllText(File))
        End Using
        Using G As New frmSubstitutions("")
            RunDialog(G, Sub()
                             ' A dialog built with empty data takes both pairs from the exported
                             ' file.
                             ChooseFile(File, Sub() G.cmdImport.PerformClick())
                             Assert.Equal(2, G.ListSubs.Items.Count)
                             G.Close()
                         End Sub)
        End Using
    End Sub
    <Fact>
    Public Sub TextViewerClearsOrAppendsOnItsTick()
        Using F As New frmTextViewer
            F.Show()
            F.DataToForm("one")
            F.AppendToForm("two")
            Pump(0.6)
            ' Blank lines are ignored, and DataToForm followed by AppendToForm shows both texts.
            Assert.Equal({"one", "two"}, F.TextBox1.Lines.Where(Function(l) l <> ""))
            F.AppendToForm("three")
            F.DataToForm("four")
            Pump(0.6)
            ' The second round shows "three" and "four" with "one" and "two" gone. A later
            ' DataToForm therefore replaces the earlier text but keeps the append made just before
            ' it.
            Assert.Equal({"three", "four"}, F.TextBox1.Lines.Where(Function(l) l <> ""))
        End Using
    End Sub

    <Fact>
    Public Sub ErrorBoxShowsTheErrorAndOpensItsHelpPage()
        ' The current method is passed so that the message names this test and its class.
        Dim Method As Reflection.MethodBase = Reflection.MethodBase.GetCurrentMethod
        Dim cErr As New clsShowError
        WithDialog(Of frmShowError)(Sub(D)
                                        ' The text reads "Error 0 - " followed by the exception
                                        ' message, "in" and the method name, then "of" and the
                                        ' class name.
                                        Assert.Equal("Error 0 - Disk full in ErrorBoxShowsTheErrorAndOpensItsHelpPage of LibLorbetoWinTests", D.txtError.Text)
                                        Assert.Equal({IO.Path.Combine(App.App.Path, "help", "index.htm")}, Opened(Sub() D.cmdHelp.PerformClick()))
                                        D.cmdOK.PerformClick()
                                    End Sub, Sub() cErr.ShowErr(New Exception("Disk full"), Method))
    End Sub

    <Fact>
    Public Sub ReportsAreBuiltAtTheSettingsWidthAndOpened()
        ' Both report classes are driven through Object with the same calls, so each call is
        ' resolved at run time.
        For Each R As Object In {New clsReport("Sales & <Costs>"), New clsReportAsHtml("Sales & <Costs>")}
            ' A width of "60%" gives a table width attribute of 60% and a TableWidth of 60.
            cSettings.sSet("ReportWidth", "60%")
            R.Clear()
            R.AddTitle()
            R.OpenTable()
            R.OpenRow()
            R.AddCell("a < b" & vbCrLf & "é")
            R.CloseRow()
            R.CloseTable()
            R.AddFooter("Tests")
            Dim Html As String = R.ReportContent
            ' The title is HTML-escaped in both the title element and the heading.
            Assert.Contains("<title>Sales &amp; &lt;Costs&gt;</title>", Html)
            Assert.Contains("<center><H1>Sales &amp; &lt;Costs&gt;</H1></center>", Html)
            Assert.Contains("color: #0c0c0c;", Html)
            Assert.Contains("<table border=0 width=60% align=center >", Html)
            ' Inside a cell, < is escaped, CRLF becomes <br> and é becomes its numeric code.
            Assert.Contains("a &lt; b<br>", Html)
            Assert.Contains("&#233;", Html)
            Assert.Contains("&copy;", Html)
            Assert.Contains("<a href='http", Html)
            Assert.Matches("<center>Printed: [^<&]*<br", Html)
            Assert.Equal(60, R.TableWidth)
            Assert.EndsWith("</body>" & vbCrLf & "</html>", Html)
            Dim Shown() As String = Opened(Sub() R.Show())
            ' Show opens exactly one file, and that file holds exactly the ReportContent text.
            Assert.Equal(Html, IO.File.ReadAllText(Shown.Single))
            cSettings.sSet("ReportWidth", 100000)
            R.Clear()
            ' A width larger than the screen is cut to the primary screen's working width minus
            ' 10. On a 1920-pixel-wide working area that is 1910.
            Assert.Equal(Screen.PrimaryScreen.WorkingArea.Width - 10, R.TableWidth)
        Next
        ' The width setting is removed so later tests do not inherit it.
        cSettings.DeleteSettingByName("ReportWidth")
    End Sub

    <Fact>
    Public Sub PictureBoxAndProgressBarsAreDrawn()
        Using Pic As New PictureBox With {.Width = 200, .Height = 100}, Bar As New PictureBox With {.Width = 200, .Height = 20, .BackColor = Color.White}
            Dim cPic As New clsPicBox(Pic, Color.LightYellow)
            ' A trailing ";" keeps the position on the same line, so X moves while Y stays at 0.
            ' An empty Print then starts a new line at X = 0.
            cPic.Print("Text;")
            Assert.True(cPic.CurrentX > 0 And cPic.CurrentY = 0)
            cPic.Print("")
            Assert.True(cPic.CurrentX = 0 And cPic.CurrentY > 0)
            cPic.Line(0, 90, 199, 90, Color.Red)
            Dim B As Bitmap = CType(Pic.Image, Bitmap)
            Assert.Equal(Color.Red.ToArgb, B.GetPixel(100, 90).ToArgb)
            ' Dark pixels in the first 30 columns, 8 pixels down, show that the text was drawn.
            Assert.True(Enumerable.Range(0, 30).Any(Function(x) B.GetPixel(x, 8).GetBrightness < 0.5))
            ' Cls paints the whole image back to the background colour, so the old line at y = 90
            ' is gone.
            cPic.Cls()
            cPic.Line(0, 50, 199, 50, Color.Red)
            Assert.Equal(Color.Red.ToArgb, CType(Pic.Image, Bitmap).GetPixel(100, 50).ToArgb)
            Assert.Equal(Color.LightYellow.ToArgb, CType(Pic.Image, Bitmap).GetPixel(100, 90).ToArgb)

            Dim cProgress As New clsProgress
            ' 1 of 4 is 25%, so on the 200-pixel bar, x = 10 is blue while x = 150 is not.
            cProgress.ShowProgressPercentForced(Bar, 1, 4, Color.Blue)
            B = CType(Bar.BackgroundImage, Bitmap)
            Assert.Equal(Color.Blue.ToArgb, B.GetPixel(10, 10).ToArgb)
            Assert.NotEqual(Color.Blue.ToArgb, B.GetPixel(150, 10).ToArgb)
            Assert.True(Enumerable.Range(80, 40).Any(Function(x) B.GetPixel(x, 10).GetBrightness < 0.2), "25% is written in the middle")
        End Using
    End Sub

    <Fact>
    Public Sub TextIsPrintedOverAsManyPagesAsItNeeds()
        ' One clsPrint prints all three texts. The final short text must again fit on one page
        ' after the long one.
        Dim cPrint As New clsPrint, Pages As New List(Of Integer)
        For Each Text As String In {"Short", String.Join(" ", Enumerable.Repeat("word", 3000)), "Short"}
            Dim Doc As New Drawing.Printing.PrintDocument
            ' PreviewPrintController renders pages into memory, and GetPreviewPageInfo gives one
            ' entry per page.
            Dim Preview As New Drawing.Printing.PreviewPrintController
            Doc.PrintController = Preview
            cPrint.PrintText(Doc, Text)
            Pages.Add(Preview.GetPreviewPageInfo.Length)
        Next
        Assert.Equal(1, Pages(0))
        Assert.True(Pages(1) > 1)
        Assert.Equal(1, Pages(2))
    End Sub

    <Fact>
    Public Sub SmallServicesDoTheirWork()
        Dim mnuFile As New ToolStripMenuItem("File"), Ctx As New ContextMenuStrip
        mnuFile.DropDownItems.AddRange({New ToolStripMenuItem("Open"), New ToolStripSeparator, New ToolStripMenuItem("Quit")})
        Ctx.Items.Add(mnuFile)
        Dim cMenu As New clsMenuSubs
        cMenu.DisableDropdownItems(mnuFile)
        ' Open and Quit, at indexes 0 and 2, are turned off. The separator between them is not
        ' checked.
        Assert.False(mnuFile.DropDownItems(0).Enabled Or mnuFile.DropDownItems(2).Enabled)
        cMenu.EnableDropdownItems(mnuFile)
        Assert.True(mnuFile.DropDownItems(0).Enabled And mnuFile.DropDownItems(2).Enabled)
        cMenu.DisableDropdownItems(Ctx)
        ' For a context menu, the top-level items are the ones turned off.
        Assert.False(mnuFile.Enabled)

        Using T As New TextBox With {.Text = "abc"}
            Dim cText As New clsText
            ' HighlightText selects the whole text.
            cText.HighlightText(T)
            Assert.Equal("abc", T.SelectedText)
        End Using

        Dim Ticks As Integer = 0
        ' A Windows Forms timer ticks only while messages are processed. Ticks counted during
        ' Delay therefore show that Delay keeps processing them.
        Using Tick As New Timer With {.Interval = 50}
            AddHandler Tick.Tick, Sub() Ticks += 1
            Tick.Start()
            Dim Started As Date = Now
            cDelay.Delay(0.5)
            Assert.True((Now - Started).TotalSeconds >= 0.5)
            Assert.True(Ticks > 0, "windows keep working during a delay")
        End Using
    End Sub

    <Fact>
    Public Sub DownloadsComeFromTheServerAndThroughTheProxy()
        Using Site As New UpdateSite
            Site.Put("a.txt", "hello")
            ' The proxied request below is answered from this entry rather than from a.txt.
            Site.Put("http:/site.test/a.txt", "proxied")
            Dim Web As New clsInternet, Local As String = IO.Path.GetTempFileName()
            Assert.True(Web.DownloadFile(cSettings, Site.Address & "a.txt", Local, False))
            Assert.Equal("hello", IO.File.ReadAllText(Local))
            Assert.Equal("hello", Web.OpenUrl(cSettings, Site.Address & "a.txt"))
            ' A missing file makes DownloadFile return False and DownloadToString return an empty
            ' string.
            Assert.False(Web.DownloadFile(cSettings, Site.Address & "missing.txt", Local, False))
            Assert.Equal("", Web.DownloadToString(cSettings, Site.Address & "missing.txt"))
            ' The default proxy is saved because proxy settings can replace it. It is put back in
            ' Finally.
            Dim Saved As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
            Try
                cSettings.sSet("ProxyType", 2) : cSettings.sSet("ProxyServer", "127.0.0.1") : cSettings.sSet("ProxyPort", FreePort())
                ' A proxy on a port from FreePort gets no answer, so the download comes back
                ' empty.
                Assert.Equal("", Web.DownloadToString(cSettings, "http://site.test/a.txt"))
                cSettings.sSet("ProxyPort", New Uri(Site.Address).Port)
                ' With the proxy set to the site's own port, the request for the absolute address
                ' goes through the site.
                Assert.Equal("proxied", Web.DownloadToString(cSettings, "http://site.test/a.txt"))
            Finally
                Net.WebRequest.DefaultWebProxy = Saved
                cSettings.DeleteSettingByName("ProxyType")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WindowJobKeepsPlaceSizeAndColumnsBetweenRuns()
        Dim Kept As Rectangle, Columns As String = ""
        ' The example keeps its settings in a new data folder.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName))
        ' The example's "window" job runs twice. The first run moves and sizes the form, widens
        ' column 0 and puts column 1 first. The second run only records what it was given.
        For Each Run As Integer In {1, 2}
            WithDialog(Of Form)(Sub(F)
                                    Dim L As ListView = F.Controls.OfType(Of ListView).Single
                                    If Run = 1 Then
                                        F.Bounds = New Rectangle(40, 50, 400, 300)
                                        L.Columns(0).Width = 140
                                        L.Columns(1).DisplayIndex = 0
                                    End If
                                    Kept = F.Bounds : Columns = L.Columns(0).Width & "," & L.Columns(1).DisplayIndex
                                    F.Close()
                                End Sub, Sub() WinExample.Program.Main({"window"}))
        Next
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
        ' The values recorded in the second run must match what the first run set.
        Assert.Equal(New Rectangle(40, 50, 400, 300), Kept)
        Assert.Equal("140,0", Columns)
        Using F As New Form With {.WindowState = FormWindowState.Maximized}, G As New Form
            ' The maximized state is stored from one form and read back into another.
            cSettingsW.StoreWindowSettings("Max", F)
            cSettingsW.ReadWindowSettings("Max", G)
            Assert.Equal(FormWindowState.Maximized, G.WindowState)
        End Using
        cSettingsW.ClearWindowSettings("Example")
        ' Clearing "Example" removes the names built from that prefix, such as ExampleWindowLeft.
        Assert.False(cSettingsW.IsSettingPresent("ExampleWindowLeft"))
    End Sub

    <Fact>
    Public Sub InstanceJobFindsAnotherCopyOfTheSameProgramOnly()
        ' The path is quoted so that a folder name with spaces stays one argument.
        Dim Exe As String = """" & GetType(WinExample.Program).Assembly.Location & """"
        ' With no other copy running, the instance check reports False.
        Assert.Contains("AlreadyRunning=False", Run("mono", Exe & " instance"))
        Using Other As Process = Process.Start(New ProcessStartInfo("mono", Exe & " delay 5") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Try
                ' The second copy runs with "delay 5". After a second, a fresh check must report
                ' True, and the other copy is killed whether or not the check passes.
                Threading.Thread.Sleep(1000)
                Assert.Contains("AlreadyRunning=True", Run("mono", Exe & " instance"))
            Finally
                Other.Kill()
            End Try
        End Using
    End Sub
End Class
