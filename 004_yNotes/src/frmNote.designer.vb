<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmNote
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ctxNote = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ChangeTitleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowMainMenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdMin = New System.Windows.Forms.Button()
        Me.txtMain = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ResizeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ctxNote.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctxNote
        '
        Me.ctxNote.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChangeTitleToolStripMenuItem, Me.SaveToolStripMenuItem, Me.ToolStripSeparator2, Me.NewNoteToolStripMenuItem, Me.ToolStripSeparator1, Me.CloseToolStripMenuItem, Me.ShowMainMenuToolStripMenuItem})
        Me.ctxNote.Name = "ctxNote"
        Me.ctxNote.Size = New System.Drawing.Size(193, 136)
        '
        'ChangeTitleToolStripMenuItem
        '
        Me.ChangeTitleToolStripMenuItem.Name = "ChangeTitleToolStripMenuItem"
        Me.ChangeTitleToolStripMenuItem.Size = New System.Drawing.Size(192, 24)
        Me.ChangeTitleToolStripMenuItem.Text = "Change Title"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(192, 24)
        Me.SaveToolStripMenuItem.Text = "Save"
        Me.SaveToolStripMenuItem.ToolTipText = "Notes are saved automatically, but this forces an immediate save!"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(189, 6)
        '
        'NewNoteToolStripMenuItem
        '
        Me.NewNoteToolStripMenuItem.Name = "NewNoteToolStripMenuItem"
        Me.NewNoteToolStripMenuItem.Size = New System.Drawing.Size(192, 24)
        Me.NewNoteToolStripMenuItem.Text = "New note"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(189, 6)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(192, 24)
        Me.CloseToolStripMenuItem.Text = "Delete"
        '
        'ShowMainMenuToolStripMenuItem
        '
        Me.ShowMainMenuToolStripMenuItem.Name = "ShowMainMenuToolStripMenuItem"
        Me.ShowMainMenuToolStripMenuItem.Size = New System.Drawing.Size(192, 24)
        Me.ShowMainMenuToolStripMenuItem.Text = "Show Main Menu"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.cmdMin)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(423, 25)
        Me.Panel1.TabIndex = 1
        '
        'lblTitle
        '
        Me.lblTitle.ContextMenuStrip = Me.ctxNote
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.Window
        Me.lblTitle.Location = New System.Drawing.Point(33, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(327, 23)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Note Title"
        Me.ToolTip1.SetToolTip(Me.lblTitle, "Double click to edit the title.")
        '
        'Button1
        '
        Me.Button1.AutoSize = True
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Margin = New System.Windows.Forms.Padding(0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(33, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "X"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(360, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(31, 23)
        Me.Panel2.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.Panel2, "Click and drag here to move the note")
        '
        'cmdMin
        '
        Me.cmdMin.AutoSize = True
        Me.cmdMin.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdMin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdMin.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.cmdMin.Location = New System.Drawing.Point(391, 0)
        Me.cmdMin.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdMin.Name = "cmdMin"
        Me.cmdMin.Size = New System.Drawing.Size(30, 23)
        Me.cmdMin.TabIndex = 2
        Me.cmdMin.Text = "-"
        Me.cmdMin.UseVisualStyleBackColor = True
        '
        'txtMain
        '
        Me.txtMain.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.txtMain.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMain.ContextMenuStrip = Me.ctxNote
        Me.txtMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMain.Location = New System.Drawing.Point(0, 25)
        Me.txtMain.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMain.Multiline = True
        Me.txtMain.Name = "txtMain"
        Me.txtMain.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMain.Size = New System.Drawing.Size(423, 325)
        Me.txtMain.TabIndex = 2
        Me.txtMain.Text = "Right-click this text box to open the notes menu."
        '
        'frmNote
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(423, 350)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtMain)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNote"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.ctxNote.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BackgroundWorker1 As ComponentModel.BackgroundWorker
    Friend WithEvents ctxNote As ContextMenuStrip
    Friend WithEvents CloseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Button1 As Button
    Friend WithEvents txtMain As TextBox
    Friend WithEvents lblTitle As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ChangeTitleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmdMin As Button
    Friend WithEvents NewNoteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ShowMainMenuToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Panel2 As Panel
    Friend WithEvents ResizeTimer As Timer
End Class
