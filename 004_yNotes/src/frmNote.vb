' A note window that shows one clsItem's title and text, copies edits and window geometry back
' into that item, and tells its owner through events when to save, create, close or delete a note.
' FormToNote is the one path from the controls to the item, and it does nothing while
' SuppressChange is nonzero. The constructor, Load and SaveAndHide raise that count so that
' setting up or hiding the window cannot overwrite stored values. A user close only saves and
' hides the form, and a drag resize is saved once the left mouse button is released.
Imports LibLorbeto
Imports LibLorbetoWin

Public Class frmNote
    Private FormSubs As New clsFormSubs
    Public Event SaveEvent(ByRef cNote As clsItem)
    Public Event NewNote()
    Public Event DeleteNote(ByRef cNote As clsItem, ByRef fNote As frmNote)
    Public Event CloseNote(ByRef cNote As clsItem, ByRef fNote As frmNote)

    Private cNote As New clsItem

    Public ReadOnly Property ID As Integer
        Get
            ID = cNote.ID
        End Get
    End Property

    Public Sub New(ByRef NoteClass As clsItem)
        MyBase.New()
        ' The count is raised before InitializeComponent and the WindowState change, so FormToNote
        ' and ClientSizeChanged do nothing during setup; frmNote_Load sets it back to zero.
        SuppressChange += 1
        InitializeComponent()
        cNote = NoteClass
        lblTitle.Text = cNote.Title
        txtMain.Text = cNote.DescText
        Me.WindowState = cNote.WinState
        ' Setting txtMain.Text fires TextChanged, which sets the flag, so it is cleared here and
        ' the loaded text counts as unchanged.
        mvarDirty = False
    End Sub

    Private mvarDirty As Boolean
    Public ReadOnly Property Dirty() As Boolean
        Get
            Dirty = mvarDirty
        End Get
    End Property

    Public Sub ClearDirty()
        mvarDirty = False
    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        If MsgBox("Delete this note?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Me.Hide()
            RaiseEvent DeleteNote(cNote, Me)
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        SaveAndHide()
    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub lblTitle_Click(sender As Object, e As EventArgs) Handles lblTitle.Click

    End Sub

    Private Sub lblTitle_DoubleClick(sender As Object, e As EventArgs) Handles lblTitle.DoubleClick
        ChangeTitle()
    End Sub

    Private SuppressChange As Integer

    Public Sub FormToNote()
        ' Any nonzero count converts to True, so the item is left untouched.
        If SuppressChange Then Exit Sub

        cNote.Title = lblTitle.Text
        cNote.DescText = txtMain.Text
        cNote.WinState = Me.WindowState
        ' Position and size are stored only for a normal window, so minimised or maximised bounds
        ' never replace the restorable geometry.
        If Me.WindowState = FormWindowState.Normal Then
            cNote.Left = Me.Left
            cNote.Top = Me.Top
            cNote.Height = Me.Height
            cNote.Width = Me.Width
        End If

    End Sub

    Public Sub StartMove()
        FormSubs.StartMove(Me)
    End Sub

    Private Sub frmNote_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason <> CloseReason.ApplicationExitCall Then
            'Don't really close notes on the user's close - just hide them. We'll close them properly when the program closes; a log off, shut down or task manager close goes through once the note is saved.
            SaveAndHide()
            ' Other reasons, such as a Windows shutdown, are saved and then allowed to close; only
            ' user closes are cancelled. ApplicationExitCall skips the save entirely.
            e.Cancel = (e.CloseReason = CloseReason.UserClosing)
        End If

    End Sub

    ''' <summary>
    ''' Set when the note is closed, so Show all leaves it hidden until it is opened from the list.
    ''' </summary>
    Public ClosedByUser As Boolean

    Public Sub SaveAndHide()
        FormToNote()
        ' Raising the count before CloseNote and Hide keeps any FormToNote call made meanwhile
        ' from rewriting the item. Afterwards the count is forced to zero rather than decremented.
        SuppressChange += 1
        RaiseEvent CloseNote(cNote, Me)
        ClosedByUser = True
        Me.Hide()
        SuppressChange = 0
    End Sub

    Private Sub frmNote_Load(sender As Object, e As EventArgs) Handles Me.Load
        SuppressChange += 1
        Try
            Me.Left = cNote.Left
            Me.Top = cNote.Top
            ' A zero or negative stored dimension means no size was saved, so the designer size is
            ' kept and written back into the item.
            If cNote.Height > 0 And cNote.Width > 0 Then
                Me.Height = cNote.Height
                Me.Width = cNote.Width
            Else
                cNote.Height = Me.Height
                cNote.Width = Me.Width
            End If
            ' Any failure while applying geometry is swallowed, so the note still loads, and the
            ' count is reset either way.
            FormSubs.EnsureVisible(Me)
        Catch ex As Exception

        End Try
        SuppressChange = 0
    End Sub

    Private Sub ChangeTitleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChangeTitleToolStripMenuItem.Click
        ChangeTitle()

    End Sub

    Private Sub ChangeTitle()
        Dim s As String
        Dim tmpStr As String

        tmpStr = lblTitle.Text.Trim
        s = InputBox("New title", "Enter a title for this note", lblTitle.Text.Trim)
        ' An empty result, which InputBox also returns on Cancel, or an unchanged title leaves the
        ' note alone.
        If s <> "" And s <> tmpStr Then
            lblTitle.Text = s
            FormToNote()
            RaiseEvent SaveEvent(cNote)
        End If
    End Sub

    Private Sub cmdMin_Click(sender As Object, e As EventArgs) Handles cmdMin.Click
        ' Toggles the height. At or below MinimisedSize it restores cNote.FullHeight; otherwise it
        ' collapses to the button's height plus 20, so a 23-pixel button gives 43.
        If Me.Height <= MinimisedSize Then
            Me.Height = cNote.FullHeight
        Else
            Me.Height = Button1.Height + 20
        End If
        FormToNote()
    End Sub

    Private Sub NewNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewNoteToolStripMenuItem.Click
        RaiseEvent NewNote()
    End Sub

    Private Sub txtMain_TextChanged(sender As Object, e As EventArgs) Handles txtMain.TextChanged
        mvarDirty = True
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        FormToNote()
        RaiseEvent SaveEvent(cNote)
    End Sub

    Private Sub ShowMainMenuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowMainMenuToolStripMenuItem.Click
        frmMain.DoShowWindow()
    End Sub

    Private Sub Panel2_Paint(sender As Object, e As PaintEventArgs) Handles Panel2.Paint

    End Sub

    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        If e.Button = MouseButtons.Left Then
            FormSubs.StartMove(Me)
        End If
    End Sub

    Private Sub txtMain_Resize(sender As Object, e As EventArgs) Handles txtMain.Resize

    End Sub

    Private NewSize As Rectangle

    Private Sub frmNote_ClientSizeChanged(sender As Object, e As EventArgs) Handles Me.ClientSizeChanged
        If SuppressChange > 0 Then Exit Sub
        ' Only size changes made while the left button is held start the timer; changes made in
        ' code are not saved here.
        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            If ResizeTimer.Enabled = False Then
                ResizeTimer.Start()
            End If
        End If
    End Sub

    Private Sub ResizeTimer_Tick(sender As Object, e As EventArgs) Handles ResizeTimer.Tick
        ' Checked each tick until the button is up, so a drag saves once at its end rather than on
        ' every size step.
        If Control.MouseButtons <> Windows.Forms.MouseButtons.Left Then
            'Mouse no longer down so save the size.
            ResizeTimer.Stop()
            FormToNote()
        End If

    End Sub
End Class
