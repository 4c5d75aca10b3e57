' Declares one project-wide integer constant, MinimisedSize, set to 70.
Option Explicit On

Public Module modConst
    Public Const MinimisedSize As Integer = 70
End Module
