' Turns a PictureBox into a drawing surface with a text cursor. Everything is drawn on an
' off-screen bitmap B through its Graphics G, and that bitmap is set as the box's image. Print,
' PrintCentered and Line draw at CurrentX/CurrentY with the current Font and the brush built from
' ForeColor, then move the cursor. Cls swaps in a fresh bitmap and Graphics, so G and B must
' always be replaced together. A constructor must run first, because it creates G, the font and
' the brush that every drawing call relies on.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class clsPicBox
    Dim PictureBox1 As New PictureBox
    Dim cDraw As clsDraw
    Dim G As Graphics
    Dim B As Bitmap

    Public ReadOnly Property PictureBox As PictureBox
        Get
            Return PictureBox1
        End Get
    End Property

    ''' <summary>
    ''' With no colour given, the background is the system window colour.
    ''' </summary>
    Sub New(ByRef PicBox As PictureBox)
        Me.New(PicBox, SystemColors.Window)
    End Sub

    Sub New(ByRef PicBox As PictureBox, BackgroundColour As Color)
        PictureBox1 = PicBox
        ' The bitmap takes the box's current size. Later resizes only take effect when Cls creates
        ' a new bitmap.
        CreateB()
        G = Graphics.FromImage(B)

        G.CompositingQuality = CompositingQuality.HighQuality
        G.TextRenderingHint = TextRenderingHint.AntiAlias
        G.Clear(BackgroundColour)
        mvarBackColor = BackgroundColour
        PicBox.Image = B

        ' The font is set through the property so LineSpacing is computed. Text starts in the
        ' box's font with Regular style.
        Font = New Font(PicBox.Font, FontStyle.Regular)
        cDraw = New clsDraw(mvarFont)
        ' The brush is created last, after ForeColor's default. Print and PrintCentered draw with
        ' it.
        mvarBrush = New SolidBrush(mvarForeColor)
    End Sub

    Sub SuspendLayout()
        ' Both this and ResumeLayout only reassign bitmap B to the picture box.
        PictureBox1.Image = B
    End Sub

    Sub ResumeLayout()
        PictureBox1.Image = B
    End Sub

    Property Fontstyle As FontStyle

        Get
            Return Font.Style
        End Get
        Set(value As FontStyle)
            ' The value replaces the whole style set. It does not add to the current flags.
            Font = New Font(Font, value)
        End Set
    End Property

    Property FontBold As Boolean
        Get
            If Font.Bold Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            If value Then
                ' Or adds the Bold flag and And Not removes it, keeping the other flags. For
                ' example, Bold|Italic set to False gives Italic.
                Font = New Font(Font, Font.Style Or FontStyle.Bold)
            Else
                Font = New Font(Font, Font.Style And Not FontStyle.Bold)
            End If
        End Set
    End Property

    Property FontName As String
        Get
            Return Font.Name
        End Get
        Set(value As String)
            ' Font(name, size) starts with Regular style, so bold, italic and underline are
            ' dropped. FontSize below does the same.
            Font = New Font(value, Font.Size)
        End Set
    End Property

    Property FontSize As Single
        Get
            Return Font.SizeInPoints
        End Get
        Set(value As Single)
            Font = New Font(Font.Name, value)
        End Set
    End Property

    Property FontItalic As Boolean
        Get
            If Font.Italic Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            If value Then
                Font = New Font(Font, Font.Style Or FontStyle.Italic)
            Else
                Font = New Font(Font, Font.Style And Not FontStyle.Italic)
            End If
        End Set
    End Property

    Property FontUnderline As Boolean
        Get
            If Font.Underline Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            If value Then
                Font = New Font(Font, Font.Style Or FontStyle.Underline)
            Else
                Font = New Font(Font, Font.Style And Not FontStyle.Underline)
            End If
        End Set
    End Property

    Dim mvarForeColor As Color = SystemColors.WindowText
    Property ForeColor As Color
        Get
            Return mvarForeColor
        End Get
        Set(value As Color)
            mvarForeColor = value
            ' The old brush is disposed before it is replaced, so the class owns exactly one live
            ' text brush.
            mvarBrush.Dispose()
            mvarBrush = New SolidBrush(mvarForeColor)
        End Set
    End Property

    Dim mvarBackColor As Color = SystemColors.Window
    Property Backcolor As Color
        Get
            Return mvarBackColor
        End Get
        Set(value As Color)
            mvarBackColor = value
            ' Clearing erases everything already drawn on the current bitmap. The cursor position
            ' is unchanged.
            G.Clear(mvarBackColor)

        End Set
    End Property

    ''' <summary>
    ''' FillColor is read only by Line when Filled is set.
    ''' </summary>
    Dim mvarFillColor As Color = Color.Blue
    Property FillColor As Color
        Get
            Return mvarFillColor
        End Get
        Set(value As Color)
            mvarFillColor = value
        End Set
    End Property

    Dim mvarFont As Font
    Property Font As Font
        Get
            Return mvarFont
        End Get
        Set(value As Font)
            mvarFont = value
            ' LineSpacing is twice the point size, rounded by CInt to the nearest even value at a
            ' half. For example, 8.25 pt gives 16.5, which becomes 16, and 9 pt gives 18.
            LineSpacing = CInt(mvarFont.SizeInPoints * 2)
        End Set
    End Property

    Dim LineSpacing As Integer

    Dim mvarCurrentY As Integer = 0
    Property CurrentX As Integer
        Get
            Return mvarCurrentX
        End Get
        Set(value As Integer)
            mvarCurrentX = value
        End Set
    End Property

    Dim mvarCurrentX As Integer = 0
    Property CurrentY As Integer
        Get
            Return mvarCurrentY
        End Get
        Set(value As Integer)
            mvarCurrentY = value
        End Set
    End Property

    Dim mvarDrawWidth As Integer = 1
    Property DrawWidth As Integer
        Get
            Return mvarDrawWidth
        End Get
        Set(value As Integer)
            mvarDrawWidth = value
        End Set
    End Property

    ''' <summary>
    ''' A new bitmap in the background colour. CurrentX and CurrentY are not reset here.
    ''' </summary>
    Sub Cls()
        ' The new bitmap is shown before the old one is disposed, so the box never holds a
        ' disposed image. A resized box also gets a bitmap of its new size here.
        Dim OldB As Bitmap = B
        G.Dispose()
        CreateB()
        G = Graphics.FromImage(B)
        G.Clear(mvarBackColor)
        PictureBox1.Image = B
        OldB.Dispose()
    End Sub

    ReadOnly Property Width As Integer
        Get
            Return PictureBox1.Width
        End Get
    End Property

    ReadOnly Property Height As Integer
        Get
            Return PictureBox1.Height
        End Get
    End Property


    Sub Print()
        Print("")
    End Sub

    Sub PrintBold(TextToPrint As String, Optional SuppressNewline As Boolean = False)
        FontBold = True
        Print(TextToPrint, SuppressNewline)
        FontBold = False
    End Sub

    Sub PrintInColour(TextToPrint As String, Colour As Color, Optional SuppressNewline As Boolean = False)
        Dim SaveColour As Color = ForeColor
        ForeColor = Colour
        Print(TextToPrint, SuppressNewline)
        ForeColor = SaveColour
    End Sub


    Sub Print(TextToPrint As String, Optional SuppressNewline As Boolean = False)
        Dim DoNewLine As Boolean
        ' SuppressNewline wins. Otherwise a trailing ";" is stripped and the line is kept open, so
        ' Print("Total;") draws "Total" and moves CurrentX right by that text's measured width.
        If SuppressNewline Then
            DoNewLine = False
        ElseIf TextToPrint.EndsWith(";") Then
            TextToPrint = TextToPrint.Substring(0, TextToPrint.Length - 1)
            DoNewLine = False
        Else
            DoNewLine = True
        End If

        Try
            G.TextRenderingHint = TextRenderingHint.AntiAlias
            G.SmoothingMode = SmoothingMode.HighQuality

            G.DrawString(TextToPrint, mvarFont, mvarBrush, mvarCurrentX, mvarCurrentY)

            ' A new line returns X to 0 and moves Y down by LineSpacing. Text printed without a
            ' new line continues after the text just drawn.
            If DoNewLine Then
                mvarCurrentX = 0
                mvarCurrentY += LineSpacing
            Else
                mvarCurrentX = CInt(mvarCurrentX + TextWidth(TextToPrint))
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Sub PrintCentered(TextToPrint As String)

        Try

            ' For example, a width of 200 and a text width of 60 give X = 70. Text wider than the
            ' box gives a negative X, so it starts to the left of the visible area.
            Me.CurrentX = CInt((Width - TextWidth(TextToPrint)) / 2)

            G.TextRenderingHint = TextRenderingHint.AntiAlias
            G.SmoothingMode = SmoothingMode.HighQuality

            G.DrawString(TextToPrint, mvarFont, mvarBrush, mvarCurrentX, mvarCurrentY)
            ' Centered text always ends the line, whatever the cursor held before.
            mvarCurrentX = 0
            mvarCurrentY += LineSpacing

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub


    Private mvarBrush As SolidBrush

    Function TextWidth(StringOfText As String) As Single
        Try
            ' The text is measured on the bitmap's Graphics with the current Font. If that fails,
            ' the error is logged and 0 is returned, so callers treat it as no width.
            Return G.MeasureString(StringOfText, Font).Width
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return 0
        End Try
    End Function

    Function TextHeight(StringOfText As String) As Single
        Try
            Return G.MeasureString(StringOfText, Font).Height
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return 0
        End Try
    End Function

    Sub Line(X1 As Integer, Y1 As Integer, X2 As Integer, Y2 As Integer, LineColour As Color, Optional Box As Boolean = False, Optional Filled As Boolean = False)
        Try
            ' Box takes priority over Filled. A filled rectangle uses FillColor and ignores
            ' LineColour. The rectangle size is X2-X1 by Y2-Y1, so (10,10)-(50,30) gives 40 by 20.
            If Box Then
                Using P As New Pen(LineColour)
                    G.DrawRectangle(P, X1, Y1, X2 - X1, Y2 - Y1)
                End Using
            ElseIf Filled Then
                Using Brush As New SolidBrush(mvarFillColor)
                    G.FillRectangle(Brush, X1, Y1, X2 - X1, Y2 - Y1)
                End Using
            Else
                Using P As New Pen(LineColour)
                    G.DrawLine(P, X1, Y1, X2, Y2)
                End Using
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Dim mvarDrawStyle As Integer
    Property DrawStyle As Integer
        Get
            Return mvarDrawStyle
        End Get
        Set(value As Integer)
            mvarDrawStyle = value
        End Set
    End Property

    Dim mvarDrawMode As Integer
    Property DrawMode As Integer
        Get
            Return mvarDrawMode
        End Get
        Set(value As Integer)
            mvarDrawMode = value
        End Set
    End Property
    Dim mvarFillStyle As Integer
    Property FillStyle As Integer
        Get
            Return mvarFillStyle
        End Get
        Set(value As Integer)
            mvarFillStyle = value
        End Set
    End Property

    Private Sub CreateB()
        Try
            ' Bitmap cannot be created with a zero size, so a 1x1 bitmap is used instead. If
            ' creation fails, B keeps its previous value and the error is logged.
            If PictureBox1.Height = 0 Or PictureBox1.Width = 0 Then
                B = New Bitmap(1, 1)
            Else
                B = New Bitmap(PictureBox1.Width, PictureBox1.Height)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub
End Class
End Namespace
