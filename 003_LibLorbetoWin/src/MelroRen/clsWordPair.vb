Namespace LibLorbetoWin.MelroRen
''' <summary>
''' A substitution: OriginalWord is replaced with NewWord while Enabled.
''' </summary>
Public Class clsWordPair
    Public OriginalWord As String = ""
    Public NewWord As String = ""
    Public Enabled As Boolean = True
End Class
End Namespace
