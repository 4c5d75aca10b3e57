' Builds an HTML report in memory and writes it to a file that is opened for viewing. The
' constructor stores the title and calls Clear, which writes the head (doctype, charset meta,
' title, CSS) and opens the body in SB. It also sets the table width from the "ReportWidth"
' setting. Callers then append content through paired Open/Close methods, each of which adjusts a
' counter for its element type. ReportContent adds the closing body and html tags to a copy, so
' content can still be appended afterwards. Show logs any still-open elements, then saves the
' report and runs the file.
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports LibLorbeto
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
Public Class clsReport

    ''' <summary>
    ''' Holds everything from the doctype through the body content; the closing tags are never
    ''' stored here.
    ''' </summary>
    Private SB As StringBuilder

    ''' <summary>
    ''' Width in pixels when the "ReportWidth" setting is absent.
    ''' </summary>
    Const DefaultTableWidth As Integer = 790 'table size, for reports
    ''' <summary>
    ''' Kept as a string because it holds either a pixel count or a quoted percentage such as
    ''' "'50%'", and is written verbatim into the table's width attribute.
    ''' </summary>
    Private mvarTableWidth As String = DefaultTableWidth
    Private mvarTableBorder As Integer = 0

    ''' <summary>
    ''' Records the path of every file Show wrote, including ones whose report turned out empty.
    ''' </summary>
    Private colFilesCreated As New Collection

    ''' <summary>
    ''' Open counts: each Open call adds one and each Close call subtracts one, so a positive value
    ''' at Show time means unclosed elements.
    ''' </summary>
    Private mvarTableOpenCount As Integer = 0
    Private mvarRowOpenCount As Integer = 0
    Private mvarCellOpenCount As Integer = 0
    Private mvarParaOpenCount As Integer = 0
    Private mvarDivOpenCount As Integer = 0

    ''' <summary>
    ''' Escaped into the head's title element during Clear. A later OverrideTitle therefore changes
    ''' AddTitle and the log messages, but not the head already written.
    ''' </summary>
    Private Title As String = ""

    Private Const ForegroundColour As String = "0c0c0c" '#0c0c0c = very dark grey

    Private Const HTMLDocTypeHdr As String = _
                "<!DOCTYPE html PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">"

    ''' <summary>
    ''' Uses the BodyName of Encoding.Default, for example "utf-8" when the default encoding is
    ''' UTF-8.
    ''' </summary>
    Public ReadOnly Property HTMLContentTypeHdr() As String
        Get
            Dim CharSet As String = Encoding.Default.BodyName
            HTMLContentTypeHdr = "<META HTTP-EQUIV=""Content-Type"" CONTENT=""text/html; charset=" & CharSet & """>"
        End Get
    End Property

    ''' <summary>
    ''' Attribute text to pass as row or cell options so the element picks up the .header style
    ''' defined in the head.
    ''' </summary>
    Public ReadOnly Property Class_Header() As String
        Get
            Class_Header = "class='header'"
        End Get
    End Property

    Sub New(ByVal ReportTitle As String)
        Title = ReportTitle
        Clear()
    End Sub

    ''' <summary>
    ''' A width setting of "1200" on a 1024-pixel-wide working area becomes 1014. A setting such as
    ''' "80%" skips the cap entirely.
    ''' </summary>
    Public Sub Clear()
        Try
            ' SB is passed ByRef, so the field itself is replaced with a freshly built document
            ' rather than appended to.
            CreateNewDoc(SB)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        mvarTableWidth = cSettings.sGet("ReportWidth", DefaultTableWidth)
        If mvarTableWidth.Contains("%") = False Then
            If CInt(mvarTableWidth) > My.Computer.Screen.WorkingArea.Width - 10 Then
                mvarTableWidth = My.Computer.Screen.WorkingArea.Width - 10
            End If
        End If
        mvarTableBorder = 0
        mvarTableOpenCount = 0
        mvarRowOpenCount = 0
        mvarCellOpenCount = 0
        mvarParaOpenCount = 0
    End Sub

    ''' <summary>
    ''' Any error yields an empty string. Repeated calls return the same text until more content is
    ''' added.
    ''' </summary>
    Public Function ReportContent() As String
        'return the HTML inside a string
        ReportContent = ""
        Try
            ReportContent = SB.ToString & vbCrLf & "</body>" & vbCrLf & "</html>"
        Catch : End Try
    End Function

    Public Sub Show() 'Make up a temporary filename, then use it to display the report.
        Dim htmDocName As String
        ' GetTempFileName creates an empty .tmp file and returns its name. Adding ".html" gives a
        ' separate new name, so the report is written next to that .tmp file.
        htmDocName = My.Computer.FileSystem.GetTempFileName & ".html"
        Show(htmDocName)
    End Sub

    Public Sub Show(ByVal OutputFilename As String)
        ' Runs before writing so the log shows structure problems even if saving fails.
        LogAnyHtmlErrors() 'clean it before saving and viewing it
        Try
            cFile.WriteTextFile(OutputFilename, ReportContent, False)
            If cFile.FileExists(OutputFilename) = True Then
                If cFile.Filesize(OutputFilename) > 0 Then cFile.RunFile(OutputFilename) Else _
                        MsgBox("Report is empty, nothing to show.")
                colFilesCreated.Add(OutputFilename)
            Else
                MsgBox("Error in report generator - temp file " & OutputFilename & " was not created.")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the setting read in Clear, this value is not capped to the screen. Only tables opened
    ''' after this call use it.
    ''' </summary>
    Public Sub SetTableWidth(ByVal NewWidth As Integer)
        mvarTableWidth = NewWidth
    End Sub

    ''' <summary>
    ''' Passing 150 logs a message and stores "'100%'", which TableWidth later reads back as 100.
    ''' </summary>
    Public Sub SetTablePercentWidth(ByVal WidthPercent As Integer)
        If WidthPercent > 100 Then
            cLog.AddAction("Capping table width at 100% (was " & CStr(WidthPercent) & ")", System.Reflection.MethodInfo.GetCurrentMethod)
            WidthPercent = 100
        End If
        mvarTableWidth = "'" & WidthPercent & "%'"
    End Sub

    Public Sub SetTableBorder(ByVal NewBorder As Integer)
        mvarTableBorder = NewBorder
    End Sub

    ''' <summary>
    ''' The argument becomes the div's class attribute, not its id.
    ''' </summary>
    Public Sub OpenDiv(Optional ByVal ID As String = "Default")
        SB.AppendLine("<div class='" & ID & "'>")
        mvarDivOpenCount += 1
    End Sub

    Public Sub CloseDiv()
        SB.AppendLine("</div>")
        mvarDivOpenCount -= 1
    End Sub

#Region "Tables"

    ''' <summary>
    ''' Border and width are fixed at the time of the call. With defaults this writes "&lt;table
    ''' border=0 width=790 align=center &gt;".
    ''' </summary>
    Public Sub OpenTable(Optional ByVal TableOptions As String = "")
        SB.AppendLine("<table border=" & mvarTableBorder & " width=" & mvarTableWidth & " align=center " & TableOptions & ">")
        mvarTableOpenCount += 1
    End Sub

    Public Sub CloseTable()
        SB.AppendLine("</table>")
        mvarTableOpenCount -= 1
    End Sub

#End Region

#Region "Adding Content"

    ''' <summary>
    ''' A Count of zero or less appends nothing.
    ''' </summary>
    Public Sub AddBR(Optional ByVal Count As Integer = 1)
        Dim iLoop As Integer
        For iLoop = 1 To Count
            SB.Append("<br />")
        Next iLoop
    End Sub

#Region "Table Rows and Cells"

    ''' <summary>
    ''' Appends without a line break so a row's cells follow on the same line; CloseRow ends the
    ''' line.
    ''' </summary>
    Public Sub OpenRow(Optional ByVal TROptions As String = "")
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

    Public Sub OpenCell(Optional ByVal TDOptions As String = "") 'Open a cell in the report.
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

    Public Sub OpenPara(Optional ByVal Formatting As String = "")
        Static Defaultparaformatting As String = ""
        If Formatting = "" Then Formatting = Defaultparaformatting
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

    ''' <summary>
    ''' Cell text goes through AddText, so it is escaped and blank text becomes a non-breaking space
    ''' that keeps the cell visible.
    ''' </summary>
    Public Sub AddCell(ByVal CellText As String, Optional ByVal TDOptions As String = "")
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

#End Region

#Region "Adding Images"

    ''' <summary>
    ''' Forces a printed page break before the element via the .pagebreak style. PageBreakCode
    ''' offers a page-break-after alternative as a string.
    ''' </summary>
    Public Sub PageBreak()
        SB.Append("<h2 class='pagebreak'> &nbsp; </h2>")
    End Sub

    Public Sub AddImage(ByVal ImagesFolder As String, ByVal ImageFile As String, ByVal SuppressMissingText As Boolean)
        If ImageFile = "" Then
            If SuppressMissingText = False Then SB.Append("-") : Exit Sub
        Else
            Dim ImagePath As String = Path.Combine(ImagesFolder, ImageFile)
            If cFile.FileExists(ImagePath) Then
                SB.Append("<img src='file:///" & Replace(ImagePath, "\", "/") & "'>")
            Else
                If SuppressMissingText = False Then SB.Append(ImageFile & " missing")
            End If
        End If
    End Sub

#End Region

#Region "Font Changes, Inline"

    Public Function TranslateCRLFs(ByVal InString As String) As String
        TranslateCRLFs = cHtml.ReplaceCRLFWithBR(InString)
    End Function

    ''' <summary>
    ''' Whitespace-only text is replaced by " &amp;nbsp;" and bypasses escaping. Other text is
    ''' escaped, then line breaks become &lt;br&gt; unless the converted text already contains
    ''' "&lt;br" in any letter case.
    ''' </summary>
    Public Sub AddText(ByVal TextString As String, Optional ByVal WithCRLFConversion As Boolean = True)
        If TextString.Trim = "" Then TextString = " &nbsp;" : GoTo AddIt
        TextString = cHtml.TextToHtmlConst(TextString)
        If WithCRLFConversion = True Then
            If InStr(TextString, "<br", CompareMethod.Text) = 0 Then
                TextString = cHtml.ReplaceCRLFWithBR(TextString)
            End If
        End If
AddIt:  SB.AppendLine(TextString)
    End Sub

    Public Sub AddLineWithBR(ByVal TextString As String)
        AddText(TextString)
        SB.AppendLine("<br />")
    End Sub

    ''' <summary>
    ''' These helpers return fragments instead of appending them. Their text is escaped, but the
    ''' tags are not, so they are meant for methods that append raw HTML, such as AddCentered.
    ''' </summary>
    Public Function Bold(ByVal Textstring As String) As String
        Bold = "<B>" & cHtml.TextToHtmlConst(Textstring) & "</B>"
    End Function

    ''' <summary>
    ''' Color.Red produces &lt;Font color = '#FF0000'&gt;; the alpha channel is ignored.
    ''' </summary>
    Public Function FontColour(ByVal Textstring As String, ByVal ColourCode As System.Drawing.Color) As String
        FontColour = "<Font color = '"
        FontColour &= ColourToCode(ColourCode)
        FontColour &= "'>" & cHtml.TextToHtmlConst(Textstring) & "</Font>"
    End Function

    Public Function Center(ByVal Textstring As String) As String
        Center = "<center>" & cHtml.TextToHtmlConst(Textstring) & "</center>"
    End Function

    Public Function Italic(ByVal Textstring As String) As String
        Italic = "<I>" & cHtml.TextToHtmlConst(Textstring) & "</I>"
    End Function

    Public Function H1(ByVal Textstring As String) As String
        H1 = "<H1>" & cHtml.TextToHtmlConst(Textstring) & "</H1>"
    End Function

    Public Function H2(ByVal Textstring As String) As String
        H2 = "<H2>" & cHtml.TextToHtmlConst(Textstring) & "</H2>"
    End Function

    ''' <summary>
    ''' Text is not escaped here, only line breaks are converted, so markup passed in reaches the
    ''' report unchanged.
    ''' </summary>
    Public Sub AddCentered(ByVal TextString As String)
        TextString = cHtml.ReplaceCRLFWithBR(TextString)
        SB.AppendLine("<center>" & TextString & "</center>")
    End Sub

    Public Sub OverrideTitle(ByVal NewTitle As String)
        Title = NewTitle
    End Sub

    Public Sub AddTitle()
        SB.AppendLine("<center>" & H1(Title) & "</center>")
    End Sub

    ''' <summary>
    ''' Relies on AddCentered passing HTML through, so the &amp;copy; entity and the link render.
    ''' The trailing vbCrLf becomes a &lt;br&gt;, and the month abbreviation follows the current
    ''' culture.
    ''' </summary>
    Public Sub AddFooter(ByVal AppName As String)
        AddBR(2)
        AddCentered("Printed: " & Format(Now, "dd-MMM-yyyy, HH:mm") & vbCrLf)
        AddCentered("Report generated with " & AppName & " &copy; " & Format(Now, "yyyy") & " " & _
            "<a href='http://www.lorbeto.example'>Lorbeto Software</a>")
    End Sub

#End Region

#End Region

#Region "Private Subs"

    ''' <summary>
    ''' The parameter shadows the field of the same name; because it is ByRef, the new builder
    ''' assigned here becomes the class's SB. Pending UI messages are processed first, and any
    ''' failure doing so is ignored.
    ''' </summary>
    Private Sub CreateNewDoc(ByRef SB As StringBuilder)
        Try
            cDelay.DoEvents()
        Catch : End Try

        Try
            SB = New StringBuilder

            SB.AppendLine(HTMLDocTypeHdr)
            SB.AppendLine("<html>")
            SB.AppendLine("<head>")
            SB.AppendLine(HTMLContentTypeHdr)
            SB.AppendLine("<title>" & cHtml.TextToHtmlConst(Title) & "</title>")
            'define styles
            SB.AppendLine("<style TYPE='text/css'>")
            SB.AppendLine("<!--")
            SB.AppendLine("body {")
            SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
            SB.AppendLine("}")
            SB.AppendLine("td {")
            SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
            SB.AppendLine("}")
            SB.AppendLine(".header {")
            SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
            SB.AppendLine("color: #" & ForegroundColour & ";")
            SB.AppendLine("}")
            SB.AppendLine("h1 {")
            SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
            SB.AppendLine("font-weight: bold;")
            SB.AppendLine("font-size: 15pt;")
            SB.AppendLine("padding: 5px;")
            SB.AppendLine("margin: 4px;")
            SB.AppendLine("}")
            SB.AppendLine("h2 {")
            SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
            SB.AppendLine("font-weight: bold;")
            SB.AppendLine("font-size: 10pt;")
            SB.AppendLine("padding: 2px;")
            SB.AppendLine("margin: 1px;")
            SB.AppendLine("}")
            SB.AppendLine(".pagebreak {")
            SB.AppendLine("page-break-before: always;")
            SB.AppendLine("}")
            SB.AppendLine("h3 {")
            SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
            SB.AppendLine("font-weight: bold;")
            SB.AppendLine("font-size: 8pt;")
            SB.AppendLine("padding: 2px;")
            SB.AppendLine("margin: 1px;")
            SB.AppendLine("}")
            SB.AppendLine("p {")
            SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
            SB.AppendLine("line-height: 125%;")
            SB.AppendLine("text-indent:15px;")
            SB.AppendLine("text-align: justify;")
            SB.AppendLine("padding: 0px;")
            SB.AppendLine("margin: 0px;")
            SB.AppendLine("}")
            SB.AppendLine(".pb {")
            SB.AppendLine("page-break-after: always;")
            SB.AppendLine("}")
            SB.AppendLine("-->")
            SB.AppendLine("</style>")
            ' Print-only stylesheet, currently empty; the screen styles above also apply when
            ' printing.
            SB.AppendLine("<style TYPE='text/css' media='print'>")
            SB.AppendLine("<!--")
            SB.AppendLine("-->")
            SB.AppendLine("</style>")

            SB.AppendLine("</head>")
            SB.AppendLine("<body>")
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Only positive counts are logged, so extra Close calls go unreported. The HTML itself is
    ''' never altered.
    ''' </summary>
    Private Sub LogAnyHtmlErrors()
        'run any error / structure checks on the report
        Dim strErrorSource As String
        strErrorSource = "Error in HTML report " & Title & " - "

        If mvarCellOpenCount > 0 Then
            cLog.AddAction(strErrorSource & mvarCellOpenCount & " <td> cells not closed properly.")
        End If
        If mvarRowOpenCount > 0 Then
            cLog.AddAction(strErrorSource & mvarRowOpenCount & " <tr> rows not closed properly.")
        End If
        If mvarTableOpenCount > 0 Then
            cLog.AddAction(strErrorSource & mvarTableOpenCount & " tables not closed properly.")
        End If
        If mvarParaOpenCount > 0 Then
            cLog.AddAction(strErrorSource & mvarParaOpenCount & " paragraphs not closed properly.")
        End If
    End Sub

#End Region

#Region "Public functions"

    Public ReadOnly Property PageBreakCode() As String
        Get
            PageBreakCode = "<p class='pb'></p>"
        End Get
    End Property

    ''' <summary>
    ''' Hex gives uppercase digits without a leading zero, so each channel is padded: R=12 becomes
    ''' "0C".
    ''' </summary>
    Private Function ColourToCode(ByVal ColourCode As System.Drawing.Color) As String
        Dim R, G, B As Integer
        R = ColourCode.R
        G = ColourCode.G
        B = ColourCode.B
        ColourToCode = "#" & Hex(R).PadLeft(2, "0"c) & Hex(G).PadLeft(2, "0"c) & Hex(B).PadLeft(2, "0"c)
    End Function

    ''' <summary>
    ''' Val reads leading digits and stops at "%", so a pixel value such as "790" also returns 790.
    ''' </summary>
    Public ReadOnly Property TableWidth() As Integer
        Get
            ' A percentage such as "'50%'" gives its number, 50.
            TableWidth = CInt(Val(mvarTableWidth.Replace("'", "")))
        End Get
    End Property

    Public Overrides Function ToString() As String
        ToString = ReportContent()
    End Function
#End Region

End Class
End Namespace
