Namespace LibLorbetoWin
''' <summary>
''' Draws text onto the background image of a picture box.
''' </summary>
Public Class clsDraw
    Private mvarFont As Font

    Sub New()
        Me.New(cUIFont.UIFont)
    End Sub

    Sub New(ByVal DrawFont As Font)
        mvarFont = DrawFont
    End Sub

    ''' <summary>
    ''' Centres the text across and down the box's background image, made blank when there is
    ''' none. ClearFirst blanks it to the box's BackColor first; a FontSize of 0 keeps the font's
    ''' own size.
    ''' </summary>
    Public Sub PrintDeadCenter(ByVal Pic1 As PictureBox, ByVal TextString As String, ByVal ClearFirst As Boolean, ByVal FontSize As Single, ByVal TextColour As Color)
        Dim F As Font = If(FontSize = 0, mvarFont, New Font(mvarFont.FontFamily, FontSize, mvarFont.Style))

        If Pic1.BackgroundImage Is Nothing Then
            Pic1.BackgroundImage = New Bitmap(Pic1.Width, Pic1.Height)
            ClearFirst = True
        End If
        Using G As Graphics = Graphics.FromImage(Pic1.BackgroundImage)
            If ClearFirst Then G.Clear(Pic1.BackColor)
            Dim S As SizeF = G.MeasureString(TextString, F)
            G.DrawString(TextString, F, New SolidBrush(TextColour), (Pic1.BackgroundImage.Width - S.Width) / 2, (Pic1.BackgroundImage.Height - S.Height) / 2)
        End Using
        Pic1.Refresh()
    End Sub
End Class
End Namespace
