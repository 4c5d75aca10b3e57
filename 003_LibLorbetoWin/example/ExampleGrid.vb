''' <summary>
''' The grid jobs: a window holding a ListControl filled from the input, taken in order. The first
''' plain input is the header, the others are rows; cells are split at "|". A header cell starting
''' with "&gt;" makes its column right-aligned, "^" centred. Instructions: del:N (DeleteRow N,
''' counted from 0), clear (ClearRows), sort:N and rsort:N (SetupSort on column N, counted from 1,
''' ascending or descending), width:N:W (column N, counted from 1, fixed at W pixels). Every other
''' row has a grey background and a cell starting with "-" is red. A click on a header column sorts
''' by it; Escape closes the window. When it closes, the rows' first cells and the column widths
''' are printed. grid-frame: a borderless, see-through window that the list sizes through
''' FrameFit, in a smaller font with wider padding. grid-widths: fixed column widths are kept in
''' the settings under the prefix "Grid".
''' </summary>
Public Module ExampleGrid
    Public Sub Run(ByVal Job As String, ByVal Input() As String)
        Dim L As LibLorbetoWin.ListControl = Nothing
        Using F As Form = MakeForm(Job, Input, L)
            F.ShowDialog()
            If Job = "grid-widths" Then cSettingsW.StoreColumnSettings("Grid", L)
        End Using
        Console.WriteLine("Rows=" & String.Join(",", L.Select(Function(R) R.Cells(1).Text)) &
                          " Widths=" & String.Join(",", Enumerable.Range(0, L.ColCount).Select(Function(i) L.ColWidth(i))))
    End Sub

    Public Function MakeForm(ByVal Job As String, ByVal Input() As String, ByRef L As LibLorbetoWin.ListControl) As Form
        Dim F As New Form With {.Text = "Grid", .ClientSize = New Size(480, 200), .KeyPreview = True}
        Dim List As New LibLorbetoWin.ListControl With {.Dock = DockStyle.Fill, .AllowUserSorting = True}
        L = List
        F.Controls.Add(List)
        If Job = "grid-frame" Then
            F.FormBorderStyle = FormBorderStyle.None
            F.TransparencyKey = Color.Magenta
            List.HideBorder()
            List.MakeTransparent()
            List.SetFont(New Font(FontFamily.GenericSansSerif, 9))
            List.ChangeWidthPadding(24)
            AddHandler List.FrameFit, Sub(H, W) F.ClientSize = New Size(W, H)
            AddHandler List.StartMove, Sub() Console.WriteLine("StartMove")
        End If
        AddHandler F.KeyDown, Sub(s, e) If e.KeyCode = Keys.Escape Then F.Close()
        Dim Aligns As New List(Of CellAlignment)
        For Each Item As String In Input
            Dim Part() As String = Item.Split(":"c)
            Select Case Part(0)
                Case "del" : List.DeleteRow(CInt(Part(1)))
                Case "clear" : List.ClearRows()
                Case "sort" : List.SetupSort(CInt(Part(1)), SortOrder.Ascending)
                Case "rsort" : List.SetupSort(CInt(Part(1)), SortOrder.Descending)
                Case "width"
                    List.AutoColumnWidths = False
                    List.Header.Cells(CInt(Part(1))).FixedWidth = CInt(Part(2))
                Case Else
                    Dim Cells() As String = Item.Split("|"c)
                    If List.ColCount = 0 Then
                        For Each Text As String In Cells
                            Aligns.Add(If(Text.StartsWith(">"), CellAlignment.Right, If(Text.StartsWith("^"), CellAlignment.Center, CellAlignment.Left)))
                        Next
                        List.SetHeader(Cells.Select(Function(c) c.TrimStart(">"c, "^"c)).ToArray)
                        For i As Integer = 1 To List.ColCount
                            List.Header.Cells(i).Alignment = Aligns(i - 1)
                        Next
                        If Job = "grid-widths" Then cSettingsW.ReadColumnSettings("Grid", List)
                    Else
                        Dim R As New clsRow
                        If List.Count Mod 2 = 1 Then R.BG = Color.FromArgb(48, 48, 48)
                        For i As Integer = 0 To Cells.Length - 1
                            Dim C As clsCell = R.AddCell(Cells(i))
                            If i < Aligns.Count Then C.Alignment = Aligns(i)
                            If Cells(i).StartsWith("-") Then C.FG = Color.Red
                        Next
                        List.AddRow(R)
                    End If
            End Select
        Next
        List.DrawGrid()
        Return F
    End Function
End Module
