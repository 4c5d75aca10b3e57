' Default sentence spacing as a percentage, with the lowest and highest allowed values.
Namespace LibLorbetoWin.MelroRen
Public Module modConst

    Public Const DefaultSentenceSpacingPercent As Integer = 10
    Public Const MinSentenceSpacingPercent As Integer = -50
    Public Const MaxSentenceSpacingPercent As Integer = 250
End Module
End Namespace
