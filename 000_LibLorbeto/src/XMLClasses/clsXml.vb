Imports System.Globalization

Namespace XMLClasses
''' <summary>
''' Writes values between tags and reads them back. Text is HTML-encoded on the way in and
''' decoded on the way out; numbers and dates use the invariant culture, so a file reads back
''' the same on any machine. Each Enclose has its Extract; the tag-name forms take "LEFT" for
''' &lt;LEFT&gt;...&lt;/LEFT&gt; and write one line per value.
''' </summary>
Public Class clsXml

    Public ReadOnly Property XMLHeaderV6() As String
        Get
            XMLHeaderV6 = "<?xml version=""1.0"" encoding=""utf-8""?>"
        End Get
    End Property

    Public Function HtmlEncode(ByVal Text As String) As String
        HtmlEncode = Net.WebUtility.HtmlEncode(Text)
    End Function

    ''' <summary>
    ''' Encodes like HtmlEncode and writes every character beyond ASCII as a numeric entity, so a
    ''' page stays right whatever encoding it is saved in.
    ''' </summary>
    Public Function TextToHtmlConst(ByVal Text As String) As String
        Dim sb As New Text.StringBuilder
        For Each c As Char In HtmlEncode(Text)
            If AscW(c) > 127 Then sb.Append("&#" & AscW(c) & ";") Else sb.Append(c)
        Next
        TextToHtmlConst = sb.ToString
    End Function

    ''' <summary>
    ''' Each line break (CR LF, CR or LF) becomes a &lt;br&gt; tag followed by the same break.
    ''' </summary>
    Public Function ReplaceCRLFWithBR(ByVal Text As String) As String
        ReplaceCRLFWithBR = Text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, "<br>" & vbNewLine)
    End Function

#Region "Enclose"
    Public Function EncloseString(ByVal Value As String, ByVal StartTag As String, ByVal EndTag As String) As String
        EncloseString = StartTag & HtmlEncode(Value) & EndTag
    End Function

    Public Function EncloseInt(ByVal Value As Integer, ByVal StartTag As String, ByVal EndTag As String) As String
        EncloseInt = StartTag & Value.ToString(CultureInfo.InvariantCulture) & EndTag
    End Function

    Public Function EncloseInt(ByVal Value As Integer, ByVal TagName As String) As String
        EncloseInt = EncloseInt(Value, "<" & TagName & ">", "</" & TagName & ">") & vbNewLine
    End Function

    ''' <summary>
    ''' Round-trip format, so every tick and the date's kind come back.
    ''' </summary>
    Public Function EncloseDate(ByVal Value As DateTime, ByVal StartTag As String, ByVal EndTag As String) As String
        EncloseDate = StartTag & Value.ToString("o", CultureInfo.InvariantCulture) & EndTag
    End Function

    Public Function EncloseFloat(ByVal Value As Double, ByVal StartTag As String, ByVal EndTag As String) As String
        EncloseFloat = StartTag & Value.ToString("R", CultureInfo.InvariantCulture) & EndTag
    End Function

    Public Function EncloseBool(ByVal Value As Boolean, ByVal StartTag As String, ByVal EndTag As String) As String
        EncloseBool = StartTag & CStr(Value) & EndTag
    End Function
#End Region

#Region "Extract"
    ''' <summary>
    ''' The decoded text between the first StartTag and the EndTag after it; "" when either is
    ''' missing.
    ''' </summary>
    Public Function ExtractString(ByVal XMLData As String, ByVal StartTag As String, ByVal EndTag As String) As String
        ExtractString = Net.WebUtility.HtmlDecode(ExtractRaw(XMLData, StartTag, EndTag))
    End Function

    ''' <summary>
    ''' 0 when the tags are missing or empty; text that is no number throws.
    ''' </summary>
    Public Function ExtractInt(ByVal XMLData As String, ByVal StartTag As String, ByVal EndTag As String) As Integer
        Dim sValue As String = ExtractRaw(XMLData, StartTag, EndTag).Trim
        ExtractInt = If(sValue = "", 0, Integer.Parse(sValue, CultureInfo.InvariantCulture))
    End Function

    Public Function ExtractInt(ByVal XMLData As String, ByVal TagName As String) As Integer
        ExtractInt = ExtractInt(XMLData, "<" & TagName & ">", "</" & TagName & ">")
    End Function

    ''' <summary>
    ''' DateTime.MinValue when the tags are missing or empty.
    ''' </summary>
    Public Function ExtractDate(ByVal XMLData As String, ByVal StartTag As String, ByVal EndTag As String) As DateTime
        Dim sValue As String = ExtractRaw(XMLData, StartTag, EndTag).Trim
        ExtractDate = If(sValue = "", DateTime.MinValue, DateTime.Parse(sValue, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind))
    End Function

    Public Function ExtractFloat(ByVal XMLData As String, ByVal StartTag As String, ByVal EndTag As String) As Double
        Dim sValue As String = ExtractRaw(XMLData, StartTag, EndTag).Trim
        ExtractFloat = If(sValue = "", 0, Double.Parse(sValue, CultureInfo.InvariantCulture))
    End Function

    ''' <summary>
    ''' True only for "True" in any case; missing tags give False.
    ''' </summary>
    Public Function ExtractBoolean(ByVal XMLData As String, ByVal StartTag As String, ByVal EndTag As String) As Boolean
        ExtractBoolean = String.Equals(ExtractRaw(XMLData, StartTag, EndTag).Trim, "True", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The block from StartTag to its EndTag, both tags included, undecoded; "" when missing.
    ''' </summary>
    Public Function ExtractWithTags(ByVal XMLData As String, ByVal StartTag As String, ByVal EndTag As String) As String
        Dim iStart As Integer = XMLData.IndexOf(StartTag, StringComparison.Ordinal)
        Dim iEnd As Integer

        ExtractWithTags = ""
        If iStart < 0 Then Exit Function
        iEnd = XMLData.IndexOf(EndTag, iStart + StartTag.Length, StringComparison.Ordinal)
        If iEnd < 0 Then Exit Function
        ExtractWithTags = XMLData.Substring(iStart, iEnd + EndTag.Length - iStart)
    End Function

    ''' <summary>
    ''' Splits the undecoded text between StartTag and EndTag at each Separator into Items. The
    ''' separator is dropped, so the piece after the last one holds only what follows it.
    ''' </summary>
    Public Sub ExtractXMLArray(ByVal XMLData As String, ByVal StartTag As String, ByVal EndTag As String, ByVal Separator As String, ByRef Items() As String)
        Items = ExtractRaw(XMLData, StartTag, EndTag).Split(New String() {Separator}, StringSplitOptions.None)
    End Sub

    Private Function ExtractRaw(ByVal XMLData As String, ByVal StartTag As String, ByVal EndTag As String) As String
        Dim sBlock As String = ExtractWithTags(If(XMLData, ""), StartTag, EndTag)

        If sBlock = "" Then
            ExtractRaw = ""
        Else
            ExtractRaw = sBlock.Substring(StartTag.Length, sBlock.Length - StartTag.Length - EndTag.Length)
        End If
    End Function
#End Region
End Class
End Namespace
