' Holds the shared default colours for header and grid text and backgrounds, a highlight
' background, and the cell alignment choices used to position text.
Namespace LibLorbetoWin
Public Module modGridGlobals
    Public clr_DefaultHeaderFG As Color = Color.LightSlateGray
    Public clr_DefaultGridFG As Color = Color.White

    Public clr_DefaultHeaderBG As Color = Color.FromArgb(30, 30, 30)
    Public clr_DefaultGridBG As Color = Color.Black

    Public clr_GridHightlightBG As Color = Color.FromArgb(64, 64, 64)

    Public Enum CellAlignment
        Left = 0
        Right = 1
        Center = 2
    End Enum
End Module

End Namespace
