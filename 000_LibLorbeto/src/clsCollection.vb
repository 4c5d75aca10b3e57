''' <summary>
''' A typed collection in the manner of the VB Collection: positions run from 1 to Count, and an
''' item may carry a key (compared without case) by which it is found and removed.
''' </summary>
Public Class clsCollection(Of T)
    Implements IEnumerable(Of T)

    Private mvarItems As New List(Of T)
    Private mvarKeys As New List(Of String)

    Public ReadOnly Property Count() As Integer
        Get
            Count = mvarItems.Count
        End Get
    End Property

    Public ReadOnly Property FirstIndex() As Integer
        Get
            FirstIndex = 1
        End Get
    End Property

    Public ReadOnly Property LastIndex() As Integer
        Get
            LastIndex = mvarItems.Count
        End Get
    End Property

    ''' <summary>
    ''' Index is 1-based; outside 1 to Count throws ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As T
        Get
            Item = mvarItems(Index - 1)
        End Get
    End Property

    ''' <summary>
    ''' An unknown key throws KeyNotFoundException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Key As String) As T
        Get
            Item = mvarItems(PositionOfKey(Key, True))
        End Get
    End Property

    Public Function ByKey(ByVal Key As String) As T
        ByKey = Item(Key)
    End Function

    ''' <summary>
    ''' A key already in use throws ArgumentException. Before and After (a 1-based position or a
    ''' key) place the item; with neither it goes to the end.
    ''' </summary>
    Public Sub Add(ByVal NewItem As T, Optional ByVal Key As String = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
        Dim iPos As Integer = mvarItems.Count

        If Key IsNot Nothing AndAlso Contains(Key) Then Throw New ArgumentException("Key already in use: " & Key)
        If Before IsNot Nothing Then
            iPos = PositionOf(Before)
        ElseIf After IsNot Nothing Then
            iPos = PositionOf(After) + 1
        End If
        mvarItems.Insert(iPos, NewItem)
        mvarKeys.Insert(iPos, Key)
    End Sub

    Public Sub Remove(ByVal Index As Integer)
        mvarItems.RemoveAt(Index - 1)
        mvarKeys.RemoveAt(Index - 1)
    End Sub

    Public Sub Remove(ByVal Key As String)
        Remove(PositionOfKey(Key, True) + 1)
    End Sub

    Public Function Contains(ByVal Key As String) As Boolean
        Contains = (PositionOfKey(Key, False) >= 0)
    End Function

    Public Sub Clear()
        mvarItems.Clear()
        mvarKeys.Clear()
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        GetEnumerator = mvarItems.GetEnumerator
    End Function

    Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumeratorUntyped = mvarItems.GetEnumerator
    End Function

    ''' <summary>
    ''' 0-based position of a 1-based position or a key.
    ''' </summary>
    Private Function PositionOf(ByVal IndexOrKey As Object) As Integer
        If TypeOf IndexOrKey Is String Then
            PositionOf = PositionOfKey(CStr(IndexOrKey), True)
        Else
            PositionOf = CInt(IndexOrKey) - 1
        End If
    End Function

    Private Function PositionOfKey(ByVal Key As String, ByVal MustExist As Boolean) As Integer
        PositionOfKey = mvarKeys.FindIndex(Function(k) String.Equals(k, Key, StringComparison.OrdinalIgnoreCase))
        If PositionOfKey < 0 And MustExist Then Throw New KeyNotFoundException("No item with key: " & Key)
    End Function
End Class
