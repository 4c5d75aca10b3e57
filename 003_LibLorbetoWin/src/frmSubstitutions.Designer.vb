Namespace LibLorbetoWin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSubstitutions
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
        Me.components = New System.ComponentModel.Container()
        Me.ListSubs = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdPromote = New System.Windows.Forms.Button()
        Me.cmdDemote = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.cmdExport = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListSubs
        '
        Me.ListSubs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListSubs.CheckBoxes = True
        Me.ListSubs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListSubs.FullRowSelect = True
        Me.ListSubs.GridLines = True
        Me.ListSubs.HideSelection = False
        Me.ListSubs.Location = New System.Drawing.Point(87, 26)
        Me.ListSubs.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ListSubs.Name = "ListSubs"
        Me.ListSubs.ShowGroups = False
        Me.ListSubs.Size = New System.Drawing.Size(430, 346)
        Me.ListSubs.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.ListSubs, "Double-click a row to edit")
        Me.ListSubs.UseCompatibleStateImageBehavior = False
        Me.ListSubs.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Replace"
        Me.ColumnHeader2.Width = 206
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "With"
        Me.ColumnHeader3.Width = 207
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Location = New System.Drawing.Point(36, 386)
        Me.cmdHelp.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(98, 52)
        Me.cmdHelp.TabIndex = 4
        Me.cmdHelp.TabStop = False
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdApply.Location = New System.Drawing.Point(419, 386)
        Me.cmdApply.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(98, 52)
        Me.cmdApply.TabIndex = 2
        Me.cmdApply.TabStop = False
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(25, 52)
        Me.cmdAdd.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(41, 33)
        Me.cmdAdd.TabIndex = 4
        Me.cmdAdd.TabStop = False
        Me.cmdAdd.Text = "+"
        Me.ToolTip1.SetToolTip(Me.cmdAdd, "Add")
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(25, 93)
        Me.cmdRemove.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(41, 33)
        Me.cmdRemove.TabIndex = 4
        Me.cmdRemove.TabStop = False
        Me.cmdRemove.Text = "-"
        Me.ToolTip1.SetToolTip(Me.cmdRemove, "Remove")
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdPromote
        '
        Me.cmdPromote.Location = New System.Drawing.Point(25, 166)
        Me.cmdPromote.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdPromote.Name = "cmdPromote"
        Me.cmdPromote.Size = New System.Drawing.Size(41, 33)
        Me.cmdPromote.TabIndex = 4
        Me.cmdPromote.TabStop = False
        Me.cmdPromote.Text = "^"
        Me.ToolTip1.SetToolTip(Me.cmdPromote, "Move Up")
        Me.cmdPromote.UseVisualStyleBackColor = True
        '
        'cmdDemote
        '
        Me.cmdDemote.Location = New System.Drawing.Point(25, 207)
        Me.cmdDemote.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdDemote.Name = "cmdDemote"
        Me.cmdDemote.Size = New System.Drawing.Size(41, 33)
        Me.cmdDemote.TabIndex = 4
        Me.cmdDemote.TabStop = False
        Me.cmdDemote.Text = "v"
        Me.ToolTip1.SetToolTip(Me.cmdDemote, "Move Down")
        Me.cmdDemote.UseVisualStyleBackColor = True
        '
        'cmdImport
        '
        Me.cmdImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdImport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdImport.Location = New System.Drawing.Point(297, 386)
        Me.cmdImport.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(98, 52)
        Me.cmdImport.TabIndex = 2
        Me.cmdImport.TabStop = False
        Me.cmdImport.Text = "Import"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'cmdExport
        '
        Me.cmdExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdExport.Location = New System.Drawing.Point(170, 386)
        Me.cmdExport.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(98, 52)
        Me.cmdExport.TabIndex = 2
        Me.cmdExport.TabStop = False
        Me.cmdExport.Text = "Export"
        Me.cmdExport.UseVisualStyleBackColor = True
        '
        'frmSubstitutions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(529, 451)
        Me.Controls.Add(Me.cmdDemote)
        Me.Controls.Add(Me.cmdPromote)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdExport)
        Me.Controls.Add(Me.cmdImport)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.ListSubs)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmSubstitutions"
        Me.Text = "Substitutions"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListSubs As ListView
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents cmdHelp As Button
    Friend WithEvents cmdApply As Button
    Friend WithEvents cmdAdd As Button
    Friend WithEvents cmdRemove As Button
    Friend WithEvents cmdPromote As Button
    Friend WithEvents cmdDemote As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents cmdImport As Button
    Friend WithEvents cmdExport As Button
End Class
End Namespace
