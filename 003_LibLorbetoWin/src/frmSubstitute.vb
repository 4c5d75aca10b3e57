' A dialog collects a search term and a replacement. OK sets DialogResult.OK only when both terms
' are non-blank and differ; otherwise it shows a message and stays open.
Imports LibLorbetoWin.Globals
Namespace LibLorbetoWin
Public Class frmSubstitute

    Private Sub frmSubstitute_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        StandardFormSetup(Me)

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        If txtLookfor.Text.Trim.Length = 0 Or txtReplaceWith.Text.Trim.Length = 0 Then
            MsgBox("Search and replace terms must both be specified")
            Exit Sub
        End If

        ' Compares untrimmed text, so "a" and "a " count as different even though the blank check
        ' trims.
        If txtLookfor.Text = txtReplaceWith.Text Then
            MsgBox("The terms cannot be identical")
            Exit Sub
        End If

        DialogResult = Windows.Forms.DialogResult.OK

        Hide()

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        DialogResult = Windows.Forms.DialogResult.Cancel

        Hide()

    End Sub

End Class
End Namespace
