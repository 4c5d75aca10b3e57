Namespace Compat
''' <summary>
''' The classic string functions under one name, for code that imports them alongside others.
''' </summary>
Public Class CompatStd
    Public Enum CompareMethod
        Binary = 0
        Text = 1
    End Enum

    Public Shared Function Split(ByVal Expression As String, ByVal Delimiter As String) As String()
        Split = Strings.Split(Expression, Delimiter)
    End Function

    ''' <summary>
    ''' 1-based, as Strings.InStr: 0 when String2 is not found from Start on.
    ''' </summary>
    Public Shared Function Instr(ByVal Start As Integer, ByVal String1 As String, ByVal String2 As String, ByVal Compare As CompareMethod) As Integer
        Instr = Strings.InStr(Start, String1, String2, CType(Compare, Microsoft.VisualBasic.CompareMethod))
    End Function
End Class
End Namespace
