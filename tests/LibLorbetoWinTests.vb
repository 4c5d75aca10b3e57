Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Imports Xunit

Public Class LibLorbetoWinTests

    <Fact>
    Public Sub PasswordIsReadBackAfterOK()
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
            Assert.Single(Boxes)
            Assert.Contains("do not match", Boxes(0))
            Assert.False(F.Cancelled)
            Assert.True(F.Remember)
            Assert.Equal("secret", F.Password)
        End Using
    End Sub
End Class
