' Keeps the collection of clsItem objects inside an <ITEMS> group and loads it from or saves it to
' a text file. LoadDB reads the file and passes the text to CreateFromXML, which clears the list
' and rebuilds it one item at a time. SaveDB has WriteXML serialize every item and writes the file
' only if that succeeds. Resort reorders the list by SortOrder.
Imports LibLorbeto.XMLClasses
Imports System.Text

Public Class clsItems
    Inherits clsGenericBase(Of clsItem)
    Public Const ObjectName = "Items"
    Private XMLOPENGROUP As String = "<" & ObjectName.ToUpper & ">"
    Private XMLCLOSEGROUP As String = "</" & ObjectName.ToUpper & ">"
    Private mvarCurrentFilename As String = ""

    Public Function ItemByID(ID As Integer) As yNotes.clsItem
        Return MyBase.ByID(ID)
    End Function
    Public Function ItemByIndex(Index As Integer) As yNotes.clsItem
        Return MyBase.ByIndex(Index)
    End Function
    Public ReadOnly Property OpenGroupTag As String
        Get
            Return XMLOPENGROUP
        End Get
    End Property
    Public ReadOnly Property CloseGroupTag As String
        Get
            Return XMLCLOSEGROUP
        End Get
    End Property

    ''' <summary>
    ''' AddedToProject is set only when the base collection accepts the item. A refusal returns
    ''' False and leaves the flag unchanged.
    ''' </summary>
    Public Function AddItem(ByRef Item As yNotes.clsItem) As Boolean
        If MyBase.Added(Item) Then
            Item.AddedToProject = True
            AddItem = True
        Else
            AddItem = False
        End If
    End Function

    Public Sub RemoveItemByID(ID As Integer)
        ' A missing ID is logged instead of being passed to the base removal.
        If MyBase.IDUsed(ID) Then
            MyBase.RemoveByID(ID)
        Else
            LibLorbetoWin.Globals.modGlobals.cLog.AddAction("Tried to remove Item ID " & ID & " but it's not in the project.")
        End If
    End Sub

    Public Sub RemoveItemByIndex(Index As Integer)
        MyBase.RemoveByIndex(Index)
    End Sub
    Public Function CreateFromXML(XMLData As String) As Boolean
        On Error GoTo ErrorHandler
        Dim MeOK As Boolean = True
        Dim I As Integer
        Dim aryXML As String()
        MyBase.Clear()
        ReDim aryXML(1)
        Dim tmpItem As New clsItem
        ' Splits the text into one string per item, bounded by the group tags and ending at each
        ' </ITEM>. tmpItem is used here only for its tags.
        LibLorbetoWin.Globals.modGlobals.cXML.ExtractXMLArray(XMLData, OpenGroupTag, CloseGroupTag, tmpItem.CloseTag, aryXML)

        For I = 0 To UBound(aryXML)
            ' Pieces without an <ITEM> tag are skipped; the match ignores case.
            If InStr(1, aryXML(I), tmpItem.OpenTag, CompareMethod.Text) > 0 Then
                tmpItem = New clsItem
                tmpItem.CreateFromXML(aryXML(I))
                ' An item saved without an order takes its position instead, so the third piece
                ' gets SortOrder 3.
                If tmpItem.SortOrder = 0 Then tmpItem.SortOrder = I + 1
                ' The first refusal stops the load and returns False, and the items added before
                ' it remain.
                If Not Me.AddItem(tmpItem) Then
                    MeOK = False
                    LibLorbetoWin.Globals.modGlobals.cLog.AddAction("Unable to add Item " & tmpItem.Title & " to project.")
                    Return MeOK
                End If
            End If
        Next I
        aryXML = Nothing
        Return MeOK
ErrorHandler:
        LibLorbetoWin.Globals.modGlobals.cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Return False
    End Function

    Public Function WriteXML(ByRef SBP As StringBuilder) As Boolean
        On Error GoTo ErrorHandler
        Dim MeOK As Boolean = True
        SBP.AppendLine(vbTab & OpenGroupTag)
        Dim tmpItem As clsItem
        For Each tmpItem In Me
            SBP.AppendLine(tmpItem.DataAsXML)
        Next
        SBP.AppendLine(vbTab & CloseGroupTag)
Exit_Function:
        Return MeOK
ErrorHandler:
        MeOK = False
        LibLorbetoWin.Globals.modGlobals.cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        ' Resume Next carries on after a failed step, so the output is still written but the
        ' function returns False.
        Resume Next
    End Function

    Public Sub Resort()
        ' StillToSort ends up True only after a pass that made no moves, which ends the loop.
        Dim StillToSort As Boolean, tI As clsItem, tI2 As clsItem, I As Integer
        Do
            StillToSort = True
            ' An out-of-order pair is fixed by removing the later item and reinserting it at index
            ' I, ahead of its neighbour. Orders 3,1,2 become 1,3,2 and then 1,2,3 in the first
            ' pass, and the second pass confirms the order.
            For I = 1 To MyBase.Count - 1
                tI = ByIndex(I)
                tI2 = ByIndex(I + 1)
                If tI2.SortOrder < tI.SortOrder Then
                    StillToSort = False
                    RemoveByID(tI2.ID)
                    ' If reinsertion fails, the item is appended back so it is not lost, and
                    ' sorting stops with the list only partly ordered.
                    If Not MyBase.Inserted(tI2, I) Then
                        AddItem(tI2)
                        LibLorbetoWin.Globals.modGlobals.cLog.AddAction("Error while sorting Items - could not put " & tI2.Title & " back.")
                        Exit Sub
                    End If
                End If
            Next I
        Loop Until StillToSort
    End Sub
    Public Function LoadDB(Filename As String) As Boolean
        Dim strIn As String = ""
        ' The filename is recorded before reading, even if the load then fails.
        mvarCurrentFilename = Filename
        LibLorbetoWin.Globals.modGlobals.cFile.ReadTextAuto(Filename, strIn, True)
        Return CreateFromXML(strIn)
    End Function
    Public Function SaveDB(Filename As String) As Boolean
        Dim MeOK As Boolean = True
        Try
            Dim SBP As New StringBuilder
            ' The filename is recorded only after the XML has been built. An exception while
            ' writing makes the result False.
            If WriteXML(SBP) Then
                mvarCurrentFilename = Filename
                LibLorbetoWin.Globals.modGlobals.cFile.WriteTextFile(Filename, SBP.ToString, True)
            Else
                MeOK = False
            End If
        Catch ex As Exception
            MeOK = False
        End Try
        Return MeOK
    End Function
End Class
