Imports LibLorbetoWin.Globals
Namespace LibLorbetoWin
Partial Public Class frmSplash
    Dim mvarCompanyname As String = "Lorbeto Software"
    Dim mvarStatusText As String = ""
    Public Sub New(SplashPic As Image)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        SuspendLayout()
        Try
            Picture1.BackgroundImage = SplashPic
        Catch ex As Exception
        End Try
        ' Title and description labels keep whatever text they already hold.
        SetupForm()
        ResumeLayout()
    End Sub
    Public Sub New(SplashPic As Image, PicOnly As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        SuspendLayout()
        Try
            Picture1.BackgroundImage = SplashPic
        Catch ex As Exception
        End Try
        SetupForm()
        ' Layout runs first, then the text labels are hidden so only the image shows.
        lblAbout.Visible = False
        lblApp.Visible = False
        lblCopyright.Visible = False
        lblStatus.Visible = False
        ResumeLayout()
    End Sub
    Public Sub New(SplashPic As Image, AppTitle As String, About As String, CompanyName As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        SuspendLayout()
        Try
            Picture1.BackgroundImage = SplashPic
        Catch ex As Exception
        End Try
        SetupForm(AppTitle, About, CompanyName)
        ResumeLayout()
    End Sub
    Public Sub New(AppTitle As String, About As String, CompanyName As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Try
            Picture1.BackgroundImage = My.Resources.DefaultSplash
        Catch ex As Exception
        End Try
        SetupForm(AppTitle, About, CompanyName)
    End Sub

    ''' <summary>
    ''' Company name is fixed to the same value the field starts with.
    ''' </summary>
    Public Sub New(AppTitle As String, About As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Try
            Picture1.BackgroundImage = My.Resources.DefaultSplash
        Catch ex As Exception
        End Try
        SetupForm(AppTitle, About, "Lorbeto Software")
    End Sub
    Private Sub SetupForm(AppTitle As String, About As String, CompanyName As String)
        SuspendLayout()
        Try
            lblApp.Text = AppTitle
            lblApp.Visible = True
            lblAbout.Text = About
            lblAbout.Visible = True
            mvarCompanyname = CompanyName
        Catch ex As Exception
        End Try
        SetupForm()
        ResumeLayout()
    End Sub
    Public Sub SetupThreeLabels()
    End Sub
    Private Sub SetupForm()
        Try
            Picture1.Top = 0
            Picture1.Left = 0
            ' If BackgroundImage is Nothing this throws, and the catch skips the rest of the
            ' layout, leaving the labels at their existing positions.
            Picture1.Width = Picture1.BackgroundImage.Width
            Picture1.Height = Picture1.BackgroundImage.Height
            ' Force the form to the backgroundimage's dimensions
            Width = Picture1.BackgroundImage.Width
            ' Net effect sets Width to the client width measured after the previous line; on a
            ' borderless form the difference is 0, so Width stays at the image width.
            Width -= Width - ClientRectangle.Width
            Height = Picture1.BackgroundImage.Height
            Height -= Height - ClientRectangle.Height
            'Force the labels and button into position
            lblCopyright.Top = 12
            ' Status sits 10 px above the client bottom.
            lblStatus.Top = ClientRectangle.Height - lblStatus.Height - 10
            lblCopyright.Text = "(c) " & Format(Now, "yyyy") & " " & mvarCompanyname
            ' Right-aligned 20 px from the form's right edge, using the label's current width.
            lblApp.Left = Width - lblApp.Width - 20
            lblApp.Top = lblCopyright.Height + lblCopyright.Top + 35
            lblAbout.Top = lblApp.Top + lblApp.Height + 2
            lblAbout.Left = Width - lblAbout.Width - 20
        Catch ex As Exception

        End Try
        Refresh()
    End Sub
    Public Sub UpdateSplash(ByVal StringToShow As String)
        Try
            ' Update the splash screen with what's currently loading
            If Me.Visible Then
                mvarStatusText = StringToShow
                ' Later calls while the timer is pending only replace the buffered text.
                If Not TimerShowStatus.Enabled Then
                    TimerShowStatus.Start()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub DoHide()

        Hide()
        cDelay.DoEvents()

    End Sub

    Private Sub Picture1_Click(sender As Object, e As EventArgs) Handles Picture1.Click
        Hide()
    End Sub

    Private Sub Picture1_Paint(sender As Object, e As PaintEventArgs) Handles Picture1.Paint
    End Sub

    Private Sub TimerShowStatus_Tick(sender As Object, e As EventArgs) Handles TimerShowStatus.Tick
        Try
            ' Stopping first makes each burst of updates write the label once; DoEvents lets it
            ' repaint while startup work holds the UI thread.
            TimerShowStatus.Stop()
            lblStatus.Text = mvarStatusText
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub frmSplash_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Do Nothing!
    End Sub

End Class
End Namespace
