Namespace API.Core
    ''' <summary>
    ''' Describes how one property path of a schema is filled: which property and schema it targets,
    ''' the fill mode, an optional filter and sort, and a prefetch flag.
    ''' </summary>
    <Serializable()> _
    Public Class FillControlItem
        Private _Schema As Schema
        Private _BusinessContext As BusinessContext
        Private _PropertyPath As String
        Private _Filter As Filter
        Private _Sort As SortPropertyInfoCollection
        Private _FillMode As TIMSS.Enumerations.CollectionFillModeEnum
        Private _PreFetch As Boolean

        Public Sub New(Schema As Schema, businessContext As BusinessContext, PropertyPath As String)
            _Schema = Schema
            _BusinessContext = businessContext
            _PropertyPath = PropertyPath
            ' New items start in Load fill mode, and PreFetch starts as False.
            _FillMode = TIMSS.Enumerations.CollectionFillModeEnum.Load
        End Sub

        Public ReadOnly Property PropertyPath() As String
            Get
                Return _PropertyPath
            End Get
        End Property
        ''' <summary>
        ''' Resolved again on every read through Schema.Find, so it is Nothing whenever the path
        ''' does not resolve.
        ''' </summary>
        Public ReadOnly Property TargetProperty() As PropertyInfo
            Get
                Return _Schema.Find(_PropertyPath)
            End Get
        End Property
        ''' <summary>
        ''' A value property gives its own schema. Any other property is treated as a
        ''' ListPropertyInfo, and its relationship's target schema is returned.
        ''' </summary>
        Public ReadOnly Property TargetSchema() As Schema
            Get
                If TargetProperty Is Nothing Then Return Nothing
                If TargetProperty.IsValueType Then
                    Return TargetProperty.Schema
                Else
                    ' Entity and Collection
                    Return DirectCast(TargetProperty, ListPropertyInfo).Relationship.TargetSchema
                End If
            End Get
        End Property
        Public Property FillMode() As TIMSS.Enumerations.CollectionFillModeEnum
            Get
                Return _FillMode
            End Get
            Set(ByVal value As TIMSS.Enumerations.CollectionFillModeEnum)
                _FillMode = value
            End Set
        End Property

        Public Property Filter() As Filter
            Get
                If _Filter Is Nothing Then
                    ' Created on first read against the target schema. If the path does not
                    ' resolve, the filter has no schema, and Filter.Add by property name then adds
                    ' nothing.
                    _Filter = New Filter(Me.TargetSchema, _BusinessContext)
                End If
                Return _Filter
            End Get
            Set(ByVal value As Filter)
                _Filter = value
            End Set
        End Property

        Public Property Sort() As SortPropertyInfoCollection
            Get
                If _Sort Is Nothing Then
                    ' Created empty on first read, so callers can add sort entries without
                    ' checking for Nothing.
                    _Sort = New SortPropertyInfoCollection()
                End If
                Return _Sort
            End Get
            Set(ByVal value As SortPropertyInfoCollection)
                _Sort = value
            End Set
        End Property

        Public Property PreFetch() As Boolean
            Get
                Return _PreFetch
            End Get
            Set(ByVal value As Boolean)
                _PreFetch = value
            End Set
        End Property
    End Class
End Namespace
