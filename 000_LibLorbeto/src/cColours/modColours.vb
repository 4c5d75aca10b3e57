Imports System.Drawing

Namespace cColours
Public Module modColours
    ''' <summary>
    ''' A shade of Colour that stands apart from it: a light colour is dimmed and a dark one
    ''' brightened by Amount on each channel, within 0 to 255. Alpha is kept.
    ''' </summary>
    Public Function DimOrBrighten(ByVal Colour As Color, ByVal Amount As Integer) As Color
        If Colour.GetBrightness > 0.5 Then Amount = -Amount
        DimOrBrighten = Color.FromArgb(Colour.A, Clamp(Colour.R + Amount), Clamp(Colour.G + Amount), Clamp(Colour.B + Amount))
    End Function

    Private Function Clamp(ByVal Value As Integer) As Integer
        Clamp = Math.Max(0, Math.Min(255, Value))
    End Function
End Module
End Namespace
