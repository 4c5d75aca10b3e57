''' <summary>
''' Returns a non-negative random Integer from a new Random each call.
''' </summary>
Public Module cRandom

    Public Function RandomIDCode() As Integer
        Dim rnd As New Random
        RandomIDCode = rnd.Next()
    End Function
End Module
