Imports LibLorbetoWin.FTPUpload

Namespace LibLorbetoWin
''' <summary>
''' Edits one FTP site: a new one, or the one handed to Fill. OK stores it in cSites under its
''' name, replacing a site of that name.
''' </summary>
Friend Class frmSite
    Private mvarSite As New clsSite

    Private Sub frmSite_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        StandardFormSetup(Me)
    End Sub

    Public Sub Fill(ByVal Site As clsSite)
        mvarSite = Site
        txtName.Text = Site.Name
        txtAddress.Text = Site.Address
        nudPort.Value = Site.Port
        txtLogin.Text = Site.Login
        txtPassword.Text = Site.Password
        txtDefaultDest.Text = Site.DefaultDest
        chkSSL.Checked = Site.UseSSL
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As System.EventArgs) Handles cmdOK.Click
        mvarSite.Name = txtName.Text
        mvarSite.Address = txtAddress.Text
        mvarSite.Port = CInt(nudPort.Value)
        mvarSite.Login = txtLogin.Text
        mvarSite.Password = txtPassword.Text
        mvarSite.DefaultDest = txtDefaultDest.Text
        mvarSite.UseSSL = chkSSL.Checked
        cSites.AddSite(mvarSite)
        DialogResult = DialogResult.OK
    End Sub
End Class
End Namespace
