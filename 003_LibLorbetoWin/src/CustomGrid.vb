' Holds the contents of a grid. Each clsRow has its own foreground and background colours and a
' collection of clsCell, and each cell has text, colours and an alignment. New rows start with the
' module's default grid colours.
Imports LibLorbeto.cLog
Imports System.Reflection.MethodBase
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Namespace LibLorbetoWin

Public Class clsCell
    Public Text As String
    Public FG As Color
    Public BG As Color
    Public Alignment As modGridGlobals.CellAlignment
    ''' <summary>
    ''' On a header cell: the column's width when the grid's AutoColumnWidths is off; 0 for none.
    ''' </summary>
    Public FixedWidth As Integer
End Class

Public Class clsRow

    Public FG As Color
    Public BG As Color
    Public Cells As New LibLorbeto.clsCollection(Of clsCell)()

    ''' <summary>
    ''' Returns the new cell so the caller can set its colours or alignment after adding it.
    ''' </summary>
    Public Function AddCell(strContent As String) As clsCell

        Dim C As New clsCell : C.Text = strContent

        Cells.Add(C)
        Return C
    End Function

    Public Sub AddCell(C As clsCell)

        Cells.Add(C)
    End Sub

    Sub New()
        FG = modGridGlobals.clr_DefaultGridFG
        BG = modGridGlobals.clr_DefaultGridBG

    End Sub
End Class

End Namespace
