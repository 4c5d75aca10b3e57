Namespace LibLorbetoWin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpload
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblFileXofY = New System.Windows.Forms.Label()
        Me.lblSiteAndPath = New System.Windows.Forms.Label()
        Me.lblFileOnly = New System.Windows.Forms.Label()
        Me.lblMbDone = New System.Windows.Forms.Label()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.JobProgress = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(48, 183)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(345, 12)
        Me.ProgressBar1.TabIndex = 0
        '
        'lblFileXofY
        '
        Me.lblFileXofY.AutoSize = True
        Me.lblFileXofY.Location = New System.Drawing.Point(44, 57)
        Me.lblFileXofY.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblFileXofY.Name = "lblFileXofY"
        Me.lblFileXofY.Size = New System.Drawing.Size(66, 19)
        Me.lblFileXofY.TabIndex = 1
        Me.lblFileXofY.Text = "File x of y"
        '
        'lblSiteAndPath
        '
        Me.lblSiteAndPath.AutoSize = True
        Me.lblSiteAndPath.Location = New System.Drawing.Point(15, 16)
        Me.lblSiteAndPath.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSiteAndPath.Name = "lblSiteAndPath"
        Me.lblSiteAndPath.Size = New System.Drawing.Size(150, 19)
        Me.lblSiteAndPath.TabIndex = 2
        Me.lblSiteAndPath.Text = "Site name, upload path"
        '
        'lblFileOnly
        '
        Me.lblFileOnly.AutoSize = True
        Me.lblFileOnly.Location = New System.Drawing.Point(44, 112)
        Me.lblFileOnly.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblFileOnly.Name = "lblFileOnly"
        Me.lblFileOnly.Size = New System.Drawing.Size(63, 19)
        Me.lblFileOnly.TabIndex = 1
        Me.lblFileOnly.Text = "Filename"
        '
        'lblMbDone
        '
        Me.lblMbDone.AutoSize = True
        Me.lblMbDone.Location = New System.Drawing.Point(44, 140)
        Me.lblMbDone.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblMbDone.Name = "lblMbDone"
        Me.lblMbDone.Size = New System.Drawing.Size(67, 19)
        Me.lblMbDone.TabIndex = 1
        Me.lblMbDone.Text = "MB Done"
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Location = New System.Drawing.Point(44, 83)
        Me.lblPath.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(82, 19)
        Me.lblPath.TabIndex = 1
        Me.lblPath.Text = "Source Path"
        '
        'JobProgress
        '
        Me.JobProgress.Location = New System.Drawing.Point(48, 201)
        Me.JobProgress.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.JobProgress.Name = "JobProgress"
        Me.JobProgress.Size = New System.Drawing.Size(345, 12)
        Me.JobProgress.TabIndex = 0
        '
        'frmUpload
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(441, 232)
        Me.Controls.Add(Me.lblSiteAndPath)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.lblFileOnly)
        Me.Controls.Add(Me.lblMbDone)
        Me.Controls.Add(Me.lblFileXofY)
        Me.Controls.Add(Me.JobProgress)
        Me.Controls.Add(Me.ProgressBar1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "frmUpload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Uploader (c) Lorbeto Software"
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFileXofY As System.Windows.Forms.Label
    Friend WithEvents lblSiteAndPath As System.Windows.Forms.Label
    Friend WithEvents lblFileOnly As System.Windows.Forms.Label
    Friend WithEvents lblMbDone As System.Windows.Forms.Label
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents JobProgress As System.Windows.Forms.ProgressBar
End Class
End Namespace
