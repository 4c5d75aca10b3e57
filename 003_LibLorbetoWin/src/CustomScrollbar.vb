Imports LibLorbeto.cColours

Namespace LibLorbetoWin
''' <summary>
''' A vertical scrollbar drawn from images: an arrow at each end, the channel between them in
''' ChannelColor, and a thumb made of a top, a middle and a bottom image joined by two stretched
''' spans. Value runs from Minimum to Maximum - LargeChange + 1.
''' </summary>
<System.ComponentModel.Designer(GetType(CustomControls.ScrollbarControlDesigner))>
Partial Friend Class CustomScrollbar

    Public Sub New()

        ' Cette méthode est requise par le concepteur Windows Form.
        InitializeComponent()


        ' Ajoutez tout code d'initialisation après l'appel InitializeComponent().
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Event ValueChanged As EventHandler

    Public Property Minimum As Integer
    Public Property Maximum As Integer = 100
    Public Property SmallChange As Integer = 1
    Public Property LargeChange As Integer = 10
    Public Property ChannelColor As Color
    Public Property UpArrowImage As Image
    Public Property DownArrowImage As Image
    Public Property ThumbTopImage As Image
    Public Property ThumbTopSpanImage As Image
    Public Property ThumbMiddleImage As Image
    Public Property ThumbBottomSpanImage As Image
    Public Property ThumbBottomImage As Image

    Private mvarValue As Integer
    Private mvarAutoSize As Boolean
    ''' <summary>
    ''' While the thumb is dragged: the distance from the thumb's top to the point grabbed.
    ''' </summary>
    Private mvarDragOffset As Integer
    Private mvarDragging As Boolean

    ''' <summary>
    ''' Set values are kept within Minimum and Maximum - LargeChange + 1. ValueChanged is raised
    ''' and the bar repainted only when the value changes.
    ''' </summary>
    Public Property Value As Integer
        Get
            Value = mvarValue
        End Get
        Set(ByVal value As Integer)
            value = Math.Max(Minimum, Math.Min(ScrollMax(), value))
            If value = mvarValue Then Exit Property
            mvarValue = value
            Invalidate()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' When on, the width is that of the up arrow image, whatever width is asked for.
    ''' </summary>
    Public Overrides Property AutoSize As Boolean
        Get
            AutoSize = mvarAutoSize
        End Get
        Set(ByVal value As Boolean)
            mvarAutoSize = value
            If value AndAlso UpArrowImage IsNot Nothing Then Width = UpArrowImage.Width
        End Set
    End Property

    Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
        If mvarAutoSize AndAlso UpArrowImage IsNot Nothing Then width = UpArrowImage.Width
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    Private Function ScrollMax() As Integer
        ScrollMax = Maximum - LargeChange + 1
    End Function

    Private Function ImageHeight(ByVal Img As Image) As Integer
        ImageHeight = If(Img Is Nothing, 0, Img.Height)
    End Function

    ''' <summary>
    ''' The space between the two arrows.
    ''' </summary>
    Private Function ChannelHeight() As Integer
        ChannelHeight = Height - ImageHeight(UpArrowImage) - ImageHeight(DownArrowImage)
    End Function

    ''' <summary>
    ''' The channel's share that LargeChange is of the whole range, but never less than the
    ''' thumb's top, middle and bottom images nor more than the channel.
    ''' </summary>
    Private Function ThumbHeight() As Integer
        Dim Least As Integer = ImageHeight(ThumbTopImage) + ImageHeight(ThumbMiddleImage) + ImageHeight(ThumbBottomImage)
        ThumbHeight = CInt(ChannelHeight() * LargeChange / Math.Max(1, Maximum - Minimum + 1))
        ThumbHeight = Math.Min(ChannelHeight(), Math.Max(Least, ThumbHeight))
    End Function

    ''' <summary>
    ''' The thumb sits below the up arrow at Minimum and above the down arrow at the highest value.
    ''' </summary>
    Private Function ThumbTop() As Integer
        ThumbTop = ImageHeight(UpArrowImage)
        If ScrollMax() > Minimum Then ThumbTop += CInt((Value - Minimum) * (ChannelHeight() - ThumbHeight()) / (ScrollMax() - Minimum))
    End Function

    Private Sub CustomScrollbar_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Try
            Dim G As Graphics = e.Graphics
            G.Clear(ChannelColor)
            DrawPart(G, UpArrowImage, 0, ImageHeight(UpArrowImage))
            DrawPart(G, DownArrowImage, Height - ImageHeight(DownArrowImage), ImageHeight(DownArrowImage))
            ' The middle image is centred on the thumb; the spans fill what is left above and below it.
            Dim Top As Integer = ThumbTop()
            Dim Bottom As Integer = Top + ThumbHeight()
            Dim MiddleTop As Integer = Top + (Bottom - Top - ImageHeight(ThumbMiddleImage)) \ 2
            Dim MiddleBottom As Integer = MiddleTop + ImageHeight(ThumbMiddleImage)
            DrawPart(G, ThumbTopImage, Top, ImageHeight(ThumbTopImage))
            DrawPart(G, ThumbTopSpanImage, Top + ImageHeight(ThumbTopImage), MiddleTop - Top - ImageHeight(ThumbTopImage))
            DrawPart(G, ThumbMiddleImage, MiddleTop, ImageHeight(ThumbMiddleImage))
            DrawPart(G, ThumbBottomSpanImage, MiddleBottom, Bottom - ImageHeight(ThumbBottomImage) - MiddleBottom)
            DrawPart(G, ThumbBottomImage, Bottom - ImageHeight(ThumbBottomImage), ImageHeight(ThumbBottomImage))
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Draws Img across the bar's width, PartHeight high; nothing when there is no image or room.
    ''' </summary>
    Private Sub DrawPart(ByVal G As Graphics, ByVal Img As Image, ByVal Y As Integer, ByVal PartHeight As Integer)
        If Img IsNot Nothing AndAlso PartHeight > 0 Then G.DrawImage(Img, 0, Y, Width, PartHeight)
    End Sub

    ''' <summary>
    ''' An arrow steps by SmallChange, the channel above or below the thumb by LargeChange, and a
    ''' press on the thumb starts a drag.
    ''' </summary>
    Private Sub CustomScrollbar_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Dim Top As Integer = ThumbTop()
        If e.Y < ImageHeight(UpArrowImage) Then
            Value -= SmallChange
        ElseIf e.Y >= Height - ImageHeight(DownArrowImage) Then
            Value += SmallChange
        ElseIf e.Y < Top Then
            Value -= LargeChange
        ElseIf e.Y >= Top + ThumbHeight() Then
            Value += LargeChange
        Else
            mvarDragOffset = e.Y - Top
            mvarDragging = True
        End If
    End Sub

    ''' <summary>
    ''' While dragging, the value follows the thumb's place in the channel, keeping the grabbed
    ''' point under the pointer.
    ''' </summary>
    Private Sub CustomScrollbar_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        Dim Travel As Integer = ChannelHeight() - ThumbHeight()
        If mvarDragging AndAlso Travel > 0 Then
            Value = Minimum + CInt((e.Y - mvarDragOffset - ImageHeight(UpArrowImage)) * (ScrollMax() - Minimum) / Travel)
        End If
    End Sub

    Private Sub CustomScrollbar_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        mvarDragging = False
    End Sub

