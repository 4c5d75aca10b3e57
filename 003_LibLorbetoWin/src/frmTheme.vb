' A dialog for editing the colours of a theme object: it lists the theme's items, previews the
' selected one on a sample label, and lets the user pick, copy, paste or reset colours. The form
' edits the instance passed to its constructor, so ThemeSelected returns that same object with any
' changes. The owner is told about changes through ApplyTheme, which is raised on Apply, on
' choosing a theme file in the combo, on Reset, and on Okay after a save. SuppressChange is shared
' by the fill routines and the combo handler so that filling or positioning the combo in code does
' not reload a theme file.
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class frmTheme
    Public Event ApplyTheme(ByVal NewTheme As LibLorbetoControls.ITheme)

    ''' <summary>
    ''' Holds the item fetched from the theme's colour collection for the selected list entry, and
    ''' all colour edits go to it. It is Nothing until the first selection, and PreviewCurrentColour
    ''' returns early in that case.
    ''' </summary>
    Private mvarCurrentThemeItem As LibLorbetoControls.ThemeItem
    Private mvarLocalTheme As LibLorbetoControls.ITheme
    ''' <summary>
    ''' Empty until Copy is used, and Copy then enables Paste.
    ''' </summary>
    Private CopiedColour As Drawing.Color = Drawing.Color.Empty

    ''' <summary>
    ''' Starts as True so that combo events raised during InitializeComponent are ignored; the
    ''' constructor clears it afterwards.
    ''' </summary>
    Private SuppressChange As Boolean = True

    Public ReadOnly Property ThemeSelected() As LibLorbetoControls.ITheme
        Get
            Return mvarLocalTheme
        End Get
    End Property


    ''' <summary>
    ''' The theme is stored before InitializeComponent so that any handler fired during designer
    ''' setup already has a theme to work on.
    ''' </summary>
    Public Sub New(ByVal Theme As LibLorbetoControls.ITheme)
        ' This call is required by the Windows Form Designer.
        mvarLocalTheme = Theme
        InitializeComponent()
        SuppressChange = False
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        DisplaySelected()
    End Sub

    Private Sub DisplaySelected()
        Try
            Dim S As LibLorbetoControls.ThemeItem
            ' A missing selection or key raises an exception, which is swallowed, so the
            ' previously selected item stays current.
            S = CType(ListBox1.SelectedItem, LibLorbetoControls.ThemeItem)
            ' The item is looked up by Name in colColours, not taken from the list entry, so edits
            ' land on the collection's object.
            mvarCurrentThemeItem = mvarLocalTheme.colColours.ByKey(S.Name)
            lblWhat.Text = mvarCurrentThemeItem.Name
            PreviewCurrentColour()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub frmYWColours_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cLog.Add(System.Reflection.MethodInfo.GetCurrentMethod.Name)
        ' Order matters: filling the list selects row 0 and shows it, and then the combo is filled
        ' and matched to this theme's file root.
        StandardFormSetup(Me, "ThemeForm", mvarLocalTheme)
        FillThemeList()
        LibLorbetoControls.modThemeSubs.FillThemeCombo(cmbThemes, THEMEFOLDER)
        SetComboToSelectedTheme()
    End Sub

    Private Sub FillThemeList()
        SuppressChange = True
        ListBox1.Items.Clear()
        ListBox1.DisplayMember = "Desc"

        For Each S As LibLorbetoControls.ThemeItem In mvarLocalTheme.colColours
            ListBox1.Items.Add(S)
        Next

        If ListBox1.Items.Count > 0 Then
            ' Setting the index raises SelectedIndexChanged, which calls DisplaySelected.
            ' SuppressChange does not block this, because only the combo handler checks it.
            ListBox1.SelectedIndex = 0
        End If
        SuppressChange = False
    End Sub

    Public Sub SetComboToSelectedTheme()

        Dim TheIndex As Integer = FindThemeInCombo()
        SuppressChange = True
        ' FindStringExact returns -1 when no entry matches the root name, and the combo then keeps
        ' whatever it already shows.
        If TheIndex >= 0 Then
            cmbThemes.SelectedIndex = TheIndex
        End If
        SuppressChange = False
    End Sub

    Private Function FindThemeInCombo() As Integer
        Return cmbThemes.FindStringExact(mvarLocalTheme.ThemeFileRoot)
    End Function

    Private Sub cmdSelectColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectColour.Click
        Dim cocDlg As ColorDialog = New ColorDialog()
        Dim S As LibLorbetoControls.ThemeItem
        S = mvarLocalTheme.colColours.ByKey(mvarCurrentThemeItem.Name)
        cocDlg.Color = S.Color
        cocDlg.FullOpen = True
        ' The dialog's custom palette is stored on the theme and written back after OK, so it
        ' carries over to later opens.
        cocDlg.CustomColors = mvarLocalTheme.CustomColours
        If cocDlg.ShowDialog() = DialogResult.OK Then

            Dim NewColour As Drawing.Color = cocDlg.Color
            mvarLocalTheme.CustomColours = cocDlg.CustomColors
            S.Color = NewColour

            PreviewCurrentColour()

        End If

    End Sub

    Private Sub lblWhat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblWhat.Click

    End Sub

    Private Sub PreviewCurrentColour()

        Try
            If mvarCurrentThemeItem Is Nothing Then Exit Sub
            ' Foreground items are previewed against the theme's ControlBG colour, and background
            ' items under its TextFG colour.
            If mvarCurrentThemeItem.IsFG Then
                lblSample.ForeColor = mvarCurrentThemeItem.Color
                lblSample.BackColor = mvarLocalTheme.Colour(LibLorbetoControls.ColourNamesBase.ColourNames.ControlBG)
            Else
                lblSample.BackColor = mvarCurrentThemeItem.Color
                lblSample.ForeColor = mvarLocalTheme.Colour(LibLorbetoControls.ColourNamesBase.ColourNames.TextFG)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOkay.Click

        Try
            ' The file name is built from THEMEFOLDER and ThemeFileRoot. If saving fails, the
            ' error is shown and the dialog stays open.
            mvarLocalTheme.SaveTheme(LibLorbetoControls.modThemeSubs.GenerateThemeFile(THEMEFOLDER, mvarLocalTheme.ThemeFileRoot))
            cSettingsW.StoreWindowSettings("ThemeForm", Me)
            RaiseEvent ApplyTheme(mvarLocalTheme)

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        ' Reached only when the save succeeded. On failure the early exit leaves the dialog open.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click


        If MsgBox("Reset theme to default?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Try

                ' Every colour goes back to its default, the result is saved to the current
                ' THEMEFILE path, the owner is notified, and then this form restyles itself.
                mvarLocalTheme.SetToDefault()
                mvarLocalTheme.SaveTheme(THEMEFILE)

                RaiseEvent ApplyTheme(mvarLocalTheme)

                mvarLocalTheme.SetTheme(Me)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

    Private Sub cmdResetColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetColour.Click
        If ListBox1.SelectedItems.Count = 0 Then Exit Sub
        Try
            ' Refreshes the current item from the list selection before its colour is set to its
            ' default.
            DisplaySelected()
            mvarCurrentThemeItem.Color = mvarCurrentThemeItem.DefaultColor
            PreviewCurrentColour()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        RaiseEvent ApplyTheme(mvarLocalTheme)
        PreviewCurrentColour()
    End Sub

    Private Sub cmdThemes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbThemes.SelectedIndexChanged
        ' Ignores selection changes made in code while the combo is filled or positioned.
        If SuppressChange Then Exit Sub

        Dim ThemeFilePath As String = LibLorbetoControls.modThemeSubs.GenerateThemeFile(THEMEFOLDER, cmbThemes.Text)

        mvarLocalTheme.LoadTheme(ThemeFilePath)
        ' THEMEFILE now points at the loaded file, so a later Reset saves to it; the stored
        ' setting is the root name plus ".SJTheme".
        THEMEFILE = ThemeFilePath
        cSettings.sSet("LastThemeUsed", mvarLocalTheme.ThemeFileRoot & ".SJTheme")
        mvarLocalTheme.SetTheme(Me)
        RaiseEvent ApplyTheme(mvarLocalTheme)
    End Sub

    Private Sub cmdOpenFolder_Click(sender As Object, e As EventArgs) Handles cmdOpenFolder.Click
        Try
            If THEMEFOLDER.Trim.Length = 0 Then
                MsgBox("'Themefolder' has not been defined")
                Exit Sub
            End If
            ' The folder is created first if needed, so that opening it does not fail on a new
            ' install.
            cFile.MkMissingDir(THEMEFOLDER)
            cFile.RunFile(THEMEFOLDER)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdReloadFilelist_Click(sender As Object, e As EventArgs) Handles cmdReloadFilelist.Click
        cLog.Add(System.Reflection.MethodInfo.GetCurrentMethod.Name)
        LibLorbetoControls.modThemeSubs.FillThemeCombo(cmbThemes, THEMEFOLDER)
        SetComboToSelectedTheme()
    End Sub

    Private Sub cmdSaveAs_Click(sender As Object, e As EventArgs) Handles cmdSaveAs.Click
        cLog.Add(System.Reflection.MethodInfo.GetCurrentMethod.Name)

        Dim S As String = cFileSel.GetOutputFilename("Specify a theme file", THEMEFOLDER, "Default.SJTheme", "*.SJTheme", "Theme Files|*.SJTheme", False)
        ' An empty name means no file was chosen. The combo is refilled in either case, so a newly
        ' saved file appears in it.
        If S.Length > 0 Then
            THEMEFILE = S
            mvarLocalTheme.SaveTheme(S)
        End If
        LibLorbetoControls.modThemeSubs.FillThemeCombo(cmbThemes, THEMEFOLDER)
        SetComboToSelectedTheme()
    End Sub

    Private Sub lblSample_Click(sender As Object, e As EventArgs) Handles lblSample.Click
        ' Clicking the sample opens the same colour dialog as the Select button.
        cmdSelectColour_Click(sender, e)
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        ' Copy reads the list's selected entry, while Paste writes to the current theme item and
        ' refreshes the preview.
        Dim S As LibLorbetoControls.ThemeItem = CType(ListBox1.SelectedItem, LibLorbetoControls.ThemeItem)
        CopiedColour = S.Color
        PasteColourToolStripMenuItem.Enabled = True
    End Sub

    Private Sub PasteColourToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteColourToolStripMenuItem.Click
        mvarCurrentThemeItem.Color = CopiedColour
        PreviewCurrentColour()
    End Sub
End Class
End Namespace
