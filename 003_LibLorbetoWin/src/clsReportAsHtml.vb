' Builds an HTML report in memory, using a StringBuilder that the constructor and Clear reset to a
' document head with doctype, charset, title and a CSS resource. Callers then append markup
' through paired Open/Close methods, which track how many tables, rows, cells, paragraphs and divs
' are left open. They also append through AddText-style methods that convert plain text before
' writing it. Formatting helpers such as Bold or H1 only return strings; they do not append.
' ReportContent adds the closing body and html tags without altering the builder. Show logs any
' unclosed elements, writes that content to a file and opens it.
Imports LibLorbeto.cColours
Imports LibLorbetoWin.Globals
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports My
Namespace LibLorbetoWin
Public Class clsReportAsHtml
    Private SB As New StringBuilder
    Private Const DefaultTableWidth = 790
    ''' <summary>
    ''' Held as a string so it can carry either a pixel count such as "790" or a quoted percentage
    ''' such as "'50%'". It is written raw into each table tag.
    ''' </summary>
    Private mvarTableWidth As String = DefaultTableWidth
    Private mvarTableBorder As Integer = 0
    ''' <summary>
    ''' Receives each path that Show finds on disk after writing.
    ''' </summary>
    Private colFilesCreated As New Collection
    ''' <summary>
    ''' Each of these counters goes up in its Open method and down in its Close method.
    ''' LogAnyHtmlErrors reports only positive counts, and only for cells, rows, tables and
    ''' paragraphs.
    ''' </summary>
    Private mvarTableOpenCount As Integer = 0
    Private mvarRowOpenCount As Integer = 0
    Private mvarCellOpenCount As Integer = 0
    Private mvarParaOpenCount As Integer = 0
    Private mvarDivOpenCount As Integer = 0
    Private Title As String = ""
    Public ReadOnly Property HTMLContentTypeHdr() As String
        Get
            ' The charset is whatever Encoding.Default reports at the time the head is built.
            Dim EncodingType As String = System.Text.Encoding.Default.BodyName
            HTMLContentTypeHdr = "<META HTTP-EQUIV=""Content-Type"" CONTENT=""text/html; charset=" + EncodingType + """>"
        End Get
    End Property
    Private Const strForegroundColour As String = "0c0c0c"
    Private Const HTMLDocTypeHdr As String = "<!DOCTYPE html PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">"
    Public ReadOnly Property Class_Header As String
        Get
            ' An attribute string for callers to embed inside their own tags.
            Class_Header = "class='header'"
        End Get
    End Property
    Sub New(ByVal ReportTitle As String)
        ' Title has to be set before Clear, because CreateNewDoc writes it into the <title>
        ' element.
        Title = ReportTitle
        Me.Clear()
    End Sub

    Public Sub Clear()
        'clears the document
        Try
            ' Replaces the builder, so everything appended earlier is lost.
            CreateNewDoc()
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
        ' Any width set earlier by SetTableWidth or SetTablePercentWidth is replaced by the stored
        ' setting, with 790 as the fallback.
        mvarTableWidth = cSettings.sGet("ReportWidth", DefaultTableWidth)
        If Not mvarTableWidth.Contains("%") Then
            ' Pixel widths are capped to the screen's working area minus 10. On a 1280-pixel area
            ' the cap is 1270, so 790 passes unchanged and 1500 becomes 1270. Percent widths skip
            ' this check.
            If CInt(mvarTableWidth) > My.Computer.Screen.WorkingArea.Width - 10 Then mvarTableWidth = My.Computer.Screen.WorkingArea.Width - 10
        End If
        mvarTableBorder = 0
        mvarTableOpenCount = 0
        mvarRowOpenCount = 0
        mvarCellOpenCount = 0
        mvarParaOpenCount = 0
    End Sub
    Public Function ReportContent() As String
        'if you change this function, then also check AddTypePage and ViewReport
        Dim strReportContent As String = ""
        Try
            ' The closing tags are added only to the returned string, so repeated calls, or calls
            ' followed by more appends, each give a complete document.
            strReportContent = SB.ToString + vbCrLf + "</body>" + vbCrLf + "</html>"
        Catch ex As Exception
        End Try
        Return strReportContent
    End Function
    Public Sub Show()
        ' GetTempFileName creates an empty temp file and returns its path. Adding ".html" gives a
        ' new path that the browser or viewer will recognise.
        Dim OutputFilename As String = My.Computer.FileSystem.GetTempFileName() + ".html"
        Show(OutputFilename)
    End Sub
    Public Sub Show(ByVal OutputFilename As String)
        ' Logging comes before writing, so unclosed elements are recorded even if the write then
        ' fails.
        LogAnyHtmlErrors()
        Try
            cFile.WriteAsciiForced(OutputFilename, ReportContent)
            If cFile.FileExists(OutputFilename) Then
                If cFile.Filesize(OutputFilename) > 0 Then
                    cFile.RunFile(OutputFilename)
                Else
                    MsgBox("Report is empty, nothing to show.")
                End If
                colFilesCreated.Add(OutputFilename)
            Else
                MsgBox("Error in report generator - temp file " + OutputFilename + " was not created.")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
    Public Sub SetTableWidth(NewWidth As Integer)
        mvarTableWidth = NewWidth
    End Sub
    Public Sub SetTablePercentWidth(WidthPercent As Integer)
        If WidthPercent > 100 Then
            cLog.AddAction("Capping table width at 100% (was " & WidthPercent & ")", MethodInfo.GetCurrentMethod)
            WidthPercent = 100
        End If
        ' Stored with single quotes so that it can go straight into the width attribute. For
        ' example, 120 is logged and becomes "'100%'". No lower bound is applied.
        mvarTableWidth = "'" & WidthPercent & "%'"
    End Sub
    Public Sub SetTableBorder(NewBorder As Integer)
        mvarTableBorder = NewBorder
    End Sub

    Public Sub OpenDiv(Optional ID As String = "Default")
        ' ID becomes the class attribute, not the element id.
        SB.AppendLine("<div class='" & ID & "'>")
        mvarDivOpenCount += 1
    End Sub
    Public Sub CloseDiv()
        SB.AppendLine("</div>")
        mvarDivOpenCount -= 1
    End Sub
    Public Sub OpenTable(Optional TableOptions As String = "") '7/11/19 TableOptions added
        ' Border and width are read at the moment each table opens, so changing them affects only
        ' tables opened afterwards. With the defaults this gives <table border=0 width=790
        ' align=center >.
        SB.AppendLine("<table border=" & mvarTableBorder & " width=" & mvarTableWidth & " align=center " & TableOptions & ">")
        mvarTableOpenCount += 1
    End Sub
    Public Sub CloseTable()
        SB.AppendLine("</table>")
        mvarTableOpenCount -= 1
    End Sub
    Public Sub AddBR(Optional Count As Integer = 1)
        Dim Counter As Integer
        ' A Count of 0 or less appends nothing.
        For Counter = 1 To Count
            SB.Append("<br />")
        Next
    End Sub
    Public Sub OpenRow(Optional TROptions As String = "")
        If TROptions = "" Then
            SB.Append("<tr>")
        Else
            SB.Append("<tr " & TROptions & ">")
        End If
        mvarRowOpenCount += 1
    End Sub
    Public Sub CloseRow()
        SB.AppendLine("</tr>")
        mvarRowOpenCount -= 1
    End Sub
    Public Sub OpenCell(Optional TDOptions As String = "")
        If TDOptions = "" Then
            SB.Append("<td>")
        Else
            SB.Append("<td " & TDOptions & ">")
        End If
        mvarCellOpenCount += 1
    End Sub
    Public Sub CloseCell()
        SB.AppendLine("</td>")
        mvarCellOpenCount -= 1
    End Sub
    Public Sub OpenPara(Optional Formatting As String = "")
        Static DefaultPara As String = ""
        ' Any Formatting that is given goes raw inside the tag: "align=right" produces <p
        ' align=right>.
        If Formatting = "" Then Formatting = DefaultPara
        If Formatting = "" Then
            SB.Append("<p>")
        Else
            SB.Append("<p " & Formatting & ">")
        End If
        mvarParaOpenCount += 1
    End Sub
    Public Sub ClosePara()
        SB.AppendLine("</p>")
        mvarParaOpenCount -= 1
    End Sub
    Public Sub AddCell(ByVal CellText As String, Optional ByVal TDOptions As String = "")
        ' Opening and closing around the text leaves the cell counter where it was.
        OpenCell(TDOptions)
        AddText(CellText)
        CloseCell()
    End Sub
    Public Sub AddGreyCell(ByVal CellText As String, Optional ByVal TDOptions As String = "")
        OpenCell(TDOptions)
        SB.Append("<font color=gray>")
        AddText(CellText)
        SB.Append("</font>")
        CloseCell()
    End Sub
    Public Sub PageBreak()
        SB.Append("<h2 class='pagebreak'> &nbsp; </h2>")
    End Sub
    Public Sub AddImage(ImagesFolder As String, ImageFile As String, SuppressMissingText As Boolean)
        If ImageFile = "" Then
            If Not SuppressMissingText Then SB.Append("-")
        Else
            Dim ImagePath As String
            ImagePath = Path.Combine(ImagesFolder, ImageFile)
            If cFile.FileExists(ImagePath) Then
                SB.Append("<img src='file:///" & Replace(ImagePath, "\", "/") & "'>")
            Else
                ' When the file is absent, its name is shown instead: "a.png missing".
                If Not SuppressMissingText Then SB.Append(ImageFile & " missing")
            End If
        End If
    End Sub
    Public Sub AddText(ByVal TextString As String, FontSize As Single)
        AddText(TextString, True, FontSize)
    End Sub
    Public Sub AddText(ByVal TextString As String)
        AddText(TextString, True)
    End Sub
    Public Sub AddText(ByVal TextString As String, ByVal WithCRLFConversion As Boolean)
        AddText(TextString, WithCRLFConversion, 0)
    End Sub
    Public Sub AddText(ByVal TextString As String, ByVal WithCRLFConversion As Boolean, ByVal FontSize As Single)
        'if you change this function , then also check ;
        ' AddText
        ' RowText
        ' RowTextBold
        'AddTextCentered
        ' AddTextBold
        If TextString.Trim = "" Then
            ' Blank or whitespace-only text becomes a non-breaking space, so that an empty cell or
            ' paragraph still holds content.
            TextString = " &nbsp;"
        Else
            TextString = cHtml.TextToHtmlConst(TextString)
            If WithCRLFConversion Then
                ' CR/LF conversion is skipped when the converted text already contains "<br",
                ' matched case-insensitively, so that breaks are not doubled.
                If InStr(TextString, "<br", CompareMethod.Text) = 0 Then
                    TextString = cHtml.ReplaceCRLFWithBR(TextString)
                End If
            End If
        End If

        If FontSize <> 0 Then
            ' The sign is always written: 2 gives size=+2 and -1 gives size=-1. A fractional size
            ' rounds, so 1.6 gives +2.
            SB.AppendLine("<font size=" & Format(FontSize, "+0;-0") & ">" & TextString & "</font>")
        Else
            SB.AppendLine(TextString)
        End If
    End Sub

    Public Sub AddLineWithBR(TextString As String)
        AddText(TextString, True)
        SB.AppendLine("<br />")
    End Sub
    Public Function Bold(ByVal Textstring As String) As String
        'marks this text as bold
        Bold = "<B>" + cHtml.TextToHtmlConst(Textstring) + "</B>"
    End Function
    Public Function FontColour(ByVal Textstring As String, ByVal ColourCode As Color) As String
        Dim strHtmlColour As String = "<Font color = '"
        ' Each channel becomes two hex digits: Color.Orange (255, 165, 0) gives "#FFA500".
        strHtmlColour = strHtmlColour + ColourToCode(ColourCode)
        FontColour = strHtmlColour + "'>" + cHtml.TextToHtmlConst(Textstring) + "</Font>"
    End Function
    Public Function Center(ByVal Textstring As String) As String
        'marks this text as centered
        Center = "<center>" + cHtml.TextToHtmlConst(Textstring) + "</center>"
    End Function
    Public Function Italic(ByVal Textstring As String) As String
        'marks this text as Italicized
        Italic = "<I>" + cHtml.TextToHtmlConst(Textstring) + "</I>"
    End Function
    Public Function H1(ByVal Textstring As String) As String
        'marks this text as a level 1 heading
        H1 = "<H1>" + cHtml.TextToHtmlConst(Textstring) + "</H1>"
    End Function
    Public Function H2(ByVal Textstring As String) As String
        'marks this text as a level 2 heading
        H2 = "<H2>" + cHtml.TextToHtmlConst(Textstring) + "</H2>"
    End Function
    Public Function H3(ByVal Textstring As String) As String
        'marks this text as a level 3 heading
        H3 = "<H3>" + cHtml.TextToHtmlConst(Textstring) + "</H3>"
    End Function

    Public Sub AddCentered(ByVal TextString As String)
        'marks the entire document as centered
        TextString = cHtml.ReplaceCRLFWithBR(TextString)
        SB.AppendLine("<center>" & TextString & "</center>")
    End Sub
    Public Sub OverrideTitle(ByVal NewTitle As String)
        Title = NewTitle
    End Sub
    Public Sub AddTitle()
        ' H1 converts the title before it is centred.
        SB.AppendLine("<center>" & H1(Title) & "</center>")
    End Sub
    Public Sub AddFooter(AppName As String)
        AddBR(2)
        AddCentered("Printed: " & Format(Now, "dd-MMM-yyyy, HH:mm") & vbCrLf)
        AddCentered("Report generated with " & AppName & " &copy; " & Format(Now, "yyyy") & " <a href='https://www.lorbeto.com'>Lorbeto Software</a>")
    End Sub
    Private Sub CreateNewDoc()
        'clears the html doc and gets something to work with
        Try
            ' Pending UI messages are processed first. Any failure there is ignored so that the
            ' document can still be built.
            cDelay.DoEvents()
        Catch
        End Try
        Try
            SB = New StringBuilder
            SB.AppendLine(HTMLDocTypeHdr)
            SB.AppendLine("<html>")
            SB.AppendLine("<head>")
            SB.AppendLine(HTMLContentTypeHdr)
            SB.AppendLine("<title>" & cHtml.TextToHtmlConst(Title) & "</title>")
            Dim strHead As String = My.Resources.ReportCSSHeader
            ' The CSS resource carries a <FOREGROUNDCOLOUR> placeholder, which is filled here with
            ' the fixed hex colour.
            strHead = Replace(strHead, "<FOREGROUNDCOLOUR>", strForegroundColour)
            SB.AppendLine(strHead)
            SB.AppendLine("</head>")
            ' The body is left open, and ReportContent closes it.
            SB.AppendLine("<body>")
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
    Private Sub LogAnyHtmlErrors()
        Dim ErrStr As String = "Error in HTML report " & Title & " - "
        If mvarCellOpenCount > 0 Then cLog.AddAction(ErrStr & mvarCellOpenCount & " <td> cells not closed properly.")
        If mvarRowOpenCount > 0 Then cLog.AddAction(ErrStr & mvarRowOpenCount & " <tr> rows not closed properly.")
        If mvarTableOpenCount > 0 Then cLog.AddAction(ErrStr & mvarTableOpenCount & " tables not closed properly.")
        If mvarParaOpenCount > 0 Then cLog.AddAction(ErrStr & mvarParaOpenCount & " paragraphs not closed properly.")
    End Sub

    Public ReadOnly Property PageBreakCode() As String
        'this needs style sheet working before use 

        Get
            ' An alternative to PageBreak, which emits an h2 with class pagebreak instead.
            PageBreakCode = "<p class='pb'></p>"
        End Get
    End Property
    Private Function ColourToCode(ByVal ColourCode As Color) As String
        'returns hex string that corresponds to the RGB colour
        Dim Red As Integer = ColourCode.R, Green As Integer = ColourCode.G, Blue As Integer = ColourCode.B
        ' Hex omits leading zeros, so padding turns a 0 channel into "00".
        ColourToCode = "#" & Hex(Red).PadLeft(2, "0"c) & Hex(Green).PadLeft(2, "0"c) & Hex(Blue).PadLeft(2, "0"c)
    End Function
    Public ReadOnly Property TableWidth As Integer
        Get
            ' A percentage such as "'50%'" gives its number, 50.
            TableWidth = CInt(Val(mvarTableWidth.Replace("'", "")))
        End Get
    End Property
    Public Overrides Function ToString() As String
        ' Returns the complete document, including the closing tags.
        Return ReportContent()
    End Function
End Class
End Namespace
