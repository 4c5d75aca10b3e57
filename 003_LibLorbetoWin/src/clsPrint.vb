Imports System.Drawing.Printing

Namespace LibLorbetoWin
Public Class clsPrint

    WithEvents PD1 As PrintDocument
    Private sText As String
    Private fFont As Font

    Sub PrintText(ByRef PrintDocument1 As PrintDocument, TextToPrint As String)
        Dim F As New Font("Verdana", 12)
        PrintText(PrintDocument1, TextToPrint, F)
    End Sub

    ''' <summary>
    ''' Print runs synchronously, raising PrintPage once per page with the stored text and font.
    ''' </summary>
    Sub PrintText(ByRef PrintDocument1 As PrintDocument, TextToPrint As String, PrinterFont As Font)
        PD1 = PrintDocument1
        sText = TextToPrint
        fFont = PrinterFont
        PD1.Print()
    End Sub

    Private Sub PD1_EndPrint(sender As Object, e As PrintEventArgs) Handles PD1.EndPrint

    End Sub

    ''' <summary>
    ''' Number of characters already printed. It carries over between PrintPage calls and returns to
    ''' 0 after the last page, so the next job starts at the beginning.
    ''' </summary>
    Dim CharsPrinted As Integer

    Private Sub PD1_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PD1.PrintPage

        Dim nDocLines As Int32      ' number of lines that fit on one page
        Dim nDocHeight As Int32      ' vertical space available on the page
        Dim nDocWidth As Int32       ' horizontal space available on the page

        With PD1.DefaultPageSettings
            ' get the rectangle that represents the actual printable area, adjusted for landscape mode
            nDocHeight = .PaperSize.Height - .Margins.Top - .Margins.Bottom
            nDocWidth = .PaperSize.Width - .Margins.Left - .Margins.Right
            Dim nMarginLeft As Int32 = .Margins.Left
            Dim nMarginTop As Int32 = .Margins.Top
            ' In landscape the printable height and width swap.
            If PD1.DefaultPageSettings.Landscape = True Then
                Dim nTemp As Int32 = nDocHeight
                nDocHeight = nDocWidth
                nDocWidth = nTemp
            End If

            ' get the number of lines we can fit on one page of the printout
            nDocLines = CInt(nDocHeight / fFont.Height)

            ' define a rectangle to write
            Dim rcArea As New RectangleF(nMarginLeft, nMarginTop, nDocWidth, nDocHeight)
            ' LineLimit lays out only whole lines, so a line that fits partly moves to the next
            ' page. nFit counts the characters that fit.
            Dim sf As New StringFormat(StringFormatFlags.LineLimit)
            Dim nFit, nLines As Int32

            ' Mid is 1-based, so CharsPrinted + 1 is the first unprinted character. For example,
            ' CharsPrinted = 1200 starts at the 1201st.
            e.Graphics.MeasureString(Mid(sText, CharsPrinted + 1), fFont, New SizeF(nDocWidth, nDocHeight), sf, nFit, nLines)

            e.Graphics.DrawString(Mid(sText, CharsPrinted + 1), fFont, Brushes.Black, rcArea, sf)
            CharsPrinted = CharsPrinted + nFit

            ' Empty text gives nFit = 0 and prints one blank page.
            If CharsPrinted < sText.Length Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                CharsPrinted = 0
            End If
        End With
    End Sub

End Class
End Namespace