End Class

End Namespace
Namespace LibLorbetoWin.CustomControls
    ''' <summary>
    ''' Decides which sizing handles the form designer shows for the scrollbar.
    ''' </summary>
    Friend Class ScrollbarControlDesigner
        Inherits System.Windows.Forms.Design.ControlDesigner

        ' Restrict sizing handles depending on AutoSize
        Public Overrides ReadOnly Property SelectionRules As System.Windows.Forms.Design.SelectionRules
            Get
                ' The base rules are returned unchanged when the component has no AutoSize
                ' property.
                Dim _Rule As System.Windows.Forms.Design.SelectionRules = MyBase.SelectionRules

                ' Optain a reference to the AutoSize property.  
                Dim _Properties As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(Component)
                Dim _Prop As System.ComponentModel.PropertyDescriptor = _Properties("AutoSize")
                ' Test the AutoSize property, and apply 
                ' the correct behavior.  
                If _Prop IsNot Nothing Then
                    If CBool(_Prop.GetValue(Component)) Then
                        ' With AutoSize on, only top and bottom handles are offered, so the width
                        ' can't be dragged in the designer.
                        _Rule = System.Windows.Forms.Design.SelectionRules.Moveable Or System.Windows.Forms.Design.SelectionRules.Visible Or System.Windows.Forms.Design.SelectionRules.TopSizeable Or System.Windows.Forms.Design.SelectionRules.BottomSizeable
                    Else
                        ' With AutoSize off, all four sides can be resized.
                        _Rule = System.Windows.Forms.Design.SelectionRules.Moveable Or System.Windows.Forms.Design.SelectionRules.Visible Or System.Windows.Forms.Design.SelectionRules.TopSizeable Or System.Windows.Forms.Design.SelectionRules.BottomSizeable Or System.Windows.Forms.Design.SelectionRules.LeftSizeable Or System.Windows.Forms.Design.SelectionRules.RightSizeable
                    End If
                End If
                Return _Rule
            End Get
        End Property
    End Class

End Namespace
