Namespace LibLorbetoWin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lblversion As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.lblversion = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageDonate = New System.Windows.Forms.TabPage()
        Me.LabelPaypalLink = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageDonate.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.SuspendLayout()
        'LinkLabel1
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LinkLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabel1.Location = New System.Drawing.Point(375, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(366, 206)
        Me.LinkLabel1.TabIndex = 0
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "lorbeto.com"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.LinkLabel1, "Support, updates, downloads")
        'LinkLabel2
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LinkLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabel2.Location = New System.Drawing.Point(375, 206)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(366, 207)
        Me.LinkLabel2.TabIndex = 11
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "lorbeto.com.au"
        Me.LinkLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.LinkLabel2, "Includes articles on writing and getting published")
        'Label10
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Underline)
        Me.Label10.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label10.Location = New System.Drawing.Point(15, 232)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(712, 59)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Become a Patron!"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label10, "This will open my Patreon web page")
        'Frame1
        Me.Frame1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.lblversion)
        Me.Frame1.Font = New System.Drawing.Font("Segoe UI", 15.0!)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(10, 1)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(758, 83)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        'lblversion
        Me.lblversion.BackColor = System.Drawing.SystemColors.Control
        Me.lblversion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblversion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblversion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblversion.Location = New System.Drawing.Point(2, 30)
        Me.lblversion.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblversion.Name = "lblversion"
        Me.lblversion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblversion.Size = New System.Drawing.Size(754, 50)
        Me.lblversion.TabIndex = 2
        Me.lblversion.TextAlign = System.Drawing.ContentAlignment.TopCenter
        'TabControl1
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPageDonate)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(10, 91)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(758, 451)
        Me.TabControl1.TabIndex = 9
        'TabPageDonate
        Me.TabPageDonate.Controls.Add(Me.Label10)
        Me.TabPageDonate.Controls.Add(Me.LabelPaypalLink)
        Me.TabPageDonate.Controls.Add(Me.Label1)
        Me.TabPageDonate.Controls.Add(Me.Label3)
        Me.TabPageDonate.Location = New System.Drawing.Point(4, 26)
        Me.TabPageDonate.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TabPageDonate.Name = "TabPageDonate"
        Me.TabPageDonate.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TabPageDonate.Size = New System.Drawing.Size(750, 421)
        Me.TabPageDonate.TabIndex = 3
        Me.TabPageDonate.Text = "Contribute!"
        Me.TabPageDonate.UseVisualStyleBackColor = True
        'LabelPaypalLink
        Me.LabelPaypalLink.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelPaypalLink.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Underline)
        Me.LabelPaypalLink.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LabelPaypalLink.Location = New System.Drawing.Point(20, 48)
        Me.LabelPaypalLink.Name = "LabelPaypalLink"
        Me.LabelPaypalLink.Size = New System.Drawing.Size(707, 44)
        Me.LabelPaypalLink.TabIndex = 3
        Me.LabelPaypalLink.Text = "Make a one-off donation with Paypal"
        Me.LabelPaypalLink.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label1
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.Location = New System.Drawing.Point(31, 305)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(692, 86)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "With your support I can continue to improve my software, maintain my website and s" & _
            "erver, and spend even more time each day programming and offering help."
        'Label3
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label3.Location = New System.Drawing.Point(31, 112)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(696, 92)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Apart from FCharts Pro, all my PC software is offered free of charge. Your contrib" & _
            "ution helps me maintain, improve and release exciting new software."
        'TabPage3
        Me.TabPage3.Controls.Add(Me.TableLayoutPanel4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 26)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage3.Size = New System.Drawing.Size(750, 421)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Links"
        Me.TabPage3.UseVisualStyleBackColor = True
        'TableLayoutPanel4
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.LinkLabel2, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label5, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.LinkLabel1, 1, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 4)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(744, 413)
        Me.TableLayoutPanel4.TabIndex = 13
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(366, 206)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Lorbeto Software website:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(3, 206)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(366, 207)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "My writing and publishing website:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'frmAbout
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(779, 562)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 26)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MinimumSize = New System.Drawing.Size(536, 555)
        Me.Name = "frmAbout"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lorbeto Software"
        Me.Frame1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageDonate.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPageDonate As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LabelPaypalLink As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
