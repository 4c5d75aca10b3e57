Imports LibLorbetoControls
Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Imports WinExample
Imports Xunit

''' <summary>
''' Tests of the frmTheme dialog (colour list, preview, colour editing, theme files, saving) and of
''' StandardFormSetup, each driven through RunDialog on a fresh theme folder.
''' </summary>
Public Class ThemeTests
    ''' <summary>
    ''' Colours are compared as ARGB integers because Color equality also compares the colour's
    ''' name, so Color.Red would not equal the same colour read back as a value.
    ''' </summary>
    Private ReadOnly Red As Integer = Color.Red.ToArgb
    Private ReadOnly Black As Integer = Color.Black.ToArgb
    Private ReadOnly Grey As Integer = &HFFF0F0F0

    ''' <summary>
    ''' A fresh empty theme folder; THEMEFILE is its Default.SJTheme.
    ''' </summary>
    Private Function NewThemeFolder() As String
        ' THEMEFOLDER and THEMEFILE are shared globals read by frmTheme, so each test points them
        ' at a new random folder to keep theme files from leaking between tests.
        THEMEFOLDER = IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)
        IO.Directory.CreateDirectory(THEMEFOLDER)
        THEMEFILE = IO.Path.Combine(THEMEFOLDER, "Default.SJTheme")
        Return THEMEFOLDER
    End Function

    Private Function Argb(ByVal T As ITheme, ByVal Name As String) As Integer
        Return T.colColours.ByKey(Name).Color.ToArgb
    End Function

    <Fact>
    Public Sub EditorListsColoursByDescAndPreviewsEachOnTheOther()
        NewThemeFolder()
        Dim Theme As New ExampleTheme
        ' ControlBG is made red so that the sample's background can be told apart from the default
        ' colours.
        Theme.colColours.ByKey("ControlBG").Color = Color.Red
        Using F As New frmTheme(Theme)
            RunDialog(F, Sub()
                             ' The list shows descriptions, not keys, and the first item is
                             ' selected when the dialog opens, with lblWhat showing its key.
                             Assert.Equal({"Text", "Window"}, F.ListBox1.Items.Cast(Of Object).Select(Function(x) F.ListBox1.GetItemText(x)))
                             ' Text: its colour on the theme's background.
                             Assert.Equal("TextFG", F.lblWhat.Text)
                             Assert.Equal(Black, F.lblSample.ForeColor.ToArgb)
                             Assert.Equal(Red, F.lblSample.BackColor.ToArgb)
                             Theme.colColours.ByKey("TextFG").Color = Color.Blue
                             ' Window: its colour behind the theme's text colour.
                             F.ListBox1.SelectedIndex = 1
                             Assert.Equal("ControlBG", F.lblWhat.Text)
                             Assert.Equal(Red, F.lblSample.BackColor.ToArgb)
                             Assert.Equal(Color.Blue.ToArgb, F.lblSample.ForeColor.ToArgb)
                             ' Closing ends ShowDialog's modal loop; without it RunDialog would
                             ' not return.
                             F.Close()
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ColourIsEditedResetCopiedPastedAndThemeReset()
        NewThemeFolder()
        Dim Theme As New ExampleTheme
        Dim Applied As Integer = 0
        Using F As New frmTheme(Theme)
            AddHandler F.ApplyTheme, Sub(T) Applied += 1
            RunDialog(F, Sub()
                             ' Text is shown. Cancel keeps its colour and the custom colours.
                             AnswerCommonDialog(Sub(D, C) ButtonOf(D, "Cancel").PerformClick(), Sub() F.cmdSelectColour.PerformClick())
                             Assert.Equal(Black, Argb(Theme, "TextFG"))
                             Assert.Empty(Theme.CustomColours)
                             AnswerCommonDialog(Sub(D, C)
                                                    CType(C, ColorDialog).Color = Color.Red
                                                    ButtonOf(D, "OK").PerformClick()
                                                End Sub, Sub() F.cmdSelectColour.PerformClick())
                             Assert.Equal(Red, Argb(Theme, "TextFG"))
                             Assert.Equal(Red, F.lblSample.ForeColor.ToArgb)
                             ' Choosing OK writes the colour to the theme and to the sample, and
                             ' keeps the dialog's 16 custom colour slots in the theme.
                             Assert.Equal(16, Theme.CustomColours.Length)

                             F.cmdResetColour.PerformClick()
                             Assert.Equal(Black, Argb(Theme, "TextFG"))

                             ' Window's colour copied onto Text.
                             F.ListBox1.SelectedIndex = 1
                             ' Paste stays disabled until a colour has been copied.
                             Assert.False(F.PasteColourToolStripMenuItem.Enabled)
                             F.CopyToolStripMenuItem.PerformClick()
                             F.ListBox1.SelectedIndex = 0
                             F.PasteColourToolStripMenuItem.PerformClick()
                             ' Window's colour, copied and pasted onto Text, makes TextFG grey.
                             Assert.Equal(Grey, Argb(Theme, "TextFG"))

                             ' No keeps the theme; Yes resets it, saves it to THEMEFILE and applies it.
                             AnswerMessageBoxes("No", Sub() F.cmdReset.PerformClick())
                             Assert.Equal(Grey, Argb(Theme, "TextFG"))
                             ' Answering No leaves the theme grey and raises no ApplyTheme.
                             Assert.Equal(0, Applied)
                             F.BackColor = Color.Blue
                             Dim Boxes As List(Of String) = AnswerMessageBoxes("Yes", Sub() F.cmdReset.PerformClick())
                             Assert.Contains("Reset theme to default?", Boxes(0))
                             Assert.Equal(Black, Argb(Theme, "TextFG"))
                             Assert.Equal(Grey, F.BackColor.ToArgb)
                             Assert.Equal(1, Applied)
                             F.Close()
                         End Sub)
        End Using
        Dim Saved As New ExampleTheme
        ' Starting from red means the black read back can only come from the file that the reset
        ' wrote.
        Saved.colColours.ByKey("TextFG").Color = Color.Red
        Saved.LoadTheme(THEMEFILE)
        Assert.Equal(Black, Argb(Saved, "TextFG"))
    End Sub

    <Fact>
    Public Sub ThemeFilesAreListedPickedSavedAsAndSavedOnOK()
        Dim Folder As String = NewThemeFolder()
        IO.File.WriteAllText(IO.Path.Combine(Folder, "Dark.SJTheme"), "<ControlBG>-16777216</ControlBG><TextFG>-65536</TextFG>")
        ' Only .SJTheme files are listed, by name without the extension; Default.SJTheme has not
        ' been written yet, so Dark is the only entry.
        IO.File.WriteAllText(IO.Path.Combine(Folder, "notes.txt"), "")
        Dim Theme As New ExampleTheme
        Dim Applied As New List(Of ITheme)
        Using F As New frmTheme(Theme)
            AddHandler F.ApplyTheme, Sub(T) Applied.Add(T)
            Dim Result As DialogResult = RunDialog(F, Sub()
                             Assert.Equal({"Dark"}, F.cmbThemes.Items.Cast(Of String))
                             Assert.Equal(-1, F.cmbThemes.SelectedIndex)

                             ' Picking a file loads it into the theme, recolours the form, makes
                             ' it THEMEFILE, records its file name as LastThemeUsed and raises
                             ' ApplyTheme once.
                             F.cmbThemes.SelectedIndex = 0
                             Assert.Equal(Black, Argb(Theme, "ControlBG"))
                             Assert.Equal(Red, Argb(Theme, "TextFG"))
                             Assert.Equal(Black, F.BackColor.ToArgb)
                             Assert.Equal(IO.Path.Combine(Folder, "Dark.SJTheme"), THEMEFILE)
                             Assert.Equal("Dark.SJTheme", cSettings.sGet("LastThemeUsed", ""))
                             Assert.Single(Applied)

                             IO.File.WriteAllText(IO.Path.Combine(Folder, "Blue.SJTheme"), "")
                             ' Reloading lists the new file, here in name order, and keeps the
                             ' current choice selected.
                             F.cmdReloadFilelist.PerformClick()
                             Assert.Equal({"Blue", "Dark"}, F.cmbThemes.Items.Cast(Of String))
                             Assert.Equal("Dark", F.cmbThemes.Text)
                             Assert.Equal("Dark", Theme.ThemeFileRoot)

                             ' Save As through the file dialog makes the new file THEMEFILE and
                             ' selects it in the list.
                             ChooseFile(IO.Path.Combine(Folder, "Mine.SJTheme"), Sub() F.cmdSaveAs.PerformClick())
                             Assert.Equal(IO.Path.Combine(Folder, "Mine.SJTheme"), THEMEFILE)
                             Assert.Equal("Mine", F.cmbThemes.Text)

                             ' The folder button asks the system opener to open the theme folder
                             ' itself.
                             Assert.Equal({Folder}, Opened(Sub() F.cmdOpenFolder.PerformClick()))

                             Theme.colColours.ByKey("TextFG").Color = Color.Blue
                             ' Apply raises ApplyTheme without closing the dialog.
                             F.cmdApply.PerformClick()
                             Assert.Equal(2, Applied.Count)

                             ' A save that fails says so, and the dialog stays open.
                             IO.File.Delete(THEMEFILE)
                             ' A directory with the theme file's name makes the save on OK fail:
                             ' one message box, the dialog stays open and nothing is applied.
                             IO.Directory.CreateDirectory(THEMEFILE)
                             Assert.Single(AnswerMessageBoxes("OK", Sub() F.cmdOkay.PerformClick()))
                             Assert.True(F.Visible)
                             Assert.Equal(2, Applied.Count)
                             IO.Directory.Delete(THEMEFILE)
                             ' With the directory removed, OK saves, applies a third time and
                             ' closes with DialogResult.OK.
                             F.cmdOkay.PerformClick()
                         End Sub)
            Assert.Equal(DialogResult.OK, Result)
            Assert.Equal(3, Applied.Count)
            Assert.Same(Theme, F.ThemeSelected)
        End Using
        Dim Saved As New ExampleTheme
        Saved.LoadTheme(IO.Path.Combine(Folder, "Mine.SJTheme"))
        ' Mine holds the blue text set before OK and the black background it took from Dark.
        Assert.Equal(Color.Blue.ToArgb, Argb(Saved, "TextFG"))
        Assert.Equal(Black, Argb(Saved, "ControlBG"))
    End Sub

    <Fact>
    Public Sub FolderButtonWithoutThemeFolderSaysSo()
        ' With no theme folder the list stays empty, and the folder button reports it in a message
        ' box.
        THEMEFOLDER = ""
        Using F As New frmTheme(New ExampleTheme)
            Dim Boxes As List(Of String) = Nothing
            RunDialog(F, Sub()
                             Assert.Empty(F.cmbThemes.Items)
                             Boxes = AnswerMessageBoxes("OK", Sub() F.cmdOpenFolder.PerformClick())
                             F.Close()
                         End Sub)
            Assert.Contains("'Themefolder' has not been defined", Boxes.Single)
        End Using
    End Sub

    <Fact>
    Public Sub StandardFormSetupColoursTheFormOnlyWithATheme()
        Dim Theme As New ExampleTheme
        Theme.colColours.ByKey("ControlBG").Color = Color.Red
        Using F As New Form, Plain As New Form
            ' With a theme the form takes ControlBG as its background and TextFG as its text
            ' colour; without one it keeps the default Control colour.
            StandardFormSetup(F, "", Theme)
            StandardFormSetup(Plain)
            Assert.Equal(Red, F.BackColor.ToArgb)
            Assert.Equal(Black, F.ForeColor.ToArgb)
            Assert.Equal(SystemColors.Control, Plain.BackColor)
        End Using
    End Sub
End Class
