' A ListView with double buffering on that drops one window message in WndProc. Column headers are
' painted here in colours shifted through DimOrBrighten. Items and subitems are left to the
' ListView's default drawing.
Imports LibLorbeto.cColours.modColours
Imports System.Runtime.InteropServices

Namespace LibLorbetoWin
Public Class ListViewNF : Inherits ListView

    Sub New()
        MyBase.New()

        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.EnableNotifyMessage, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)

    End Sub

    ''' <summary>
    ''' Override WndProc to skip background erasing
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks>OnNotifyMessage only sees a message after it has been handled, so it cannot stop one</remarks>
    Protected Overrides Sub WndProc(ByRef m As Message)

        ' Every other message reaches the base ListView, so only this one is suppressed.
        If Not m.Msg = 20 Then
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) _
        Handles MyBase.DrawColumnHeader

        Using sf As New StringFormat()

            ' Left alignment needs no case, because a new StringFormat already aligns near.
            Select Case e.Header.TextAlign
                Case HorizontalAlignment.Right
                    sf.Alignment = StringAlignment.Far
                Case HorizontalAlignment.Center
                    sf.Alignment = StringAlignment.Center
            End Select


            ' Both the list's back colour and the header's fore colour are shifted by 5, so the
            ' header is drawn slightly apart from the rows. The brushes are disposed once drawing
            ' ends.
            Using BG As New SolidBrush(DimOrBrighten(BackColor, 5)), FG As New SolidBrush(DimOrBrighten(e.ForeColor, 5))
                e.Graphics.FillRectangle(BG, e.Bounds)
                e.Graphics.DrawString(e.Header.Text, e.Font, FG, e.Bounds, sf)
            End Using


        End Using
    End Sub

    Private Sub DrawItemHandler(sender As Object, e As DrawListViewItemEventArgs) Handles Me.DrawItem
        ' Items and subitems still draw by default. These handlers only run when OwnerDraw is on,
        ' which header painting needs too.
        e.DrawDefault = True
    End Sub

    Private Sub DrawSubItemHandler(sender As Object, e As DrawListViewSubItemEventArgs) Handles Me.DrawSubItem

        e.DrawDefault = True

    End Sub

End Class
End Namespace
