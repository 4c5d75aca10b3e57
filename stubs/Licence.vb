' Stand-in for the maker's licence check (cReg.PassedReg) and for the decoder of the stored
' registration (cDecrypt.DecryptWithUnwrapW), which cannot be had here. It holds no key: the
' check refuses every name and serial, and the decoder hands the stored text back unchanged.
' Compiled into LibLorbetoWin (003_LibLorbetoWin/src/App.vbproj).
Namespace LibLorbetoWin
''' <summary>
''' Stand-in licence check: no name and serial pass.
''' </summary>
Public Class clsReg
    Public Function PassedReg(ByVal ShortCode As String, ByVal RegName As String, ByVal RegSerial As String) As Boolean
        PassedReg = False
    End Function
End Class

''' <summary>
''' Stand-in decoder: returns the text as it was stored.
''' </summary>
Public Class clsDecrypt
    Public Function DecryptWithUnwrapW(ByVal Text As String) As String
        DecryptWithUnwrapW = Text
    End Function
End Class
End Namespace
