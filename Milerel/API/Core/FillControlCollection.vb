Namespace API.Core
    ''' <summary>
    ''' Holds FillControlItem entries sorted by property path, alongside a parallel list of the
    ''' paths that is binary-searched ignoring case. The two lists must keep the same order and
    ''' length.
    ''' </summary>
    <Serializable()> _
    Public Class FillControlCollection
        Inherits System.Collections.CollectionBase

        ''' <summary>
        ''' Sorted PropertyPath strings. Position i here always matches item i in the base list,
        ''' which lets IndexOf search this list alone.
        ''' </summary>
        Private _Index As New ArrayList
        Private _Comparer As New System.Collections.CaseInsensitiveComparer
        Private _Schema As Schema
        Private _BusinessContext As BusinessContext

        Public Sub New(Schema As Schema, businessContext As BusinessContext)
            MyBase.New()
            _Schema = Schema
            _BusinessContext = businessContext
        End Sub

        Public Default ReadOnly Property Item(Index As Integer) As FillControlItem
            Get
                If Index >= 0 AndAlso Index < MyBase.List.Count Then
                    Return DirectCast(MyBase.List(Index), FillControlItem)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' A missing path is created and inserted, so this getter can change the collection. For
        ''' example, reading "Orders" on an empty collection adds one item at position 0 and returns
        ''' it.
        ''' </summary>
        Public Default ReadOnly Property Item(PropertyPath As String) As FillControlItem
            Get
                Dim intIndex As Integer = IndexOf(PropertyPath)
                If intIndex < 0 Then intIndex = Add(PropertyPath)
                Return Item(intIndex)
            End Get
        End Property

        Public ReadOnly Property Schema() As Schema
            Get
                Return _Schema
            End Get
        End Property
        ''' <summary>
        ''' Adding a path that already exists (ignoring case) replaces the item in place. The index
        ''' keeps its entry because the key is equal.
        ''' </summary>
        Public Function Add(Item As FillControlItem) As Integer

            Dim Index As Integer = IndexOf(Item.PropertyPath)
            If Index >= 0 Then
                MyBase.List(Index) = Item
            Else
                ' BinarySearch returns a negative value when the key is not found. For example,
                ' with paths "A" and "C", searching "B" gives -2, and Not -2 is 1, so "B" is
                ' inserted between them in both lists.
                Index = Not Index ' complement of the index is the location where this element should be inserted
                MyBase.List.Insert(Index, Item)
                _Index.Insert(Index, Item.PropertyPath)
            End If
            Return Index
        End Function

        Public Function Add(PropertyPath As String) As Integer
            Return Add(New FillControlItem(Me.Schema, _BusinessContext, PropertyPath))
        End Function

        Public Sub Remove(PropertyPath As String)
            Dim Index As Integer = IndexOf(PropertyPath)
            If Index >= 0 Then
                ' Removing from the base list raises OnRemoveComplete, which drops the matching
                ' path from _Index at the same position.
                MyBase.List.RemoveAt(Index)
            End If
        End Sub

        Public Sub Remove(Item As FillControlItem)
            Me.Remove(Item.PropertyPath)
        End Sub

        Public Function Contains(PropertyPath As String) As Boolean
            Return IndexOf(PropertyPath) >= 0
        End Function

        Public Function IndexOf(PropertyPath As String) As Integer
            Return _Index.BinarySearch(PropertyPath, _Comparer)
        End Function

        Protected Overrides Sub OnClearComplete()
            _Index.Clear()
        End Sub

        ''' <summary>
        ''' Keeps _Index aligned with every removal through the base list, including RemoveAt called
        ''' through CollectionBase.
        ''' </summary>
        Protected Overrides Sub OnRemoveComplete(index As Integer, value As Object)
            _Index.RemoveAt(index)
        End Sub
    End Class
End Namespace
