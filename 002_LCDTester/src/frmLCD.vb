Public Class frmLCD
    Public Delegate Sub ClosedFormEventHandler()
    Public Event ClosedForm As ClosedFormEventHandler
    Private Enum eColor
        White
        Black
        Red
        Green
        Blue
    End Enum
    ''' <summary>
    ''' Holds which colour fills the form; it steps through the enum order White, Black, Red, Green,
    ''' Blue, not the order of the Select in DisplayColour.
    ''' </summary>
    Private CurrentColour As eColor

    Private Sub frmLCD_Click(sender As System.Object, e As System.EventArgs) Handles Me.Click
        ' Each click moves to the next colour and wraps: from Blue (4), adding 1 gives 5, which is
        ' past Blue, so it resets to White.
        CurrentColour += 1
        If CurrentColour > eColor.Blue Then CurrentColour = eColor.White
        DisplayColour()
    End Sub

    Private Sub frmLCD_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

    End Sub

    ''' <summary>
    ''' Every showing begins on a white, maximized form.
    ''' </summary>
    Private Sub frmLCD_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        CurrentColour = eColor.White
        WindowState = FormWindowState.Maximized
        Call DisplayColour()
    End Sub
    ''' <summary>
    ''' Maps the current enum value to BackColor; Refresh repaints at once so the new colour shows
    ''' without waiting for a later paint.
    ''' </summary>
    Private Sub DisplayColour()
        SuspendLayout()
        Select Case CurrentColour
            Case eColor.White
                BackColor = Color.White
            Case eColor.Black
                BackColor = Color.Black
            Case eColor.Red
                BackColor = Color.Red
            Case eColor.Blue
                BackColor = Color.Blue
            Case eColor.Green
                BackColor = Color.Green
        End Select
        Refresh()
        ResumeLayout()
    End Sub

    Private Sub frmLCD_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The system close command does what Escape does, so the form is kept for the next Begin.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            frmLCD_KeyUp(Me, New KeyEventArgs(Keys.Escape))
        End If
    End Sub

    Private Sub frmLCD_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Finds where the form's screen sits in Screen.AllScreens; if no entry matches, the index
        ' stays 0.
        Dim CurrentScreen As Screen = Screen.FromControl(Me)
        Dim CurrentScreenIndex As Integer
        For ScreenIndex As Integer = 0 To Screen.AllScreens.Length - 1
            If Screen.AllScreens(ScreenIndex).Equals(CurrentScreen) Then
                CurrentScreenIndex = ScreenIndex
                Exit For
            End If
        Next
        If e.KeyCode = Keys.Escape Then
            Hide()
            ' The next Begin starts again on white.
            CurrentColour = eColor.White
            DisplayColour()
            LibLorbetoWin.cDelay.DoEvents()
            ' Listeners hear of the close only after the form is hidden and reset to white.
            RaiseEvent ClosedForm()
        Else
            If e.KeyCode = Keys.Right Then
                ' The form is restored before moving so the new Location applies, then maximized
                ' to fill the target screen.
                WindowState = FormWindowState.Normal
                ' Right steps to the previous screen and wraps: with three screens, index 0
                ' becomes 2.
                If CurrentScreenIndex > 0 Then
                    CurrentScreenIndex -= 1
                Else
                    CurrentScreenIndex = Screen.AllScreens.Length - 1
                End If
                Location = Screen.AllScreens(CurrentScreenIndex).Bounds.Location
                WindowState = FormWindowState.Maximized
            Else
                If e.KeyCode = Keys.Left Then
                    WindowState = FormWindowState.Normal
                    ' Left steps to the next screen and wraps: with three screens, index 2 becomes
                    ' 0.
                    If CurrentScreenIndex < Screen.AllScreens.Length - 1 Then
                        CurrentScreenIndex += 1
                    Else
                        CurrentScreenIndex = 0
                    End If
                    Location = Screen.AllScreens(CurrentScreenIndex).Bounds.Location
                    WindowState = FormWindowState.Maximized
                End If
            End If
        End If
    End Sub

End Class
