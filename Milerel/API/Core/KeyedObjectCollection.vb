Namespace API.Core
    ' The collection class maintains an index for efficient lookups
    Public Class KeyedObjectCollection
        Inherits CollectionBase
        Implements IKeyedObjectCollection

        ''' <summary>
        ''' Maps each item's key to its current position in the inner list.
        ''' </summary>
        Private _KeyIndex As New KeyIndex
        Public Function Contains(ByVal Key As String) As Boolean Implements IKeyedObjectCollection.Contains
            Return (Me.IndexOf(Key) >= 0)
        End Function


        Public Function IndexOf(ByVal Key As String) As Integer Implements IKeyedObjectCollection.IndexOf
            ' Gives -1 when the key is absent, through KeyIndex.
            Return Me._KeyIndex(Key)
        End Function


        Protected Overrides Sub OnClearComplete()
            Me._KeyIndex.Clear()
        End Sub
        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            Me._KeyIndex.Add(DirectCast(value, IKeyedObject).Key, index)
            ' Appending at the end adds a single index entry. An insert anywhere else shifts later
            ' items, so the whole index is rebuilt: inserting at 0 into three items renumbers all
            ' four.
            If index < Me.InnerList.Count - 1 Then Me.RebuildKeyIndex()
        End Sub
        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            Me._KeyIndex.Remove(DirectCast(value, IKeyedObject).Key)
            ' Only removing the last item avoids a rebuild, because any other removal shifts the
            ' positions that follow it.
            If index < Me.InnerList.Count Then Me.RebuildKeyIndex()
        End Sub
        Private Sub RebuildKeyIndex()
            Me._KeyIndex.Clear()
            For i As Integer = 0 To Me.InnerList.Count - 1
                Me._KeyIndex.Add(DirectCast(Me.InnerList(i), IKeyedObject).Key, i)
            Next
        End Sub
        Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            ' The old key is upper-cased and compared with the new key as given. The index entry
            ' is swapped unless the new key equals the old key in upper case.
            If DirectCast(oldValue, IKeyedObject).Key.ToUpper <> DirectCast(newValue, IKeyedObject).Key Then
                Me._KeyIndex.Remove(DirectCast(oldValue, IKeyedObject).Key)
                Me._KeyIndex.Add(DirectCast(newValue, IKeyedObject).Key, index)
            End If
        End Sub
    End Class
End Namespace
