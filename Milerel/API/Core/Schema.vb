' Describes a business-object collection as a list of its property descriptors and derives views
' of it on demand: value columns, code properties, primary key, relationships, auto-numbered and
' transient serializable properties. Each view is built from the list on first read and cached, so
' a property added after a view is first read does not appear in it. The schema also builds an
' empty DataTable from its value properties, maps property names to column names in both
' directions, and resolves dotted property paths across relationships by fetching target schemas
' from the application. SchemaCollection keeps schemas in order with a case-insensitive
' name-to-index lookup that follows additions and removals.
Imports TIMSS.Exceptions
Imports Enumerations = TIMSS.Enumerations

Namespace API.Core

<Serializable()> _
Public Class Schema
    Inherits PropertyInfoList

    Public Sub New()
        ' Sets the inherited _Schema field to the schema itself, so the list's owner and the
        ' schema are the same object.
        _Schema = Me
    End Sub

    Public Property DatabaseObjectType As DatabaseObjectTypeEnum

    ''' <summary>
    ''' The schema itself, as the list its properties are added to; the generated schemas reach it
    ''' under these three names.
    ''' </summary>
    Public ReadOnly Property PropertyInfos() As PropertyInfoList
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property PropertyInfoList() As PropertyInfoList
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Properties() As PropertyInfoList
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Filters the whole list, relationship properties included, by IsCustom. The result is cached
    ''' after the first read.
    ''' </summary>
    Public ReadOnly Property CustomProperties() As PropertyInfoList
        Get
            If _CustomProperties Is Nothing Then
                LoadCustomProperties()
                _CustomProperties = New PropertyInfoList(Me)
                For Each PropertyInfo As PropertyInfo In List
                    If PropertyInfo.IsCustom Then
                        _CustomProperties.Add(PropertyInfo)
                    End If
                Next PropertyInfo
            End If
            Return _CustomProperties
        End Get
    End Property

    Public ReadOnly Property CodeProperties() As PropertyInfoList
        Get
            ' Drawn from ValueProperties, so a code property is included only if it also has a
            ' non-empty column name.
            If _CodeProperties Is Nothing Then
                _CodeProperties = New PropertyInfoList(Me)
                For Each PropertyInfo As PropertyInfo In ValueProperties
                    If PropertyInfo.PropertyType = Enumerations.PropertyTypeEnum.Code Then
                        _CodeProperties.Add(PropertyInfo)
                    End If
                Next PropertyInfo
            End If
            Return _CodeProperties
        End Get
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Public Property ItemCaption() As String
        Get
            ' An empty or unset caption falls back to the schema's Name.
            If String.IsNullOrEmpty(_ItemCaption) Then
                Return Me.Name
            Else
                Return _ItemCaption
            End If
        End Get
        Set(ByVal value As String)
            _ItemCaption = value
        End Set
    End Property

    Public ReadOnly Property PrimaryKey() As PropertyInfoList
        Get
            ' Key members keep their ValueProperties order, not KeyPosition order. Any KeyPosition
            ' above 0 marks a key column.
            If _PrimaryKey Is Nothing Then
                _PrimaryKey = New PropertyInfoList(Me)
                For Each ValueInfo As ValuePropertyInfo In ValueProperties
                    If ValueInfo.KeyPosition > 0 Then
                        _PrimaryKey.Add(ValueInfo)
                    End If
                Next ValueInfo
            End If
            Return _PrimaryKey
        End Get
    End Property

    Public ReadOnly Property RelatedFields As System.Collections.Specialized.StringCollection
        Get
            ' On first read this also wires every relationship pair: each pair is given its owning
            ' Relationship, and each pair is registered with its source property's
            ' AffectedRelationships. The wiring therefore happens once, together with building the
            ' distinct list of source property names.
            If _RelatedFields Is Nothing Then
                _RelatedFields = New System.Collections.Specialized.StringCollection
                For Each PropInfo As ListPropertyInfo In Relationships
                    For Each RelatedField As RelationshipPair In PropInfo.Relationship
                        If Not _RelatedFields.Contains(RelatedField.SourcePropertyName) Then
                            _RelatedFields.Add(RelatedField.SourcePropertyName)
                        End If
                        RelatedField.Relationship = PropInfo.Relationship
                        Dim SourceProperty As PropertyInfo = Me(RelatedField.SourcePropertyName)
                        If SourceProperty Is Nothing Then
                            ' A pair naming a source property that the schema lacks is a
                            ' configuration error, reported with the relationship and collection
                            ' names.
                            Throw New TimssException(String.Format("Source property '{0}' specified on related pairs for list property relationship '{1}' on collection '{2}' does not exist.", RelatedField.SourcePropertyName, PropInfo.Name, PropInfo.Schema.Name), TIMSSExceptionSeverityLevel.Major)
                        Else
                            SourceProperty.AffectedRelationships.Add(RelatedField)
                        End If
                    Next RelatedField
                Next PropInfo
            End If
            Return _RelatedFields
        End Get
    End Property

    Public ReadOnly Property Relationships() As PropertyInfoList
        Get
            If _Relationships Is Nothing Then
                _Relationships = New PropertyInfoList(Me)
                For Each PropertyInfo As PropertyInfo In List
                    ' Every property that is not a value type is treated as a relationship and
                    ' later read as a ListPropertyInfo.
                    If Not PropertyInfo.IsValueType Then
                        _Relationships.Add(PropertyInfo)
                    End If
                Next PropertyInfo
            End If
            Return _Relationships
        End Get
    End Property

    Public Property TableName() As String
        Get
            Return _TableName
        End Get
        Set(ByVal value As String)
            _TableName = value
        End Set
    End Property

    Public Property PrefetchSchemas() As String
        Get
            Return _PrefetchSchemas
        End Get
        Set(ByVal value As String)
            _PrefetchSchemas = value
        End Set
    End Property

    Public ReadOnly Property ValueProperties() As PropertyInfoList
        Get
            If _ValueProperties Is Nothing Then
                _ValueProperties = New PropertyInfoList(Me)
                For Each PropertyInfo As PropertyInfo In List
                    'Add any databound property that is not primitive (aka just a basic data type: int, string, bool, etc..)
                    If PropertyInfo.IsValueType AndAlso CType(PropertyInfo, Core.ValuePropertyInfo).ColumnName <> "" Then
                        _ValueProperties.Add(PropertyInfo)
                    End If
                Next PropertyInfo
            End If
            Return _ValueProperties
        End Get
    End Property
    Public ReadOnly Property TransientPropertiesForSerialization() As PropertyInfoList
        Get
            If _TransientPropertiesForSerialization Is Nothing Then
                _TransientPropertiesForSerialization = New PropertyInfoList(Me)
                For Each PropertyInfo As PropertyInfo In List
                    'Add any databound property that is primitive (aka just a basic data type: int, string, bool, etc..)
                    If PropertyInfo.IsValueType AndAlso CType(PropertyInfo, Core.ValuePropertyInfo).ColumnName = "" Then
                        If PropertyInfo.Type.IsPrimitive OrElse PropertyInfo.Type Is GetType(String) OrElse PropertyInfo.Type Is GetType(DateTime) Then
                            _TransientPropertiesForSerialization.Add(PropertyInfo)
                        End If
                    End If
                Next PropertyInfo
            End If
            Return _TransientPropertiesForSerialization
        End Get
    End Property
    Public ReadOnly Property UniqueConstraints() As PropertyInfoListCollection
        Get
            ' Created empty on first read. Constraints are added by callers, not derived from the
            ' list.
            If _UniqueConstraints Is Nothing Then
                _UniqueConstraints = New PropertyInfoListCollection
            End If
            Return _UniqueConstraints
        End Get
    End Property

    Public ReadOnly Property AutoNumberedProperties() As PropertyInfoList
        Get
            If _AutoNumberedProperties Is Nothing Then
                _AutoNumberedProperties = New PropertyInfoList(Me)
                ' Drawn from ValueProperties, so an auto-numbered property needs a column name to
                ' be listed.
                For Each PropertyInfo As Core.ValuePropertyInfo In ValueProperties
                    If PropertyInfo.IsAutoNumbered Then
                        _AutoNumberedProperties.Add(PropertyInfo)
                    End If
                Next PropertyInfo
            End If
            Return _AutoNumberedProperties
        End Get
    End Property
    ''' <summary>
    ''' Keyed by property name. Unlike ValueProperties, an empty-string ColumnName is still mapped,
    ''' since only Nothing is skipped. Hashtable.Add throws on a duplicate key.
    ''' </summary>
    Protected Function GetPropertyToColumnMap() As Hashtable
        Dim Map As New Hashtable
        For Each Info As Core.PropertyInfo In List
            Select Case Info.PropertyType
                Case Enumerations.PropertyTypeEnum.Value
                    If CType(Info, ValuePropertyInfo).ColumnName IsNot Nothing Then
                        Map.Add(Info.Name, CType(Info, ValuePropertyInfo).ColumnName)
                    End If
                Case Enumerations.PropertyTypeEnum.Code
                    If CType(Info, CodePropertyInfo).ColumnName IsNot Nothing Then
                        Map.Add(Info.Name, CType(Info, CodePropertyInfo).ColumnName)
                    End If
            End Select
        Next Info
        Return Map
    End Function

    ''' <summary>
    ''' The reverse map, keyed by column name. Two properties sharing one column make Hashtable.Add
    ''' throw an ArgumentException.
    ''' </summary>
    Public Function GetColumnToPropertyMap() As Hashtable
        Dim Map As New Hashtable
        For Each Info As Core.PropertyInfo In List
            Select Case Info.PropertyType
                Case Enumerations.PropertyTypeEnum.Value
                    If CType(Info, ValuePropertyInfo).ColumnName IsNot Nothing Then
                        Map.Add(CType(Info, ValuePropertyInfo).ColumnName, Info.Name)
                    End If
                Case Enumerations.PropertyTypeEnum.Code
                    If CType(Info, CodePropertyInfo).ColumnName IsNot Nothing Then
                        Map.Add(CType(Info, CodePropertyInfo).ColumnName, Info.Name)
                    End If
            End Select
        Next Info
        Return Map
    End Function

    ''' <summary>
    ''' Columns follow ValueProperties order, each typed by the property's Type with its default and
    ''' nullability. Rows are not loaded.
    ''' </summary>
    Public Function CreateTable() As System.Data.DataTable
        Dim DBTable As New System.Data.DataTable
        DBTable.TableName = _TableName
        Dim DBColumn As System.Data.DataColumn
        Dim ValueProperty As Core.ValuePropertyInfo

        Dim PrimaryKeyColumns As New ArrayList
        For Each ValueProperty In ValueProperties
            If ValueProperty.IsValueType Then
                DBColumn = New System.Data.DataColumn
                With DBColumn
                    .ColumnName = ValueProperty.ColumnName
                    .DataType = ValueProperty.Type
                    .DefaultValue = ValueProperty.DefaultValue
                    ' Required properties become non-null columns, so a DataRow added without them
                    ' is rejected by the DataTable.
                    .AllowDBNull = Not ValueProperty.IsRequired

                    .Caption = .Caption

                    If ValueProperty.KeyPosition > 0 Then
                        PrimaryKeyColumns.Add(DBColumn)
                    End If
                End With
                DBTable.Columns.Add(DBColumn)
            End If
            ' The key is reassigned after each column once any key column has been seen. The last
            ' assignment therefore covers every key column, in ValueProperties order.
            If PrimaryKeyColumns.Count > 0 Then
                DBTable.PrimaryKey = DirectCast(PrimaryKeyColumns.ToArray(GetType(System.Data.DataColumn)), System.Data.DataColumn())
            End If
        Next ValueProperty
        Return DBTable
    End Function

    Private Sub LoadCustomProperties()
        'called from the CustomProperties getter
        'to provide an opportunity to load in the schema just before loading custom properties

    End Sub

    ''' <summary>
    ''' Splits at the first dot only. "Address.City.Name" gives "Address" and "City.Name", and the
    ''' rest is resolved recursively in the target schema. Returns Nothing when the first segment is
    ''' not a relationship.
    ''' </summary>
    Public Function Find(ByVal Path As String) As PropertyInfo
        Dim Result As PropertyInfo = Nothing
        Dim Parts() As String = Path.Split(".".ToCharArray, 2)
        If Parts.Length = 1 Then
            Result = Schema(Parts(0))
        Else
            Dim PropInfo As ListPropertyInfo
            PropInfo = Schema.Relationships(Parts(0))
            If PropInfo IsNot Nothing Then
                Dim Rel As Relationship = PropInfo.Relationship
                ' Target schemas are looked up on the first path resolution through a relationship
                ' and stored on it, so later lookups skip the application call.
                If Not Rel.SchemaResolved Then
                    Rel.SourceSchema = Me.Schema
                    Rel.TargetSchema = [Global].App.GetCollectionSchema(PropInfo.Relationship.TargetCollectionInterface)
                End If
                Result = Rel.TargetSchema.Find(Parts(1))
                If Result IsNot Nothing Then
                    ' A found property with no owning schema is stamped with the target schema, so
                    ' callers can tell which collection it belongs to.
                    If Result.Schema Is Nothing Then
                        Result.Schema = Rel.TargetSchema
                    End If
                End If
            End If
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Same as Find, but when the first segment is not a relationship it also follows a plain
    ''' property whose type has a registered collection schema.
    ''' </summary>
    Public Function FindAll(ByVal Path As String) As PropertyInfo
        Dim Result As PropertyInfo = Nothing
        Dim Parts() As String = Path.Split(".".ToCharArray, 2)
        If Parts.Length = 1 Then
            Result = Schema(Parts(0))
        Else
            Dim PropInfo As ListPropertyInfo
            PropInfo = Schema.Relationships(Parts(0))
            If PropInfo IsNot Nothing Then
                Dim Rel As Relationship = PropInfo.Relationship
                If Not Rel.SchemaResolved Then
                    Rel.SourceSchema = Me.Schema
                    Rel.TargetSchema = [Global].App.GetCollectionSchema(PropInfo.Relationship.TargetCollectionInterface)
                End If
                Result = Rel.TargetSchema.FindAll(Parts(1))
                If Result IsNot Nothing Then
                    If Result.Schema Is Nothing Then
                        Result.Schema = Rel.TargetSchema
                    End If
                End If
            Else
                ' Falls back to the property's own Type. When the application has no collection
                ' schema for that type, the plain property itself is returned and the remaining
                ' path is ignored.
                Result = Schema(Parts(0))
                If Result IsNot Nothing Then
                    Dim SchemaType As System.Type = Result.Type

                    Dim PropSchema As Schema = [Global].App.GetCollectionSchema(SchemaType)
                    If PropSchema IsNot Nothing Then
                        Return PropSchema.FindAll(Parts(1))
                    End If
                End If
            End If
        End If

        Return Result
    End Function

    Public Property UsePrimarySearchGroup As Boolean
    Private _Name As String
    Private _TableName As String
    Private _PrefetchSchemas As String
    Private _ItemCaption As String
    Private _CustomProperties As PropertyInfoList
    Private _CodeProperties As PropertyInfoList
    Private _PrimaryKey As PropertyInfoList
    Private _ValueProperties As PropertyInfoList
    Private _TransientPropertiesForSerialization As PropertyInfoList
    Private _Relationships As PropertyInfoList
    Private _PropertyDescriptors As System.ComponentModel.PropertyDescriptorCollection
    Private _RelatedFields As System.Collections.Specialized.StringCollection
    Private _UniqueConstraints As PropertyInfoListCollection
    Private _RelatedCodeProperties As System.Collections.Specialized.StringCollection
    Private _AutoNumberedProperties As PropertyInfoList
    Private _PriorityOneColumnList As ArrayList
    Private _PriorityTwoColumnList As ArrayList
    Private _PriorityThreeColumnList As ArrayList

End Class

''' <summary>
''' Schemas are held in insertion order, and _ixName maps each lowercased name to its list index.
''' </summary>
<Serializable()> Public Class SchemaCollection
    Inherits System.Collections.CollectionBase

    Public Sub New()
        _ixName = New System.Collections.SortedList
    End Sub

    ''' <summary>
    ''' An index out of range returns Nothing instead of throwing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Schema
        Get
            If (Index >= 0) AndAlso (Index < List.Count) Then
                Return CType(List.Item(Index), Schema)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Name As String) As Schema
        Get
            Dim NormalizedName As String
            ' Names are matched case-insensitively, so "Customer" and "CUSTOMER" find the same
            ' schema.
            NormalizedName = Name.ToLower()
            If _ixName.Contains(NormalizedName) Then
                Return Item(CType(_ixName.Item(NormalizedName), Integer))
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Function Contains(ByVal Name As String) As Boolean
        Return _ixName.Contains(Name.ToLower)
    End Function

    ''' <summary>
    ''' Each schema must have a non-null Name before it is added, because OnInsertComplete
    ''' lowercases it.
    ''' </summary>
    Public Function Add(ByVal Item As Schema) As Integer
        Return List.Add(Item)
    End Function

    Public Sub Remove(ByVal Item As Schema)
        List.Remove(Item)
    End Sub

    Protected Overrides Sub OnClearComplete()
        _ixName.Clear()
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        Dim NormalizedName As String
        NormalizedName = CType(value, Schema).Name.ToLower
        ' A duplicate name overwrites the index, so the latest schema with that name wins the name
        ' lookup, and earlier ones are reachable only by position.
        If _ixName.Contains(NormalizedName) Then
            _ixName.Item(NormalizedName) = index
        Else
            _ixName.Add(NormalizedName, index)
        End If
    End Sub

    ''' <summary>
    ''' After dropping the removed name, every index above the removed position shifts down one.
    ''' With A at 0, B at 1 and C at 2, removing B leaves "c" pointing to 1.
    ''' </summary>
    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        Dim NormalizedName As String
        NormalizedName = CType(value, Schema).Name.ToLower
        If _ixName.Contains(NormalizedName) Then
            _ixName.Remove(NormalizedName)
        End If
        ' The keys are copied first because assigning a value in a SortedList invalidates an
        ' enumerator over its own Keys.
        Dim Keys As New ArrayList(_ixName.Keys)
        For Each Key As Object In Keys
            Dim Position As Integer = CType(_ixName.Item(Key), Integer)
            If Position > index Then
                _ixName.Item(Key) = Position - 1
            End If
        Next Key
    End Sub

    ''' <summary>
    ''' Lowercased schema name to list index, kept in step with the list by the On*Complete
    ''' overrides.
    ''' </summary>
    Private _ixName As System.Collections.SortedList

End Class

End Namespace
