' Draws a scrollable, optionally sortable text grid as a user control. Rows live in GridRows.
' DrawGrid measures every column into Widths, renders the header into the HB bitmap and the rows
' into the B bitmap, and then PaintGrid places both onto PicDisplay's background image, shifting
' the body by the scrollbar position. Off-screen bitmaps are recreated only when the size the
' width and height helpers require changes. Callers add rows and a header, then call DrawGrid to
' see them; scrollbar moves and control resizes only repaint the existing bitmaps.
Imports System.ComponentModel
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class ListControl
    Implements System.Collections.Generic.IEnumerable(Of clsRow)
    ''' <summary>
    ''' Raised from ResizeBody only when the border is hidden. It carries the header plus body
    ''' height and the body width, so a container can fit its frame to the grid.
    ''' </summary>
    Public Event FrameFit(ByVal Height As Integer, ByVal Width As Integer)
    ''' <summary>
    ''' Raised on a mouse press wherever a click does not sort: below the header, or when there is
    ''' no header or user sorting is off.
    ''' </summary>
    Public Event StartMove()
    ''' <summary>
    ''' Off-screen header image; the 50 by 50 size holds until ResizeHeader replaces it with the
    ''' measured size.
    ''' </summary>
    Private HB As New Bitmap(50, 50)
    ''' <summary>
    ''' Off-screen body image, also used by MeasureColumns as the surface for measuring text.
    ''' </summary>
    Private B As New Bitmap(50, 50)
    ''' <summary>
    ''' Extra pixels per column, split half before and half after the text.
    ''' </summary>
    Private WidthPadding As Integer = 12

    'Grid Parts
    Private UseHeaderRow As Boolean = False
    Public Property AutoColumnWidths As Boolean = True
    Dim mvarHeaderRow As clsRow = New clsRow
    Dim Transparent As Boolean

    Public GridRows As New List(Of clsRow)


    'Cached properties
    Private Widths As New List(Of SizeF)
    Private MyFont As New Font("Segoe UI", 12, FontStyle.Bold)
    Private HeaderBrush As New SolidBrush(clr_DefaultHeaderFG)
    Private BorderLess As Boolean = False

    'Sorting
    Private CurrentSort As SortOrder = SortOrder.Ascending
    Private CurrentSortCol As Integer = 0
    ''' <summary>
    ''' When set, every DrawBody re-sorts GridRows on CurrentSortCol before drawing.
    ''' </summary>
    Private KeepSorted As Boolean = False


    'User Features
    Public AllowUserSorting As Boolean = False
    Public ReadOnly Property Header() As clsRow
        Get
            Header = mvarHeaderRow
        End Get
    End Property
    Public ReadOnly Property ColCount() As Integer
        Get
            ColCount = Header.Cells.Count
        End Get
    End Property

    ''' <summary>
    ''' The drawn width of column Col, without padding; 0 before the column has been measured.
    ''' </summary>
    Public Property ColWidth(ByVal Col As Integer) As Integer
        Get
            ColWidth = If(Col < Widths.Count, CInt(Widths(Col).Width), 0)
        End Get
        Set(ByVal value As Integer)
            ' Setting a column past the measured ones first pads Widths with zero-width entries of
            ' font height, so setting column 3 on an empty list adds four entries.
            Do While Widths.Count <= Col
                Widths.Add(New SizeF(0, MyFont.Height))
            Loop
            Widths(Col) = New SizeF(value, Widths(Col).Height)
        End Set
    End Property

    Public Function Count() As Integer
        Count = GridRows.Count
    End Function
    Public Sub ChangeWidthPadding(NewPadding As Integer)
        WidthPadding = NewPadding
    End Sub
    Public Sub MakeTransparent()
        ' Magenta is also the colour DoClearBG paints in place of the normal backgrounds once
        ' Transparent is set.
        Me.BackColor = Color.Magenta
        Transparent = True
    End Sub
    Public Sub HideBorder()
        BorderLess = True
        ' With BorderLess set, PaintGrid never shows the scrollbar again, and ResizeBody reports
        ' the full size through FrameFit instead.
        CustomScrollbar1.Visible = False
    End Sub
    Public Sub SetFont(NewFont As Font)
        ' Takes effect at the next DrawGrid. Columns already measured with a larger font keep
        ' their widths, since MeasureColumns only widens.
        MyFont = NewFont
    End Sub
    Public Sub New()
        InitializeComponent()
        ' A range of 0 to 100 with LargeChange 10 and SmallChange 1 gives PaintGrid a top scroll
        ' value of 100 - 10 + 1 = 91.
        CustomScrollbar1.Minimum = 0
        CustomScrollbar1.Maximum = 100
        CustomScrollbar1.LargeChange = 10
        CustomScrollbar1.SmallChange = 1
        CustomScrollbar1.Value = 0
    End Sub

    ''' <summary>
    ''' Cells are appended to any existing header cells, so a second call adds more columns rather
    ''' than replacing them. The header is drawn from this call onward.
    ''' </summary>
    Public Sub SetHeader(HeaderRow() As String)
        UseHeaderRow = True


        Dim C As clsCell
        For Each HCol In HeaderRow
            C = New clsCell
            C.Text = HCol
            Header.Cells.Add(C)
        Next

    End Sub


    ''' <summary>
    ''' Widens each Widths entry to the largest measured text in its column, header included.
    ''' Entries are added as new columns appear and are never narrowed here, so a row with three
    ''' cells after a two-column header adds a third entry. Null cells are skipped but still take up
    ''' a column position.
    ''' </summary>
    Private Sub MeasureColumns()
        Dim G As Graphics = Graphics.FromImage(B)
        Dim S As SizeF
        Dim col As Integer = 0
        'Header
        If UseHeaderRow Then
            For Each C As clsCell In Header.Cells

                S = G.MeasureString(C.Text, MyFont)
                If col >= Widths.Count Then
                    Widths.Add(S)
                Else
                    If (Widths(col).Width < S.Width) Then Widths(col) = S
                End If
                col += 1
            Next
        End If
        'Body
        For Each R As clsRow In GridRows
            col = 0
            For Each C As clsCell In R.Cells
                If Not C Is Nothing Then
                    S = G.MeasureString(C.Text, MyFont)

                    If col >= Widths.Count Then
                        Widths.Add(S)
                    Else
                        If S.Width > Widths(col).Width Then Widths(col) = S
                    End If
                End If
                col += 1
            Next ' col

        Next ' cols
        ' With AutoColumnWidths off, a header cell's FixedWidth, when set, is its column's width.
        If Not AutoColumnWidths Then
            For col = 1 To Header.Cells.Count
                If Header.Cells(col).FixedWidth > 0 Then ColWidth(col - 1) = Header.Cells(col).FixedWidth
            Next
        End If
        G.Dispose()
    End Sub

    Public Sub AddRow(Row As clsRow)
        GridRows.Add(Row)
    End Sub

    Public Sub DeleteRow(RowNum As Integer)
        ' Row numbers out of range are ignored.
        If RowNum >= 0 AndAlso RowNum < GridRows.Count Then
            GridRows.RemoveAt(RowNum)
        End If
    End Sub

    Public Sub ClearRows()
        ' Removing from the end means no RemoveAt has to shift the remaining items.
        Do While GridRows.Count > 0
            GridRows.RemoveAt(GridRows.Count - 1)
        Loop

    End Sub

    ''' <summary>
    ''' Called from DrawHeaders when the header bitmap's size no longer matches the required width
    ''' and header height.
    ''' </summary>
    Private Sub ResizeHeader()
        Try

            Dim NewHeight As Integer = GetRequiredHeaderHeight()
            Dim newWidth As Integer = GetRequiredWidth()

            Dim OldHB As Bitmap = HB
            ' The new bitmap is built before the old one is disposed, so HB stays valid if the
            ' allocation throws.
            HB = New Bitmap(newWidth, NewHeight)
            OldHB.Dispose()


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Works like ResizeHeader for the body, but it also repaints and, when borderless, reports the
    ''' new size through FrameFit.
    ''' </summary>
    Private Sub ResizeBody()
        Try


            Dim NewHeight As Integer = GetRequiredBodyHeight()
            Dim newWidth As Integer = GetRequiredWidth()

            Dim OldB As Bitmap = B
            B = New Bitmap(newWidth, NewHeight)
            OldB.Dispose()
            PaintGrid()
            If BorderLess Then RaiseEvent FrameFit(HeaderHeight() + B.Height, B.Width)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Places the body and header bitmaps on the display background and decides whether the
    ''' scrollbar is visible. When header and body fit, the body sits just below the header.
    ''' Otherwise the scroll value maps linearly to an offset: with a visible height of 200, a body
    ''' height of 400 and a value of 45 against a top value of 91, DrawHere = -200 * 45/91, about
    ''' -99, which moves the body up by roughly half its overflow.
    ''' </summary>
    Private Sub PaintGrid()
        Try
            If PicDisplay.BackgroundImage Is Nothing Then CreateBackground()
            Dim G As Graphics = Graphics.FromImage(PicDisplay.BackgroundImage)

            DoClearBG(G, clr_DefaultGridBG)

            'rework to handle backgroundoffset
            Dim BodyOffset As Integer = 0
            If UseHeaderRow Then BodyOffset = HeaderHeight() + 1
            Dim DrawHere As Integer = BodyOffset
            Dim ScrollValue As Integer = CustomScrollbar1.Value
            Dim ScrollMax As Integer = CustomScrollbar1.Maximum - CustomScrollbar1.LargeChange + CustomScrollbar1.SmallChange
            Dim VisibleHeight As Integer = PicDisplay.BackgroundImage.Height
            If HeaderHeight() + B.Height > VisibleHeight Then
                If ScrollValue = CustomScrollbar1.Minimum Then
                    DrawHere = BodyOffset
                ElseIf ScrollValue = ScrollMax Then
                    DrawHere = VisibleHeight - B.Height
                Else
                    Dim Percent As Single = ScrollValue / ScrollMax

                    DrawHere = (VisibleHeight - B.Height) * Percent
                End If

            End If

            G.DrawImage(B, 0, DrawHere)
            ' The header is drawn after the body so that scrolled rows pass beneath it.
            If UseHeaderRow Then G.DrawImage(HB, 0, 0)
            G.Dispose()
            PicDisplay.Refresh()

            If Not BorderLess Then
            If HeaderHeight() + B.Height > VisibleHeight And Not CustomScrollbar1.Visible Then
                CustomScrollbar1.Visible = True
            ElseIf HeaderHeight() + B.Height <= VisibleHeight And CustomScrollbar1.Visible Then
                ' Resetting to the minimum on hide means the body is drawn unscrolled when it
                ' overflows again later.
                CustomScrollbar1.Value = CustomScrollbar1.Minimum
                CustomScrollbar1.Visible = False

            End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Transparent mode replaces every background colour with magenta.
    ''' </summary>
    Private Sub DoClearBG(G As Graphics, BGColor As Color)
        If Transparent Then
            G.Clear(Color.Magenta)
        Else
            G.Clear(BGColor)
        End If
    End Sub

    ''' <summary>
    ''' Adds each column width plus the padding, with a floor of 25. With widths 40 and 60 and
    ''' padding 12 the result is 52 + 64 = 116. The running total is rounded to a whole number at
    ''' each step.
    ''' </summary>
    Private Function GetRequiredWidth() As Integer
        GetRequiredWidth = 0
        For Each Width As SizeF In Widths
            GetRequiredWidth = GetRequiredWidth + (Width.Width + WidthPadding)
        Next
        If GetRequiredWidth < 25 Then GetRequiredWidth = 25
    End Function

    Private Function GetRequiredBodyHeight() As Integer
        ' Row count times font height plus two, with a floor of 20, so an empty grid still gets a
        ' 20-pixel body bitmap.
        GetRequiredBodyHeight = (GridRows.Count * MyFont.Height) + 2
        If GetRequiredBodyHeight < 20 Then GetRequiredBodyHeight = 20
    End Function
    Private Function GetRequiredHeaderHeight() As Integer
        GetRequiredHeaderHeight = 0
        ' Zero without a header; otherwise one font line plus two pixels.
        If UseHeaderRow Then GetRequiredHeaderHeight = GetRequiredHeaderHeight + MyFont.Height + 2

    End Function
    Public Sub DrawGrid()
        'the procrdure that forces a repaint on both the headers and the grid
        Call MeasureColumns()
        If UseHeaderRow Then DrawHeaders()
        DrawBody()
        PaintGrid()
    End Sub

    Private Function HeaderResizeRequired() As Boolean
        If HB Is Nothing Then
            HeaderResizeRequired = True
        Else

            ' A change in either dimension forces a new bitmap; an equal size reuses the existing
            ' one, which is then only cleared.
            If HB.Height <> GetRequiredHeaderHeight() Or HB.Width <> GetRequiredWidth() Then
                HeaderResizeRequired = True
            Else
                HeaderResizeRequired = False
            End If
        End If
    End Function

    Private Function BodyResizeRequired() As Boolean
        If B Is Nothing Then
            BodyResizeRequired = True
        Else
            If B.Height <> GetRequiredBodyHeight() Or B.Width <> GetRequiredWidth() Then
                BodyResizeRequired = True
            Else
                BodyResizeRequired = False
            End If
        End If
    End Function
    ''' <summary>
    ''' Each header cell's text is placed by its alignment inside the measured column width. The
    ''' position advances by half the padding, then the column width, then the other half of the
    ''' padding.
    ''' </summary>
    Private Sub DrawHeaders()
        If HeaderResizeRequired() Then ResizeHeader()

        Try
            Dim G As Graphics = Graphics.FromImage(HB)

            G.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            DoClearBG(G, clr_DefaultHeaderBG)
            Dim colStart As Single = 0
            Dim rowStart As Single = 1
            Dim colnum As Integer = 0
            Dim sCol As String
            For Each C As clsCell In Header.Cells
                colStart += (WidthPadding / 2)
                sCol = C.Text
                Dim xOffset As Integer = GetOffset(colnum, G.MeasureString(sCol, MyFont).Width, C.Alignment)
                G.DrawString(sCol, MyFont, HeaderBrush, colStart + xOffset, rowStart)
                colStart += (Widths(colnum).Width + (WidthPadding / 2))
                colnum += 1
            Next

            G.Dispose()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub
    Private Sub DrawBody()
        ' Resizing comes before sorting and drawing, so the bitmap already has room for every row.
        If BodyResizeRequired() Then ResizeBody()
        Try
            Sort()
            Dim G As Graphics = Graphics.FromImage(B)
            'Background is defined by look and feel (row level foreground colouring lr 40 cells)
            DoClearBG(G, clr_DefaultGridBG)

            ' Each row is drawn in its own Try, so a row that fails leaves the remaining rows
            ' drawn.
            For i As Integer = 0 To GridRows.Count - 1
                Try

                    DrawRow(G, i, GridRows(i))
                Catch ex As Exception

                End Try
            Next

            G.Dispose()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Rows are placed at font height times row number. Each background fill is two pixels taller
    ''' than that spacing, and the next row's fill paints over the overlap. A cell with an empty
    ''' foreground colour uses the row's brush, and a cell background covers only the column width,
    ''' not its padding.
    ''' </summary>
    Private Sub DrawRow(G As Graphics, RowNumber As Integer, Row As clsRow)
        Try
            Dim s As String = ""
            Dim RowBrush As Brush = New SolidBrush(Row.FG)
            Dim FGBrush As Brush

            G.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
            G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Dim colStart As Single = 0
            Dim rowStart As Single = (MyFont.Height) * RowNumber
            Using BGBrush As New SolidBrush(Row.BG)
                G.FillRectangle(BGBrush, 0, rowStart, B.Width, MyFont.Height + 2)
            End Using
            Dim colnum As Integer = 0
            For Each C As clsCell In Row.Cells
                ' A missing cell is left blank but still takes its column's room.
                colStart += WidthPadding / 2
                If Not C Is Nothing Then
                    s = C.Text
                    ' Cells beyond the measured columns get no text.
                    If colnum < Widths.Count Then
                        If C.FG.IsEmpty Then FGBrush = RowBrush Else FGBrush = New SolidBrush(C.FG)
                        If Not C.BG.IsEmpty Then
                            Using CellBrush As New SolidBrush(C.BG)
                                G.FillRectangle(CellBrush, colStart, rowStart, Widths(colnum).Width, MyFont.Height + 2)
                            End Using
                        End If
                        Dim xOffset = GetOffset(colnum, G.MeasureString(s, MyFont).Width, C.Alignment)
                        G.DrawString(s, MyFont, FGBrush, colStart + xOffset, rowStart)
                        ' Only a brush made for this cell is disposed here; the shared row brush
                        ' is disposed once, after the loop.
                        If FGBrush IsNot RowBrush Then FGBrush.Dispose()
                    End If
                End If
                colStart += (Widths(colnum).Width + (WidthPadding / 2))
                colnum += 1
            Next
            RowBrush.Dispose()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Returns where text starts within its column. For a column 60 wide and text 40 wide, Right
    ''' gives 20 and Center gives 10. Text wider than its column gives a negative offset.
    ''' </summary>
    Private Function GetOffset(Col As Integer, TextWidth As Integer, Align As CellAlignment) As Integer
        If Align = CellAlignment.Left Then
            GetOffset = 0
        ElseIf Align = CellAlignment.Right Then
            GetOffset = Widths(Col).Width - TextWidth
        Else
            GetOffset = (Widths(Col).Width - TextWidth) / 2
        End If

    End Function
    ''' <summary>
    ''' Blanks both off-screen bitmaps without touching the display; the change shows at the next
    ''' PaintGrid.
    ''' </summary>
    Public Sub Clear()
        Try
            Dim G As Graphics = Graphics.FromImage(HB)
            DoClearBG(G, clr_DefaultHeaderBG)
            G.Dispose()
            G = Graphics.FromImage(B)
            DoClearBG(G, clr_DefaultGridBG)
            G.Dispose()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Sizes the display image to the client area, falling back to 50 by 50 when that bitmap cannot
    ''' be created, for example at zero size. The old image is disposed only after its replacement
    ''' is in place.
    ''' </summary>
    Private Sub CreateBackground()
        Dim OldImage As Image = PicDisplay.BackgroundImage
        Try
            PicDisplay.BackgroundImage = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)


        Catch ex As Exception
            PicDisplay.BackgroundImage = New Bitmap(50, 50)
        End Try
        If OldImage IsNot Nothing Then OldImage.Dispose()
    End Sub

    ''' <summary>
    ''' Stores the sort and turns on KeepSorted; rows are reordered at the next DrawBody, not here.
    ''' </summary>
    Public Sub SetupSort(ColNum As Integer, Order As SortOrder)
        CurrentSortCol = ColNum
        CurrentSort = Order
        KeepSorted = True
    End Sub

    ''' <summary>
    ''' Sorts a copy of the rows in an array with clsRowComparer, then rebuilds GridRows from that
    ''' array. If the comparer throws, the array keeps whatever order Array.Sort had reached, and
    ''' that order is written back. With no rows the array is empty and GridRows stays empty.
    ''' </summary>
    Private Sub SortRowsOnColumn(ColNum As Integer, Order As SortOrder)

        Dim collection(GridRows.Count - 1) As clsRow
        'Grab the original collection (Backing Array is fast to iterate through), and thus do a fast sort, then rebuild as the required dll
        For i = 0 To GridRows.Count - 1
            collection(i) = GridRows(i)
        Next
        Dim ICompare As clsRowComparer

        ICompare = New clsRowComparer
        ICompare.SortOrder = Order
        ICompare.SortCol = ColNum

        Try
            Array.Sort(collection, ICompare)

        Catch ex As Exception
            'Fail silently - if the columns cant be juggled then they cant be sorted
        End Try


        GridRows.Clear()
        For Each r As clsRow In collection
            GridRows.Add(r)
        Next

    End Sub

    Private Sub Sort()
        If KeepSorted Then Call SortRowsOnColumn(CurrentSortCol, CurrentSort)
    End Sub


    ''' <summary>
    ''' With sorting allowed, a header click picks the column under the pointer. Clicking the
    ''' current sort column flips its order, any other column starts ascending, and the grid is
    ''' redrawn sorted.
    ''' </summary>
    Private Sub PicDisplay_MouseDown(sender As Object, e As MouseEventArgs) Handles PicDisplay.MouseDown
        If (Not UseHeaderRow) Or (Not AllowUserSorting) Or (UseHeaderRow And e.Y > HeaderHeight()) Then
            RaiseEvent StartMove()
        ElseIf UseHeaderRow = True AndAlso AllowUserSorting = True Then
            Dim cIter As Integer = 0
            Dim cCol As Integer = -1
            Dim CurX As Integer = 0
            If e.Y <= HeaderHeight() Then
                ' Columns count from 1, as the row cells do, and span their padding as drawn. With
                ' widths 40 and 60 and padding 12, x 30 gives 1, x 90 gives 2, and beyond 124
                ' nothing is sorted.
                For Each W As SizeF In Widths
                    CurX += W.Width + WidthPadding
                    cIter += 1
                    If e.X <= CurX Then
                        cCol = cIter
                        Exit For
                    End If
                Next
            End If

            If cCol > -1 Then
                If cCol = CurrentSortCol Then
                    If CurrentSort = SortOrder.Ascending Then
                        CurrentSort = SortOrder.Descending
                    Else
                        CurrentSort = SortOrder.Ascending
                    End If
                Else

                    CurrentSort = SortOrder.Ascending

                End If

                SetupSort(cCol, CurrentSort)
                DrawGrid()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Enumerates GridRows directly, so adding or removing rows inside a For Each makes the list
    ''' enumerator throw.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator(Of clsRow) Implements IEnumerable(Of clsRow).GetEnumerator
        GetEnumerator = GridRows.GetEnumerator
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        IEnumerable_GetEnumerator = GridRows.GetEnumerator
    End Function

    Private Sub VScrollBar1_ValueChanged(sender As Object, e As EventArgs)
        PaintGrid()
    End Sub

    Private Function HeaderHeight() As Integer
        If UseHeaderRow Then
            ' The height is read from the header bitmap, so it is only current after ResizeHeader
            ' has run.
            HeaderHeight = HB.Height
        Else
            HeaderHeight = 0
        End If
    End Function

    Private Sub ListControl_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' A resize rebuilds the display image at the new client size; the off-screen bitmaps are
        ' only repainted, not redrawn.
        CreateBackground()
        PaintGrid()
    End Sub

    Private Sub PicDisplay_Click(sender As Object, e As EventArgs) Handles PicDisplay.Click

    End Sub

    ''' <summary>
    ''' Scrolling repaints from the existing bitmaps without remeasuring or redrawing rows.
    ''' </summary>
    Private Sub CustomScrollbar1_ValueChanged(sender As Object, e As EventArgs) Handles CustomScrollbar1.ValueChanged
        PaintGrid()
    End Sub
End Class

End Namespace
