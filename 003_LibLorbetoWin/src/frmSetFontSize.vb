' A dialog that lets the user choose a UI font size from 8 to 18 and applies it to the shared
' cUIFont.UIFont, keeping the same font name. It also records in cSettings whether the chosen size
' differs from the default. On load the text box shows the current size, and Button1 refills it
' with the default size; nothing changes until OK is clicked.
Imports LibLorbeto
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class frmSetFontSize
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        Try
            Dim d As Double

            ' CDbl parses using the current culture. Text that is not a number throws here, and
            ' the outer handler shows the message while leaving the dialog open.
            d = CDbl(txtFontSize.Text)
            ' Both limits are inclusive, so 8 and 18 are accepted while 7.5 is rejected.
            If d < 8 Or d > 18 Then
                MsgBox("Only values between 8 and 18 are allowed")
                Exit Sub
            End If

            Try
                cUIFont.UIFont = New Drawing.Font(cUIFont.UIFont.Name,
                                                  CSng(d))

                ' Entering exactly the default size stores False, so the override flag is cleared
                ' rather than set.
                If d <> cUIFont.DefaultUIFont.Size Then
                    cSettings.sSet("OverrideFormFont", True)
                Else
                    cSettings.sSet("OverrideFormFont", False)
                End If

                MsgBox("Restart the application if you experience font scaling issues.")
            Catch ex As Exception
                MsgBox(ex.Message)
                cLog.AddAction(ex,
                               Reflection.MethodBase.GetCurrentMethod())
            End Try

            ' Because the inner handler swallows font errors, the dialog still closes with OK even
            ' if applying the font failed.
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            cLog.AddAction(ex,
                           Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub frmSetFontSize_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            StandardFormSetup(Me)

            ' The count argument of 1 means only the first "@" in the label becomes the culture's
            ' decimal separator.
            lblRange.Text = Replace(lblRange.Text,
                                    "@",
                                    XMLClasses.modDateTime.DecimalSeparator(),
                                    1)

            SetValue(cUIFont.UIFont.Size)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click, lblRange.Click

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            SetValue(cUIFont.DefaultUIFont.Size)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetValue(Value As Double)
        Try
            ' The value is rounded to two places for display, so 10.123 shows as 10.12.
            txtFontSize.Text = CStr(Math.Round(Value,
                                               2))
        Catch ex As Exception
            txtFontSize.Text = CStr(Val(Value))
        End Try
    End Sub
End Class
End Namespace
