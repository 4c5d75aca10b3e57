' Orders grid rows by their cell at index SortCol, for any sort that takes an IComparer(Of
' clsRow). Null rows go after non-null rows whatever SortOrder says. Cells whose text is numeric
' on both sides compare by Val, and all others compare as strings. Descending swaps the results of
' unequal pairs, and any other SortOrder sorts ascending.
Imports System.Reflection.MethodBase
Imports LibLorbeto
Imports LibLorbeto.cLog

Namespace LibLorbetoWin
Public Class clsRowComparer : Implements IComparer(Of clsRow)

    Public SortCol As Integer
    Public SortOrder As System.Windows.Forms.SortOrder

    Public Function Compare(R1 As clsRow, R2 As clsRow) As Integer Implements IComparer(Of clsRow).Compare
        Try
            If R1 Is Nothing And R2 IsNot Nothing Then Return 1
            If R1 IsNot Nothing And R2 Is Nothing Then Return -1
            If R1 Is Nothing And R2 Is Nothing Then Return 0

            Dim CellL As clsCell = R1.Cells(SortCol)
            Dim CellR As clsCell = R2.Cells(SortCol)

            ' For example, "9" and "10" are both numeric, so 9 < 10 puts "9" first when ascending.
            ' As text, "10" would come before "9".
            If IsNumeric(CellL.Text) And IsNumeric(CellR.Text) Then
                If Val(CellL.Text) < Val(CellR.Text) Then
                    If SortOrder = SortOrder.Descending Then
                        Return 1
                    Else
                        Return -1
                    End If
                ElseIf Val(CellL.Text) = Val(CellR.Text) Then
                    Return 0
                Else
                    If SortOrder = SortOrder.Descending Then
                        Return -1
                    Else
                        Return 1
                    End If
                End If
            Else
                ' Mixed pairs such as "5" against "abc" land here and compare as text.
                If CellL.Text < CellR.Text Then
                    If SortOrder = SortOrder.Descending Then
                        Return 1
                    Else
                        Return -1
                    End If
                ElseIf CellL.Text = CellR.Text Then
                    Return 0
                Else
                    If SortOrder = SortOrder.Descending Then
                        Return -1
                    Else
                        Return 1
                    End If
                End If
            End If

        Catch EX As Exception
            ' Any exception is logged and the pair is treated as equal.
            cLog.AddAction(EX, GetCurrentMethod)
            Return 0
        End Try
    End Function

End Class
End Namespace
