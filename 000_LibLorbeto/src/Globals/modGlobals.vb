Namespace Globals
Public Module modGlobals
    Public cText As New clsText
End Module

''' <summary>
''' Holds the one log of the program. It stands apart from modGlobals so that a file importing
''' both this modGlobals and LibLorbetoWin's sees only one cLog.
''' </summary>
Public Module modLog
    Public cLog As New clsLog
End Module
End Namespace
