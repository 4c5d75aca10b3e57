Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Imports Xunit
Imports Grid = LibLorbetoWin.ListControl

''' <summary>
''' Checks the grid list control, its row comparer, its custom scrollbar and the storing of its
''' column widths. Most checks read pixels from the bitmap the grid leaves as the display's
''' background image, so they depend on where the grid draws things rather than on its fields.
''' </summary>
Public Class GridTests

    ''' <summary>
    ''' Raises a mouse event (OnMouseDown, OnMouseMove or OnMouseUp) on C at X, Y.
    ''' </summary>
    Private Sub Mouse(ByVal C As Control, ByVal Y As Integer, Optional ByVal X As Integer = 3, Optional ByVal Name As String = "OnMouseDown")
        ' The event arguments carry the left button, one click, the given point and a wheel delta
        ' of zero. The default X of 3 lands just inside the first column, so a Y of 2 is a click
        ' on the first header cell.
        Raise(C, Name, New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0))
    End Sub

    Private Function Shot(ByVal L As Grid) As Bitmap
        ' Each call reads the image as it is at that moment. After a redraw, the next call sees
        ' the new picture, so callers never keep an older copy.
        Return CType(L.PicDisplay.BackgroundImage, Bitmap)
    End Function

    Private Function FirstCells(ByVal L As Grid) As String
        ' Cells are numbered from 1, so Cells(1) is the first column's text. For rows a, c and b
        ' the result is "a,c,b", which lets one string equality check the whole row order.
        Return String.Join(",", L.Select(Function(R) R.Cells(1).Text))
    End Function

    ''' <summary>
    ''' Left and right edges of the red pixels within column Col (from 0) and rows Y0 to Y1.
    ''' </summary>
    Private Function RedInk(ByVal L As Grid, ByVal Col As Integer, ByVal Y0 As Integer, ByVal Y1 As Integer) As Integer()
        ' Each earlier column takes its width plus 12 pixels, and text starts 6 pixels into a
        ' column. For Col = 2 this gives ColWidth(0) + 12 + ColWidth(1) + 12 + 6. For Col = 0 the
        ' range is empty and X0 is 6.
        Dim X0 As Integer = Enumerable.Range(0, Col).Sum(Function(i) L.ColWidth(i) + 12) + 6
        Dim Xs As New List(Of Integer)
        ' Both loop bounds are inclusive, so the scan covers ColWidth + 1 pixel columns and every
        ' row from Y0 to Y1. A pixel counts as red when its red channel is above 150 and its green
        ' channel is below 90.
        For x As Integer = X0 To X0 + L.ColWidth(Col)
            For y As Integer = Y0 To Y1
                Dim P As Color = Shot(L).GetPixel(x, y)
                If P.R > 150 And P.G < 90 Then Xs.Add(x)
            Next
        Next
        ' Min and Max throw on an empty list, so the area must hold at least one red pixel. The
        ' pair is the leftmost and rightmost red x, and its average is the ink's centre.
        Return {Xs.Min, Xs.Max}
    End Function

    <Fact>
    Public Sub GridJobDrawsHeaderRowsColoursAndAlignment()
        Dim L As Grid = Nothing
        Using F As Form = WinExample.ExampleGrid.MakeForm("grid", {"Name|>Size|^Kind", "gone|1|y", "del:0", "-apple|-9|-x", "-pear|-100|-fruit"}, L)
            RunDialog(F, Sub()
                             Pump(0.3)
                             Assert.Equal("-apple,-pear", FirstCells(L))
                             ' The top-left pixel of the header takes the default header
                             ' background.
                             Assert.Equal(clr_DefaultHeaderBG.ToArgb, Shot(L).GetPixel(1, 1).ToArgb)
                             ' The second row is grey: find its band down the left edge.
                             Dim Grey As List(Of Integer) = Enumerable.Range(0, 100).Where(Function(y) Shot(L).GetPixel(1, y).R = 48).ToList
                             ' Grey.Min is where the grey second row begins. Subtracting the
                             ' band's height, Grey.Max - Grey.Min, gives the top of the first row
                             ' above it. For a grey band from 40 to 59, the first row is scanned
                             ' from 21 to 39.
                             Dim Mid As Integer = Grey.Min
                             Dim Top As Integer = Mid - (Grey.Max - Grey.Min)
                             Assert.Equal(RedInk(L, 0, Top, Mid - 1)(0), RedInk(L, 0, Mid, Grey.Max)(0))
                             Assert.Equal(RedInk(L, 1, Top, Mid - 1)(1), RedInk(L, 1, Mid, Grey.Max)(1))
                             ' Averaging the two edges gives each row's ink centre, and the
                             ' centres must differ by at most 1.5 pixels.
                             Assert.InRange(RedInk(L, 2, Top, Mid - 1).Average - RedInk(L, 2, Mid, Grey.Max).Average, -1.5, 1.5)
                             L.ClearRows()
                             ' ClearRows empties the grid, which leaves Count at zero.
                             Assert.Equal(0, L.Count)
                             F.Close()
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub MissingCellKeepsLaterCellsInTheirColumnAndRowColourShows()
        ' Docking with Fill makes the grid take the whole client area of the form.
        Using F As New Form, L As New Grid With {.Dock = DockStyle.Fill}
            F.Controls.Add(L)
            L.SetHeader({"A", "B", "C"})
            ' Two rows are built. The first has Nothing as its second cell, and the second has
            ' "bbbb" there. Each row's third cell is a red "x".
            For Each Second As clsCell In {Nothing, New clsCell With {.Text = "bbbb"}}
                Dim R As New clsRow
                ' AddCell returns the cell it adds, which is why the third cell's FG can be set on
                ' the same line.
                R.AddCell("a") : R.AddCell(Second) : R.AddCell("x").FG = Color.Red
                R.FG = Color.Yellow
                L.AddRow(R)
            Next
            RunDialog(F, Sub()
                             L.DrawGrid()
                             Dim H As Integer = L.Height \ 2
                             ' Only the top half of the grid and the first 200 pixel columns are
                             ' scanned. The red pixels found there are the two "x" cells.
                             Dim Reds = From x In Enumerable.Range(0, 200) From y In Enumerable.Range(0, H) Where Shot(L).GetPixel(x, y).R > 150 And Shot(L).GetPixel(x, y).G < 90 Select x, y
                             ' The point midway between the highest and lowest red pixel separates
                             ' the first row's "x" from the second row's.
                             Dim Split As Integer = (Reds.Min(Function(p) p.y) + Reds.Max(Function(p) p.y)) \ 2
                             ' The leftmost red x must be the same in both rows. This means a
                             ' missing second cell does not shift the third cell left into column
                             ' B.
                             Assert.Equal(Reds.Where(Function(p) p.y > Split).Min(Function(p) p.x), Reds.Where(Function(p) p.y <= Split).Min(Function(p) p.x))
                             Dim Yellow = Function(P As Color) P.R > 200 And P.G > 200 And P.B < 100
                             ' Row one's yellow foreground must appear somewhere in its left 100
                             ' pixels, in the space its missing cell leaves.
                             Assert.True(Enumerable.Range(0, 100).Any(Function(x) Enumerable.Range(0, H).Any(Function(y) Yellow(Shot(L).GetPixel(x, y)))), "the row's colour shows where its cells have none")
                             F.Close()
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub HeaderClicksSortByTheColumnAndThenReverse()
        Dim L As Grid = Nothing
        Using F As Form = WinExample.ExampleGrid.MakeForm("grid", {"Name|>Size", "a|9", "b|100", "c|10", "sort:2"}, L)
            RunDialog(F, Sub()
                             ' The starting order a, c, b follows the Size column as numbers (9,
                             ' 10, 100), not as text, where "100" would come before "9".
                             Assert.Equal("a,c,b", FirstCells(L))
                             ' A click on the Name header sorts by that column, which gives a, b,
                             ' c.
                             Mouse(L.PicDisplay, 2, 3)
                             Assert.Equal("a,b,c", FirstCells(L))
                             ' Right of the second column's text, within its padding.
                             Dim X As Integer = L.ColWidth(0) + 12 + L.ColWidth(1) + 8
                             Mouse(L.PicDisplay, 2, X)
                             Assert.Equal("a,c,b", FirstCells(L))
                             Mouse(L.PicDisplay, 2, X)
                             Assert.Equal("b,c,a", FirstCells(L))
                             F.Close()
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub RowComparerEqualNumbersMixedCellsAndMissingCells()
        ' Each row has "k" as its first cell and, unless Text is Nothing, Text as its second cell.
        Dim Row = Function(Text As String)
                      Dim R As New clsRow
                      R.AddCell("k") : If Text IsNot Nothing Then R.AddCell(Text)
                      Return R
                  End Function
        ' SortCol = 2 compares the second cells, because cells are numbered from 1.
        Dim C As New clsRowComparer With {.SortCol = 2, .SortOrder = SortOrder.Ascending}
        ' "7" and "7.0" compare as equal numbers, in both orders.
        Assert.Equal(0, C.Compare(Row("7"), Row("7.0")))
        Assert.Equal(0, C.Compare(Row("7.0"), Row("7")))
        ' "9a" is not a number, so this pair compares as text, where "1" comes before "9". As
        ' numbers, 10 would have come after 9.
        Assert.Equal(-1, C.Compare(Row("10"), Row("9a")))
        ' A row with no second cell compares as equal to any other row.
        Assert.Equal(0, C.Compare(Row(Nothing), Row("1")))
        C.SortOrder = SortOrder.Descending
        ' Descending order turns the numeric result around: as numbers 9 comes before 10, so here
        ' the result is 1.
        Assert.Equal(1, C.Compare(Row("9"), Row("10")))
    End Sub

    <Fact>
    Public Sub ScrollbarArrowsChannelAndThumbMoveTheList()
        Dim L As Grid = Nothing
        ' The 30 rows are more than the grid can show at once, so the scrollbar is visible when
        ' the test starts.
        Dim Rows = Enumerable.Range(1, 30).Select(Function(i) "row" & i & "|" & i)
        Using F As Form = WinExample.ExampleGrid.MakeForm("grid", {"Name|Size"}.Concat(Rows).ToArray, L)
            RunDialog(F, Sub()
                             Pump(0.3)
                             Dim S As CustomScrollbar = L.CustomScrollbar1
                             Assert.True(S.Visible)
                             Assert.Equal(0, S.Value)
                             ' The red channel of the leftmost pixel column, read down the grid's
                             ' height, serves as a fingerprint of what is drawn. Scrolling must
                             ' change it.
                             Dim Before As String = String.Join(" ", Enumerable.Range(0, L.Height).Select(Function(y) Shot(L).GetPixel(1, y).R))
                             ' A press 2 pixels above the bottom of the scrollbar steps the value
                             ' by 1.
                             Mouse(S, S.Height - 2)
                             Assert.Equal(1, S.Value)
                             Assert.NotEqual(Before, String.Join(" ", Enumerable.Range(0, L.Height).Select(Function(y) Shot(L).GetPixel(1, y).R)))
                             ' A press 20 pixels above the bottom, in the channel below the thumb,
                             ' moves the value from 1 to 11, a step of 10.
                             Mouse(S, S.Height - 20)
                             Assert.Equal(11, S.Value)
                             ' A press near the top steps the value back by 1, from 11 to 10.
                             Mouse(S, 2)
                             Assert.Equal(10, S.Value)
                             ' Grab the thumb, drag it past the bottom: the value stops at Maximum - LargeChange + 1.
                             Dim Thumb As Integer = ThumbTop(S)
                             Mouse(S, Thumb + 2)
                             ' A move of 20 pixels while the thumb is held drags it. The value
                             ' must then lie somewhere between 11 and 90.
                             Mouse(S, Thumb + 22, , "OnMouseMove")
                             Assert.InRange(S.Value, 11, 90)
                             ' Dragging to three times the scrollbar's height, well past its
                             ' bottom, and releasing there leaves the value at 91.
                             Mouse(S, S.Height * 3, , "OnMouseMove")
                             Mouse(S, S.Height * 3, , "OnMouseUp")
                             Assert.Equal(91, S.Value)
                             ' After the button is released, a move no longer drags, so the value
                             ' stays at 91.
                             Mouse(S, 2, , "OnMouseMove")
                             Assert.Equal(91, S.Value)
                             L.ClearRows()
                             ' With no rows left, a redraw hides the scrollbar and puts its value
                             ' back to 0.
                             L.DrawGrid()
                             Assert.False(S.Visible)
                             Assert.Equal(0, S.Value)
                             F.Close()
                         End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The first height at which the scrollbar shows the thumb's colour.
    ''' </summary>
    Private Function ThumbTop(ByVal S As CustomScrollbar) As Integer
        Using B As New Bitmap(S.Width, S.Height)
            ' The scrollbar is drawn into a bitmap of its own size so that its pixels can be read
            ' without reading the screen.
            S.DrawToBitmap(B, New Rectangle(0, 0, S.Width, S.Height))
            Dim Thumb As Integer = CType(S.ThumbTopImage, Bitmap).GetPixel(0, 0).R
            ' Only the red channel of the thumb image's top-left pixel is matched, down the middle
            ' pixel column. The first height with that red value is returned. First throws if no
            ' height matches.
            Return Enumerable.Range(0, S.Height).First(Function(y) B.GetPixel(S.Width \ 2, y).R = Thumb)
        End Using
    End Function

    <Fact>
    Public Sub ScrollbarKeepsValueInRangeAndRaisesOnlyOnChange()
        ' With a Maximum of 100 and a LargeChange of 10, the highest value the bar accepts is 100
        ' - 10 + 1 = 91.
        Using S As New CustomScrollbar With {.Minimum = 0, .Maximum = 100, .LargeChange = 10}
            Dim Changes As Integer = 0
            AddHandler S.ValueChanged, Sub() Changes += 1
            ' 500 is pulled down to 91. This is a change from 0, so it raises ValueChanged.
            S.Value = 500
            Assert.Equal(91, S.Value)
            ' Setting the value it already holds raises nothing. The later -5 is raised to 0 and
            ' counts as the second change.
            S.Value = 91
            S.Value = -5
            Assert.Equal(0, S.Value)
            Assert.Equal(2, Changes)
        End Using
    End Sub

    <Fact>
    Public Sub ScrollbarShowsWhenHeaderAndRowsTogetherOverflow()
        Using F As New Form, L As New Grid With {.Dock = DockStyle.Top}
            Dim Fnt As New Font(FontFamily.GenericSansSerif, 10)
            ' The grid has room for about four and a half lines of this font. With a font height
            ' of 16, it is 64 + 2 + 8 = 74 pixels, while five 16-pixel lines, the header plus four
            ' rows, would need 80.
            L.Height = 4 * Fnt.Height + 2 + Fnt.Height \ 2
            F.Controls.Add(L)
            ' The font is set before the header and rows, so the rows are measured with it.
            L.SetFont(Fnt)
            L.SetHeader({"A"})
            For i As Integer = 1 To 4
                ' Each cell is added to the row after the row is already in the grid. It is
                ' reached again as GridRows.Last.
                L.AddRow(New clsRow) : L.GridRows.Last.AddCell("r" & i)
            Next
            RunDialog(F, Sub()
                             L.DrawGrid()
                             Assert.True(L.CustomScrollbar1.Visible)
                             F.Close()
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub FrameJobFitsTheWindowAndClicksBelowTheHeaderStartAMove()
        Dim L As Grid = Nothing
        Using F As Form = WinExample.ExampleGrid.MakeForm("grid-frame", {"Name|>Size", "apple|9", "pear|100", "kale|3"}, L)
            ' FH is the height of the 9-point sans-serif font that the checks below measure
            ' against.
            Dim FH As Integer = New Font(FontFamily.GenericSansSerif, 9).Height
            Dim Moves As Integer = 0
            AddHandler L.StartMove, Sub() Moves += 1
            RunDialog(F, Sub()
                             Pump(0.3)
                             ' The form's client height must be exactly the header (FH + 2) plus
                             ' three rows (3 × FH + 2). With FH = 15 that is 17 + 47 = 64.
                             Assert.Equal((FH + 2) + (3 * FH + 2), F.ClientSize.Height)
                             ' The client width must be the two column widths plus 48, give or
                             ' take 2 pixels.
                             Assert.InRange(F.ClientSize.Width, L.ColWidth(0) + L.ColWidth(1) + 48 - 2, L.ColWidth(0) + L.ColWidth(1) + 48 + 2)
                             ' This job paints the header's top-left pixel magenta.
                             Assert.Equal(Color.Magenta.ToArgb, Shot(L).GetPixel(1, 1).ToArgb)
                             ' A click in the header at y = 2 raises no StartMove. A click FH + 10
                             ' below the top, inside the rows, raises exactly one.
                             Mouse(L.PicDisplay, 2)
                             Assert.Equal(0, Moves)
                             Mouse(L.PicDisplay, FH + 10)
                             Assert.Equal(1, Moves)
                             F.Close()
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub WidthsJobKeepsFixedWidthsBetweenRuns()
        Dim L As Grid = Nothing
        Try
            ' The first run only builds the grid and closes it. StoreColumnSettings then writes
            ' its widths under the prefix "Grid", which is where the names Grid0_W and Grid1_W
            ' deleted below come from.
            Using F As Form = WinExample.ExampleGrid.MakeForm("grid-widths", {"Name|Size", "apple|9", "width:1:150"}, L)
                RunDialog(F, Sub() F.Close())
                cSettingsW.StoreColumnSettings("Grid", L)
            End Using
            ' The second run's longer name would give a wider column if widths were still worked
            ' out. Instead, the stored 150 is read back, and the grid has auto widths turned off.
            Using F As Form = WinExample.ExampleGrid.MakeForm("grid-widths", {"Name|Size", "a much longer name than before|9"}, L)
                Assert.False(L.AutoColumnWidths)
                Assert.Equal(150, L.ColWidth(0))
            End Using
        Finally
            ' The stored widths are removed even when an assertion fails, so later runs start
            ' without them.
            cSettings.DeleteSettingByName("Grid0_W") : cSettings.DeleteSettingByName("Grid1_W")
        End Try
    End Sub

    <Fact>
    Public Sub ColumnSettingsUseTheirOwnSettingsAndAutoWidthsStoreNone()
        ' These column settings live in their own clsSettings object, so nothing here touches the
        ' shared cSettings.
        Dim S As New LibLorbetoWin.clsSettings
        Dim W As New clsSettingsWin(S)
        ' A stored width for column 0 alone is enough to turn off auto widths when it is read.
        S.sSet("P0_W", 90)
        Using L As New Grid
            L.SetHeader({"A", "B"})
            W.ReadColumnSettings("P", L)
            Assert.False(L.AutoColumnWidths)
            Assert.Equal(90, L.ColWidth(0))
            L.AutoColumnWidths = True
            ' With auto widths on, storing leaves no P0_W, even though one was present before.
            W.StoreColumnSettings("P", L)
            Assert.False(S.isSettingPresent("P0_W"))
        End Using
    End Sub
End Class
