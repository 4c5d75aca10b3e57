Namespace XMLClasses
Public Module modDateTime
    ''' <summary>
    ''' The decimal separator of the current culture, as CDbl and Val expect it typed.
    ''' </summary>
    Public Function DecimalSeparator() As String
        DecimalSeparator = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    End Function
End Module
End Namespace
