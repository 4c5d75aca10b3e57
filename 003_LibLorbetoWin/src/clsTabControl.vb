Imports System.Drawing.Drawing2D

Namespace LibLorbetoWin
''' <summary>
''' Implements a customtabcontroldrawing
''' </summary>
''' <remarks></remarks>
Public Class clsTabControl : Inherits TabControl

    Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Draw the tab with the page's colours
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DrawItem(sender As Object, e As DrawItemEventArgs) Handles MyBase.DrawItem

        ' This is raised only when DrawMode is OwnerDrawFixed.
        Dim Page As TabPage = TabPages(e.Index)
        Using BG As New SolidBrush(Page.BackColor)
            e.Graphics.FillRectangle(BG, e.Bounds)
        End Using

        ' Offset Selected item
        Dim PaddedBounds As Rectangle = e.Bounds
        ' Selected tab text moves up 2 px and the others move down 1 px, whatever other flags,
        ' such as Focus, the state carries.
        Dim yOffset As Integer = If((e.State And DrawItemState.Selected) = DrawItemState.Selected, -2, 1)
        PaddedBounds.Offset(1, yOffset)

        ' Font and Forecolor
        TextRenderer.DrawText(e.Graphics, Page.Text, e.Font, PaddedBounds, Page.ForeColor)
    End Sub

    ''' <summary>
    ''' Processing system changes
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SystemColorsChanged(sender As Object, e As EventArgs) Handles MyBase.SystemColorsChanged

    End Sub

End Class
End Namespace
