' Keeps a keyed list of clsWork objects, each stored under ID_PREFIX joined to its IDCode, so a
' work can be found or removed by ID. The whole list converts to and from a <WORKS> block.
' CreateFromXML rebuilds each work through clsWork.CreateFromXML and AddWork, while DataAsXML
' writes the works back in index order.
Imports System.Reflection
Imports LibLorbeto.Globals
Imports LibLorbeto
Public Class clsWorks
    Implements System.Collections.IEnumerable

    'this holds all of the works a UserProfile owns
    Private cXML As New XMLClasses.clsXml

    Private Works As New clsCollection(Of clsWork)

    Public ReadOnly Property Count() As Integer
        Get
            Count = Works.Count
        End Get
    End Property

    ''' <summary>
    ''' Looks up by key, e.g. ID 42 becomes "ID_42". An unknown ID returns a new detached work that
    ''' is not added to the list, so changes to it are not kept.
    ''' </summary>
    Default Public ReadOnly Property WorkByID(ByVal IDCode As Integer) As clsWork
        Get
            If WorkIDUsed(IDCode) Then
                WorkByID = Works.Item(ID_PREFIX & IDCode)
            Else
               WorkByID = New clsWork
                WorkByID.Title = "Unknown"
            End If
        End Get
    End Property

    Public ReadOnly Property WorkByIndex(ByVal Index As Integer) As clsWork
        Get
            If Index > Works.Count Then
                WorkByIndex = New clsWork
            Else
                WorkByIndex = Works.Item(Index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' A work with IDCode zero or below, such as a new clsWork at -1, first gets a generated ID set
    ''' on the caller's own object.
    ''' </summary>
    Public Sub AddWork(ByRef Work As clsWork)

        'if the ID has not be generated generate one
        If Work.IDCode <= 0 Then Work.IDCode = GenerateID()

        Works.Add(Work, ID_PREFIX & Work.IDCode, Nothing, Nothing)
    End Sub

    Public Sub RemoveWorkByID(ByVal IDCode As Integer)
        If WorkIDUsed(IDCode) = True Then Works.Remove(ID_PREFIX & IDCode)
    End Sub

    Public Sub RemoveWorkByIndex(ByVal Index As Integer)
        If Works.Count >= Index Then Works.Remove(Index)
    End Sub

    Public Sub Clear()
        Works.Clear()
    End Sub

    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Dim bRet As Boolean = True

        Try
            Clear()
            ' ArrStr starts as a one-element "dummy" array and is handed to ExtractXMLArray; the
            ' case-insensitive <WORK> test below skips any piece without an opening tag.
            Dim ArrStr() As String = Split("dummy", ",")
            cXML.ExtractXMLArray(XMLData, "<WORKS>", "</WORKS>", "</WORK>", ArrStr)
            Dim Work As clsWork
            For i As Integer = 0 To ArrStr.Length - 1
                If InStr(1, ArrStr(i), "<WORK>", CompareMethod.Text) > 0 Then
                    Work = New clsWork
                    Work.CreateFromXML(ArrStr(i))
                    AddWork(Work)
                End If
            Next i
            ArrStr = Nothing
        Catch ex As Exception
            ' Works added before the failure stay in the list even though False is returned.
            bRet = False
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try

        Return bRet
    End Function

    Public Function DataAsXML() As String
        Try
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine(vbTab & "<WORKS>")
            Dim lngCount As Integer = Works.Count
            ' Runs over indexes 1 to Count, the same 1-based range that WorkByIndex checks
            ' against.
            For i As Integer = 1 To lngCount
                sb.AppendLine(WorkByIndex(i).DataAsXML)
            Next i
            sb.AppendLine(vbTab & "</WORKS>")
            DataAsXML = sb.ToString
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            DataAsXML = ""
        End Try
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        'so that the class can be used with for ... each
        GetEnumerator = Works.GetEnumerator
    End Function

    ''' <summary>
    ''' Draws random IDs until one is not already a key, so each generated ID is unique among the
    ''' stored works.
    ''' </summary>
    Private Function GenerateID() As Integer
        Dim lngRandID As Integer
        Do
            lngRandID = RandomIDCode()
        Loop Until WorkIDUsed(lngRandID) = False
        GenerateID = lngRandID
    End Function

    Public Function WorkIDUsed(ByVal ID As Integer) As Boolean
        WorkIDUsed = Works.Contains(ID_PREFIX & ID)
    End Function

End Class
