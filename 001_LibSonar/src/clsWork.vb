' Holds one work's fields and turns them into and out of a tagged text block. DataAsXML writes
' each field between its own start and end tags inside a <WORK> element using the shared cHtml
' helper. CreateFromXML calls Clear first, then reads the same tags back. Failures in either
' direction are logged through cLog.AddAction with the current method. The caller then gets an
' empty string or a partly filled object instead of an exception. clsWorks builds its <WORKS> list
' out of these blocks.
Imports System.Reflection
Imports LibLorbeto.Globals
Imports LibLorbeto
Public Class clsWork
    'used to store a single work for VART to "remember" so it can submit these works in one go
    'does not store any relationship to the actual work itsel
    'V2 is responsible for calculating thata at runtime
    'in VART we simply store what the user tell us to remember.

    Private cHtml As New XMLClasses.clsXml

    ''' <summary>
    ''' -1 marks a work with no ID yet; clsWorks.AddWork replaces any IDCode of zero or below with a
    ''' generated one.
    ''' </summary>
    Private mvarIDCode As Integer = -1
    ''' <summary>
    ''' A new work starts titled "Unknown", but Clear sets the title to an empty string instead.
    ''' </summary>
    Private mvarTitle As String = "Unknown"
    Private mvarComments As String = ""
    Private mvarDescription As String = ""
    Private mvarGenre As String = ""
    Private mvarWords As String = ""
    Private mvarTrunked As Boolean = False
    Private mvarFilename As String = ""
    Private mvarImagefile As String = ""
    ''' <summary>
    ''' EverSold and EverPublished are neither written by DataAsXML nor read by CreateFromXML, so
    ''' after an XML round trip they come back as False.
    ''' </summary>
    Private mvarEverSold As Boolean
    Private mvarEverPublished As Boolean

    Public Property EverSold() As Boolean
        Get
            EverSold = mvarEverSold
        End Get
        Set(ByVal value As Boolean)
            mvarEverSold = value
        End Set
    End Property

    Public Property EverPublished() As Boolean
        Get
            EverPublished = mvarEverPublished
        End Get
        Set(ByVal value As Boolean)
            mvarEverPublished = value
        End Set
    End Property

    Public Property Trunked() As Boolean
        Get
            Trunked = mvarTrunked
        End Get
        Set(ByVal value As Boolean)
            mvarTrunked = value
        End Set
    End Property

    Public Property Words() As String
        Get
            Words = mvarWords
        End Get
        Set(ByVal value As String)
            mvarWords = value
        End Set
    End Property

    Public Property ImageFile() As String
        Get
            ImageFile = mvarImagefile
        End Get
        Set(ByVal value As String)
            mvarImagefile = value
        End Set
    End Property

    Public Property Filename() As String
        Get
            Filename = mvarFilename
        End Get
        Set(ByVal value As String)
            mvarFilename = value
        End Set
    End Property

    Public Property Genre() As String
        Get
            Genre = mvarGenre
        End Get
        Set(ByVal value As String)
            mvarGenre = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = mvarDescription
        End Get
        Set(ByVal value As String)
            mvarDescription = value
        End Set
    End Property

    Public Property IDCode() As Integer
        Get
            IDCode = mvarIDCode
        End Get
        Set(ByVal value As Integer)
            mvarIDCode = value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Comments = mvarComments
        End Get
        Set(ByVal value As String)
            mvarComments = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Title = mvarTitle
        End Get
        Set(ByVal value As String)
            mvarTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Resets the ID to -1 and the text and flag fields to empty or False; Filename and ImageFile
    ''' keep their current values.
    ''' </summary>
    Public Sub Clear()
        mvarIDCode = -1
        mvarTitle = ""
        mvarComments = ""
        mvarDescription = ""
        mvarGenre = ""
        mvarTrunked = False
        mvarWords = ""
        mvarEverPublished = False
        mvarEverSold = False
    End Sub

    ''' <summary>
    ''' Emits the block with the &lt;WORK&gt; tags indented by one tab and most fields by two.
    ''' IDCode is written as a bare number, and the other fields go through cHtml's Enclose helpers.
    ''' On any exception the error is logged and an empty string is returned, which
    ''' clsWorks.DataAsXML then appends as a blank line.
    ''' </summary>
    Public Function DataAsXML() As String
        Try
            Dim sb As New System.Text.StringBuilder
            Dim Tabs As String = vbTab & vbTab
            sb.AppendLine(vbTab & "<WORK>")
            sb.AppendLine(Tabs + "<IDCode>" & mvarIDCode & "</IDCode>")
            sb.AppendLine(Tabs + cHtml.EncloseBool(mvarTrunked, "<Trunked>", "</Trunked>"))
            sb.AppendLine(Tabs + cHtml.EncloseString(mvarTitle, "<Title>", "</Title>"))
            sb.AppendLine(cHtml.EncloseString(mvarDescription, "<Description>", "</Description>"))
            sb.AppendLine(Tabs + cHtml.EncloseString(mvarGenre, "<Genre>", "</Genre>"))
            sb.AppendLine(Tabs + cHtml.EncloseString(mvarFilename, "<Filename>", "</Filename>"))
            sb.AppendLine(Tabs + cHtml.EncloseString(mvarImagefile, "<ImageFile>", "</ImageFile>"))
            sb.AppendLine(Tabs + cHtml.EncloseString(mvarWords, "<Words>", "</Words>"))
            sb.AppendLine(Tabs + cHtml.EncloseString(mvarComments, "<Comments>", "</Comments>"))
            sb.AppendLine(vbTab & "</WORK>")
            DataAsXML = sb.ToString
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            DataAsXML = ""
        End Try
    End Function

    ''' <summary>
    ''' Clear runs first, so if an extraction throws partway, the error is logged and the fields
    ''' Clear resets that were not yet read keep their cleared values rather than data from an
    ''' earlier load.
    ''' </summary>
    Public Sub CreateFromXML(ByVal XMLData As String)
        Try
            Clear()
            mvarIDCode = cHtml.ExtractInt(XMLData, "<IDCode>", "</IDCode>")
            mvarTrunked = cHtml.ExtractBoolean(XMLData, "<Trunked>", "</Trunked>")
            mvarTitle = cHtml.ExtractString(XMLData, "<Title>", "</Title>")
            mvarDescription = cHtml.ExtractString(XMLData, "<Description>", "</Description>")
            mvarGenre = cHtml.ExtractString(XMLData, "<Genre>", "</Genre>")
            mvarWords = cHtml.ExtractString(XMLData, "<Words>", "</Words>")
            mvarFilename = cHtml.ExtractString(XMLData, "<Filename>", "</Filename>")
            mvarImagefile = cHtml.ExtractString(XMLData, "<ImageFile>", "</ImageFile>")
            mvarComments = cHtml.ExtractString(XMLData, "<Comments>", "</Comments>")
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)

        End Try
    End Sub
End Class
