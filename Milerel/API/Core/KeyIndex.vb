Namespace API.Core

    ''' <summary>
    ''' Pairs a key with a list position. ToString returns the key, which lets the comparer set an
    ''' entry against a plain string key.
    ''' </summary>
    Public Structure IndexEntry
        Public Key As String
        Public Pointer As Integer
        Public Sub New(ByVal Key As String, ByVal Pointer As Integer)
            Me.Key = Key
            Me.Pointer = Pointer
        End Sub
        Public Overrides Function ToString() As String
            Return Key
        End Function
    End Structure
    Public Class IndexEntryComparer
        Implements IComparer

        Private _Comparer As New System.Collections.CaseInsensitiveComparer
        ''' <summary>
        ''' Both sides are turned into text with ToString, with Nothing read as "". So BinarySearch
        ''' with a string key over IndexEntry elements compares keys ignoring case.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim first As String
            If x Is Nothing Then
                first = ""
            Else
                first = x.ToString
            End If
            Dim second As String
            If y Is Nothing Then
                second = ""
            Else
                second = y.ToString
            End If

            Return _Comparer.Compare(first, second)
        End Function
    End Class

    ''' <summary>
    ''' A sorted ArrayList of IndexEntry values mapping keys to positions, searched by binary search
    ''' ignoring case.
    ''' </summary>
    Public Class KeyIndex
        Private _InnerList As New ArrayList
        Private _Comparer As New IndexEntryComparer
        Default Public ReadOnly Property Item(ByVal Key As String) As Integer
            Get
                ' A missing key gives -1 rather than throwing.
                Dim Index As Integer = IndexOf(Key)
                If Index >= 0 Then
                    Return DirectCast(Me._InnerList(Index), IndexEntry).Pointer
                Else
                    Return -1
                End If
            End Get
        End Property

        Public Sub Add(ByVal Key As String, ByVal Pointer As Integer)
            Dim Index As Integer = IndexOf(Key)
            ' A key that already exists, ignoring case, is overwritten, so keys stay unique and
            ' the stored spelling becomes the new one.
            If Index >= 0 Then
                Me._InnerList(Index) = New IndexEntry(Key, Pointer)
            Else
                ' The complement of the negative search result is the insertion point, which keeps
                ' the list sorted.
                Index = Not Index
                Me._InnerList.Insert(Index, New IndexEntry(Key, Pointer))
            End If
        End Sub

        Public Sub Remove(ByVal Key As String)
            Dim Index As Integer = IndexOf(Key)
            If Index >= 0 Then
                Me._InnerList.RemoveAt(Index)
            End If
        End Sub

        Public Sub Clear()
            Me._InnerList.Clear()
        End Sub

        Public Function Contains(ByVal Key As String) As Boolean
            Return (IndexOf(Key) >= 0)
        End Function

        ''' <summary>
        ''' The result is negative when the key is absent, and its complement is where that key
        ''' would be inserted.
        ''' </summary>
        Private Function IndexOf(ByVal Key As String) As Integer
            Return Me._InnerList.BinarySearch(Key, Me._Comparer)
        End Function
    End Class

End Namespace
