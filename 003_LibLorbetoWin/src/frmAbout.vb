Imports LibLorbeto.Globals.modGlobals

Namespace LibLorbetoWin
Public Class frmAbout
	''' <summary>
	''' This is the only mutable state. ChangeDonateToRegister replaces it and LabelPaypalLink_Click
	''' reads it.
	''' </summary>
	Private strDonateLink As String = "https://www.paypal.com/cgi-bin/webscr?cmd=_s-xclick&hosted_button_id=YOUR_BUTTON_ID"

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Public Sub HideDonate()
		Try
			' Any failure is logged through cLog instead of being raised, so callers need no
			' handler of their own.
			TabControl1.TabPages.Remove(TabPageDonate)
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Public Sub ChangeDonateToRegister(ByVal NewURL As String, Progname As String)
		Try
			strDonateLink = NewURL
			LabelPaypalLink.Text = "Register your copy of " & Progname
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub
	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Me.Hide()
	End Sub

	Private Sub fSHAREDAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Globals.modGlobals.StandardFormSetup(Me)
		' Format with "yyyy" gives the four-digit year of the clock at load time, so the range
		' moves forward on its own.
		Me.Text = "(c) 1999-" & Format(Now, "yyyy") & " Lorbeto Software"
		' This shows ExeRoot, then " version ", then the assembly version's string, such as
		' 1.2.3.4.
		lblversion.Text = App.App.ExeRoot & " version " & App.App.Version
	End Sub

	Private Sub lblPadFiles_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
		cWWW.VisitLorbetoCom("pad/")
	End Sub

	Private Sub LabelPaypalLink_Click(sender As Object, e As EventArgs) Handles LabelPaypalLink.Click
		cWWW.WebSiteVisit(strDonateLink)
	End Sub
	Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click
		cWWW.WebSiteVisit("https://www.patreon.com/lorbeto")
	End Sub
	Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
		cWWW.VisitLorbetoCom("")
	End Sub

	Private Sub lblversion_Click(sender As Object, e As EventArgs) Handles lblversion.Click

	End Sub

	Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
		cWWW.VisitLorbetoComAu("")
	End Sub
End Class
End Namespace
