Namespace LibLorbetoWin
Public Module cSubs
    ''' <summary>
    ''' The folder separator of this system, as text.
    ''' </summary>
    Public Function SepChar() As String
        SepChar = IO.Path.DirectorySeparatorChar
    End Function
End Module
End Namespace
