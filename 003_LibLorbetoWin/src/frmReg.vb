Namespace LibLorbetoWin
''' <summary>
''' Takes the name and serial a program is registered to; OK stores them as the settings RegName
''' and RegSer, where the program's own check reads them. Cancel stores nothing.
''' </summary>
Public Class frmReg
    Public Sub New(ByVal ShortCode As String, ByVal ProgName As String)
        Me.InitializeComponent()
        Me.Text = "Register " & ProgName
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        cSettings.sSet("RegName", Me.txtName.Text)
        cSettings.sSet("RegSer", Me.txtSerial.Text)
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
End Namespace
