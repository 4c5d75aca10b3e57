' Collects a password, optionally with a confirmation box and a remember checkbox, and reports the
' outcome through the public Cancelled and Remember fields and the Password property. OK and
' Cancel hide the form instead of closing it, so the caller can still read those values
' afterwards. A user-initiated close is treated the same as Cancel.
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class frmPassword
    Public Cancelled As Boolean
    Public Remember As Boolean
    ''' <summary>
    ''' Set only by the constructors; when True, OK is rejected until both password boxes hold the
    ''' same text.
    ''' </summary>
    Dim RequireConfirmation As Boolean

    Public Sub New(AllowRemember As Boolean, WindowTitle As String)
        Me.InitializeComponent()
        Me.lblPrompt.Text = WindowTitle
        If AllowRemember Then
            Me.chkRemember.Visible = True
        Else
            Me.chkRemember.Visible = False
        End If
        Me.RequireConfirmation = False
    End Sub

    ''' <summary>
    ''' Only this overload can reveal the confirmation label and box; when ConfirmPassword is False
    ''' their visibility is left as the designer set it.
    ''' </summary>
    Public Sub New(AllowRemember As Boolean, WindowTitle As String, ConfirmPassword As Boolean)
        Me.InitializeComponent()
        Me.lblPrompt.Text = WindowTitle

        If AllowRemember Then
            Me.chkRemember.Visible = True
        Else
            Me.chkRemember.Visible = False

        End If
        If ConfirmPassword Then
            Me.lblConfirmPwd.Visible = True
            Me.txtConfirmPwd.Visible = True
            Me.RequireConfirmation = True
        Else
            Me.RequireConfirmation = False
        End If
    End Sub

    Public ReadOnly Property Password As String
        Get
            Return Me.txtPW.Text
        End Get
    End Property

    Private Sub frmPassword_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Only UserClosing counts as a cancel; closes for other reasons leave Cancelled, Remember
        ' and the typed text unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            Me.PasswordCancelled()
        End If
    End Sub

    Private Sub PasswordEntered()
        Me.Cancelled = False
        If (Me.chkRemember.Checked) Then
            Me.Remember = True
        Else
            Me.Remember = False
        End If

    End Sub

    Private Sub PasswordCancelled()
        ' Clearing the box makes Password return an empty string after any cancellation.
        Me.txtPW.Text = ""
        Me.Cancelled = True
        Me.Remember = False
    End Sub

    Private Sub cmbOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Try
            If (Me.RequireConfirmation) Then
                ' On a mismatch the form stays open and focus returns to the first box, so
                ' Cancelled and Remember are not updated.
                If (Not (Me.txtPW.Text = Me.txtConfirmPwd.Text)) Then
                    MsgBox("The passwords do not match. Please try again.")
                    Me.txtPW.Focus()
                    Exit Sub
                End If
            End If
            Me.PasswordEntered()
            Me.Hide()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmbCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.PasswordCancelled()
        Me.Hide()
    End Sub

    Private Sub frmPassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call StandardFormSetup(Me, "Password")
    End Sub

    Private Sub lblPrompt_Click(sender As Object, e As EventArgs) Handles lblPrompt.Click

    End Sub
End Class
End Namespace
