' Keeps named child collections. ChildItem pairs a string key with a BusinessObjectCollection, and
' ChildItems stores these pairs in insertion order and finds them by key without regard to case.
' Every lookup is a linear scan of the list. Add skips a key that is already present, so keys
' added through it stay unique under case-insensitive comparison.
Namespace API.Core
    <Serializable()> _
    Public Class ChildItem
        Private _Key As String
        Private _Value As BusinessObjectCollection

        Protected Sub New()
        End Sub

        Public Sub New(ByVal Key As String, ByVal Value As BusinessObjectCollection)
            Me.New()
            _Key = Key
            _Value = Value
        End Sub

        Public ReadOnly Property Key() As String
            Get
                Key = _Key
            End Get
        End Property

        Public ReadOnly Property Value() As BusinessObjectCollection
            Get
                Value = _Value
            End Get
        End Property
    End Class

    <Serializable()> _
    Public Class ChildItems(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of ChildItem)

        Public Sub Add(ByVal Key As String, ByVal Value As BusinessObjectCollection)
            ' Keys are compared upper-cased, so adding "Orders" after "ORDERS" does nothing and
            ' the first value is kept.
            If Not Me.ContainsKey(Key) Then
                MyBase.Add(New ChildItem(Key, Value))
            End If
        End Sub

        ''' <summary>
        ''' A Nothing Key argument fails at ToUpper instead of returning False.
        ''' </summary>
        Public Function Contains(ByVal Key As String) As Boolean
            For Each boc In Me.Items
                If boc.Key.ToUpper = Key.ToUpper Then
                    Return True
                End If
            Next
            Return False
        End Function

        Public Function ContainsKey(ByVal Key As String) As Boolean
            Return Contains(Key)
        End Function
        ''' <summary>
        ''' Removes only the first match. Exit For also ends the enumeration right after the list is
        ''' changed.
        ''' </summary>
        Public Overloads Sub Remove(ByVal Key As String)
            For Each boc In Me.Items
                If boc.Key.ToUpper = Key.ToUpper Then
                    MyBase.Remove(boc)
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns Nothing when no key matches, so callers must test the result instead of catching
        ''' an exception.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal Key As String) As BusinessObjectCollection
            Get
                For Each boc In Me.Items
                    If boc.Key.ToUpper = Key.ToUpper Then
                        Return boc.Value
                    End If
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Builds a new ArrayList in insertion order on each read, so changing the returned list
        ''' leaves this collection as it was; Values works the same way.
        ''' </summary>
        Public ReadOnly Property Keys() As System.Collections.ArrayList
            Get
                Dim arr As New System.Collections.ArrayList()
                For Each boc In Me.Items
                    arr.Add(boc.Key)
                Next
                Return arr
            End Get
        End Property

        Public ReadOnly Property Values() As System.Collections.ArrayList
            Get
                Dim arr As New System.Collections.ArrayList()
                For Each boc In Me.Items
                    arr.Add(boc.Value)
                Next
                Return arr
            End Get
        End Property

    End Class
End Namespace
