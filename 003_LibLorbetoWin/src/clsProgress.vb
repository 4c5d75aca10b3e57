' Draws progress indicators in two ways: a WinForms ProgressBar scaled to 0–100, or a PictureBox
' painted as a filled bar with an optional centred percentage or caption. All the PictureBox
' overloads except ShowProgressBar go through the eight-argument ShowProgress, which derives a
' background shade from the bar colour. ShowProgressBar instead calls the nine-argument
' ShowProgress directly with an explicit background. That nine-argument routine throttles
' non-forced redraws through a window shared by the instance. It paints a new bitmap as the box's
' background image, then passes any text to PrintCentered, which delegates to the class's clsDraw
' instance.
Imports System.Web
Imports LibLorbeto
Imports System.Drawing
Namespace LibLorbetoWin
Public Class clsProgress
    ''' <summary>
    ''' Overloads that take no bar colour pass this as the bar fill colour. The background then
    ''' becomes a shade derived from it.
    ''' </summary>
    Private DefaultBackcolour As Color = Color.PaleGreen
    Private DefaultForeColour As Color = Color.Black
    Private vbFont As New System.Drawing.Font(LibLorbetoWin.Globals.modGlobals.cUIFont.UIFont, FontStyle.Regular)
    ''' <summary>
    ''' Shared by every PrintCentered call on this instance.
    ''' </summary>
    Private cDraw As New clsDraw

    ''' <summary>
    ''' Scales CurrentVal/TotalVal onto 0–100. Any exception from the assignment, such as a value
    ''' outside the bar's Minimum..Maximum, is caught and ignored, so the bar keeps its previous
    ''' value.
    ''' </summary>
    Public Sub ShowProgressPercent(ByVal aProgressBar As ProgressBar, ByVal CurrentVal As Long, ByVal TotalVal As Long)
        Try
            ' A zero total is caught here, before the division below, and shows as an empty bar.
            If CurrentVal = 0 Or TotalVal = 0 Then
                aProgressBar.Value = 0
            ElseIf CurrentVal >= TotalVal Then
                aProgressBar.Value = aProgressBar.Maximum
            Else
                ' The division yields a Double that is rounded into the Integer Value: 1 of 3
                ' gives 33.33, stored as 33.
                aProgressBar.Value = ((CurrentVal / TotalVal) * 100)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Percent overloads pass an empty caption with ShowPercent True. ForceShow False lets the
    ''' throttle drop calls that arrive within 0.15 seconds of the last draw.
    ''' </summary>
    Public Sub ShowProgressPercent(ByVal StatusBar As PictureBox, ByVal CurrentVal As Long, ByVal TotalVal As Long)
        ShowProgress(StatusBar, CurrentVal, TotalVal, "", True, False, DefaultForeColour, DefaultBackcolour)
    End Sub

    Public Sub ShowProgressPercent(ByVal Statusbar As PictureBox, ByVal CurrentVal As Long, ByVal TotalVal As Long, ByVal BarColour As Color)
        ShowProgress(Statusbar, CurrentVal, TotalVal, "", True, False, DefaultForeColour, BarColour)
    End Sub

    Public Sub ShowProgressPercent(ByVal Statusbar As PictureBox, ByVal CurrentVal As Long, ByVal TotalVal As Long, ByVal TextColour As Color, ByVal BarColour As Color)
        ShowProgress(Statusbar, CurrentVal, TotalVal, "", True, False, TextColour, BarColour)
    End Sub

    ''' <summary>
    ''' Forced variants draw on every call and restart the throttle window. A non-forced final
    ''' update made right after another draw would be dropped and leave the bar short of its last
    ''' value.
    ''' </summary>
    Public Sub ShowProgressPercentForced(ByVal StatusBar As PictureBox, ByVal CurrentVal As Long, ByVal TotalVal As Long)
        ShowProgress(StatusBar, CurrentVal, TotalVal, "", True, True, DefaultForeColour, DefaultBackcolour)
    End Sub

    Public Sub ShowProgressPercentForced(ByVal Statusbar As PictureBox, ByVal CurrentVal As Long, ByVal TotalVal As Long, ByVal BarColour As Color)
        ShowProgress(Statusbar, CurrentVal, TotalVal, "", True, True, DefaultForeColour, BarColour)
    End Sub

    Public Sub ShowProgressPercentForced(ByVal Statusbar As PictureBox, ByVal CurrentVal As Long, ByVal TotalVal As Long, ByVal TextColour As Color, ByVal BarColour As Color)
        ShowProgress(Statusbar, CurrentVal, TotalVal, "", True, True, TextColour, BarColour)
    End Sub

    ''' <summary>
    ''' An empty caption falls back to showing the percentage, and any other caption replaces it.
    ''' Unlike the other non-Forced string overloads, this one passes ForceShow True.
    ''' </summary>
    Public Sub ShowProgressString(ByVal StatusBar As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String)
        'puts up a string instead of a percentage
        If TextString = "" Then
            ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, True, True, DefaultForeColour, DefaultBackcolour)
        Else
            ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, False, True, DefaultForeColour, DefaultBackcolour)
        End If
    End Sub

    Public Sub ShowProgressString(ByRef StatusBar As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String, ByVal ForeColour As Color)
        'puts up a string instead of a percentage
        If TextString = "" Then
            ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, True, False, ForeColour, DefaultBackcolour)
        Else
            ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, False, False, ForeColour, DefaultBackcolour)
        End If
    End Sub

    ''' <summary>
    ''' BackColour is handed on as the bar colour, so the area behind the fill is a shade derived
    ''' from it.
    ''' </summary>
    Public Sub ShowProgressString(ByRef StatusBar As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String, ByVal ForeColour As Color, ByVal BackColour As Color)
        'puts up a string instead of a percentage
        If TextString = "" Then
            ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, True, False, ForeColour, BackColour)
        Else
            ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, False, False, ForeColour, BackColour)
        End If
    End Sub
    Public Sub ShowProgressStringForced(ByRef StatusBar As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String, ByVal ForeColour As Color)
        'puts up a string instead of a percentage
        If TextString = "" Then
            ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, True, True, ForeColour, DefaultBackcolour)
        Else
            ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, False, True, ForeColour, DefaultBackcolour)
        End If
    End Sub

    Public Sub ShowProgressStringForced(ByRef StatusBar As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String, ByVal ForeColour As Color, ByVal BackColour As Color)
        'puts up a string instead of a percentage
        If TextString = "" Then
            ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, True, True, ForeColour, BackColour)
        Else
            ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, False, True, ForeColour, BackColour)
        End If
    End Sub

    Public Sub ShowProgressStringForced(ByRef StatusBar As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String)
        'puts up a string instead of a percentage
        If TextString = "" Then
            ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, True, True, DefaultForeColour, DefaultBackcolour)
        Else
            ShowProgress(StatusBar, CurrentValue, Maxvalue, TextString, False, True, DefaultForeColour, DefaultBackcolour)
        End If
    End Sub
    ''' <summary>
    ''' The empty caption with ShowPercent False makes ShowProgress return after painting, so no
    ''' text is drawn. BarColour and BGColor are used as given, with no derived shade.
    ''' </summary>
    Public Sub ShowProgressBar(ByVal Pic1 As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal BarColour As Color, ByVal BGColor As Color, ByVal Force As Boolean)
        'puts up a percent progress bar.  Same as SetCaption, but Pic1 is very thin
        'Suppress percentage counter
        ShowProgress(Pic1, CurrentValue, Maxvalue, "", False, Force, DefaultForeColour, BarColour, BGColor)
    End Sub

    Private Sub ShowProgress(ByVal Pic1 As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String, ByVal ShowPercent As Boolean, ByVal ForceShow As Boolean, ByVal TextColour As Color, ByVal BarColour As Color)
        ' The colour from DimOrBrighten(BarColour, 40) becomes the background behind the fill.
        Dim ShadeColour As Color = LibLorbeto.cColours.modColours.DimOrBrighten(BarColour, 40)
        ShowProgress(Pic1, CurrentValue, Maxvalue, TextString, ShowPercent, ForceShow, TextColour, BarColour, ShadeColour)
    End Sub

    ''' <summary>
    ''' Non-forced calls are dropped while Timer is still before NextShowTime, so the bar redraws at
    ''' most once every 0.15 seconds. Forced calls always draw and restart that window. NextShowTime
    ''' is kept per instance, so all picture boxes drawn by one clsProgress share the window.
    ''' </summary>
    Private Sub ShowProgress(ByVal Pic1 As PictureBox, ByVal CurrentValue As Double, ByVal Maxvalue As Double, ByVal TextString As String, ByVal ShowPercent As Boolean, ByVal ForceShow As Boolean, ByVal TextColour As Color, ByVal BarColour As Color, ByVal BGColor As Color)
        Static NextShowTime As Single
        ' Suppose a draw happens with Timer at 100.00, so NextShowTime is 100.15. A non-forced
        ' call at 100.10 is dropped; one at 100.16 draws.
        If Not ForceShow Then
            ' After midnight Timer starts again from 0, below a window set before it.
            If DateAndTime.Timer < NextShowTime And NextShowTime - DateAndTime.Timer <= 0.15 Then Exit Sub
        End If

        Try
            ' The window restarts before drawing, so a draw that fails below still blocks
            ' non-forced calls for the next 0.15 seconds.
            NextShowTime = DateAndTime.Timer + 0.15
            ' With a zero maximum the fraction becomes CurrentValue itself, so 0 shows an empty
            ' bar rather than the result of 0/0.
            If Maxvalue = 0 Then Maxvalue = 1
            Dim Value As Double = CurrentValue / Maxvalue
            ' Negatives clamp to an empty bar, but values above 1 are not capped. The fill is
            ' clipped at the bitmap edge, while the text can read, for example, 150%.
            If Value < 0 Then Value = 0

            'Graphics.FromImage syntax
            Dim x As Single
            ' A fresh bitmap is sized to the box on every draw. A zero width or height makes this
            ' throw, and the outer Catch then skips the draw.
            Dim bm As New Bitmap(Pic1.Width, Pic1.Height)
            Dim g As Graphics = Graphics.FromImage(bm)
            ' Fill width in pixels: a 200-pixel box at 30 of 120 gives 0.25 × 200 = 50.
            x = CSng(Pic1.Width * Value)
            g.Clear(BGColor)
            ' At zero nothing is filled, so only the cleared background shows.
            If Value > 0 Then
                Using Brush As New SolidBrush(BarColour)
                    g.FillRectangle(Brush, 0, 0, x, Pic1.Height)
                End Using
            End If
            Pic1.BackgroundImage = bm
            g.Dispose()
            If (Not ShowPercent And TextString = "") Then Exit Sub
            If ShowPercent Then
                ' The "0%" format multiplies by 100 and rounds: 0.25 gives "25%".
                PrintCentered(Pic1, Format(Value, "0%"), False, TextColour)
            Else
                PrintCentered(Pic1, TextString, False, TextColour)
            End If
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Centres TextString horizontally at the current line of a clsPicBox. A FontSize of 0 keeps
    ''' the box's current size. Errors are swallowed.
    ''' </summary>
    Public Sub PrintHorzCenter(ByVal Pic1 As clsPicBox, ByVal TextString As String, ByVal Colour As Color, Optional ByVal FontSize As Single = 0, Optional ByVal BoldFace As Boolean = False)
        Try
            If FontSize <> 0 Then Pic1.FontSize = FontSize
            Pic1.ForeColor = Colour
            If BoldFace Then
                Pic1.FontBold = True
            Else
                Pic1.FontBold = False
            End If
            ' Left edge for centring: a 300-wide box with text 100 wide starts at 100.
            Pic1.CurrentX = CInt((Pic1.Width - (Pic1.TextWidth(TextString))) / 2)
            Pic1.Print(TextString, False)
            ' Bold is turned off after printing, so later prints on the same box are not left
            ' bold.
            Pic1.FontBold = False
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ShowProgress calls this with ClearFirst False, after the bar has already been set as the
    ''' background image.
    ''' </summary>
    Public Sub PrintCentered(ByRef Pic1 As PictureBox, ByVal TextString As String, ByVal ClearFirst As Boolean, ByVal TextColour As Color)
        Try
            cDraw.PrintDeadCenter(Pic1, TextString, ClearFirst, 0.0, TextColour)
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
