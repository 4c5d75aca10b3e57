' Shows the sites held in cSites in ListView1 and lets the user add, edit and delete them through
' the frmSite dialog, open the data folder and view the log. Each handler that changes cSites then
' calls FillSites, which clears and rebuilds the whole list. Editing takes the site out of cSites
' before the dialog opens and puts it back if the user cancels.
Imports LibLorbetoWin.Globals.modGlobals
Imports LibLorbetoWin.FTPUpload
Imports LibLorbetoWin.FTPUpload.modGlobals
Namespace LibLorbetoWin
Class frmMain

    Private Sub frmMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        StandardFormSetup(Me)
        FillSites()
    End Sub

    Private Sub FillSites()
        Dim oSite As LibLorbetoWin.FTPUpload.clsSite

        ListView1.SuspendLayout()
        ListView1.Items.Clear()
        ' Site indexes run from 1 to SiteCount; with no sites the loop does not run and the list
        ' stays empty.
        For i = 1 To cSites.SiteCount
            oSite = cSites.SiteByIndex(i)
            With ListView1
                ' The item text is the site name, which edit and delete later pass to cSites to
                ' find the site.
                Dim lv = ListView1.Items.Add(oSite.Name)
                lv.SubItems.Add(oSite.Address)
                lv.SubItems.Add(oSite.Login)
                lv.SubItems.Add(oSite.DefaultDest)
                lv.SubItems.Add(oSite.UseSSL)
            End With
        Next
        ListView1.ResumeLayout()
        cDelay.DoEvents()
    End Sub

    Private Sub AddSiteToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AddSiteToolStripMenuItem.Click
        Dim d As New frmSite

        If d.ShowDialog = DialogResult.OK Then
            FillSites()
            ' Marks this form's result as OK. If the form was opened with ShowDialog, this also
            ' closes it.
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub OpenDataFolderToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles tsmOpenDataFolder.Click
        cFile.RunFile(DATAPATH)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged
    End Sub

    Private Sub QuitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles QuitToolStripMenuItem.Click
        Me.DialogResult = DialogResult.OK
        ' The form is hidden, not closed, so the caller can still read DialogResult.
        Me.Hide()
    End Sub

    Private Sub ViewLogToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles tsmViewLog.Click
        Try
            ' Pending actions are written first so the log is current. If that fails, a message is
            ' shown and the file is still opened.
            cLog.WriteActionsToLog()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cFile.RunFile(cLog.CurrentLogFilename)
    End Sub

    Private Sub EditSelectedToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EditSelectedToolStripMenuItem.Click
        Dim sName As String
        Dim oSite As clsSite

        If ListView1.FocusedItem Is Nothing Then Exit Sub
        sName = ListView1.FocusedItem.Text
        oSite = cSites.SiteByName(sName)
        ' As in the add path, frmSite puts the site into cSites on OK. Removing it first stops the
        ' edited site from being stored twice.
        cSites.RemoveSite(oSite)
        Dim s As New frmSite
        s.Fill(oSite)
        If s.ShowDialog = DialogResult.OK Then
            FillSites()
        Else
            ' Cancelled: the site, unchanged, goes back.
            cSites.AddSite(oSite)
        End If
    End Sub

    Private Sub FileToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles FileToolStripMenuItem.Click

    End Sub

    Private Sub FileToolStripMenuItem_DropDownOpening(sender As Object, e As System.EventArgs) Handles FileToolStripMenuItem.DropDownOpening
        ' Keeps the menu in step with the focused-item check in the edit handler.
        If ListView1.FocusedItem Is Nothing Then
            EditSelectedToolStripMenuItem.Enabled = False
        Else
            EditSelectedToolStripMenuItem.Enabled = True
        End If
    End Sub

    Private Sub DeleteSelectedToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeleteSelectedToolStripMenuItem.Click
        Dim sName As String

        If MsgBox("Delete all the selected sites?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Delete removes every selected item, while edit uses only the focused one. The list
            ' is rebuilt once, after the loop.
            For Each lvi As ListViewItem In ListView1.SelectedItems
                sName = lvi.Text
                cSites.RemoveSite(sName)
            Next
            FillSites()
        End If
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub
End Class
End Namespace
