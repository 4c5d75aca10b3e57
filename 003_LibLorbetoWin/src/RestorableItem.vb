' Records one edit as its type, position and text, with ToString giving a one-line summary of all
' three.
Imports LibLorbeto.modCustomTypes

Namespace LibLorbetoWin
Public Structure RestorableItem
    Public Property EditType As EditType
    Public Property Position As Integer
    Public Property Text As String
    Public Overrides Function ToString() As String
        Return "Position: " & CStr(Position) & " Action: " & EditType.ToString & " Text: [" & Text & "]"
    End Function
End Structure
End Namespace
