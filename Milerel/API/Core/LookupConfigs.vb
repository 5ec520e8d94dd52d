Imports Milerel.Common.Core
Imports TIMSS.SqlObjects

Namespace API.Core

    ''' <summary>
    ''' A serializable name/value pair; IsPropertyReference is only stored here and is read by
    ''' whatever consumes the parameter.
    ''' </summary>
    <Serializable()>
    Public Class CodeParameter
        Implements ICodeParameter

        Private _Name As String
        Private _Value As String
        Private _isPropertyReference As Boolean

        Public Sub New()

        End Sub

        ''' <summary>
        ''' The flag defaults to False, so a two-argument call creates a plain literal value.
        ''' </summary>
        Public Sub New(Name As String, Value As String, Optional isPropertyReference As Boolean = False)
            _Name = Name
            _Value = Value
            _isPropertyReference = isPropertyReference
        End Sub

        Public Property Name As String Implements ICodeParameter.Name
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        Public Property Value As String Implements ICodeParameter.Value
            Get
                Return _Value
            End Get
            Set(ByVal value As String)
                _Value = value
            End Set
        End Property

        Public Property IsPropertyReference As Boolean Implements ICodeParameter.IsPropertyReference
            Get
                Return _isPropertyReference
            End Get
            Set(value As Boolean)
                _isPropertyReference = value
            End Set
        End Property

        ''' <summary>
        ''' Resets every field to its default. It is overridable so subclasses can extend cleanup
        ''' while the private IDisposable implementation still routes through it.
        ''' </summary>
        Protected Overridable Sub Dispose()
            _Name = Nothing
            _Value = Nothing
            _isPropertyReference = False
        End Sub

        Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
            Me.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' A parameter collection keyed by name, compared case-insensitively. Adding a name that
    ''' already exists updates that entry instead of adding a second one.
    ''' </summary>
    <Serializable()>
    Public Class CodeParameterList
        Inherits CollectionBase
        Implements ICodeParameterList

        ''' <summary>
        ''' Raised only by the Add and Remove methods below. Removals through CollectionBase's
        ''' inherited RemoveAt or Clear do not raise it.
        ''' </summary>
        Public Event ListChanged As System.ComponentModel.ListChangedEventHandler Implements ICodeParameterList.ListChanged

        Default Public ReadOnly Property Item(ByVal Index As Integer) As ICodeParameter
            Get
                ' An out-of-range index returns Nothing instead of throwing. The name-based
                ' indexer relies on this to turn KeyIndex's -1 into Nothing.
                If Index >= 0 AndAlso Index < List.Count Then
                    Return CType(List.Item(Index), ICodeParameter)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Name As String) As ICodeParameter
            Get
                ' For example, with "Code" stored at index 0, Item("CODE") finds index 0, while
                ' Item("Other") gets -1 and so returns Nothing.
                Return Item(KeyIndex(Name))
            End Get
        End Property

        Public Function Contains(ByVal Name As String) As Boolean
            Return KeyIndex(Name) >= 0
        End Function

        ''' <summary>
        ''' Returns the index of the entry that now holds the value, whether it was added or
        ''' updated.
        ''' </summary>
        Public Function Add(ByVal Item As ICodeParameter) As Integer Implements ICodeParameterList.Add
            Dim Index As Integer

            'check we have one already
            Index = KeyIndex(Item.Name)

            'add a new one
            If Index < 0 Then
                Index = List.Add(Item)
                RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemAdded, Index))
                Return Index
            Else
                'already there, so just change
                CType(List.Item(Index), ICodeParameter).Value = Item.Value
                RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemChanged, Index))
                Return Index
            End If
        End Function

        ''' <summary>
        ''' IsColumnReference is passed through as the parameter's IsPropertyReference flag.
        ''' </summary>
        Public Function Add(ByVal Name As String, ByVal Value As String, Optional ByVal IsColumnReference As Boolean = False) As Integer Implements ICodeParameterList.Add
            Return Add(New CodeParameter(Name, Value, IsColumnReference))
        End Function

        Public Sub Remove(ByVal Item As ICodeParameter) Implements ICodeParameterList.Remove
            ' The match is by object identity or equality, not by name, so a different object with
            ' the same name is not removed. The index is taken before removal so the ItemDeleted
            ' event can report where the item was.
            Dim Index As Integer = List.IndexOf(Item)
            If Index >= 0 Then
                List.Remove(Item)
                RaiseEvent ListChanged(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemDeleted, Index))
            End If
        End Sub

        ''' <summary>
        ''' Linear scan that returns the first index whose name matches ignoring case, or -1 when
        ''' none does. Name must not be Nothing, because ToLower is called on it and on every stored
        ''' name.
        ''' </summary>
        Private Function KeyIndex(ByVal Name As String) As Integer
            Dim Index As Integer
            For Index = 0 To List.Count - 1
                If CType(List.Item(Index), CodeParameter).Name.ToLower = Name.ToLower Then Return Index
            Next Index
            Return -1
        End Function

        ''' <summary>
        ''' Empties the collection without raising ListChanged, so listeners are not told about the
        ''' removals.
        ''' </summary>
        Protected Overridable Sub Dispose()
            List.Clear()
            InnerList.Clear()
        End Sub

        Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
            Me.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Lookup configuration whose LookupConfigType is always Custom. It carries only the shared
    ''' lookup settings and query parameters.
    ''' </summary>
    <Serializable()>
    Public Class LookupCustomConfig
        Implements ILookupCustomConfig

        Public Property LookupName As String Implements ILookupCustomConfig.LookupName

        Public Property BusinessContext As BusinessContext Implements ILookupCustomConfig.BusinessContext

        ''' <summary>
        ''' Fixed per class, so a consumer holding any config can tell its kind without type checks.
        ''' </summary>
        Public ReadOnly Property LookupConfigType As LookupEnums.LookupConfigType Implements ILookupCustomConfig.LookupConfigType
            Get
                Return LookupEnums.LookupConfigType.Custom
            End Get
        End Property

        Public Property HashKey As String Implements ILookupCustomConfig.HashKey

        Public Property DependencyProperties As Dictionary(Of String, Object) Implements ILookupCustomConfig.DependencyProperties

        Public Property QueryParams As TIMSS.SqlObjects.ParameterItems Implements ILookupCustomConfig.QueryParams

    End Class

    ''' <summary>
    ''' Query-based lookup configuration that adds the query text to the shared lookup settings.
    ''' </summary>
    <Serializable()>
    Public Class LookupQueryConfig
        Implements ILookupQueryConfig

        Public Property LookupName As String Implements ILookupQueryConfig.LookupName

        Public Property BusinessContext As BusinessContext Implements ILookupQueryConfig.BusinessContext

        Public ReadOnly Property LookupConfigType As LookupEnums.LookupConfigType Implements ILookupQueryConfig.LookupConfigType
            Get
                Return LookupEnums.LookupConfigType.Query
            End Get
        End Property

        Public Property HashKey As String Implements ILookupQueryConfig.HashKey

        Public Property DependencyProperties As Dictionary(Of String, Object) Implements ILookupQueryConfig.DependencyProperties

        Public Property QueryParams As TIMSS.SqlObjects.ParameterItems Implements ILookupQueryConfig.QueryParams

        Public Property Query As String Implements ILookupQueryConfig.Query
    End Class

    ''' <summary>
    ''' Lookup configuration of kind CachedObject. It names a data source plus the properties that
    ''' supply each entry's code, description and access point.
    ''' </summary>
    <Serializable()>
    Public Class LookupCachedObjectConfig
        Implements ILookupCachedObjectConfig

        Public Property LookupName As String Implements ILookupCachedObjectConfig.LookupName

        Public Property BusinessContext As BusinessContext Implements ILookupCachedObjectConfig.BusinessContext

        Public ReadOnly Property LookupConfigType As LookupEnums.LookupConfigType Implements ILookupCachedObjectConfig.LookupConfigType
            Get
                Return LookupEnums.LookupConfigType.CachedObject
            End Get
        End Property

        Public Property HashKey As String Implements ILookupCachedObjectConfig.HashKey

        Public Property DependencyProperties As Dictionary(Of String, Object) Implements ILookupCachedObjectConfig.DependencyProperties

        Public Property DataSource As String Implements ILookupCachedObjectConfig.DataSource

        Public Property QueryParams As TIMSS.SqlObjects.ParameterItems Implements ILookupCachedObjectConfig.QueryParams

        ''' <summary>
        ''' These three hold property names as strings, which a consumer resolves against the data
        ''' source's objects.
        ''' </summary>
        Public Property CodeProperty As String Implements ILookupCachedObjectConfig.CodeProperty

        Public Property DescriptionProperty As String Implements ILookupCachedObjectConfig.DescriptionProperty

        Public Property AccessPointProperty As String Implements ILookupCachedObjectConfig.AccessPointProperty
    End Class

End Namespace
