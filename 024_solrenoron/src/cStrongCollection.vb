''' <summary>
''' Items of one type kept in the order added, found by position (from 0) or by key. A missing key
''' gives Nothing.
''' </summary>
Public Class cStrongCollection(Of T)
    ''' <summary>
    ''' keys and items stay parallel: the key at each position belongs to the item at that position,
    ''' which lets Remove find an item's position through its key.
    ''' </summary>
    Private items As New List(Of T)
    Private keys As New List(Of String)
    Private index As New Dictionary(Of String, T)

    Default Public ReadOnly Property Item(ByVal position As Integer) As T
        Get
            Return items(position)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal key As String) As T
        Get
            Dim value As T = Nothing
            index.TryGetValue(key, value)
            Return value
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return items.Count
        End Get
    End Property

    Public Sub Add(ByVal key As String, ByVal value As T)
        ' Dictionary.Add throws on a duplicate key before either list changes, so a failed Add
        ' leaves all three stores in step.
        index.Add(key, value)
        keys.Add(key)
        items.Add(value)
    End Sub

    Public Sub Remove(ByVal key As String)
        ' Linear search over keys; an absent key returns without changing anything.
        Dim position As Integer = keys.IndexOf(key)
        If position < 0 Then Return
        index.Remove(key)
        keys.RemoveAt(position)
        items.RemoveAt(position)
    End Sub

    Public Sub Clear()
        index.Clear()
        keys.Clear()
        items.Clear()
    End Sub
End Class
