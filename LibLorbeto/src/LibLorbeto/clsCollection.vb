Namespace LibLorbeto
    ''' <summary>
    ''' A typed list numbered from 1, like the VB Collection.
    ''' </summary>
    Public Class clsCollection(Of T)
        Implements IEnumerable(Of T)
        Private Items As New List(Of T)

        Default Public ReadOnly Property Item(ByVal Index As Integer) As T
            Get
                ' Index counts from 1, so Item(1) reads Items(0); an Index of 0 or above Count
                ' throws from the list's indexer.
                Return Items(Index - 1)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Sub Add(ByVal NewItem As T)
            Items.Add(NewItem)
        End Sub

        Public Sub Clear()
            Items.Clear()
        End Sub

        ''' <summary>
        ''' For Each gives the items in the order Add put them in.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return Items.GetEnumerator()
        End Function

        ''' <summary>
        ''' The untyped enumerator hands on the same list enumerator, so untyped loops see the same
        ''' order.
        ''' </summary>
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class
End Namespace
