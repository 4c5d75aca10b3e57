' Holds four integer border thicknesses and exposes their sums, giving the horizontal and vertical
' space the borders take together; a second constructor copies another instance field by field.
Namespace LibLorbetoWin.MelroRen
    Public Class clsBorders

        Public Left As Integer
        Public Right As Integer
        Public Top As Integer
        Public Bottom As Integer

        ''' <summary>
        ''' Total of the top and bottom borders, e.g. Top 3 and Bottom 5 give 8.
        ''' </summary>
        Public ReadOnly Property Height As Integer
            Get
                Return Me.Bottom + Me.Top
            End Get
        End Property

        Public ReadOnly Property Width As Integer
            Get
                Return Me.Right + Me.Left
            End Get
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Borders must not be Nothing; the four values are copied, so later changes to either
        ''' instance leave the other unchanged.
        ''' </summary>
        Public Sub New(ByVal Borders As clsBorders)
            'clone contructor
            MyBase.New()

            With Borders
                Me.Left = .Left
                Me.Right = .Right
                Me.Top = .Top
                Me.Bottom = .Bottom
            End With
        End Sub
    End Class
End Namespace
