Namespace LibLorbetoWin
''' <summary>
''' Shows an error to the user, logs it, and offers its help page.
''' </summary>
Public Class frmShowError
    ''' <summary>
    ''' The page Help opens; it stays "index.htm" until ShowError hands over another.
    ''' </summary>
    Private mvarHelpPage As String = "index.htm"

    Public Sub ShowError(ByVal ErrorMessage As String, ByVal Method As System.Reflection.MethodBase, ByVal HelpPage As String)
        cLog.AddAction(ErrorMessage, Method)
        ' Kept before ShowDialog, because Help is clicked while the dialog is open and reads this
        ' field.
        mvarHelpPage = HelpPage
        txtError.Text = ErrorMessage
        ' Modal, so this call returns only once the form is closed.
        ShowDialog()
    End Sub

    Private Sub frmShowError_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StandardFormSetup(Me)
    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        Dim cHelp As New clsHelp
        cHelp.ShowHelp(mvarHelpPage)
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Close()
    End Sub
End Class
End Namespace
