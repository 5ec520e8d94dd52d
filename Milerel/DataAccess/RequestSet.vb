' Wraps the inherited list so that a bad index or an unknown name yields Nothing instead of an
' exception. Every by-name operation goes through KeyIndex, a linear scan comparing lowercased
' names. When names are duplicated, only the first match is found, returned or removed.
Namespace DataAccess
''' <summary>
''' Ordered list of requests, reachable by index or by name ignoring case. A collection's fetch
''' appends its prefetch look-ups to it as a QueryRequestCollection.
''' </summary>
<Serializable()> _
Public Class RequestSet
    Inherits TIMSS.SqlObjects.QueryRequestCollection
    Implements TIMSS.Interfaces.IRequestSet

#Region "Public Methods and Properties"
    Public Sub New()
        MyBase.New()
    End Sub

    Public ReadOnly Property Item(ByVal Index As Integer) As TIMSS.Interfaces.IRequest
        Get
            If (Index >= 0) AndAlso (Index < Me.List.Count) Then
                Item = CType(List(Index), TIMSS.Interfaces.IRequest)
            Else
                Item = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property Item(ByVal Name As String) As TIMSS.Interfaces.IRequest
        Get
            Dim NameIndex As Integer = KeyIndex(Name)
            If NameIndex >= 0 Then
                Item = CType(List(NameIndex), TIMSS.Interfaces.IRequest)
            Else
                Item = Nothing
            End If
        End Get
    End Property

    Public Function Contains(ByVal Name As String) As Boolean
        Return KeyIndex(Name) >= 0
    End Function

    Public Function Add(ByVal Item As TIMSS.Interfaces.IRequest) As Integer Implements TIMSS.Interfaces.IRequestSet.Add
        Return Me.InnerList.Add([Item])
    End Function

    ''' <summary>
    ''' The given set is cast to ICollection, so it must also be one. The result is that set's count
    ''' minus one, for example 2 after adding three requests.
    ''' </summary>
    Public Function Add(ByVal List As TIMSS.Interfaces.IRequestSet) As Integer Implements TIMSS.Interfaces.IRequestSet.Add
        InnerList.AddRange(CType(List, ICollection))
        Return CType(List, ICollection).Count - 1
    End Function

    Public Sub Remove(ByVal Item As TIMSS.Interfaces.IRequest)
        InnerList.Remove(Item)
    End Sub

    ''' <summary>
    ''' Removes only the first name match; an unknown name leaves the list unchanged.
    ''' </summary>
    Public Sub Remove(ByVal Name As String)
        Dim NameIndex As Integer = KeyIndex(Name)
        If Not (NameIndex < 0) Then
            InnerList.RemoveAt(NameIndex)
        End If
    End Sub
#End Region

    Private Function KeyIndex(ByVal Name As String) As Integer
        Dim Key As Integer
        For Key = 0 To List.Count - 1
            If CType(List(Key), TIMSS.Interfaces.IRequest).Name.ToLower = Name.ToLower Then
                Return Key
            End If
        Next
        Return -1
    End Function


    ''' <summary>
    ''' Shadows hides the base Clear but only calls it, so clearing through either type has the same
    ''' effect.
    ''' </summary>
    Public Shadows Sub Clear()
        MyBase.Clear()
    End Sub

End Class
End Namespace
