''' <summary>
''' Text helpers shared by every part, reached through Globals.modGlobals.cText.
''' </summary>
Public Class clsText

    ''' <summary>
    ''' Nothing counts as an empty string on either side.
    ''' </summary>
    Public Function JoinStrings(ByVal First As String, ByVal Second As String) As String
        JoinStrings = First & Second
    End Function

    ''' <summary>
    ''' Equal when the texts match without regard to case; Nothing matches an empty string.
    ''' </summary>
    Public Function StringsEqual(ByVal First As String, ByVal Second As String) As Boolean
        StringsEqual = String.Equals(If(First, ""), If(Second, ""), StringComparison.CurrentCultureIgnoreCase)
    End Function
End Class
