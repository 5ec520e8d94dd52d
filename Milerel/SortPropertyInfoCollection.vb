''' <summary>
''' Ordered list of sort entries, each a property name with a sort direction, where names are unique
''' regardless of case. Adding an entry whose name is already present overwrites it in place, so
''' earlier positions stay fixed, and every lookup goes through the linear, case-insensitive
''' IndexOf. Both indexers return Nothing for an unknown name or an out-of-range index instead of
''' throwing.
''' </summary>
Public Class SortPropertyInfoCollection
    Inherits CollectionBase

    Default Public Overloads ReadOnly Property Item(ByVal Name As String) As SortPropertyInfo
        Get
            Dim Index As Integer = IndexOf(Name)
            If Not (Index < 0) Then
                Return Item(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As SortPropertyInfo
        Get
            If Index >= 0 AndAlso Index < Me.InnerList.Count Then
                Return CType(Me.InnerList.Item(Index), SortPropertyInfo)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overloads Function Add(ByVal PropertyName As String) As Integer
        Return Add(New SortPropertyInfo(PropertyName))
    End Function

    Public Overloads Function Add(ByVal PropertyName As String, ByVal Direction As TIMSS.Enumerations.SortDirection) As Integer
        Return Add(New SortPropertyInfo(PropertyName, Direction))
    End Function

    ''' <summary>
    ''' Item must not be Nothing. Returns the replaced position, or -1 when the entry was appended,
    ''' e.g. adding Name to an empty list gives -1, then adding NAME replaces slot 0 and gives 0.
    ''' </summary>
    Public Overloads Function Add(ByVal Item As SortPropertyInfo) As Integer
        Dim Index As Integer = IndexOf(Item.PropertyName)
        If Index >= 0 Then
            Me.InnerList(Index) = Item
        Else
            Me.InnerList.Add(Item)
        End If
        Return Index
    End Function

    ''' <summary>
    ''' Does nothing when the name is absent.
    ''' </summary>
    Public Overloads Sub Remove(ByVal Name As String)
        Dim Index As Integer = IndexOf(Name)
        If Index >= 0 Then
            Me.InnerList.RemoveAt(Index)
        End If
    End Sub

    Public Function Contains(ByVal Name As String) As Boolean
        Return IndexOf(Name) >= 0
    End Function

    ''' <summary>
    ''' Returns -1 when no entry matches; a Nothing name matches only an entry whose PropertyName is
    ''' also Nothing.
    ''' </summary>
    Public Function IndexOf(ByVal Name As String) As Integer
        Dim Index As Integer

        For Index = 0 To Me.InnerList.Count - 1
            If String.Compare(Name, (CType(Me.InnerList.Item(Index), SortPropertyInfo)).PropertyName, True) = 0 Then
                Return Index
            End If
        Next

        Return -1
    End Function

    Public Sub ClearAll()
        Me.InnerList.Clear()
    End Sub

    ''' <summary>
    ''' Each element goes through Add, so repeated names in the array collapse to the last one, kept
    ''' at the first one's position.
    ''' </summary>
    Public Sub AddRange(ByVal Item() As SortPropertyInfo)
        Dim Custom As SortPropertyInfo

        For Each Custom In Item
            Me.Add(Custom)
        Next
    End Sub

End Class

Public Class SortPropertyInfo

    Private _PropertyName As String
    Private _SortDirection As TIMSS.Enumerations.SortDirection

    Public Sub New()
    End Sub

    Public Sub New(ByVal PropertyName As String)
        _PropertyName = PropertyName
        ' Sets the enum's zero value, the same direction the parameterless constructor leaves by
        ' default.
        _SortDirection = 0
    End Sub

    Public Sub New(ByVal PropertyName As String, ByVal SortDirection As TIMSS.Enumerations.SortDirection)
        _PropertyName = PropertyName
        _SortDirection = SortDirection
    End Sub

    Public Property PropertyName() As String
        Get
            Return _PropertyName
        End Get

        Set(ByVal Value As String)
            _PropertyName = Value
        End Set
    End Property

    Public Property SortDirection() As TIMSS.Enumerations.SortDirection
        Get
            Return _SortDirection
        End Get

        Set(ByVal Value As TIMSS.Enumerations.SortDirection)
            _SortDirection = Value
        End Set
    End Property

End Class
