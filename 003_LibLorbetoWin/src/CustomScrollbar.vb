Imports LibLorbeto.cColours

Namespace LibLorbetoWin
Partial Friend Class CustomScrollbar

    Public Sub New()

        ' Cette méthode est requise par le concepteur Windows Form.
        InitializeComponent()


        ' Ajoutez tout code d'initialisation après l'appel InitializeComponent().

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
    Public Property Value As Integer
        Get
            Value = mvarValue
        End Get
        Set(ByVal value As Integer)
            mvarValue = value
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property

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
