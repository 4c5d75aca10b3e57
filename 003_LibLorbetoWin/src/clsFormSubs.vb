Namespace LibLorbetoWin
''' <summary>
''' Placing and moving windows across screens.
''' </summary>
Public Class clsFormSubs
    ''' <summary>
    ''' The screen that holds the x position Left; the primary screen when none does.
    ''' </summary>
    Public Function OnWhichScreen(ByVal Left As Integer) As Screen
        For Each S As Screen In Screen.AllScreens
            If Left >= S.Bounds.Left And Left < S.Bounds.Right Then Return S
        Next
        Return Screen.PrimaryScreen
    End Function

    ''' <summary>
    ''' A form whose title bar middle is on no screen's working area is moved inside the nearest
    ''' one, so it can be taken hold of.
    ''' </summary>
    Public Sub EnsureVisible(ByVal F As Form)
        Dim TitleMiddle As New Point(F.Left + F.Width \ 2, F.Top + 5)
        For Each S As Screen In Screen.AllScreens
            If S.WorkingArea.Contains(TitleMiddle) Then Exit Sub
        Next
        Dim W As Rectangle = Screen.FromPoint(TitleMiddle).WorkingArea
        F.Left = Math.Max(W.Left, Math.Min(F.Left, W.Right - F.Width))
        F.Top = Math.Max(W.Top, Math.Min(F.Top, W.Bottom - F.Height))
    End Sub

    ''' <summary>
    ''' Called on a mouse down: the form follows the pointer, held where it was taken, until the
    ''' left button is let go.
    ''' </summary>
    Public Sub StartMove(ByVal F As Form)
        Dim Offset As New Size(Cursor.Position.X - F.Left, Cursor.Position.Y - F.Top)
        Do While Control.MouseButtons = MouseButtons.Left
            F.Location = Cursor.Position - Offset
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub
End Class
End Namespace
