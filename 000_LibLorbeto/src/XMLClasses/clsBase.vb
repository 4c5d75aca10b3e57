Namespace XMLClasses
''' <summary>
''' The fields every stored object has (ID, Title, DescText, SortOrder) and their lines of XML;
''' the classes built on it write and read their own fields after these.
''' </summary>
Public Class clsBase
    Public ID As Integer
    Public Title As String = ""
    Public DescText As String = ""
    Public SortOrder As Integer
    Private mvarXML As New clsXml

    Public Sub BaseClear()
        ID = 0
        Title = ""
        DescText = ""
        SortOrder = 0
    End Sub

    ''' <summary>
    ''' One tab-indented line per field, in the tags ID, TITLE, DESCTEXT and SORTORDER.
    ''' </summary>
    Public Function BaseDataAsXML() As String
        BaseDataAsXML = vbTab & mvarXML.EncloseInt(ID, "ID") &
            vbTab & mvarXML.EncloseString(Title, "<TITLE>", "</TITLE>") & vbNewLine &
            vbTab & mvarXML.EncloseString(DescText, "<DESCTEXT>", "</DESCTEXT>") & vbNewLine &
            vbTab & mvarXML.EncloseInt(SortOrder, "SORTORDER")
    End Function

    ''' <summary>
    ''' Reads the fields back from the text BaseDataAsXML wrote; False when the text cannot be read.
    ''' </summary>
    Public Function BaseCreateFromXML(ByVal XMLData As String) As Boolean
        Try
            ID = mvarXML.ExtractInt(XMLData, "ID")
            Title = mvarXML.ExtractString(XMLData, "<TITLE>", "</TITLE>")
            DescText = mvarXML.ExtractString(XMLData, "<DESCTEXT>", "</DESCTEXT>")
            SortOrder = mvarXML.ExtractInt(XMLData, "SORTORDER")
            BaseCreateFromXML = True
        Catch ex As Exception
            Globals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            BaseCreateFromXML = False
        End Try
    End Function
End Class
End Namespace
