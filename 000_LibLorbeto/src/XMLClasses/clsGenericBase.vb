Namespace XMLClasses
''' <summary>
''' A list of stored objects, each known by an ID that no other item of the list holds. Positions
''' run from 1 to Count.
''' </summary>
Public Class clsGenericBase(Of T As clsBase)
    Implements IEnumerable(Of T)

    Private mvarItems As New List(Of T)

    Public ReadOnly Property Count() As Integer
        Get
            Count = mvarItems.Count
        End Get
    End Property

    Public Function ByIndex(ByVal Index As Integer) As T
        ByIndex = mvarItems(Index - 1)
    End Function

    ''' <summary>
    ''' Nothing when no item holds the ID.
    ''' </summary>
    Public Function ByID(ByVal ID As Integer) As T
        ByID = mvarItems.Find(Function(x) x.ID = ID)
    End Function

    Public Function IDUsed(ByVal ID As Integer) As Boolean
        IDUsed = mvarItems.Exists(Function(x) x.ID = ID)
    End Function

    Public Function Added(ByVal Item As T) As Boolean
        Added = Inserted(Item, mvarItems.Count + 1)
    End Function

    ''' <summary>
    ''' Puts Item at the 1-based position Index. An item whose ID the list already holds is refused
    ''' (False); an item with ID 0 gets one more than the highest ID in the list.
    ''' </summary>
    Public Function Inserted(ByVal Item As T, ByVal Index As Integer) As Boolean
        If IDUsed(Item.ID) Then Return False
        If Item.ID = 0 Then Item.ID = If(mvarItems.Count = 0, 1, mvarItems.Max(Function(x) x.ID) + 1)
        mvarItems.Insert(Index - 1, Item)
        Return True
    End Function

    Public Sub RemoveByID(ByVal ID As Integer)
        mvarItems.RemoveAll(Function(x) x.ID = ID)
    End Sub

    Public Sub RemoveByIndex(ByVal Index As Integer)
        mvarItems.RemoveAt(Index - 1)
    End Sub

    Public Sub Clear()
        mvarItems.Clear()
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        GetEnumerator = mvarItems.GetEnumerator
    End Function

    Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumeratorUntyped = mvarItems.GetEnumerator
    End Function
End Class
End Namespace
