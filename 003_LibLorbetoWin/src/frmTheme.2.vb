Imports LibLorbetoControls
Imports LibLorbetoControls.modThemeSubs
Imports LibLorbetoWin.Globals
Imports LibLorbetoWin.Globals.modGlobals
Namespace LibLorbetoWin
Public Class frmTheme
    Public Event ApplyTheme(ByVal NewTheme As ITheme)

    Private mvarCurrentThemeItem As LibLorbetoControls.ThemeItem
    Private mvarLocalTheme As ITheme

    Public ReadOnly Property ThemeSelected As ITheme
        Get
            Return mvarLocalTheme
        End Get
    End Property
    Public Sub New(ByVal Theme As ITheme)

        ' This call is required by the designer.
        mvarLocalTheme = Theme
        InitializeComponent()
        ' SuppressChange starts True from its field initializer, so cmbThemes changes raised
        ' inside InitializeComponent are ignored. Handling is enabled only from here on.
        SuppressChange = False
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        DisplaySelected()
    End Sub
    Private Sub DisplaySelected()
        Try

            ' With no selection, lbi is Nothing and the exception is swallowed, so the previously
            ' shown item stays current.
            Dim lbi As LibLorbetoControls.ThemeItem = CType(ListBox1.SelectedItem, LibLorbetoControls.ThemeItem)
            ' The item is looked up by name in the theme's own collection, so edits change the
            ' theme rather than only the list entry.
            mvarCurrentThemeItem = mvarLocalTheme.colColours.ByKey(lbi.Name)
            lblWhat.Text = mvarCurrentThemeItem.Name
            PreviewCurrentColour()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmYWColours_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        modGlobals.StandardFormSetup(Me, "ThemeForm", mvarLocalTheme)
        FillThemeList()
        FillThemeCombo(cmbThemes, modGlobals.THEMEFOLDER)
        SetComboToSelectedTheme()

    End Sub
    Private Sub FillThemeList()
        Dim lbi As LibLorbetoControls.ThemeItem
        SuppressChange = True
        ListBox1.Items.Clear()
        ListBox1.DisplayMember = "Desc"
        For Each lbi In mvarLocalTheme.colColours
            ListBox1.Items.Add(lbi)
        Next
        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedIndex = 0
        End If
        SuppressChange = False
    End Sub
    Public Sub SetComboToSelectedTheme()

        Dim I As Integer = FindThemeInCombo()
        SuppressChange = True
        ' FindStringExact returns -1 when no entry matches, and the combo is then left unchanged.
        If I >= 0 Then cmbThemes.SelectedIndex = I
        SuppressChange = False

    End Sub
    Private Function FindThemeInCombo() As Integer

        Return cmbThemes.FindStringExact(mvarLocalTheme.ThemeFileRoot)

    End Function

    Private Sub cmdSelectColour_Click(sender As Object, e As EventArgs) Handles cmdSelectColour.Click
        Dim dlg As ColorDialog = New ColorDialog()
        Dim lbi As LibLorbetoControls.ThemeItem
        Dim c As Color
        lbi = mvarLocalTheme.colColours.ByKey(mvarCurrentThemeItem.Name)
        dlg.Color = lbi.Color
        dlg.FullOpen = True
        dlg.CustomColors = mvarLocalTheme.CustomColours
        If (dlg.ShowDialog() = DialogResult.OK) Then
            c = dlg.Color
            ' Custom colours are kept on the theme, so the next ColorDialog starts with them.
            mvarLocalTheme.CustomColours = dlg.CustomColors
            lbi.Color = c
            PreviewCurrentColour()
        End If
    End Sub

    Private Sub lblWhat_Click(sender As Object, e As EventArgs) Handles lblWhat.Click

    End Sub
    Private Sub PreviewCurrentColour()
        Try

            If mvarCurrentThemeItem IsNot Nothing Then
                ' Foreground colours are previewed on ControlBG, and background colours behind
                ' TextFG text.
                If mvarCurrentThemeItem.IsFG Then
                    lblSample.ForeColor = mvarCurrentThemeItem.Color
                    lblSample.BackColor = mvarLocalTheme.Colour(LibLorbetoControls.ColourNamesBase.ColourNames.ControlBG)
                Else
                    lblSample.BackColor = mvarCurrentThemeItem.Color
                    lblSample.ForeColor = mvarLocalTheme.Colour(LibLorbetoControls.ColourNamesBase.ColourNames.TextFG)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub cmdOkay_Click(sender As Object, e As EventArgs) Handles cmdOkay.Click
        Try
            ' The file path is built from the theme folder and ThemeFileRoot. Any failure is
            ' swallowed, and the dialog still closes with OK.
            mvarLocalTheme.SaveTheme(LibLorbetoControls.modThemeSubs.GenerateThemeFile(THEMEFOLDER, mvarLocalTheme.ThemeFileRoot))
            cSettingsW.StoreWindowSettings("ThemeForm", Me)
            RaiseEvent ApplyTheme(mvarLocalTheme)
        Catch ex As Exception

        End Try
        DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
        If MsgBox("Reset theme to default?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Try
                mvarLocalTheme.SetToDefault()
                ' This overwrites the current theme file. SetTheme recolours this dialog as well.
                mvarLocalTheme.SaveTheme(modGlobals.THEMEFILE)
                RaiseEvent ApplyTheme(mvarLocalTheme)
                mvarLocalTheme.SetTheme(Me)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub cmdResetColour_Click(sender As Object, e As EventArgs) Handles cmdResetColour.Click

        If ListBox1.SelectedItems.Count = 0 Then Exit Sub
        Try

            ' The current item is refreshed from the list selection before its default colour is
            ' restored.
            DisplaySelected()
            mvarCurrentThemeItem.Color = mvarCurrentThemeItem.DefaultColor
            PreviewCurrentColour()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
        RaiseEvent ApplyTheme(mvarLocalTheme)
        PreviewCurrentColour()

    End Sub

    Private Sub cmdThemes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbThemes.SelectedIndexChanged
        ' Programmatic selections set SuppressChange first. Without this guard they would reload
        ' the theme from disk and discard unsaved colour edits.
        If SuppressChange Then Exit Sub

        ' The theme is loaded first so that THEMEFILE, the stored last-used name, this form's
        ' colours and the ApplyTheme listeners all see the new theme.
        Dim s As String = GenerateThemeFile(THEMEFOLDER, cmbThemes.Text)
        Me.mvarLocalTheme.LoadTheme(s)
        THEMEFILE = s
        cSettings.sSet("LastThemeUsed", Me.mvarLocalTheme.ThemeFileRoot & ".SJTheme")
        mvarLocalTheme.SetTheme(Me)
        RaiseEvent ApplyTheme(mvarLocalTheme)


    End Sub

    Private Sub cmdOpenFolder_Click(sender As Object, e As EventArgs) Handles cmdOpenFolder.Click
        Try

            If THEMEFOLDER.Trim.Length = 0 Then
                MsgBox("'Themefolder' has not been defined")
                Exit Sub
            End If
            cFile.MkMissingDir(THEMEFOLDER)
            cFile.RunFile(THEMEFOLDER)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub cmdReloadFilelist_Click(sender As Object, e As EventArgs) Handles cmdReloadFilelist.Click
        FillThemeCombo(cmbThemes, THEMEFOLDER)
        SetComboToSelectedTheme()
    End Sub

    Private Sub cmdSaveAs_Click(sender As Object, e As EventArgs) Handles cmdSaveAs.Click
        Dim f As String = cFileSel.GetOutputFilename("Specify a theme file",
                                      THEMEFOLDER,
                                      "Default.SJTheme",
                                      "*.SJTheme",
                                      "Theme Files|*.SJTheme",
                                      False)

        ' An empty name means the save was cancelled. The combo is refilled either way.
        If f.Length > 0 Then
            THEMEFILE = f
            mvarLocalTheme.SaveTheme(f)
        End If
        FillThemeCombo(cmbThemes, THEMEFOLDER)
        SetComboToSelectedTheme()

    End Sub

    Private Sub lblSample_Click(sender As Object, e As EventArgs) Handles lblSample.Click
        cmdSelectColour_Click(sender, e)
    End Sub
    ''' <summary>
    ''' The colour stays Color.Empty until a copy, and the paste menu stays disabled until then.
    ''' </summary>
    Private CopiedColour As Color = Color.Empty
    Private SuppressChange As Boolean = True
    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        Dim lbi As LibLorbetoControls.ThemeItem = CType(ListBox1.SelectedItem, LibLorbetoControls.ThemeItem)
        CopiedColour = lbi.Color
        PasteColourToolStripMenuItem.Enabled = True
    End Sub

    Private Sub PasteColourToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteColourToolStripMenuItem.Click
        ' This pastes into the item last shown by DisplaySelected, which a right-click on another
        ' row does not change.
        mvarCurrentThemeItem.Color = CopiedColour
        PreviewCurrentColour()
    End Sub
End Class
End Namespace
