Namespace LibLorbetoWin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ListControl))
        Me.PicDisplay = New System.Windows.Forms.PictureBox()
        Me.CustomScrollbar1 = New LibLorbetoWin.CustomScrollbar()
        CType(Me.PicDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicDisplay
        '
        Me.PicDisplay.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PicDisplay.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PicDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicDisplay.Location = New System.Drawing.Point(0, 0)
        Me.PicDisplay.Name = "PicDisplay"
        Me.PicDisplay.Size = New System.Drawing.Size(466, 177)
        Me.PicDisplay.TabIndex = 4
        Me.PicDisplay.TabStop = False
        '
        'CustomScrollbar1
        '
        Me.CustomScrollbar1.ChannelColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.CustomScrollbar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.CustomScrollbar1.DownArrowImage = CType(resources.GetObject("CustomScrollbar1.DownArrowImage"), System.Drawing.Image)
        Me.CustomScrollbar1.LargeChange = 10
        Me.CustomScrollbar1.Location = New System.Drawing.Point(466, 0)
        Me.CustomScrollbar1.Maximum = 100
        Me.CustomScrollbar1.Minimum = 0
        Me.CustomScrollbar1.MinimumSize = New System.Drawing.Size(15, 92)
        Me.CustomScrollbar1.Name = "CustomScrollbar1"
        Me.CustomScrollbar1.Size = New System.Drawing.Size(15, 177)
        Me.CustomScrollbar1.SmallChange = 1
        Me.CustomScrollbar1.TabIndex = 5
        Me.CustomScrollbar1.ThumbBottomImage = CType(resources.GetObject("CustomScrollbar1.ThumbBottomImage"), System.Drawing.Image)
        Me.CustomScrollbar1.ThumbBottomSpanImage = CType(resources.GetObject("CustomScrollbar1.ThumbBottomSpanImage"), System.Drawing.Image)
        Me.CustomScrollbar1.ThumbMiddleImage = CType(resources.GetObject("CustomScrollbar1.ThumbMiddleImage"), System.Drawing.Image)
        Me.CustomScrollbar1.ThumbTopImage = CType(resources.GetObject("CustomScrollbar1.ThumbTopImage"), System.Drawing.Image)
        Me.CustomScrollbar1.ThumbTopSpanImage = CType(resources.GetObject("CustomScrollbar1.ThumbTopSpanImage"), System.Drawing.Image)
        Me.CustomScrollbar1.UpArrowImage = CType(resources.GetObject("CustomScrollbar1.UpArrowImage"), System.Drawing.Image)
        Me.CustomScrollbar1.Value = 0
        '
        'ListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PicDisplay)
        Me.Controls.Add(Me.CustomScrollbar1)
        Me.Name = "ListControl"
        Me.Size = New System.Drawing.Size(481, 177)
        CType(Me.PicDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicDisplay As PictureBox
    Friend WithEvents CustomScrollbar1 As CustomScrollbar
End Class
End Namespace
