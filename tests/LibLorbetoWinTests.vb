Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Imports LibLorbetoWin.MelroRen
Imports Xunit

Public Class LibLorbetoWinTests

    ''' <summary>
    ''' A user's click on a control that has no PerformClick (a label, a link).
    ''' </summary>
    Private Sub ClickOn(ByVal C As Control)
        If TypeOf C Is LinkLabel Then
            Dim L As LinkLabel = DirectCast(C, LinkLabel)
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(L, {New LinkLabelLinkClickedEventArgs(L.Links(0))})
        Else
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, {EventArgs.Empty})
        End If
    End Sub

    ''' <summary>
    ''' Runs Trigger, and Act on the first window of type T that it opens.
    ''' </summary>
    Private Sub WithDialog(Of T As Form)(ByVal Act As Action(Of T), ByVal Trigger As Action)
        Dim Done As Boolean = False
        Using Tick As New Timer With {.Interval = 100}
            AddHandler Tick.Tick, Sub()
                                      Dim D As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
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
    ''' Answers the file dialog that Trigger opens with Filename.
    ''' </summary>
    Private Sub ChooseFile(ByVal Filename As String, ByVal Trigger As Action)
        WithDialog(Of Form)(Sub(D)
                                AllControls(D).OfType(Of ComboBox).First.Text = Filename
                                AllControls(D).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save" Or b.Text.Replace("&", "") = "Open").PerformClick()
                            End Sub, Trigger)
    End Sub

    <Fact>
    Public Sub AboutBoxShowsVersionAndOpensItsLinks()
        cSettings.sSet("LorbetoSite", "http://site.test/")
        Using F As New frmAbout
            F.ChangeDonateToRegister("http://site.test/register", "Tests")
            RunDialog(F, Sub()
                             Assert.Contains(" version " & App.App.Version, F.lblversion.Text)
                             Assert.Equal({"http://site.test/", "https://www.lorbeto.com.au/", "http://site.test/register"},
                                          Opened(Sub()
                                                     ClickOn(F.LinkLabel1) : ClickOn(F.LinkLabel2) : ClickOn(F.LabelPaypalLink)
                                                 End Sub).Select(Function(s) s.Trim(""""c)))
                             Assert.Equal("Register your copy of Tests", F.LabelPaypalLink.Text)
                             F.HideDonate()
                             Assert.DoesNotContain(F.TabPageDonate, F.TabControl1.TabPages.Cast(Of TabPage))
                             F.Close()
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SplashShowsStatusAndHides()
        Using F As New frmSplash("App", "About it"), P As New frmSplash(New Bitmap(300, 200), True)
            Assert.Equal(New Size(450, 300), F.ClientSize)
            Assert.False(P.lblStatus.Visible)
            F.Show()
            F.UpdateSplash("Loading data")
            Pump(0.5)
            Assert.Equal("Loading data", F.lblStatus.Text)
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
                             Boxes = AnswerMessageBoxes("OK", Sub()
                                                                  F.cmdOK.PerformClick()
                                                                  Pump(0.5)
                                                              End Sub)
                             Assert.True(F.Visible)
                             F.txtConfirmPwd.Text = "secret" : F.chkRemember.Checked = True
                             F.cmdOK.PerformClick()
                         End Sub)
            Assert.Contains("do not match", Boxes.Single)
            Assert.False(F.Cancelled)
            Assert.True(F.Remember)
            Assert.Equal("secret", F.Password)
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
                             Assert.Equal(CStr(Math.Round(cUIFont.UIFont.Size, 2)), F.txtFontSize.Text)
                             F.txtFontSize.Text = "18.5"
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
        cUIFont.UIFont = cUIFont.DefaultUIFont
        cSettings.sSet("OverrideFormFont", False)
    End Sub

    <Fact>
    Public Sub FormFontGoesToMenusListsAndDeepControlsButNotRichText()
        Using F As New Form, Menu As New MenuStrip, Panel As New Panel, Box As New TextBox With {.Name = "txtSurname"}, Rich As New RichTextBox
            Dim mnuFont As New ToolStripMenuItem("Font")
            Menu.Items.Add(mnuFont)
            Panel.Controls.Add(Box)
            Panel.Controls.Add(Rich)
            F.Controls.AddRange({Menu, Panel})
            Dim Big As New Font(FontFamily.GenericSerif, 15)
            Dim cFont As New clsFormFont
            cFont.SetFormFont(F, Big, False, True)
            Assert.NotEqual(15.0F, F.Font.Size)
            Assert.Equal(15.0F, Box.Font.Size)
            Assert.NotEqual(15.0F, Rich.Font.Size)
            Assert.Equal("Surname", Box.AccessibleName)
            cFont.SetFormFont(F, Big, True)
            Assert.Equal(15.0F, Menu.Font.Size)
            cFont.FillFontMenu(mnuFont)
            cFont.TickCurrentFont(mnuFont)
            Dim Ticked = mnuFont.DropDownItems.Cast(Of ToolStripMenuItem).Where(Function(m) m.Checked).Single
            Assert.True(Ticked.Text = Big.Name Or Ticked.Text.StartsWith("Windows Default ("))
        End Using
    End Sub

    <Fact>
    Public Sub SubstitutionsAreEditedAndHandedBack()
        Dim Pairs As String = "<SUBSTITUTIONS><PAIR><LookFor>colour</LookFor><ReplaceWith>color</ReplaceWith><Enabled>True</Enabled></PAIR>" &
                              "<PAIR><LookFor>a &amp; b</LookFor><ReplaceWith>c</ReplaceWith><Enabled>False</Enabled></PAIR></SUBSTITUTIONS>"
        Dim File As String = IO.Path.GetTempFileName()
        Using F As New frmSubstitutions(Pairs)
            RunDialog(F, Sub()
                             Assert.Equal({"colour", "a & b"}, F.ListSubs.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                             Assert.False(F.ListSubs.Items(1).Checked)
                             WithDialog(Of frmSubstitute)(Sub(D)
                                                              D.txtLookfor.Text = "grey" : D.txtReplaceWith.Text = "gray"
                                                              D.cmdOK.PerformClick()
                                                          End Sub, Sub() F.cmdAdd.PerformClick())
                             F.ListSubs.Items(2).Selected = True
                             F.cmdPromote.PerformClick() : F.cmdPromote.PerformClick() : F.cmdPromote.PerformClick()
                             F.cmdDemote.PerformClick()
                             Assert.Equal({"colour", "grey", "a & b"}, F.ListSubs.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                             F.cmdRemove.PerformClick()
                             F.ListSubs.Items(1).Checked = True
                             F.ListSubs.FocusedItem = F.ListSubs.Items(1)
                             WithDialog(Of frmSubstitute)(Sub(D)
                                                              Assert.Equal("a & b", D.txtLookfor.Text)
                                                              D.txtReplaceWith.Text = "d"
                                                              D.cmdOK.PerformClick()
                                                          End Sub, Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.ListSubs, {EventArgs.Empty}))
                             ChooseFile(File, Sub() F.cmdExport.PerformClick())
                             F.cmdApply.PerformClick()
                         End Sub)
            Dim Expected As String = "<SUBSTITUTIONS>|<PAIR><LookFor>colour</LookFor><ReplaceWith>color</ReplaceWith><Enabled>True</Enabled></PAIR>|" &
                                     "<PAIR><LookFor>a &amp; b</LookFor><ReplaceWith>d</ReplaceWith><Enabled>True</Enabled></PAIR>|</SUBSTITUTIONS>"
            Assert.Equal(Expected, F.DataAsXML.Replace(vbTab, "").Replace(vbCr, "").Replace(vbLf, "|").TrimEnd("|"c))
            Assert.Equal(F.DataAsXML, IO.File.ReadAllText(File))
        End Using
        Using G As New frmSubstitutions("")
            RunDialog(G, Sub()
                             ChooseFile(File, Sub() G.cmdImport.PerformClick())
                             Assert.Equal(2, G.ListSubs.Items.Count)
                             G.Close()
                         End Sub)
        End Using
    End Sub
End Class
