' Represents one record as a business object: a DataRow described by a Schema, held in a
' BusinessObjectCollection whose parent object links it into a tree of related records. Reads and
' writes go through Getter, Setter and SetPropertyValue. These redirect properties owned by
' related objects, apply read-only and encryption rules, and raise OnPropertyChange so that
' changed key fields flow into, or reload, the related child collections. Child collections are
' created on first access by ListGetter and cached in _Children by property name, and validation,
' editing, dirty checks, save events and command building all recurse through that cache. New rows
' get temporary keys in BuildDataRow and NewKey, and GetInsertCommand replaces them with real
' numbers before GetCommands emits the object's own insert or update ahead of its children's.
' Bookkeeping columns _GUID, _ObjectState and _HasTemporaryKey travel in the row, and validation
' issues are shared with the container and matched to objects by Guid.
Imports System.Text
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Runtime.CompilerServices

Imports Milerel.API.Core.Validation
Imports Milerel.DataAccess
Imports TIMSS
Imports TIMSS.Enumerations
Imports TIMSS.SqlObjects
Imports TIMSS.Interfaces
Imports TIMSS.Exceptions

Imports System.Text.RegularExpressions
Imports System.Runtime.Serialization

Namespace API.Core

    ''' <summary>
    ''' The base class for all business object in Product Manager
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class BusinessObject : Implements IXmlSerializable, IComparable, ISerializable, IDisposable, System.ComponentModel.IEditableObject
        ''' <summary>
        ''' The collection this object belongs to. Its Schema, Table, DataSet, BusinessContext, fill
        ''' settings, sort properties and ValidationIssues are all read through it, so most members
        ''' expect it to be set; it is Nothing for objects built from a bare Schema.
        ''' </summary>
        Private _Container As BusinessObjectCollection
        Private _Schema As Schema
        ''' <summary>
        ''' The database row on which this business object is based. This value can be nothing in case a row could not be created using
        ''' the schema and container object
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <NonSerialized()> _
        Private _Row As DataRow
        ''' <summary>
        ''' Child collections keyed by list property name. ListGetter and ListGetterForSerialization
        ''' fill this lazily. Validation, save events, command generation, editing, IsDirty and
        ''' RemoveAll all walk only what is cached here, so lists never opened take no part in them.
        ''' </summary>
        Private _Children As ChildItems(Of ChildItem)
        Private _Structures As Hashtable
        Private _Fetched As Boolean

        Private _ValidationIssues As IssuesCollection

        <CLSCompliant(False)> _
        Protected _UniqueObjectProperties As Hashtable
        Private _DuplicateObjectCheckEnabled As Boolean
        ''' <summary>
        ''' Per-instance overrides that make a property read-only whatever the schema says; only the
        ''' keys matter, values are stored as Nothing. The table is created on first use through the
        ''' DynamicReadOnlyProperties accessor, so code reading the field directly must allow for
        ''' Nothing.
        ''' </summary>
        Private _DynamicReadOnlyProperties As Hashtable
        ''' <summary>
        ''' Taken from a shared counter with Interlocked.Increment at construction. Each instance in
        ''' the process therefore gets a distinct number, the first being 1, even when objects are
        ''' created on several threads at once.
        ''' </summary>
        Private val_ObjectUniqueId As Integer = Threading.Interlocked.Increment(_globalObjectCounter)
        Private _Editing As Boolean
        ''' <summary>
        ''' Per-instance additions to the schema's required properties, keyed by property name and
        ''' lazily created like the read-only table. Both tables are carried across serialization as
        ''' JSON by AddTransientPropertiesForSerialization.
        ''' </summary>
        Private _DynamicRequiredProperties As Hashtable
        Private _GuiD As String
        ''' <summary>
        ''' Code-list query requests gathered by AddCodeRequest, together with the hash keys
        ''' supplied with them in _HashKeyList.
        ''' </summary>
        Private _ApplicationCodeRequests As QueryRequestCollection
        Private _HashKeyList As ArrayList
        Private _IsCodesPrefetched As Boolean
        ''' <summary>
        ''' Marks an object handed out to be inserted. Setting it True through IsNewObjectFlag also
        ''' stamps Added into the row's _ObjectState column, and TriggerAfterSaveEvent clears it
        ''' after a save.
        ''' </summary>
        Private _IsNewObjectFlag As Boolean
        Private _DisableNotifyPropertyChange As Boolean
        Private _PropertiesToDefault As List(Of String)
        Private _ClonedObjectHashCode As Integer
        Private _SerializedName As String
        ''' <summary>
        ''' A name-to-value bag that SerializeTransientProperties turns into JSON and
        ''' RewireTransientProperties replaces wholesale. Derived classes add their own entries by
        ''' overriding the two transient-property hooks.
        ''' </summary>
        Protected TransientPropertyList As New Dictionary(Of String, Object)
        Private Shared _globalObjectCounter As Integer = 0

        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Property SerializedName() As String
            Get
                Return _SerializedName
            End Get
            Set(ByVal value As String)
                _SerializedName = value
            End Set
        End Property

        'This is for serialization. dont remove it.
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

        End Sub


        ''' <summary>
        ''' Sets up the empty child and structure tables that every other constructor relies on. The
        ''' serialization constructor above skips this, so objects created through it start with no
        ''' children table, schema or row.
        ''' </summary>
        Public Sub New()
            _Children = New ChildItems(Of ChildItem)
            _Structures = New Hashtable
            _UniqueObjectProperties = New Hashtable
        End Sub

        ''' <summary>
        ''' Builds an object inside Container, either on a fresh row when Row is Nothing or on a row
        ''' that is reused or copied into the container's table. The schema always comes from the
        ''' container.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, Optional ByVal Row As DataRow = Nothing)
            Me.New()

            _Container = Container
            _Schema = _Container.Schema

            If Row Is Nothing Then
                BuildDataRow()
            Else
                'See if row exists by importing all matching rows in original table
                If Container.Table.Rows.IndexOf(Row) > -1 Then
                    _Row = Row
                    ' A deleted DataRow only exposes its Original version, and reading its current
                    ' version would throw, so the saved state is read from Original here.
                    If _Row.RowState = DataRowState.Deleted Then
                        IsNewObjectFlag = CBool(_Row.Table.Columns.Contains("_ObjectState") _
                            AndAlso _Row("_ObjectState", DataRowVersion.Original) = BusinessObjectState.Added)
                    Else
                        IsNewObjectFlag = CBool(_Row.Table.Columns.Contains("_ObjectState") _
                            AndAlso _Row("_ObjectState") = BusinessObjectState.Added)
                    End If
                Else
                    ' Rows.Find needs a primary key on the DataTable, so one is built from the
                    ' schema's key properties when the table lacks it. Column names are looked up
                    ' in upper case.
                    If Container.Table.PrimaryKey.Length = 0 Then
                        'Table does not have a prmary key because schema does not have any. So find the columns and add it
                        Dim PrimaryKey(Container.Schema.PrimaryKey.Count - 1) As DataColumn
                        Dim i As Integer = 0

                        For Each pi As PropertyInfo In Container.Schema.PrimaryKey
                            PrimaryKey(i) = Container.Table.Columns(CType(pi, ValuePropertyInfo).ColumnName.ToUpper)
                            i = i + 1
                        Next
                        Container.Table.PrimaryKey = PrimaryKey
                    End If
                    ' A foreign row whose key already exists in the table overwrites that row. It
                    ' is first imported into an empty clone so its values line up with the table's
                    ' columns; LoadDataRow with OverwriteChanges then replaces both current and
                    ' original values and leaves the existing row Unchanged. Otherwise the row is
                    ' appended with ImportRow, which adds it at the end, so the last row is the
                    ' new one.
                    If Container.Table.Rows.Find(GetPrimaryKeyValues(Row)) IsNot Nothing Then
                        Dim tblTemp As DataTable = Container.Table.Clone
                        tblTemp.ImportRow(Row)
                        _Row = Container.Table.LoadDataRow(tblTemp.Rows(0).ItemArray, LoadOption.OverwriteChanges)
                    Else
                        Container.Table.ImportRow(Row)
                        _Row = Container.Table.Rows(Container.Table.Rows.Count - 1)
                    End If
                End If

            End If
        End Sub

        ''' <summary>
        ''' Create a busines object against a schema for putting values.
        ''' Important: Such an object is persistent
        ''' </summary>
        ''' <param name="Schema"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Schema As Schema)
            ' A schema-only object has no container, so BuildDataRow creates its row from a new
            ' table made by the schema. The object is not added to any collection here.
            Me.New()

            _Schema = Schema

            BuildDataRow()
        End Sub

        ''' <summary>
        ''' Return the BusinessObject that contains this object. A parent object only exists if this object is dependent on it to exist
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Browsable(False)> _
        <Bindable(False)> _
        Public ReadOnly Property ParentObject() As BusinessObject
            Get
                ' The parent comes from the container, so every object in one collection shares
                ' the same parent.
                If _Container Is Nothing Then
                    Return Nothing
                Else
                    Return _Container.ParentObject
                End If
            End Get
        End Property

        ''' <summary>
        ''' Walks up through each container's parent until it reaches an object with no container or
        ''' no parent. In an order, line, detail chain, RootObject on a detail returns the order.
        ''' </summary>
        <Browsable(False)> _
        <Bindable(False)> _
        Public ReadOnly Property RootObject() As BusinessObject
            Get
                If _Container Is Nothing OrElse _Container.ParentObject Is Nothing Then
                    Return Me
                Else
                    Return _Container.ParentObject.RootObject
                End If
            End Get
        End Property

        ''' <summary>
        ''' Return the collection that contains all items of this type which are at the same level in the hierarchy
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Browsable(False)> _
         <Bindable(False)> _
        Public Property Container() As BusinessObjectCollection
            Get
                Return _Container
            End Get
            Set(ByVal value As BusinessObjectCollection)
                ' Moving the object into a different collection adopts that collection's schema.
                ' It also copies each join-key value from the new parent's row into this object's
                ' target property, keeping the child linked to its parent's key. Assigning the
                ' same collection again does nothing.
                If _Container Is Nothing OrElse Not _Container Is value Then
                    _Container = value
                    _Schema = _Container.Schema
                    If _Container.ParentObject IsNot Nothing Then
                        For Each rp As RelationshipPair In _Container.Relationship
                            If rp.IsJoinKey Then SetPropertyValue(rp.TargetProperty, _Container.ParentObject.SourceRow(rp.SourceProperty.ColumnName))
                        Next
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Indicates whether this object is returned as a result of a factory method call to insert a new object in the database
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Property IsNewObjectFlag() As Boolean
            Get
                Return _IsNewObjectFlag
            End Get
            Set(ByVal value As Boolean)
                ' Only True writes to the row. Setting False leaves _ObjectState untouched, which
                ' is why TriggerAfterSaveEvent calls SetObjectState itself.
                _IsNewObjectFlag = value
                If value = True Then
                    If SourceRow.Table.Columns.Contains("_ObjectState") Then
                        SetObjectState(BusinessObjectState.Added)
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Return the type of collection to which this object can be added. This is the class that derives from 
        ''' BusinessObjectCollection. This is different from the collection class name.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property ContainerType() As Type
            Get
                ' Derived classes override this to name their own collection type; the base answer
                ' is the generic collection.
                Return GetType(BusinessObjectCollection)
            End Get
        End Property

        ''' <summary>
        ''' Return all the children associated with this object
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Browsable(False)> _
         <Bindable(False)> _
        Public ReadOnly Property Children() As ChildItems(Of ChildItem)
            Get
                Return _Children
            End Get
        End Property

        ''' <summary>
        ''' Returns the schema for this object. The schema can be used to obtain a property value given the property name
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Browsable(False)> _
         <Bindable(False)> _
        Public Property Schema() As Schema
            Get
                Return _Schema
            End Get
            Set(ByVal value As Schema)
                ' The schema can be assigned only once, and only while the object has no
                ' container. Later assignments are ignored without error, since a container-owned
                ' object takes its schema from the container.
                If _Container Is Nothing AndAlso _Schema Is Nothing Then _Schema = value
            End Set
        End Property

        ''' <summary>
        ''' Return the source database row as returned from a database call. This can be used to
        ''' behave like the database manager for returning the field values directly from the database
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Browsable(False)> _
         <Bindable(False)> _
        Public Property SourceRow() As DataRow
            Get
                Return _Row
            End Get
            Set(ByVal value As DataRow)
                ' Replaces the backing row without checks. Getters, setters and command builders
                ' read _Row directly, so the new row must have the schema's columns plus the
                ' bookkeeping columns such as _GUID and _HasTemporaryKey.
                _Row = value
            End Set
        End Property

        Public ReadOnly Property ValidationIssues() As IssuesCollection
            Get
                ' Created once and cached. An object inside a collection shares the container's
                ' issue collection, so issues raised for any sibling land in the same list; a
                ' standalone object gets its own.
                If _ValidationIssues Is Nothing Then
                    If _Container Is Nothing Then
                        _ValidationIssues = New IssuesCollection
                    Else
                        _ValidationIssues = _Container.ValidationIssues
                    End If
                End If
                Return _ValidationIssues
            End Get
        End Property

        Public ReadOnly Property ValidationIssuesForMe() As IssuesCollection
            Get
                ' Builds a fresh filtered copy on every call, keeping only issues whose ParentGuid
                ' matches this object's Guid. Adding to or removing from the returned collection
                ' does not change the shared one.
                Dim BusinessObject_Issues As New IssuesCollection
                'By default, DONT throw the validation issue event.
                'This stops the primary screen form from popping up issue form!
                BusinessObject_Issues.TriggerValidationIssueEvent = False

                For Each Issue As IssueBase In Me.ValidationIssues
                    If Issue.ParentGuid = Guid Then
                        BusinessObject_Issues.Add(Issue)
                    End If
                Next

                Return BusinessObject_Issues

            End Get
        End Property

        Public Property Guid() As String
            Get
                ' The Guid is created on first read in the compact 32-hex-digit N format and
                ' stored in the _GUID column. For an Unchanged row the write is followed by
                ' AcceptChanges, so merely reading the Guid does not turn the row Modified and
                ' make the object look dirty.
                If String.IsNullOrEmpty(_Row("_GUID")) Then
                    If _Row.RowState = DataRowState.Unchanged Then
                        _Row("_GUID") = System.Guid.NewGuid.ToString("N")
                        _Row.AcceptChanges()
                    Else
                        _Row("_GUID") = System.Guid.NewGuid.ToString("N")
                    End If
                End If
                Return _Row("_GUID")
            End Get
            Set(ByVal value As String)
                ' Issues keyed to the old Guid are repointed first, while the old value can still
                ' be read from the row. The same AcceptChanges rule then keeps an Unchanged row
                ' Unchanged.
                PropagateNewGuid(_Row("_GUID"), value)
                If _Row.RowState = DataRowState.Unchanged Then
                    _Row("_GUID") = value
                    _Row.AcceptChanges()
                Else
                    _Row("_GUID") = value
                End If
            End Set
        End Property

        Public Property ClonedObjectHashCode() As Integer
            Get
                Return _ClonedObjectHashCode
            End Get
            Set(ByVal value As Integer)
                _ClonedObjectHashCode = value
            End Set
        End Property

        Public Property DuplicateObjectCheckEnabled() As Boolean
            Get
                Return _DuplicateObjectCheckEnabled
            End Get

            Set(ByVal value As Boolean)
            End Set
        End Property

        <Browsable(False)> _
        <Bindable(False)> _
        Public ReadOnly Property HasTemporaryKey() As Boolean
            Get
                ' Reads the _HasTemporaryKey flag written by NewKey. GetInsertCommand checks it to
                ' swap temporary numbers for real ones before building the insert.
                Return _Row("_HasTemporaryKey")
            End Get
        End Property

        Private ReadOnly Property DynamicReadOnlyProperties() As Hashtable
            Get
                ' Lazy creator used by the ReadOnly setter. CanWrite and Setter read the field
                ' directly and treat Nothing as an empty table.
                If _DynamicReadOnlyProperties Is Nothing Then
                    _DynamicReadOnlyProperties = New Hashtable
                End If
                Return _DynamicReadOnlyProperties
            End Get
        End Property

        ''' <summary>
        ''' Returns an unique Id for this object. This can be used as an index unlike the UniqueKey, which can be Nothing for unsaved objects
        '''  </summary>
        Public ReadOnly Property ObjectUniqueId() As Integer
            Get
                Return val_ObjectUniqueId
            End Get
        End Property

        Private ReadOnly Property DynamicRequiredProperties() As Hashtable
            Get
                ' Lazy creator used by the Required setter. IsPropertyRequired reads the field
                ' directly and treats Nothing as no dynamic requirements.
                If _DynamicRequiredProperties Is Nothing Then
                    _DynamicRequiredProperties = New Hashtable
                End If
                Return _DynamicRequiredProperties
            End Get
        End Property

        Private Function DoesParentUniqueKeyExists(ByVal Key As String) As Boolean
            'Return True if there are characters other than |
            'We need to check for | chars too because while processing object of class A, 
            'we could have encountered a child object of class B, and we try schema.CreateTable().NewRow()
            'and then get to its unique key it will return |.
            Key = Key.Replace("|", "")

            ' For a three-part key with every part null the key is '||', which becomes empty and
            ' gives False. '|7|' keeps '7' and gives True.
            If Key.Trim.Length > 0 Then
                Return True
            Else
                Return False
            End If
        End Function


        ''' <summary>
        ''' Converts a value for a raw row column that has no matching class property, choosing by
        ''' the column's .NET type name. Nulls become the type's empty value: empty string, False,
        ''' 0, or Nothing for dates. Text that is not numeric or not a date falls back to the same
        ''' empty value. A real Boolean becomes the text 'Y' or 'N'. Any other value sent to a
        ''' Boolean column is read as text and becomes True only for Y, TRUE, YES, T or 1 in any
        ''' case.
        ''' </summary>
        Private Function ToSQLType(ByVal TargetType As Type, ByVal Value As Object) As Object
            Select Case TargetType.Name
                Case "String"
                    If Value Is Nothing OrElse Value Is System.DBNull.Value Then
                        Return ""
                    Else
                        Return CStr(Value)
                    End If
                Case "Boolean"
                    If Value Is Nothing OrElse Value Is System.DBNull.Value Then
                        Return False
                    Else
                        If Value.GetType Is TargetType Then
                            If CBool(Value) Then
                                Return "Y"
                            Else
                                Return "N"
                            End If
                        Else
                            Select Case CStr(Value).ToUpper
                                Case "Y", "TRUE", "YES", "T", "1"
                                    Return True
                            End Select
                            Return False
                        End If
                    End If
                Case "Integer", "Int16", "Int32"
                    If Value Is Nothing OrElse Value Is System.DBNull.Value Then
                        Return 0
                    Else
                        If TIMSS.Common.Functions.IsNumeric(Value) Then
                            Return CInt(Value)
                        Else
                            Return 0
                        End If
                    End If
                Case "Long", "Int64"
                    If Value Is Nothing OrElse Value Is System.DBNull.Value Then
                        Return 0
                    Else
                        If TIMSS.Common.Functions.IsNumeric(Value) Then
                            Return CLng(Value)
                        Else
                            Return 0
                        End If
                    End If
                Case "Decimal"
                    If Value Is Nothing OrElse Value Is System.DBNull.Value Then
                        Return 0
                    Else
                        If TIMSS.Common.Functions.IsNumeric(Value) Then
                            Return CDec(Value)
                        Else
                            Return 0
                        End If
                    End If
                Case "Date", "DateTime"
                    If Value Is Nothing OrElse Value Is System.DBNull.Value Then
                        Return Nothing
                    Else
                        If TIMSS.Common.Functions.IsDate(Value) Then
                            Return DateTime.Parse(CStr(Value))
                        Else
                            Return Nothing
                        End If
                    End If
                Case Else
                    Return Value

            End Select
        End Function

        ''' <summary>
        ''' Converts an incoming value to the type of the class property it will be assigned
        ''' through. It mirrors ToSQLType but keeps Booleans as Booleans, uses 0D for decimals, and
        ''' uses DateTime.MinValue for null or unparseable dates. Example: target Int32 with the
        ''' text 'abc' gives 0, target Boolean with 'yes' gives True, and any type not listed passes
        ''' through unchanged.
        ''' </summary>
        Private Function ToAPIType(ByVal TargetType As Type, ByVal Value As Object) As Object
            Select Case TargetType.Name
                Case "String"
                    If Value Is Nothing OrElse Value Is System.DBNull.Value Then
                        Return ""
                    Else
                        Return CStr(Value)
                    End If
                Case "Boolean"
                    If Value Is Nothing OrElse Value Is System.DBNull.Value Then
                        Return False
                    Else
                        If Value.GetType Is TargetType Then
                            Return Value
                        Else
                            Select Case CStr(Value).ToUpper
                                Case "Y", "TRUE", "YES", "T", "1"
                                    Return True
                            End Select
                            Return False
                        End If
                    End If
                Case "Integer", "Int16", "Int32"
                    If Value Is Nothing OrElse Value Is System.DBNull.Value Then
                        Return 0
                    Else
                        If TIMSS.Common.Functions.IsNumeric(Value) Then
                            Return CInt(Value)
                        Else
                            Return 0
                        End If
                    End If
                Case "Long", "Int64"
                    If Value Is Nothing OrElse Value Is System.DBNull.Value Then
                        Return 0
                    Else
                        If TIMSS.Common.Functions.IsNumeric(Value) Then
                            Return CLng(Value)
                        Else
                            Return 0
                        End If
                    End If
                Case "Decimal"
                    If Value Is Nothing OrElse Value Is System.DBNull.Value Then
                        Return 0D
                    Else
                        If TIMSS.Common.Functions.IsNumeric(Value) Then
                            Return CDec(Value)
                        Else
                            Return 0D
                        End If
                    End If
                Case "Date", "DateTime"
                    If Value Is Nothing OrElse Value Is System.DBNull.Value Then
                        Return DateTime.MinValue
                    Else
                        If TIMSS.Common.Functions.IsDate(Value) Then
                            Return CDate(Value)
                        Else
                            Return DateTime.MinValue
                        End If
                    End If
                Case Else
                    Return Value

            End Select
        End Function

        ''' <summary>
        ''' This method is responsible for setting a value into the database row associated with this object, before returning the row values
        ''' </summary>
        ''' <param name="APIPropertyInfo">The PropertyInfo object that corresponds to a ValuePropertyInfo, ListPropertyInfo in the schema. It contains both the value and type of the property</param>
        ''' <remarks></remarks>
        Public Sub SetPropertyValue(ByVal APIPropertyInfo As Milerel.API.Core.PropertyInfo, _
        ByVal Value As Object, _
        Optional ByVal CopyRule As Enumerations.ValuePropogationFlags = Enumerations.ValuePropogationFlags.Copy)
            ' Writes through the class property of the same name when one exists, so derived-class
            ' setters and their rules run. Otherwise it writes the raw row column, or the mock
            ' store when neither exists. CopyRule decides whether an existing value may be
            ' replaced, which lets relationship propagation honour each pair's propagation rule.
            _logger.Debug(BusinessContext, $"Entering SetPropertyValue : {APIPropertyInfo.Name}")

            Dim CurrentValue As Object = Nothing

            Dim mPropertyInfo As System.Reflection.PropertyInfo = Me.GetType.GetProperty(APIPropertyInfo.Name)

            If mPropertyInfo Is Nothing Then
                ' Without a class property the value goes straight into a row column of the same
                ' name, after ToSQLType converts it to the column's type.
                If _Row.Table.Columns.Contains(APIPropertyInfo.Name) Then
                    _Row(APIPropertyInfo.Name) = ToSQLType(_Row.Table.Columns(APIPropertyInfo.Name).DataType, Value)
                Else
                    ' Properties held neither on the class nor in the row are kept by the mock
                    ' data manager when it is enabled, under a key of table name, property name
                    ' and identity. New objects key by Guid and saved ones by UniqueKey.
                    ' GetPropertyValue builds the same key, so the two must stay in step. When
                    ' mocking is off, the value is dropped.
                    If MockDataManager.MockDataEnabled Then
                        Dim MockDataKey As String
                        If IsNewObjectFlag Then
                            MockDataKey = $"{Schema.TableName}_{APIPropertyInfo.Name}_{Guid}"
                        Else
                            MockDataKey = $"{Schema.TableName}_{APIPropertyInfo.Name}_{UniqueKey}"
                        End If
                        _logger.Debug(BusinessContext, $"Calling SetMockPropertyValue for {MockDataKey}")
                        MockDataManager.SetMockPropertyValue(MockDataKey, Value)
                    End If
                End If
            Else
                ' A read-only class property is let through only when it is an auto-numbered value
                ' property whose number is not generated upfront. Any other read-only property is
                ' skipped without error.
                If mPropertyInfo.CanWrite OrElse (APIPropertyInfo.PropertyType = Enumerations.PropertyTypeEnum.Value AndAlso CType(APIPropertyInfo, ValuePropertyInfo).IsAutoNumbered AndAlso Not CType(APIPropertyInfo, ValuePropertyInfo).IsNumberGeneratedUpfront) Then
                    ' The current value is taken from the mapped column when the row has it,
                    ' otherwise from the class property. For non-value properties, or ones without
                    ' a column name, it stays Nothing.
                    If APIPropertyInfo.PropertyType = Enumerations.PropertyTypeEnum.Value AndAlso Not String.IsNullOrEmpty(CType(APIPropertyInfo, ValuePropertyInfo).ColumnName) Then
                        If _Row.Table.Columns.Contains(CType(APIPropertyInfo, ValuePropertyInfo).ColumnName) Then
                            CurrentValue = _Row(CType(APIPropertyInfo, ValuePropertyInfo).ColumnName)
                        Else
                            CurrentValue = mPropertyInfo.GetValue(Me)
                        End If
                    End If

                    ' Writing DBNull over DBNull is skipped, so no change event is raised.
                    If CurrentValue Is DBNull.Value AndAlso Value Is DBNull.Value Then

                    Else
                        Dim NewValue As Object = ToAPIType(mPropertyInfo.PropertyType, Value)

                        ' With Copy the value is always written. NotNullConstrained and Overwrite
                        ' allow the write when the current value is not null and equals the
                        ' incoming value. NullConstrained and Overwrite allow it when the current
                        ' value is null or empty. AndAlso binds tighter than Or and OrElse, so the
                        ' three groups combine as written.
                        If CopyRule = Enumerations.ValuePropogationFlags.Copy OrElse _
                        (CopyRule = Enumerations.ValuePropogationFlags.NotNullConstrained Or CopyRule = Enumerations.ValuePropogationFlags.Overwrite) AndAlso (CurrentValue IsNot DBNull.Value AndAlso CurrentValue = Value) Or _
                        (CopyRule = Enumerations.ValuePropogationFlags.NullConstrained Or CopyRule = Enumerations.ValuePropogationFlags.Overwrite) AndAlso (CurrentValue Is DBNull.Value OrElse CurrentValue = Nothing) Then
                            ' After the class setter runs, the change event is given the value
                            ' actually stored in the column, which can differ from Value after
                            ' conversion or the setter's own logic.
                            mPropertyInfo.SetValue(Me, NewValue, Nothing)
                            If TypeOf APIPropertyInfo Is ValuePropertyInfo AndAlso Not String.IsNullOrEmpty(CType(APIPropertyInfo, ValuePropertyInfo).ColumnName) Then
                                If _Row.Table.Columns.Contains(CType(APIPropertyInfo, ValuePropertyInfo).ColumnName) Then
                                    OnPropertyChange(APIPropertyInfo.Name, CurrentValue, _Row(CType(APIPropertyInfo, ValuePropertyInfo).ColumnName))
                                Else
                                    OnPropertyChange(APIPropertyInfo.Name, CurrentValue, mPropertyInfo.GetValue(Me))
                                End If
                            End If
                        End If
                    End If
                End If

            End If
            _logger.Debug(BusinessContext, $"Exiting SetPropertyValue : {APIPropertyInfo.Name}")

        End Sub

        Private Function ValueSetter(ByVal oProperty As ValuePropertyInfo, ByVal Value As Object) As Boolean
            ' Compares old and new values in comparable form before writing. A null date becomes
            ' DateTime's default value, encrypted columns are decrypted, and Booleans become 'Y'
            ' or 'N'. If both values are null or they compare equal, the method returns True
            ' without writing, so no change event fires and the row does not become Modified.
            Dim OldValue As Object = _Row(oProperty.ColumnName)
            Dim NewValue As Object
            Dim nullDate As DateTime
            ' The datetime check uses the schema's type reference, not the column's .NET type.
            If Not OldValue Is Nothing AndAlso oProperty.TypeRef.ToLower.Equals("datetime") Then
                If Convert.IsDBNull(OldValue) Then
                    OldValue = nullDate
                End If
            End If
            If OldValue Is Nothing Then
                OldValue = DBNull.Value
            Else
                If oProperty.Encrypted Then
                    OldValue = DecryptValue(OldValue)
                End If
            End If

            If Value Is Nothing Then
                NewValue = DBNull.Value
            Else
                If TypeOf Value Is Boolean Then
                    If CBool(Value) = True Then
                        NewValue = "Y"
                    Else
                        NewValue = "N"
                    End If
                Else
                    NewValue = Value
                End If
            End If
            ' Values that cannot be compared, because CanCast is false or an InvalidCastException
            ' occurs, are treated as different and written. NewValue is used only for this
            ' comparison; the column itself is written from Value through SetColumnValue,
            ' encrypted first when the property is marked so.
            Try
                If TypeOf OldValue Is DBNull AndAlso TypeOf NewValue Is DBNull Then
                    Return True
                End If
                If TIMSS.Common.Utilities.CanCast(OldValue, NewValue) Then
                    If OldValue = NewValue Then    'Check for duplicate value
                        Return True                'Not setting value on a field with the same values (as before) unless otherwise rules.
                    End If
                End If
            Catch ex As InvalidCastException
            End Try
            If oProperty.Encrypted Then
                oProperty.SetColumnValue(Me, _Row, EncryptValue(Value, oProperty))
            Else
                oProperty.SetColumnValue(Me, _Row, Value)
            End If
            ' OldValue here is the decrypted form, while the new value is read back from the row
            ' and so is the stored form.
            OnPropertyChange(oProperty.Name, OldValue, _Row(oProperty.ColumnName))
            Return True
        End Function

        ''' <summary>
        ''' Rewrites Value in place by rule. The IfChanged variants apply only when the old value is
        ''' missing or differs ignoring case. Re-saving 'Abc' over 'ABC' keeps 'Abc' because they
        ''' match ignoring case, while changing to 'xyz' under UpperCaseIfChanged gives 'XYZ'.
        ''' </summary>
        Private Sub ApplyCapitalization(ByRef Value As String, ByVal Rule As Enumerations.CapitalizationRuleEnum, Optional ByVal OldValue As Object = Nothing)
            Select Case Rule
                Case Enumerations.CapitalizationRuleEnum.LowerCase
                    Value = Value.ToLower
                Case Enumerations.CapitalizationRuleEnum.UpperCase
                    Value = Value.ToUpper
                Case Enumerations.CapitalizationRuleEnum.ProperCase
                    Value = ProperCase(Value)
                Case Enumerations.CapitalizationRuleEnum.LowerCaseIfChanged
                    If OldValue Is Nothing OrElse OldValue Is DBNull.Value OrElse CStr(OldValue).ToUpper <> Value.ToUpper Then
                        Value = Value.ToLower
                    End If
                Case Enumerations.CapitalizationRuleEnum.UpperCaseIfChanged
                    If OldValue Is Nothing OrElse OldValue Is DBNull.Value OrElse CStr(OldValue).ToUpper <> Value.ToUpper Then
                        Value = Value.ToUpper
                    End If
                Case Enumerations.CapitalizationRuleEnum.ProperCaseIfChanged
                    If OldValue Is Nothing OrElse OldValue Is DBNull.Value OrElse CStr(OldValue).ToUpper <> Value.ToUpper Then
                        Value = ProperCase(Value)
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Left padding keeps the prefix in front and pads the rest so the total length is
        ''' MaxLength: Value '42', MaxLength 6 and prefix 'A' give 'A' plus '00042', that is
        ''' 'A00042'. Right padding ignores the prefix. Values already at or above the target length
        ''' are left as they are, since PadLeft and PadRight never shorten.
        ''' </summary>
        Private Sub ApplyStringPadding(ByRef Value As String, ByVal MaxLength As Integer, _
                              Optional ByVal Direction As Enumerations.StringPaddingDirectionEnum = Enumerations.StringPaddingDirectionEnum.Left, _
                              Optional ByVal PadChar As String = "0", _
                              Optional ByVal Prefix As String = "")
            If Direction = Enumerations.StringPaddingDirectionEnum.Left Then
                Value = Prefix & Value.PadLeft(MaxLength - Prefix.Length, CChar(PadChar))
            Else
                Value = Value.PadRight(MaxLength, CChar(PadChar))
            End If
        End Sub

        ''' <summary>
        ''' Works word by word, splitting on single spaces. Words made only of capitals, pipes or
        ''' non-word characters are kept as typed, so acronyms survive. Words starting with 'mc'
        ''' become 'Mc' plus a capital and the rest unchanged, so 'mcabc' gives 'McAbc'. Other words
        ''' are split around inner punctuation and each piece gets a capital first letter and a
        ''' lower-case rest, so 'ab-cd' gives 'Ab-Cd' and 'hELLO' gives 'Hello'. The final Trim
        ''' removes the space added after the last word.
        ''' </summary>
        Private Function ProperCase(ByVal Value As String) As String

            Dim result As New System.Text.StringBuilder
            Dim step1Array() As String = Value.Split(" "c)
            Dim step2Array() As String
            Dim i As Integer
            Dim j As Integer

            For i = 0 To step1Array.Length - 1
                If System.Text.RegularExpressions.Regex.IsMatch(step1Array(i), "^[A-Z|\W]+$") Then
                    result.Append(step1Array(i))
                    result.Append(" ")
                Else

                    If step1Array(i).Length > 2 AndAlso step1Array(i).ToUpper.StartsWith("MC") Then
                        result.Append("Mc" & _
                            step1Array(i).Substring(2, 1).ToUpper & _
                            step1Array(i).Substring(3))
                    Else
                        step2Array = System.Text.RegularExpressions.Regex.Split(step1Array(i), _
                                                        "(.+)(\W+)(.+)")
                        For j = 0 To step2Array.Length - 1
                            If step2Array(j) <> "" Then
                                result.Append(step2Array(j).Substring(0, 1).ToUpper & _
                                step2Array(j).Substring(1).ToLower)
                            End If
                        Next
                    End If

                    result.Append(" ")
                End If
            Next

            Return result.ToString.Trim

        End Function

        ''' <summary>
        ''' This method propagates a column value to collection objects that have a relationship with the current table based on matching 
        ''' field values. The new value is just set for the collection and any join key related to this field
        ''' for the item contained in a collection is updated with the same value
        ''' </summary>
        ''' <param name="PropertyName"></param>
        ''' <param name="OldValue"></param>
        ''' <param name="NewValue"></param>
        ''' <remarks></remarks>
        Private Sub PropagateColumnValue(ByVal PropertyName As String, ByVal OldValue As Object, ByVal NewValue As Object)
            ' Runs only for fields the schema lists as related. For each relationship the field
            ' affects, it either pushes the new value into already-loaded children of cascading
            ' relationships, or reloads the related collection so it matches the new key.
            ' mayNeedAttention records whether a single-occurrence related list was reloaded; if
            ' so, the root container raises its child-collection-changed event once at the end.
            Dim mayNeedAttention As Boolean
            If _Schema.RelatedFields.Contains(PropertyName) Then
                Dim pi As PropertyInfo = Me.Schema.Item(PropertyName)

                For Each rp As RelationshipPair In pi.AffectedRelationships
                    Dim childItems As BusinessObjectCollection = _Children.Item(rp.Relationship.PropertyInfo.Name)
                    If childItems IsNot Nothing AndAlso childItems.Count > 0 Then
                        'This block of code refreshes or detaches the current object being updated and all of its children
                        'If they are of one to one type
                        If rp.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading Then
                            For i As Integer = 0 To childItems.Count - 1
                                Dim bo As BusinessObject = childItems(i)
                                If rp.TargetProperty Is Nothing Then
                                    rp.TargetProperty = bo.Schema(rp.TargetPropertyName)
                                End If
                                bo.SetPropertyValue(rp.TargetProperty, NewValue, rp.ValuePropogationRule)
                            Next
                        Else
                            ' Other relationships are reloaded from scratch rather than edited,
                            ' unless the related type already appears in this object's own
                            ' container chain. If the first fill returns nothing, a second fill
                            ' runs with IsClearing set.
                            If Not IsCollectionInParentChain(_Container, childItems.ItemType.FullName) Then
                                childItems.Clear()
                                childItems.IsFilled = False
                                childItems.IsClearing = False
                                childItems.Fill()
                                If childItems.Count = 0 Then
                                    childItems.IsClearing = True
                                    childItems.Fill()
                                End If
                                If rp.Relationship.MaxOccurs = 1 Then mayNeedAttention = True
                            End If
                        End If
                    Else
                        'This block actually return the value whether or not the item is detached from the collection
                        If childItems IsNot Nothing Then
                            childItems.IsFilled = False
                            If Not IsCollectionInParentChain(_Container, childItems.ItemType.FullName) Then
                                If rp.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite Then
                                    If rp.Relationship.MaxOccurs = 1 Then
                                        childItems.Clear()
                                        childItems.IsClearing = False
                                        childItems.Fill()
                                        If childItems.Count = 0 Then
                                            childItems.IsClearing = True
                                            childItems.Fill()
                                        End If
                                        mayNeedAttention = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            If mayNeedAttention Then
                Me.RootObject.Container.TriggerChildCollectionChangedEvent()
            End If
        End Sub

        ''' <summary>
        ''' Compares item type names up the container chain. For a detail inside a line inside an
        ''' order, a related collection of the order's type is found two levels up and gives True,
        ''' so PropagateColumnValue leaves that collection alone.
        ''' </summary>
        Private Function IsCollectionInParentChain(ByVal ChildCollection As BusinessObjectCollection, ByVal ObjectType As String) As Boolean
            If ChildCollection.ItemType.FullName = ObjectType Then
                Return True
            ElseIf ChildCollection.ParentObject Is Nothing Then
                Return False
            Else
                Return IsCollectionInParentChain(ChildCollection.ParentObject.Container, ObjectType)
            End If
        End Function

        ''' <summary>
        ''' Both values must be non-empty. The first Guid assignment, where the old value is empty,
        ''' moves nothing.
        ''' </summary>
        Private Sub PropagateNewGuid(ByVal OldValue As String, ByVal NewValue As String)

            'Sets the invalid_property row field as 'ParentGuid' for all the issues before updating.

            If OldValue IsNot Nothing AndAlso OldValue.Length > 0 _
            AndAlso NewValue IsNot Nothing AndAlso NewValue.Length > 0 Then

                For Each Issue As IssueBase In Me.ValidationIssues
                    With Issue
                        If .ParentGuid = OldValue Then
                            .ParentGuid = NewValue
                        End If

                    End With
                Next

            End If

        End Sub

        Private Function DuplicateObjectExistsInCollection() As Boolean
            'This is some checking done in BeforeValidate and callable from things like OMS subclasses who
            'allow duplicate objects. It checks for a duplicate item in the collection and exists when it stumbles.
            Dim MyKey As String = UniqueKey

            Dim oItem As BusinessObject

            For Each oItem In Container
                If (Not oItem Is Me) AndAlso (oItem.ObjectState <> BusinessObjectState.Deleted) AndAlso (MyKey.CompareTo(oItem.UniqueKey) = 0) Then
                    Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' For extending classes to properly handle something after the fill is completed.
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Sub OnFillComplete()
        End Sub

        ''' <summary>
        ''' Will call when fill is completed on the collection
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Sub FillCompleted()
        End Sub

        ''' <summary>
        ''' This method calls rules set on the CSL file.
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Sub SetDefaults()
        End Sub

        ''' <summary>
        ''' Runs the rules registered for the OnSetDefaults event. Overrides that skip the base call
        ''' also skip those rules.
        ''' </summary>
        Public Overridable Sub AfterSetDefaults()
            ExecuteRule(Me, ItemBusinessRuleEventEnum.OnSetDefaults)
        End Sub

        Private Sub BuildDataRow()
            ' Creates the backing row and fills it in a fixed order: schema and code-list
            ' defaults, then audit fields, organization columns, temporary keys, and finally
            ' values inherited from the parent, so later steps overwrite defaults. Without a
            ' container or schema the object is left with no row. NewRow returns a Detached row,
            ' and this method does not add it to the table.
            _logger.Debug(BusinessContext, "Entering BuildDataRow")

            Dim oProperty As ValuePropertyInfo
            If _Container Is Nothing Then
                If _Schema Is Nothing Then
                    Exit Sub
                End If
                _Row = _Schema.CreateTable.NewRow
            Else
                _Row = _Container.Table.NewRow
            End If

            SetDefaultsForSourceRow()

            ' AddedOn gets the server time, AddedBy the operator alias, and ConcurrencyId starts
            ' at 0; GetUpdateCommand later checks and increments that counter.
            oProperty = _Schema("AddedOn")
            If oProperty IsNot Nothing Then oProperty.SetColumnValue(Me, _Row, App.ServerDateTime)
            oProperty = _Schema("AddedBy")
            If oProperty IsNot Nothing Then oProperty.SetColumnValue(Me, _Row, AddModOperatorAlias)
            oProperty = _Schema("ConcurrencyId")
            If oProperty IsNot Nothing Then oProperty.SetColumnValue(Me, _Row, 0)


            ' Organization columns are chosen by table name. app_org_unit receives only the
            ' context's org id, and app_organization and fgl_company only look up a property and
            ' write nothing here. Every other table with an OrganizationId gets the context's org
            ' id and, if present, its org unit id.
            Select Case _Row.Table.TableName.ToLower
                Case "app_organization"
                    oProperty = _Schema("OrganizationId")
                Case "app_org_unit"
                    oProperty = _Schema("OrganizationId")
                    If oProperty IsNot Nothing Then oProperty.SetColumnValue(Me, _Row, Me.BusinessContext.OrgId)

                    oProperty = _Schema("OrganizationUnitId")
                Case "fgl_company"
                    oProperty = _Schema("OrganizationUnitId")
                Case Else
                    oProperty = _Schema.ValueProperties("OrganizationId")
                    If oProperty IsNot Nothing Then
                        oProperty.SetColumnValue(Me, _Row, Me.BusinessContext.OrgId)

                        oProperty = _Schema.ValueProperties("OrganizationUnitId")
                        If oProperty IsNot Nothing Then oProperty.SetColumnValue(Me, _Row, Me.BusinessContext.OrgUnitId)
                    End If
            End Select

            ' Temporary keys are assigned now so the object has a UniqueKey before it is saved;
            ' GetInsertCommand swaps them for real numbers.
            NewKey(True)

            Dim oParentRP As RelationshipPair
            Dim oRelationshipType As Enumerations.ValuePropogationFlags
            If _Container IsNot Nothing Then
                If _Container.ParentObject IsNot Nothing Then
                    ' Non-join values from the parent are copied here, since join keys were
                    ' handled in NewKey. A pair qualifies when its rule has the Copy,
                    ' NullConstrained or Overwrite bit; the And tests the flags bitwise and any
                    ' non-zero result counts as True. SetPropertyValue is called with its default
                    ' Copy rule, so the copy always overwrites.
                    For Each oParentRP In _Container.Relationship
                        If Not oParentRP.IsJoinKey Then
                            oRelationshipType = oParentRP.ValuePropogationRule

                            If oRelationshipType And (Enumerations.ValuePropogationFlags.Copy Or Enumerations.ValuePropogationFlags.NullConstrained Or Enumerations.ValuePropogationFlags.Overwrite) Then
                                SetPropertyValue(oParentRP.TargetProperty, _Container.ParentObject.SourceRow(oParentRP.SourceProperty.ColumnName))
                            End If
                        End If
                    Next
                End If
            End If

            _logger.Debug(BusinessContext, "Exiting BuildDataRow")
        End Sub

        ''' <summary>
        ''' Creates a new unique key based on Key information provided in the object schema.
        ''' It also sets values of those properties in the data row.
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub NewKey(Optional ByVal Temporary As Boolean = False)

            ' Assigns key values in two passes. Join keys are copied from a parent that already
            ' has key values, taken from its row or else from its property, and those columns are
            ' excluded from numbering. Other auto-numbered columns then get numbers. With
            ' Temporary, upfront-generated columns take a real number from App.NextNumber now, and
            ' the rest take a count-down temporary id. Without Temporary, only non-upfront columns
            ' get a real number, and _HasTemporaryKey is cleared.
            Dim NewNumber As Long
            Dim i As Integer

            Dim oProperty As ValuePropertyInfo
            Dim sColName As String

            Dim mJoinedAutoNumberedKeys As New ArrayList 'this is an arraylist of auto-numbered property column names that are also JOIN keys and will be set based on the respective parent object property

            Dim mSetNewKey As Boolean


            If Not _Container Is Nothing AndAlso _Container.ParentObject IsNot Nothing Then
                ' A parent whose key is still only separators has no usable values, so nothing is
                ' inherited and the child's join columns keep their defaults.
                If DoesParentUniqueKeyExists(_Container.ParentObject.UniqueKey) Then
                    For Each oRelationshipPair As Milerel.API.Core.RelationshipPair In _Container.Relationship
                        If oRelationshipPair.IsJoinKey And oRelationshipPair.ValuePropogationRule <> Enumerations.ValuePropogationFlags.DoNotCopy Then
                            If _Container.ParentObject.SourceRow.Table.Columns.Contains(oRelationshipPair.SourceProperty.ColumnName) AndAlso Not _Container.ParentObject.SourceRow.Item(oRelationshipPair.SourceProperty.ColumnName) Is System.DBNull.Value Then
                                oRelationshipPair.TargetProperty.SetColumnValue(Me, _Row, _Container.ParentObject.SourceRow.Item(oRelationshipPair.SourceProperty.ColumnName))
                                mJoinedAutoNumberedKeys.Add(oRelationshipPair.TargetProperty.ColumnName)
                            ElseIf _Container.ParentObject.GetPropertyValue(oRelationshipPair.SourceProperty.Name) IsNot Nothing Then
                                'Since we are in the process of creating a new object, SourceRow.Item(oRelationshipPair.SourceProperty.ColumnName) would throw an exception for ObjectCreatedFromSourceRow
                                oRelationshipPair.TargetProperty.SetColumnValue(Me, _Row, _Container.ParentObject.GetPropertyValue(oRelationshipPair.SourceProperty.Name))
                                mJoinedAutoNumberedKeys.Add(oRelationshipPair.TargetProperty.ColumnName)
                            End If
                        End If
                    Next
                End If
            End If

            'Assign Unique/new key to all Auto-Numbered key properties which are not to be inherited from the parent object
            For i = 0 To _Schema.AutoNumberedProperties.Count - 1
                oProperty = CType(_Schema.AutoNumberedProperties(i), ValuePropertyInfo)
                sColName = oProperty.ColumnName
                If Not mJoinedAutoNumberedKeys.Contains(oProperty.ColumnName) Then 'execute only if the column is not on the list
                    mSetNewKey = True 'default to setting the new key
                    If oProperty.IsNumberGeneratedUpfront Then
                        If Temporary Then
                            NewNumber = App.NextNumber(BusinessContext, _Schema.TableName, sColName)
                        Else
                            mSetNewKey = False
                        End If
                    Else
                        If Temporary Then
                            NewNumber = GetUniqueTempId(oProperty)
                            _Row("_HasTemporaryKey") = Temporary
                        Else
                            NewNumber = App.NextNumber(BusinessContext, _Schema.TableName, sColName)
                            _Row("_HasTemporaryKey") = False
                        End If
                    End If
                    If mSetNewKey Then SetPropertyValue(oProperty, NewNumber)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Starts at the largest value the column can hold, capped at Int32.MaxValue, and steps
        ''' down by one until no row in the container's table has that value. Example: a string key
        ''' of MaxLength 4 starts at 9999, and if a row already uses 9999 the next try is 9998. Each
        ''' candidate is written to the row before the Select, so it is compared in the column's own
        ''' quoted form. The search runs on _Container.Table, so a container is required.
        ''' </summary>
        Protected Function GetUniqueTempId(ByVal oProperty As ValuePropertyInfo) As Long
            Dim NewNumber As Long

            Dim bUnique As Boolean

            Select Case oProperty.Type.Name
                Case "String"
                    ' Nine digits is the longest all-9 string that still fits an Int32, so longer
                    ' strings start at Int32.MaxValue instead.
                    If CType(oProperty, StringValuePropertyInfo).MaxLength > 9 Then
                        NewNumber = Int32.MaxValue
                    Else
                        NewNumber = CInt("9".PadLeft(CType(oProperty, StringValuePropertyInfo).MaxLength, "9"c))
                    End If
                Case "Integer", "Int16", "Int32"
                    NewNumber = CType(oProperty, IntegerValuePropertyInfo).MaxValue
                Case "Long", "Int64"
                    If CType(oProperty, LongValuePropertyInfo).MaxValue > Int32.MaxValue Then
                        NewNumber = Int32.MaxValue
                    Else
                        NewNumber = CInt(CType(oProperty, LongValuePropertyInfo).MaxValue)
                    End If
                Case "Decimal"
                    If CType(oProperty, DecimalValuePropertyInfo).MaxValue > Int32.MaxValue Then
                        NewNumber = Int32.MaxValue
                    Else
                        NewNumber = CInt(CType(oProperty, DecimalValuePropertyInfo).MaxValue)
                    End If
                Case Else
                    SetPropertyValue(oProperty, oProperty.DefaultValue)
            End Select

            Do Until bUnique
                SetPropertyValue(oProperty, NewNumber)
                If TypeOf (oProperty) Is StringValuePropertyInfo Then
                    If _Container.Table.Select(oProperty.ColumnName & "=" & oProperty.QuotedValue(oProperty.GetColumnValue(_Row))).Length = 0 Then
                        bUnique = True
                    Else
                        NewNumber = NewNumber - 1
                    End If
                ElseIf TypeOf (oProperty) Is LongValuePropertyInfo Then
                    If _Container.Table.Select(oProperty.ColumnName & "=" & CType(oProperty, LongValuePropertyInfo).QuotedValue(oProperty.GetColumnValue(_Row))).Length = 0 Then
                        bUnique = True
                    Else
                        NewNumber = NewNumber - 1
                    End If
                ElseIf TypeOf (oProperty) Is IntegerValuePropertyInfo Then
                    If _Container.Table.Select(oProperty.ColumnName & "=" & CType(oProperty, IntegerValuePropertyInfo).QuotedValue(oProperty.GetColumnValue(_Row))).Length = 0 Then
                        bUnique = True
                    Else
                        NewNumber = NewNumber - 1
                    End If
                ElseIf TypeOf (oProperty) Is DecimalValuePropertyInfo Then
                    If _Container.Table.Select(oProperty.ColumnName & "=" & CType(oProperty, DecimalValuePropertyInfo).QuotedValue(oProperty.GetColumnValue(_Row))).Length = 0 Then
                        bUnique = True
                    Else
                        NewNumber = NewNumber - 1
                    End If
                Else
                    NewNumber = 0
                    bUnique = True
                End If
            Loop

            ' Property kinds outside the four handled above end at 0, and counting down to 0 also
            ' ends here; either way the key cannot be formed and a fatal exception is raised.
            If NewNumber = 0 Then
                Throw New TimssException("Cannot generate temporary key", TIMSSExceptionSeverityLevel.SeverityFatal)
            End If

            Return NewNumber
        End Function

        Protected Friend Sub ValidateCollections(Optional ByVal Force As Boolean = False)
            ' Skips all child validation when nothing in the container's DataSet has changed.
            ' Children are copied to a list first so that anything added to _Children during
            ' validation does not disturb the loop. Prerequisite collections are never validated
            ' from here. Others always get BeforeValidate, and get Validate plus AfterValidate
            ' only when forced or dirty.
            If Container.Dataset.HasChanges() Then
                Dim ChildCollections As New List(Of BusinessObjectCollection)

                For Each cc As BusinessObjectCollection In _Children.Values
                    ChildCollections.Add(cc)
                Next

                For Each oCollection As BusinessObjectCollection In ChildCollections
                    If oCollection.Relationship.RelationshipType <> Enumerations.RelationshipTypeEnum.Prerequisite Then
                        oCollection.BeforeValidate()
                        If Force OrElse oCollection.IsDirty Then
                            oCollection.Validate()
                            oCollection.AfterValidate()
                        End If
                    End If
                Next


            End If
        End Sub

        Protected Friend Sub RestoreDeletes()
            ' Copies the keys before looping, for the same reason as ValidateCollections, then
            ' asks each non-prerequisite child collection to restore its deleted items. CancelEdit
            ' calls this before rejecting the row's own changes.
            Dim ht As New ArrayList(_Children.Keys)

            For Each key In ht
                Dim cc As BusinessObjectCollection = _Children(key)
                If cc.Relationship.RelationshipType <> Enumerations.RelationshipTypeEnum.Prerequisite Then
                    cc.RestoreDeletes()
                End If
            Next
        End Sub

        Protected Friend Function Getter(ByVal PropertyName As String) As Object
            Return Getter(PropertyName, False)
        End Function

        Protected Friend Function Getter(ByVal PropertyName As String, ByVal GetStringValue As Boolean) As Object
            ' A deleted row cannot be read in its current version, so every property of a deleted
            ' object reads as Nothing.
            If _Row IsNot Nothing AndAlso _Row.RowState = DataRowState.Deleted Then Return Nothing


            'This method gets the value of the property from its parent object if the property belongs to it.
            Dim Value As Object
            Dim oProperty As PropertyInfo = _Schema(PropertyName)
            Dim oParentObject As BusinessObject

            ' Unlike GetPropertyValue, which returns Nothing for unknown names, Getter insists the
            ' name is a schema property.
            If oProperty Is Nothing Then Throw New Exceptions.PropertyNotFoundException(PropertyName)

            ' A property whose ParentObject names a related list is read from the first object of
            ' that list, loading it if needed. Only when no such object is found does the value
            ' come from this object's own row.
            If Not String.IsNullOrEmpty(oProperty.ParentObject) Then
                oParentObject = GetPropertyParentObject(oProperty.ParentObject)
                If oParentObject IsNot Nothing Then
                    Value = oParentObject.GetPropertyValue(PropertyName)
                    Return Value
                End If
            End If

            Return Getter(oProperty, GetStringValue)
        End Function

        Protected Function Getter(ByVal oProperty As PropertyInfo) As Object
            Return Getter(oProperty, False)
        End Function

        Protected Function Getter(ByVal oProperty As PropertyInfo, ByVal GetStringValue As Boolean) As Object


            'This method resolves a particular value from the datarow or active child lists. It
            'does not account for redirections and assumes that we are setting a field relevant
            'directly to this object.

            Select Case oProperty.PropertyType

                Case Enumerations.PropertyTypeEnum.Value

                    ' Value properties are read from the mapped column and decrypted when marked
                    ' Encrypted. Code properties are returned raw, List properties go through
                    ' ListGetter, and any other kind reads as Nothing. A Detached row is first put
                    ' into edit mode, the same handling UniqueKey uses for such rows.
                    If _Row.RowState = DataRowState.Detached Then
                        _Row.BeginEdit()
                    End If
                    If oProperty.Encrypted Then
                        Return DecryptValue(CType(oProperty, ValuePropertyInfo).GetColumnValue(_Row))
                    Else
                        Return CType(oProperty, ValuePropertyInfo).GetColumnValue(_Row)
                    End If

                Case Enumerations.PropertyTypeEnum.Code
                    Return CType(oProperty, ValuePropertyInfo).GetColumnValue(_Row)

                Case Enumerations.PropertyTypeEnum.List
                    Return ListGetter(CType(oProperty, ListPropertyInfo))

                Case Else
                    Return Nothing

            End Select
        End Function

        ''' <summary>
        ''' DBNull is passed through unencrypted. The ciphertext must fit the column: with MaxLength
        ''' 40 and a 60-character result the write is refused with a logged fatal exception, so
        ''' marking a column encrypted may require widening it.
        ''' </summary>
        Private Function EncryptValue(ByVal value As Object, ByVal oProperty As StringValuePropertyInfo) As Object
            If Not value Is DBNull.Value Then
                value = TIMSS.Common.Encryption.Encrypt(value)
                If value.ToString().Length > oProperty.MaxLength Then
                    _logger.Error(BusinessContext, String.Format("Because property {0} is marked to be encrypted, the data {1} cannot be accomodated by current column size {2}.", oProperty.Name, value.ToString().Length, oProperty.MaxLength))
                    Throw New TimssException(String.Format("Because property {0} is marked to be encrypted, the data {1} cannot be accomodated by current column size {2}.", oProperty.Name, value.ToString().Length, oProperty.MaxLength), TIMSSExceptionSeverityLevel.SeverityFatal)
                End If
            End If
            Return value
        End Function

        Private Function DecryptValue(ByVal value As Object) As Object
            ' Null and empty values are returned unchanged; anything else is passed to Decrypt.
            If Not value Is DBNull.Value AndAlso Not String.IsNullOrEmpty(value) Then
                value = TIMSS.Common.Encryption.Decrypt(value)
            End If
            Return value
        End Function

        ''' <summary>
        ''' Returns the related object or collection for a list property, creating, configuring,
        ''' caching and filling the child collection on first use. Single-occurrence relationships
        ''' return the first item or Nothing; others return the collection itself.
        ''' </summary>
        Friend Function ListGetter(ByVal oProperty As ListPropertyInfo) As Object
            _logger.Debug(BusinessContext, $"Executing ListGetter : {oProperty.Name}")


            Dim PropertyName As String
            Dim oChildCollection As BusinessObjectCollection
            Dim oRelationship As Relationship = Nothing
            Dim rp As RelationshipPair
            Dim oFillControlItem As FillControlItem
            Dim oSort As SortPropertyInfo
            Dim oFilter As FilterItem

            Dim KeyForObjectChildren As String

            Dim parentObject As BusinessObject

            ' A property owned by a related object is delegated to that object. The exception is
            ' when this object's own parent is already of that type, in which case the property is
            ' resolved here.
            If Not String.IsNullOrEmpty(oProperty.ParentObject) AndAlso Not _
                    (Container.ParentObject IsNot Nothing AndAlso Container.ParentObject.Container.ItemType.Name = oProperty.ParentObject) Then
                parentObject = GetPropertyParentObject(oProperty.ParentObject)
                If parentObject IsNot Nothing Then
                    Return parentObject.ListGetter(oProperty)
                End If
            End If

            PropertyName = oProperty.Name

            If _Children.Contains(PropertyName) Then
                oChildCollection = _Children(PropertyName)
            Else
                oRelationship = oProperty.Relationship
                oChildCollection = GetCollection(oRelationship.TargetCollectionInterface, PropertyName, Me)
                ' The relationship comes from the schema property, so its source and target
                ' properties are resolved once, and SchemaResolved marks them done for later
                ' objects.
                If Not oRelationship.SchemaResolved Then
                    oRelationship.SourceSchema = Schema
                    oRelationship.TargetSchema = oChildCollection.Schema
                    For Each rp In oRelationship
                        rp.SourceProperty = Schema(rp.SourcePropertyName)
                        rp.TargetProperty = oChildCollection.Schema(rp.TargetPropertyName)
                    Next
                    oRelationship.SchemaResolved = True
                End If

                ' An object without a container only saves its children and never loads them.
                ' Otherwise the container's FillControl, keyed by the dotted path from
                ' GetPropertyPath, can set a fill mode, sort and filter for this list; without an
                ' entry the child inherits the container's mode.
                If _Container Is Nothing Then
                    oChildCollection.FillMode = CollectionFillModeEnum.SaveOnly
                Else
                    Dim FillControlName As String = GetPropertyPath(PropertyName)
                    If _Container.FillControl.Contains(FillControlName) Then
                        oFillControlItem = _Container.FillControl.Item(FillControlName)
                        oChildCollection.FillMode = oFillControlItem.FillMode
                        For Each oSort In oFillControlItem.Sort
                            oChildCollection.SortProperties.Add(oSort)
                        Next

                        For Each oFilter In oFillControlItem.Filter
                            oChildCollection.Filter.Add(oFilter)
                        Next
                    Else
                        oChildCollection.FillMode = _Container.FillMode
                    End If
                End If
                ' Once cached, the collection is reused by later calls, with the fill mode, sorts
                ' and filters fixed at creation.
                _Children.Add(PropertyName, oChildCollection)
            End If

            If Not oChildCollection.IsFilled Then
                _logger.Debug(BusinessContext, "ListGetter: oChildCollection.IsFilled is False")
                ' An unfilled collection is loaded only when its mode is above SaveOnly or the
                ' relationship allows a single item, which is loaded whatever the mode.
                If CInt(oChildCollection.FillMode) > CInt(Enumerations.CollectionFillModeEnum.SaveOnly) OrElse _
                        oProperty.Relationship.MaxOccurs = 1 Then
                    _logger.Debug(BusinessContext, "ListGetter: Executing oChildCollection.Fill()")
                    oChildCollection.Fill()
                End If
            End If

            If oChildCollection.IsFilled Then
                ' AutoInsert relationships get one new empty child when the loaded list is empty,
                ' unless this object is being deleted.
                If oChildCollection.Relationship.AutoInsert AndAlso Me.ObjectState <> BusinessObjectState.Deleted Then
                    'AddNew item
                    If oChildCollection.Count = 0 Then oChildCollection.Add()
                End If
            Else
                ' oRelationship is set only when the collection was created on this call, so this
                ' removal happens only on first access. A single-occurrence prerequisite that
                ' could not be filled is forgotten and Nothing is returned, so the next call tries
                ' again.
                If Not oRelationship Is Nothing Then
                    If oRelationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite AndAlso _
                            oProperty.Relationship.MaxOccurs = 1 Then
                        _Children.Remove(PropertyName)
                        Return Nothing
                    End If
                End If
            End If

            ' The key combines container name and property name, so the same list opened from many
            ' items of one container is recorded once.
            KeyForObjectChildren = Container.Name & "." & PropertyName
            If Not Container.ObjectChildrenRelationships.Contains(KeyForObjectChildren) Then
                Container.ObjectChildrenRelationships.Add(KeyForObjectChildren)
            End If

            If oProperty.Relationship.MaxOccurs = 1 Then
                If oChildCollection.Count > 0 Then
                    Return oChildCollection.Item(0)
                Else
                    Return Nothing
                End If
            Else
                Return oChildCollection
            End If

        End Function

        ''' <summary>
        ''' Creates or reuses the child collection like ListGetter, but ignores FillControl and
        ''' never fills it from the database. Marking it filled stops later ListGetter calls from
        ''' loading it. Only cascading lists are recorded in ObjectChildrenRelationships here.
        ''' </summary>
        Friend Function ListGetterForSerialization(ByVal PropertyName As String) As BusinessObjectCollection
            _logger.Debug(BusinessContext, $"Entering ListGetterForSerialization : {PropertyName}")

            Dim PropName As String
            Dim oChildCollection As BusinessObjectCollection
            Dim oRelationship As Relationship = Nothing
            Dim rp As RelationshipPair

            Dim oProperty As ListPropertyInfo = CType(_Schema(PropertyName), ListPropertyInfo)

            PropName = oProperty.Name

            If _Children.Contains(PropName) Then
                oChildCollection = _Children(PropName)
            Else
                oRelationship = oProperty.Relationship
                oChildCollection = GetCollection(oRelationship.TargetCollectionInterface, PropName, Me)
                If Not oRelationship.SchemaResolved Then
                    oRelationship.SourceSchema = Schema
                    oRelationship.TargetSchema = oChildCollection.Schema
                    For Each rp In oRelationship
                        rp.SourceProperty = Me.Schema(rp.SourcePropertyName)
                        rp.TargetProperty = oChildCollection.Schema(rp.TargetPropertyName)
                    Next
                    oRelationship.SchemaResolved = True
                End If


                If _Container Is Nothing Then
                    oChildCollection.FillMode = CollectionFillModeEnum.SaveOnly
                Else
                    oChildCollection.FillMode = _Container.FillMode
                End If

                _Children.Add(PropName, oChildCollection)
            End If

            If oProperty.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading Then
                Dim KeyForObjectChildren As String
                KeyForObjectChildren = Container.Name & "." & PropName
                If Not Container.ObjectChildrenRelationships.Contains(KeyForObjectChildren) Then
                    Container.ObjectChildrenRelationships.Add(KeyForObjectChildren)
                End If
            End If


            oChildCollection.IsFilled = True
            _logger.Debug(BusinessContext, $"Exiting ListGetterForSerialization : {PropertyName}")
            Return oChildCollection
        End Function

        ''' <summary>
        ''' Unknown names throw PropertyNotFoundException. A value property redirected to a related
        ''' object is written there with SetPropertyValue and reported as success. Otherwise the
        ''' schema-aware Setter below applies the read-only rules.
        ''' </summary>
        Protected Function Setter(ByVal PropertyName As String, ByVal Value As Object) As Boolean
            Dim oProperty As PropertyInfo = _Schema(PropertyName)

            If oProperty Is Nothing Then Throw New Exceptions.PropertyNotFoundException(PropertyName)

            If TypeOf oProperty Is ValuePropertyInfo Then
                Dim sClone As String = oProperty.ParentObject
                If Not String.IsNullOrEmpty(oProperty.ParentObject) Then
                    Dim parentObject As BusinessObject

                    parentObject = GetPropertyParentObject(oProperty.ParentObject)
                    If parentObject IsNot Nothing Then
                        parentObject.SetPropertyValue(oProperty, Value)
                        Return True
                    End If
                End If
            End If

            Return Setter(oProperty, Value)
        End Function

        ''' <summary>
        ''' This function will take a parameter as string and compares all the script tags within the string.
        ''' It then strips out the script tag if any found irrespective of the tag characteristics
        ''' </summary>
        ''' <param name="input">string to be evalutaed</param>
        ''' <returns>a string with script tags if any stripped off set in it</returns>
        ''' <remarks></remarks>
        Protected Function StripUnwantedStringValues(input As String) As String
            ' Removes whole script blocks case-insensitively, matching again after each pass so
            ' that blocks exposed by an earlier removal are removed too. Example:
            ' 'a<script>x</script>b' becomes 'ab'.
            Dim RE As New Regex("<script([\w\W]*?)</script>", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            Dim m As Match = RE.Match(input)
            Dim tmpResult As String = input
            Do While m.Success
                For Each grp As Group In m.Groups
                    If tmpResult.Contains(grp.Value) AndAlso grp.Value.Length > 0 Then
                        tmpResult = tmpResult.Replace(grp.Value, String.Empty)
                    End If
                Next
                m = RE.Match(tmpResult)
            Loop
            Return tmpResult
        End Function

        Protected Function Setter(ByVal oProperty As PropertyInfo, ByVal Value As Object) As Boolean

            Dim bSuccess As Boolean
            Dim strProcessHTMLTagsValue As String
            Dim allowHTMLTags As Boolean

            Try
                ' The setting is read on every call. When it is 'true' in any case, string values
                ' pass through StripUnwantedStringValues; a missing value, any other value, or an
                ' error while reading settings skips stripping.
                strProcessHTMLTagsValue = TIMSS.Configuration.Settings.GetValue("ProcessHTMLTags.Value", TIMSS.Enumerations.Configuration.SettingsPropertyTypeEnum.Application)

                If String.IsNullOrEmpty(strProcessHTMLTagsValue) Then
                    allowHTMLTags = False
                ElseIf strProcessHTMLTagsValue.ToLower() = "true" Then
                    allowHTMLTags = True
                Else
                    allowHTMLTags = False
                End If
            Catch ex As Exception
                allowHTMLTags = False
            End Try

            If allowHTMLTags Then
                If TypeOf Value Is String Then
                    Dim stringValue As String = CType(Value, String)
                    Value = StripUnwantedStringValues(stringValue)
                End If
            End If

            Dim isEditable As Boolean

            ' Only value and code properties can be set here. On a new row (Added or Detached), a
            ' property read-only on insert is blocked, except an auto-numbered value property
            ' whose number is not generated upfront. On a saved row (Modified or Unchanged),
            ' read-only on update blocks it. Deleted rows and instance-level read-only entries are
            ' never editable, and a blocked write returns False instead of throwing.
            If oProperty.PropertyType = Enumerations.PropertyTypeEnum.Value OrElse oProperty.PropertyType = Enumerations.PropertyTypeEnum.Code Then
                ' This is a value column we're trying to set. Before doing this, we must make sure that it isn't a read-only column
                ' in this object's context.

                If _DynamicReadOnlyProperties Is Nothing OrElse Not _DynamicReadOnlyProperties.ContainsKey(oProperty.Name) Then
                    isEditable = ((_Row.RowState = DataRowState.Added OrElse _Row.RowState = DataRowState.Detached) AndAlso _
                        Not (oProperty.IsReadOnly.OnInsert AndAlso (oProperty.PropertyType <> Enumerations.PropertyTypeEnum.Value OrElse _
                            Not CType(oProperty, ValuePropertyInfo).IsAutoNumbered OrElse CType(oProperty, ValuePropertyInfo).IsNumberGeneratedUpfront))) OrElse _
                        ((_Row.RowState = DataRowState.Modified OrElse _Row.RowState = DataRowState.Unchanged) AndAlso Not oProperty.IsReadOnly.OnUpdate)
                Else
                    ' It is not editable if it is contained in the dictionary of read-only columns for this instance.
                    isEditable = False
                End If
            Else
                isEditable = False
            End If

            If isEditable Then
                ' ValueChanged is set on the schema property object after ValueSetter succeeds,
                ' which includes the case where the value was unchanged and nothing was written.
                bSuccess = ValueSetter(CType(oProperty, ValuePropertyInfo), Value)
                If bSuccess Then
                    With CType(oProperty, ValuePropertyInfo)
                        .ValueChanged = True
                    End With
                End If
            End If

            Return bSuccess

        End Function

        ''' <summary>
        ''' Compares old and new values by their text form, so 1 and '1' count as equal, and a
        ''' change between Nothing and a value counts in either direction. Only then are related
        ''' child collections updated through PropagateColumnValue. Overrides that react to specific
        ''' properties need to call the base to keep propagation.
        ''' </summary>
        Protected Overridable Sub OnPropertyChange(ByVal PropertyName As String, ByVal OldValue As Object, ByVal NewValue As Object)
            Dim ParentCollectionChanged As Boolean = False
            Dim PC As BusinessObjectCollection = Nothing

            Dim oProperty As PropertyInfo = _Schema(PropertyName)

            If ((OldValue Is Nothing AndAlso NewValue IsNot Nothing) OrElse _
               (OldValue IsNot Nothing AndAlso NewValue Is Nothing)) OrElse _
               OldValue.ToString <> NewValue.ToString Then
                PropagateColumnValue(PropertyName, OldValue, NewValue)
            End If

        End Sub

        Public Overridable Sub Dispose() Implements IDisposable.Dispose

            ' Disposing an item also disposes its whole container and the validation issues it
            ' shares with siblings, so call it only when the container is no longer needed.
            ' Afterwards the row, schema and children are gone and most members will fail.
            If Not _Container Is Nothing Then _Container.Dispose()
            If Not _ValidationIssues Is Nothing Then _ValidationIssues.Dispose()

            _Container = Nothing
            _Schema = Nothing
            _Row = Nothing
            _Children = Nothing
            _Structures = Nothing
            _Fetched = Nothing
            _ValidationIssues = Nothing

        End Sub

        ''' <summary>
        ''' This method merges a business object against an existing one. It uses the XML serialization methods to copy data across
        ''' </summary>
        ''' <param name="item"></param>
        ''' <remarks></remarks>
        Protected Friend Overridable Sub Merge(ByVal item As BusinessObject)
            ' Copies plain field values from item. Each of item's child collections is then merged
            ' into the same-named collection here, or deep-copied under this object when none
            ' exists yet. Children found only in this object are left alone.
            Dim duplicateCollection As BusinessObjectCollection
            'Copy the class fields
            CopyClassFields(item, Me)

            'Then the children
            For Each cc As BusinessObjectCollection In item.Children.Values
                If Children.ContainsKey(cc.Name) Then
                    Children(cc.Name).Merge(cc)
                Else
                    duplicateCollection = cc.DeepCopy(Me)
                    Children.Add(duplicateCollection.Name, duplicateCollection)
                End If

            Next

        End Sub

        ''' <summary>
        ''' Rows.Find needs a primary key on the clone container's table. When that table already
        ''' holds a row with this object's key, the copy is built on that row; otherwise it is built
        ''' on this object's own row. Fields, child collections and custom properties follow, with
        ''' each child collection deep-copied under the new owner.
        ''' </summary>
        Protected Friend Overridable Function DeepCopy(ByVal CloneContainer As BusinessObjectCollection) As Object
            Dim newOwner As BusinessObject
            Dim duplicateCollection As BusinessObjectCollection
            'Locate the real parent of the object being cloned.
            Dim realOwner As DataRow = CloneContainer.Table.Rows.Find(GetPrimaryKeyValues(SourceRow))

            'Return a new cloned business object created within CloneContainer
            'Construct a row with coupling property values
            If realOwner Is Nothing Then
                newOwner = CloneContainer.Add(CloneContainer, SourceRow)
            Else
                newOwner = CloneContainer.Add(CloneContainer, realOwner)
            End If


            'Copy the class fields
            CopyClassFields(Me, newOwner)

            'Copy Children
            For Each cc As BusinessObjectCollection In Children.Values
                ' duplicate this collection and place it in the new owner
                duplicateCollection = cc.DeepCopy(newOwner)
                newOwner.Children.Add(duplicateCollection.Name, duplicateCollection)
            Next

            'Copy CustomProperties which are saved in a member variable whose name starts with '_Custom'
            'This method is to be overridden in a Class if CustomProps are to be copied for that class 
            SetCustomProperties(newOwner)


            Return newOwner
        End Function


        ''' <summary>
        ''' Empty in the base. DeepCopy calls it last, so an override sees the copy with fields and
        ''' children already in place.
        ''' </summary>
        Protected Overridable Sub SetCustomProperties(ByVal newItem As BusinessObject)

        End Sub

        ''' <summary>
        ''' Copies writable value-type and string properties that TypeDescriptor reports but the
        ''' type-cache collection does not contain. Whatever the cache returns for the type is
        ''' skipped, and reference-type properties other than String are never copied.
        ''' </summary>
        Friend Shared Sub CopyClassFields(ByVal originalObject As BusinessObject, ByVal newObject As BusinessObject)
            Dim propertyInfoObject As PropertyDescriptor
            Dim copyValue As Object

            'Get a property collection to look at. System first....
            Dim inclass As PropertyDescriptorCollection = App.TypeCache.GetProperties(originalObject.GetType)
            Dim intypedescriptor As PropertyDescriptorCollection = TypeDescriptor.GetProperties(originalObject.GetType)

            'Go through each property to see if it's there in the system one.
            For Each propertyInfoObject In intypedescriptor
                'If it's not there and it's a ValueType or a String, then copy it.
                If inclass.IndexOf(propertyInfoObject) = -1 AndAlso ValueCopyRequired(propertyInfoObject) Then
                    copyValue = propertyInfoObject.GetValue(originalObject)
                    propertyInfoObject.SetValue(newObject, copyValue)
                End If
            Next

        End Sub

        Friend Shared Function ValueCopyRequired(ByVal propertyInfoObject As PropertyDescriptor) As Boolean
            If Not propertyInfoObject.IsReadOnly AndAlso (propertyInfoObject.PropertyType.IsValueType Or propertyInfoObject.PropertyType Is GetType(String)) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Orders two objects by their composite sort keys, built from the other object's container
        ''' sort properties. Only the first sort property's direction is consulted, so the whole key
        ''' follows that direction, and with no sort properties every pair compares equal (0).
        ''' Comparing against anything that is not a BusinessObject throws InvalidCastException.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            If TypeOf obj Is BusinessObject Then
                Dim o As BusinessObject = CType(obj, BusinessObject)
                Dim Result As Integer
                Dim myKey As String
                Dim oKey As String

                Dim oc As BusinessObjectCollection
                Dim sortCollection As SortPropertyInfoCollection

                oc = o.Container

                sortCollection = oc.SortProperties
                oKey = o.GetSortKey
                myKey = GetSortKey

                If sortCollection.Count > 0 Then

                    If sortCollection.Item(0).SortDirection = Enumerations.SortDirection.Ascending Then
                        Result = myKey.CompareTo(oKey)
                    Else
                        Result = oKey.CompareTo(myKey)
                    End If

                End If

                Return Result
            Else
                Throw New InvalidCastException("BusinessObject.CompareTo")
            End If
        End Function

        ''' <summary>
        ''' For each value property, the default is the code list's default code for code
        ''' properties, falling back to the schema default when that is empty. Nothing and DBNull
        ''' defaults are skipped. A property owned by a related object gets its default written into
        ''' that object's row instead of this one, which can load the related list through
        ''' GetPropertyParentObject.
        ''' </summary>
        Private Sub SetDefaultsForSourceRow()
            _logger.Debug(BusinessContext, "Entering SetDefaultsForSourceRow")

            'It sets the values on the source row in the database.
            Dim oProperty As ValuePropertyInfo
            Dim oCodeInfo As ICodeItemList
            Dim oDefaultValue As Object

            For Each oProperty In _Schema.ValueProperties
                oDefaultValue = Nothing

                If oProperty.PropertyType = Enumerations.PropertyTypeEnum.Code Then
                    oCodeInfo = GetCodeList(oProperty)
                    If Not oCodeInfo Is Nothing Then
                        oDefaultValue = oCodeInfo.DefaultCode
                    End If

                End If

                If oDefaultValue Is Nothing OrElse oDefaultValue = "" Then
                    oDefaultValue = oProperty.DefaultValue
                End If


                If oDefaultValue IsNot Nothing AndAlso Not TypeOf (oDefaultValue) Is System.DBNull Then

                    If Not String.IsNullOrEmpty(oProperty.ParentObject) Then
                        Dim parentObject As BusinessObject

                        parentObject = GetPropertyParentObject(oProperty.ParentObject)
                        If parentObject IsNot Nothing Then
                            oProperty.SetColumnValue(parentObject, parentObject._Row, oDefaultValue)
                            Continue For
                        End If
                    End If

                    oProperty.SetColumnValue(Me, _Row, oDefaultValue)
                End If
            Next

            _logger.Debug(BusinessContext, "Exiting SetDefaultsForSourceRow")
        End Sub

        Public ReadOnly Property PropertiesToDefault() As List(Of String)
            Get
                ' Created on first read, so callers always get a list they can add to.
                If _PropertiesToDefault Is Nothing Then _PropertiesToDefault = New List(Of String)
                Return _PropertiesToDefault
            End Get
        End Property

        ''' <summary>
        ''' Builds a dotted path from the root by prefixing the container name at each level. For a
        ''' line in an order's 'Lines' collection, the property 'Items' gives 'Lines.Items'; the
        ''' root adds no prefix because it has no parent. ListGetter uses this path as the
        ''' FillControl key. The schema lookup returns Nothing for an unknown name, which ends in a
        ''' NullReferenceException.
        ''' </summary>
        Public Function GetPropertyPath(ByVal Name As String) As String
            _logger.Debug(BusinessContext, $"Executing GetPropertyPath : {Name}")
            If ParentObject Is Nothing Then
                Return Me.Schema(Name).Name
            Else
                Return Me.ParentObject.GetPropertyPath(Me.Container.Name) & "." & Me.Schema(Name).Name
            End If
        End Function

        ''' <summary>
        ''' Reads through a class property of that name when one exists, giving Nothing if it has no
        ''' getter. Otherwise it reads through Getter when the row has a column of exactly that
        ''' name, and otherwise from the mock store using the key SetPropertyValue builds. Without
        ''' mocking, unknown names read as Nothing instead of throwing.
        ''' </summary>
        Public Function GetPropertyValue(ByVal PropertyName As String) As Object
            _logger.Debug(BusinessContext, $"Entering GetPropertyValue : {PropertyName}")
            'This function gets value for both Mapped and value properties. This is useful when the current object is a detached object.
            Dim mPropertyInfo As System.Reflection.PropertyInfo = Me.GetType.GetProperty(PropertyName)
            If mPropertyInfo Is Nothing Then
                If _Row.Table.Columns.Contains(PropertyName) Then
                    _logger.Debug(BusinessContext, $"Exiting GetPropertyValue : {PropertyName}")
                    Return Getter(PropertyName)
                Else
                    _logger.Debug(BusinessContext, $"Exiting GetPropertyValue : {PropertyName}")
                    If MockDataManager.MockDataEnabled Then
                        Dim MockDataKey As String
                        Dim DataType As Type

                        Dim oValueProperty As ValuePropertyInfo = CType(Schema.Item(PropertyName), ValuePropertyInfo)
                        If oValueProperty IsNot Nothing Then
                            ' The mock value is converted to the schema property's type when there
                            ' is one; otherwise it is treated as a string.
                            DataType = oValueProperty.Type
                        Else
                            DataType = GetType(String)
                        End If

                        If IsNewObjectFlag Then
                            MockDataKey = $"{Schema.TableName}_{PropertyName}_{Guid}"
                        Else
                            MockDataKey = $"{Schema.TableName}_{PropertyName}_{UniqueKey}"
                        End If

                        Return MockDataManager.GetMockPropertyValue(MockDataKey, DataType)
                    Else
                        Return Nothing
                    End If
                End If

            Else
                _logger.Debug(BusinessContext, $"Exiting GetPropertyValue : {PropertyName}")
                If mPropertyInfo.CanRead Then
                    Return mPropertyInfo.GetValue(Me, Nothing)
                Else
                    Return Nothing
                End If
            End If
        End Function

        ''' <summary>
        ''' Return a value that is suitable as a hash key into the collection that contains this object. It is composed using concatenation
        ''' of the primary key field values
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Browsable(True)> _
        <Bindable(True)> _
        Public ReadOnly Property UniqueKey() As String
            Get
                ' Joins the primary key column values in schema order with '|' separators, writing
                ' nothing for nulls: a key of 10, null and 'A' gives '10||A'. Temporary keys
                ' appear as they are, so the key changes when GetInsertCommand assigns the real
                ' number. DoesParentUniqueKeyExists relies on this format to recognise an all-null
                ' key.
                Dim sKey As New System.Text.StringBuilder

                Try
                    If _Row.RowState = DataRowState.Detached Then
                        'This is to handle the object created through ObjectCreatedFromSourceRow
                        _Row.BeginEdit()
                    End If
                    Dim i As Integer
                    Dim sColName As String

                    For i = 0 To _Schema.PrimaryKey.Count - 1
                        sColName = CType(_Schema.PrimaryKey(i), ValuePropertyInfo).ColumnName

                        If i > 0 Then sKey.Append("|")

                        If Not _Row.IsNull(sColName) Then
                            sKey.Append(_Row(sColName))
                        End If
                    Next

                Catch ex As Exception
                    Throw

                End Try

                Return sKey.ToString

            End Get
        End Property

        ''' <summary>
        ''' Returns a sql filter object based on the key values in the current object
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Friend Function ObjectSqlKey() As Filter

            ' Builds a filter with one condition per primary key column from the row's current
            ' values. A value whose SQL text is 'null' becomes an IS NULL condition instead of an
            ' equality.
            Dim Filter As New Filter(_Schema)

            For Each vpi As ValuePropertyInfo In _Schema.PrimaryKey
                If vpi.SQLValue(_Row(vpi.ColumnName)).ToLower.Equals("null") Then
                    Filter.Add(New FilterItem(vpi, QueryOperatorEnum.IsNull, vpi.SQLValue(_Row(vpi.ColumnName))))
                Else
                    Filter.Add(New FilterItem(vpi, vpi.SQLValue(_Row(vpi.ColumnName))))
                End If
            Next

            Return Filter

        End Function

        ''' <summary>
        ''' Returns SqlString that can be used in Fill statements concerning the current Object
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Friend Function ObjectSqlKeyString() As String
            Dim str As String = String.Empty
            ' Wraps the key's WHERE clause in parentheses so it can be combined with other
            ' conditions in fill queries; ObjectSqlKey is called twice, so the filter is built
            ' twice.
            If Not ObjectSqlKey().WhereClause(False) Is String.Empty Then
                str = String.Format("( {0} )", ObjectSqlKey().WhereClause(False))
            End If
            Return str
        End Function

        ''' <summary>
        ''' Overriden to return class name and key for easy debugging
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function ToString() As String
            Return String.Format("{0} ({1})", Me.GetType.Name, UniqueKey)
        End Function

        Public Function IsValid() As Boolean
            ' Counts errors in the shared issue collection, so for an object inside a container
            ' any sibling's error also makes this False; ValidationIssuesForMe gives this object's
            ' issues alone.
            Return Me.ValidationIssues.ErrorCount = 0
        End Function

        Public Overridable Sub BeforeValidate()
            ' Runs the business rules registered for BeforeItemValidate; AfterValidate below does
            ' the same for AfterItemValidate. Validate itself calls neither, so the caller runs
            ' them around it.
            ExecuteRule(Me, ItemBusinessRuleEventEnum.BeforeItemValidate)
        End Sub

        Public Overridable Sub AfterValidate()
            ExecuteRule(Me, ItemBusinessRuleEventEnum.AfterItemValidate)
        End Sub


        ''' <summary>
        ''' Performs a standard set of validations that are common to all objects. Developers wanting to set more complex validations
        ''' should still call the base class method for calling standard validations
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Sub Validate()
            ' Only new or modified rows get their own checks, but children are validated whatever
            ' this row's state. For each directly owned property, the old missing-value issue is
            ' removed first, so a fixed value clears its issue. A new issue is raised when the
            ' property is writable, required and empty: null, empty text or a zero-length byte
            ' array.
            Dim oProperty As ValuePropertyInfo

            If _Row.RowState = DataRowState.Added OrElse _Row.RowState = DataRowState.Modified Then
                For Each oProperty In _Schema.ValueProperties
                    If String.IsNullOrEmpty(oProperty.ParentObject) Then
                        Me.ValidationIssues.Remove(IssueBase.GetIssueKey("BUSINESS_OBJECT_PROPERTY_MISSING_ISSUE", Me, oProperty.Name))
                        ' Byte-array columns are checked by length because CStr cannot turn them
                        ' into text. A null value is not a byte array, so it goes to the text
                        ' branch, where IsNull answers before CStr runs.
                        If _Row(oProperty.ColumnName).GetType.Name.Contains("Byte") Then
                            If CanWrite(oProperty.Name) AndAlso IsPropertyRequired(oProperty.Name) AndAlso (_Row.IsNull(oProperty.ColumnName) OrElse CType(_Row(oProperty.ColumnName), Byte()).Length = 0) Then
                                Me.ValidationIssues.Assert(True, New BusinessObjectPropertyMissingIssue(Me, oProperty.Name))
                            End If
                        Else
                            If CanWrite(oProperty.Name) AndAlso IsPropertyRequired(oProperty.Name) AndAlso (_Row.IsNull(oProperty.ColumnName) OrElse CStr(_Row(oProperty.ColumnName)) = "") Then
                                Me.ValidationIssues.Assert(True, New BusinessObjectPropertyMissingIssue(Me, oProperty.Name))
                            End If
                        End If
                    End If
                Next

                Me.ValidationIssues.Assert(DuplicateObjectExistsInCollection(), New DuplicateObjectIssue(Me))

                ValidateCodeProperties()
            End If

            ValidateCollections(False)
        End Sub

        ''' <summary>
        ''' Checks every non-blank code property of a new or modified row against its code list,
        ''' ignoring case. The issue is removed through Me.ValidationIssues and raised through
        ''' Container.ValidationIssues, which are the same collection whenever the object has a
        ''' container. An unresolved or empty list leaves the value unchallenged.
        ''' </summary>
        Public Overridable Sub ValidateCodeProperties()
            Dim codeItemList As ICodeItemList = Nothing
            If (_Row.RowState = DataRowState.Added OrElse _Row.RowState = DataRowState.Modified) Then
                For Each oCodeProperty As CodePropertyInfo In _Schema.CodeProperties
                    Dim propertyValue As String = CStr(Getter(oCodeProperty.Name))
                    If Not String.IsNullOrEmpty(propertyValue) Then
                        codeItemList = GetCodeList(oCodeProperty)
                    End If

                    Me.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_PROPERTY_ISSUE", Me, oCodeProperty.Name))

                    If codeItemList IsNot Nothing AndAlso codeItemList.CodeList.Count > 0 AndAlso
                            Not String.IsNullOrWhiteSpace(propertyValue) Then
                        If Not IsValidCode(propertyValue, codeItemList) Then
                            Container.ValidationIssues.Assert(True, New IssueBase("INVALID_PROPERTY_ISSUE", Me,
                                oCodeProperty.Name, New String() {oCodeProperty.Caption}))
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns Nothing, without querying the lookup service, when a property the list depends
        ''' on has no value yet.
        ''' </summary>
        Public Overridable Function GetCodeList(ByVal oProperty As CodePropertyInfo) As ICodeItemList
            Dim codeItemList As ICodeItemList = Nothing
            If oProperty IsNot Nothing Then
                Dim dependantProperties As Dictionary(Of String, Object) = Nothing
                If GetCodeInfoParameters(oProperty, dependantProperties) Then
                    codeItemList = [Global].LookupService.GetCodeList(BusinessContext, oProperty, dependantProperties)
                End If
            End If
            Return codeItemList
        End Function


        Public Overridable Function GetCodeDetail(ByVal propertyName As String) As ICodeItemEntry
            Dim oProperty As CodePropertyInfo = Nothing
            ' The name overloads look the property up among the schema's code properties; a blank
            ' name leads to the placeholder entry below.
            If Not String.IsNullOrEmpty(propertyName) Then
                oProperty = _Schema.CodeProperties(propertyName)
            End If
            Return GetCodeDetail(oProperty, Nothing)
        End Function

        Public Overridable Function GetCodeDetail(ByVal propertyName As String, ByVal value As String) As ICodeItemEntry
            Dim oProperty As CodePropertyInfo = Nothing
            If Not String.IsNullOrEmpty(propertyName) Then
                oProperty = _Schema.CodeProperties(propertyName)
            End If
            Return GetCodeDetail(oProperty, value)
        End Function

        Public Overridable Function GetCodeDetail(ByVal oProperty As CodePropertyInfo) As ICodeItemEntry
            Return GetCodeDetail(oProperty, Nothing)
        End Function

        ''' <summary>
        ''' Returns the CodeItemEntry for this code
        ''' </summary>
        ''' <param name="oProperty"></param>
        ''' <remarks></remarks>
        Public Overridable Function GetCodeDetail(ByVal oProperty As CodePropertyInfo, ByVal value As String) As ICodeItemEntry
            ' Finds the entry whose code matches ignoring case, using the current value when none
            ' is given. Whenever no entry is found, whether from a blank name, an unresolved list
            ' or an unknown code, the result is a placeholder whose Code and Description are both
            ' the value, so callers never get Nothing. Example: 'us' matches code 'US', while 'zz'
            ' with no match returns Code 'zz' and Description 'zz'.
            Dim code As ICodeItemEntry = Nothing
            If oProperty IsNot Nothing Then
                If String.IsNullOrWhiteSpace(value) Then
                    value = CStr(Getter(oProperty.Name))
                End If
                If Not String.IsNullOrWhiteSpace(value) Then
                    Dim codeItemList As ICodeItemList = GetCodeList(oProperty)
                    If codeItemList IsNot Nothing Then
                        code = codeItemList.CodeList.FirstOrDefault(Function(obj) String.Equals(obj.Code, value, StringComparison.InvariantCultureIgnoreCase))
                    End If
                End If
            End If

            If code Is Nothing Then
                code = New CodeItemEntry()
                code.Code = value
                code.Description = value
            End If
            Return code
        End Function

        ''' <summary>
        ''' An absent or empty list accepts any code; otherwise the code must match an entry
        ''' ignoring case.
        ''' </summary>
        Private Function IsValidCode(ByVal code As String, ByVal validateFromCodeList As ICodeItemList) As Boolean
            Dim exists As Boolean = True
            If validateFromCodeList IsNot Nothing AndAlso validateFromCodeList.CodeList.Count > 0 Then
                exists = validateFromCodeList.CodeList.Any(Function(entry) String.Equals(entry.Code, code,
                    StringComparison.InvariantCultureIgnoreCase))
            End If
            Return exists
        End Function

        ''' <summary>
        ''' Collects the current values of the properties a code list depends on; literal parameters
        ''' are not collected here. A dependency mapped to a schema column that is null, or to a
        ''' numeric_id column holding 0, returns False so no lookup is attempted; org_id and
        ''' org_unit_id are exempt from that check. References outside the schema's value properties
        ''' go through GetPropertyValue instead.
        ''' </summary>
        Private Function GetCodeInfoParameters(ByVal codeInfoProperty As CodePropertyInfo,
                ByRef dependencyProperties As Dictionary(Of String, Object)) As Boolean
            dependencyProperties = New Dictionary(Of String, Object)
            For Each oCodeParameter As ICodeParameter In codeInfoProperty.Parameters
                If oCodeParameter.IsPropertyReference Then
                    If _Schema IsNot Nothing AndAlso _Schema.ValueProperties.Contains(oCodeParameter.Value) Then
                        Dim cpi As ValuePropertyInfo = _Schema.ValueProperties(oCodeParameter.Value)
                        If _Row.Table.Columns.Contains(cpi.ColumnName) AndAlso
                                (_Row.Item(cpi.ColumnName) Is DBNull.Value OrElse
                                cpi.TypeRef.ToLower = "numeric_id" AndAlso _Row.Item(cpi.ColumnName) = 0) AndAlso
                                cpi.ColumnName.ToLower <> "org_id" AndAlso cpi.ColumnName.ToLower <> "org_unit_id" Then
                            Return False
                        End If
                        dependencyProperties.Add(oCodeParameter.Value, Getter(oCodeParameter.Value))
                    Else
                        dependencyProperties.Add(oCodeParameter.Value, GetPropertyValue(oCodeParameter.Value))
                    End If
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' Loads every non-prerequisite child list that has not been opened yet, so RemoveAll can
        ''' reach children that were never displayed. Added objects are skipped.
        ''' </summary>
        Private Sub FetchChildrenForDelete()
            Dim lpi As PropertyInfo
            Dim rl As Relationship

            For Each lpi In Schema.Relationships
                rl = CType(lpi, ListPropertyInfo).Relationship
                If rl.RelationshipType <> Enumerations.RelationshipTypeEnum.Prerequisite _
                    AndAlso ObjectState <> BusinessObjectState.Added Then
                    If Not _Children.ContainsKey(lpi.Name) Then
                        Getter(lpi)
                    End If
                End If
            Next

        End Sub

        Public Sub RemoveAll()
            ' Empties every non-prerequisite child collection after loading them; the object's own
            ' row is not touched here. The TypeOf test skips any entry that is not a collection.
            _logger.Debug(BusinessContext, "Entering RemoveAll()")
            'If object not already inserted....
            FetchChildrenForDelete()

            For Each Item In _Children.Values
                If TypeOf Item Is BusinessObjectCollection Then

                    Dim oChildCollection As BusinessObjectCollection = CType(Item, BusinessObjectCollection)

                    If oChildCollection.Relationship.RelationshipType <> Enumerations.RelationshipTypeEnum.Prerequisite Then
                        oChildCollection.RemoveAll()
                    End If

                End If
            Next
            _logger.Debug(BusinessContext, "Exiting RemoveAll()")
        End Sub

        ''' <summary>
        ''' This function must be overriden by objects that retrieve data from functions in the database layer. This indicates
        ''' that this object does not use any SQLObject to write data to the database
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function GetCommands() As TIMSS.Interfaces.IRequestSet
            ' Builds the request set for saving this object and everything below it: its own
            ' insert or update first, then each child collection's requests in _Children order, so
            ' a parent insert comes before its children's. Deleted and unchanged objects add no
            ' request of their own. Objects in a non-cascading collection and objects mapped to a
            ' database view contribute only their children's requests.
            _logger.Debug(BusinessContext, "Entering GetCommands()")

            Dim oCommandSet As New Milerel.DataAccess.RequestSet
            Dim strColumnName As String

            If Not Container Is Nothing AndAlso Not Container.Relationship Is Nothing AndAlso Container.Relationship.RelationshipType <> Enumerations.RelationshipTypeEnum.Cascading Then
                GoTo SkipSelfGeneration
            End If

            If Not Me.Schema.DatabaseObjectType = DatabaseObjectTypeEnum.View Then
                Select Case ObjectState
                    Case BusinessObjectState.Added
                        _logger.Debug(BusinessContext, "GetCommands : Getting InsertCommand()")
                        oCommandSet.Add(GetInsertCommand)

                    Case BusinessObjectState.Modified
                        _logger.Debug(BusinessContext, "GetCommands : Getting UpdateCommand()")
                        oCommandSet.Add(GetUpdateCommand)

                End Select
            End If

SkipSelfGeneration:

            For Each strColumnName In _Children.Keys
                oCommandSet.Add(_Children(strColumnName).GetCommands)
            Next
            _logger.Debug(BusinessContext, "Exiting GetCommands()")
            Return oCommandSet

        End Function

        Protected Friend Sub ResetItem()
            _logger.Debug(BusinessContext, "Entering ResetItem()")

            ' Passes Nothing to ResetCollection on every child collection, prerequisite ones
            ' included.
            For Each item In _Children.Values
                If TypeOf item Is BusinessObjectCollection Then
                    Dim oChildCollection As BusinessObjectCollection = CType(item, BusinessObjectCollection)

                    oChildCollection.ResetCollection(Nothing)
                End If
            Next
            _logger.Debug(BusinessContext, "Exiting ResetItem()")
        End Sub


        Protected Friend Sub TriggerAfterSaveEvent(ByVal Saved As Boolean)
            ' Marks the object as no longer new and records NoChange in _ObjectState, then repeats
            ' this for each non-prerequisite child; Saved is only passed down. SetObjectState
            ' writes the column without checking that it exists, so the row must carry
            ' _ObjectState.
            IsNewObjectFlag = False
            SetObjectState(BusinessObjectState.NoChange)

            For Each item In _Children.Values
                If TypeOf item Is BusinessObjectCollection Then
                    Dim oChildCollection As BusinessObjectCollection = CType(item, BusinessObjectCollection)
                    If oChildCollection.Relationship.RelationshipType <> Enumerations.RelationshipTypeEnum.Prerequisite Then
                        oChildCollection.TriggerAfterSaveEvent(Saved)
                    End If
                End If
            Next
        End Sub

        Public Sub SetObjectState(state As BusinessObjectState)
            _Row("_ObjectState") = state
        End Sub


        Protected Friend Sub TriggerBeforeSaveEvent(ByVal Cancel As Boolean)
            ' Only forwards to non-prerequisite child collections. Cancel is passed by value, so
            ' nothing a child does can change it for the caller.
            For Each item In _Children.Values
                If TypeOf item Is BusinessObjectCollection Then
                    Dim oChildCollection As BusinessObjectCollection = CType(item, BusinessObjectCollection)

                    If oChildCollection.Relationship.RelationshipType <> Enumerations.RelationshipTypeEnum.Prerequisite Then
                        oChildCollection.TriggerBeforeSaveEvent(Cancel)
                    End If
                End If
            Next
        End Sub

        Public Overridable Function GetInsertCommand() As TIMSS.Interfaces.IRequest
            _logger.Debug(BusinessContext, "Entering GetInsertCommand")
            ' A temporary key is first replaced through NewKey without Temporary, which takes a
            ' real number from App.NextNumber and clears _HasTemporaryKey. Each column owned
            ' directly by this object, not custom and not typed Object, is then added with its
            ' quoted value. AddedBy is refreshed to the current operator, and empty strings, nulls
            ' and the ADDDATE column are left out of the statement entirely.
            If HasTemporaryKey Then
                NewKey()
            End If
            Dim Request As New Milerel.DataAccess.InsertRequest
            Dim oProperty As ValuePropertyInfo
            Request.TableName = _Schema.TableName()

            For Each oProperty In _Schema.ValueProperties
                If String.IsNullOrEmpty(oProperty.ParentObject) AndAlso
                        (oProperty.Type Is Nothing OrElse oProperty.Type.Name <> "Object") AndAlso
                        Not oProperty.IsCustom Then
                    Dim sColName As String = oProperty.ColumnName
                    Dim sQuotedValue As String

                    If oProperty.Name.ToString.ToLower = "addedby" Then
                        oProperty.SetColumnValue(Me, _Row, AddModOperatorAlias)
                    End If

                    If oProperty.Unicode Then
                        sQuotedValue = oProperty.UnicodeQuotedValue(_Row(sColName))
                    Else
                        sQuotedValue = oProperty.QuotedValue(_Row(sColName))
                    End If
                    If sQuotedValue <> "''" AndAlso sQuotedValue <> "null" AndAlso sColName.ToUpper <> "ADDDATE" Then
                        Request.AddColumn(oProperty.ColumnName, sQuotedValue)
                    End If
                End If
            Next
            _logger.Debug(BusinessContext, "Exiting GetInsertCommand")
            Return Request
        End Function

        Public Overridable Function GetUpdateCommand() As TIMSS.Interfaces.IRequest
            _logger.Debug(BusinessContext, "Entering GetUpdateCommand")
            ' Builds an update whose WHERE clause identifies the row by its original key values
            ' and concurrency id. When the row has both versions, the SET list holds only changed
            ' columns.
            Dim Request As New Milerel.DataAccess.UpdateRequest
            Dim oProperty As ValuePropertyInfo
            Request.TableName = _Schema.TableName()

            For Each oProperty In _Schema.ValueProperties
                Dim sColName As String = oProperty.ColumnName
                If oProperty.Name.ToString.ToLower = "changedon" Then
                    ' The SQL sets ChangedOn from the database clock with Getdate(), while the row
                    ' is given ServerDateTime.
                    Request.AddColumn(sColName, "Getdate()")
                    oProperty.SetColumnValue(Me, _Row, ServerDateTime)
                Else
                    If oProperty.Name.ToString.ToLower = "changedby" Then
                        oProperty.SetColumnValue(Me, _Row, AddModOperatorAlias)
                    End If
                    'Incrementing ConcurrencyId by one....
                    If oProperty.Name.ToString.ToLower = "concurrencyid" Then
                        ' Optimistic concurrency: the update only matches if ConcurrencyId still
                        ' holds its original value, and the row gets original plus one. Example:
                        ' loaded with 3, the statement requires 3 and the row becomes 4. Because
                        ' the new value is computed from the original, building the command twice
                        ' still gives 4.
                        Request.AddCondition(sColName & "=" & oProperty.QuotedValue(_Row(sColName, DataRowVersion.Original)))
                        oProperty.SetColumnValue(Me, _Row, _Row(sColName, DataRowVersion.Original) + 1)
                    End If

                    'No Alternate Keys. Just the primary key.
                    If oProperty.IsValueType AndAlso _
                        (oProperty.Type Is Nothing OrElse oProperty.Type.Name <> "Object") AndAlso _
                        Not oProperty.IsCustom Then

                        Dim sValue As String
                        Dim sOriginalValue As String

                        ' Key columns go into the WHERE clause by original value, or as IS NULL
                        ' when the current value is null, and are also written to SET when the key
                        ' has changed. Without an Original version, as on a row never accepted,
                        ' the current value is used in the condition.
                        If oProperty.KeyPosition > 0 Then
                            If oProperty.Unicode Then
                                sValue = oProperty.UnicodeQuotedValue(_Row(sColName))
                                sOriginalValue = oProperty.UnicodeQuotedValue(_Row(sColName, DataRowVersion.Original))

                            Else
                                sValue = oProperty.QuotedValue(_Row(sColName))
                                sOriginalValue = oProperty.QuotedValue(_Row(sColName, DataRowVersion.Original))
                            End If
                            If _Row.HasVersion(DataRowVersion.Current) AndAlso _Row.HasVersion(DataRowVersion.Original) Then
                                If sValue.ToLower.Equals("null") Then
                                    Request.AddCondition(sColName + " is null")
                                Else
                                    Request.AddCondition(sColName & " = " & sOriginalValue)
                                End If

                                If sValue <> sOriginalValue Then
                                    If oProperty.Unicode Then
                                        Request.AddColumn(sColName, oProperty.UnicodeQuotedValue(_Row(sColName)))
                                    Else
                                        Request.AddColumn(sColName, oProperty.QuotedValue(_Row(sColName)))
                                    End If
                                End If
                            Else
                                If sValue.ToLower.Equals("null") Then
                                    Request.AddCondition(sColName + " is null")
                                Else
                                    Request.AddCondition(sColName & " = " & sValue)
                                End If
                            End If
                        Else
                            If _Row.HasVersion(DataRowVersion.Current) AndAlso _Row.HasVersion(DataRowVersion.Original) Then
                                ' Non-key columns are written only when IsUpdateRequiredForColumn
                                ' finds a difference, while a row without both versions writes
                                ' every column. An empty quoted string is stored as NULL.
                                If IsUpdateRequiredForColumn(sColName) Then
                                    Dim sCurrValue As String
                                    If oProperty.Unicode Then
                                        sCurrValue = oProperty.UnicodeQuotedValue(_Row(sColName))
                                    Else
                                        sCurrValue = oProperty.QuotedValue(_Row(sColName))
                                    End If
                                    If sCurrValue = "''" Then
                                        Request.AddColumn(sColName, "NULL")
                                    Else
                                        Request.AddColumn(sColName, sCurrValue)
                                    End If
                                End If
                            Else
                                Dim sCurrValue As String
                                If oProperty.Unicode Then
                                    sCurrValue = oProperty.UnicodeQuotedValue(_Row(sColName))
                                Else
                                    sCurrValue = oProperty.QuotedValue(_Row(sColName))
                                End If
                                If sCurrValue = "''" Then
                                    Request.AddColumn(sColName, "NULL")
                                Else
                                    Request.AddColumn(sColName, sCurrValue)
                                End If
                            End If
                        End If
                    End If
                End If

            Next
            _logger.Debug(BusinessContext, "Exiting GetUpdateCommand")
            Return Request

        End Function

        Private Function IsUpdateRequiredForColumn(ByVal ColName As String) As Boolean
            ' A column needs updating when exactly one of the two versions is null, or when both
            ' are set and differ. Equal values, both null or a missing column all give False, the
            ' equal case by falling out of the If with the default result.
            If Not _Row.Table.Columns.Contains(ColName) Then
                Return False
            End If
            If _Row(ColName, DataRowVersion.Current) Is System.DBNull.Value AndAlso _Row(ColName, DataRowVersion.Original) Is System.DBNull.Value Then
                Return False
            ElseIf _Row(ColName, DataRowVersion.Current) Is System.DBNull.Value AndAlso Not _Row(ColName, DataRowVersion.Original) Is System.DBNull.Value Then
                Return True
            ElseIf Not _Row(ColName, DataRowVersion.Current) Is System.DBNull.Value AndAlso _Row(ColName, DataRowVersion.Original) Is System.DBNull.Value Then
                Return True
            ElseIf Not _Row(ColName, DataRowVersion.Current) = _Row(ColName, DataRowVersion.Original) Then
                Return True
            End If
        End Function


        Public Function GetDeleteCommand(Optional isDeserializing As Boolean = False) As TIMSS.Interfaces.IRequest
            ' Identifies the row by each primary key column. With isDeserializing, the Original
            ' version is used, which is the only readable version once the DataRow is marked
            ' Deleted; otherwise current values are used.
            _logger.Debug(BusinessContext, $"Entering GetDeleteCommand with param isDeserializing : {isDeserializing}")
            Dim Request As New Milerel.DataAccess.DeleteRequest(Nothing)
            Dim oProperty As ValuePropertyInfo

            Request.TableName = _Schema.TableName

            For Each oProperty In _Schema.PrimaryKey
                If oProperty.Unicode Then
                    If isDeserializing Then
                        Request.AddCondition(oProperty.ColumnName & "=" & oProperty.UnicodeQuotedValue(_Row(oProperty.ColumnName, DataRowVersion.Original)))
                    Else
                        Request.AddCondition(oProperty.ColumnName & "=" & oProperty.UnicodeQuotedValue(_Row(oProperty.ColumnName)))
                    End If
                Else
                    If isDeserializing Then
                        Request.AddCondition(oProperty.ColumnName & "=" & oProperty.QuotedValue(_Row(oProperty.ColumnName, DataRowVersion.Original)))
                    Else
                        Request.AddCondition(oProperty.ColumnName & "=" & oProperty.QuotedValue(_Row(oProperty.ColumnName)))
                    End If
                End If
            Next
            _logger.Debug(BusinessContext, $"Exiting GetDeleteCommand with param isDeserializing : {isDeserializing}")
            Return Request

        End Function

        Public Function SetNull(ByVal PropertyName As String) As Boolean
            ' Goes through the schema-aware Setter, so read-only rules apply and the call returns
            ' False when the property cannot be written.
            Return Setter(PropertyName, Nothing)
        End Function

        Public Sub AddAppServerResourceToBeDeleted(ByVal ResourceType As TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType, ByVal Subfolder As String, ByVal FileName As String)
            ' Deletions are registered on the root object's container; a root with no container
            ' throws ApplicationException.
            Dim oRoot As BusinessObject = RootObject

            If oRoot IsNot Nothing AndAlso oRoot.Container IsNot Nothing Then
                oRoot.Container.AddAppServerResourceToBeDeleted(ResourceType, Subfolder, FileName)
            Else
                _logger.Error(BusinessContext, "Root object does not have any container collection.")
                Throw New ApplicationException("Root object does not have any container collection.")
            End If

        End Sub

        <Browsable(False)> _
        <Bindable(True)> _
        Public Property [ReadOnly](ByVal PropertyName As String) As Boolean
            Get
                ' Reading returns the opposite of CanWrite, so it also reflects schema and
                ' row-state rules. Writing only adds or removes an instance-level entry, so
                ' setting False cannot make a schema read-only property writable.
                Return Not CanWrite(PropertyName)
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    If Not DynamicReadOnlyProperties.ContainsKey(PropertyName) Then
                        _DynamicReadOnlyProperties.Add(PropertyName, Nothing)
                    End If
                Else
                    If DynamicReadOnlyProperties.ContainsKey(PropertyName) Then
                        _DynamicReadOnlyProperties.Remove(PropertyName)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decides whether a property is for Input or not
        ''' </summary>
        ''' <param name="PropertyName"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CanWrite(ByVal PropertyName As String) As Boolean
            Get

                'Check if an appropriate property exists for this Business object.
                Dim mPropertyInfo As System.Reflection.PropertyInfo = Me.GetType.GetProperty(PropertyName)
                ' Checks in order: a class property without a setter, an instance read-only entry,
                ' an unknown schema name, then the schema's read-only flags for the row state. A
                ' Detached row is not treated as new here, so read-only-on-insert does not block
                ' it, and a Deleted row falls through to True; Setter applies its own rules
                ' separately.
                If mPropertyInfo IsNot Nothing AndAlso mPropertyInfo.CanWrite = False Then
                    Return False
                End If

                If Not _DynamicReadOnlyProperties Is Nothing Then
                    If _DynamicReadOnlyProperties.ContainsKey(PropertyName) Then
                        Return False
                    End If
                End If

                Dim oProperty As PropertyInfo
                oProperty = _Schema(PropertyName)
                If oProperty Is Nothing Then
                    Return False
                Else
                    If (oProperty.IsReadOnly.OnInsert AndAlso _Row.RowState = DataRowState.Added) OrElse _
                    (oProperty.IsReadOnly.OnUpdate AndAlso (_Row.RowState = DataRowState.Unchanged OrElse _Row.RowState = DataRowState.Modified)) Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            End Get
        End Property

        <Browsable(False)> _
        <Bindable(True)> _
        Public Overridable ReadOnly Property SearchObject() As SearchObject
            Get
                If _Container Is Nothing Then
                    Return Nothing
                Else
                    Return _Container.SearchObject
                End If
            End Get
        End Property

        <Browsable(False)> _
        <Bindable(False)> _
        Public ReadOnly Property IsDirty() As Boolean
            Get
                Dim childIsDirty As Boolean

                ' An object is dirty when its row is Added, Modified or Deleted, or when any
                ' loaded child collection is dirty; Detached rows count as clean. Children are
                ' checked in parallel and the loop stops at the first dirty one. childIsDirty is
                ' only ever set to True, so the order in which threads finish does not change the
                ' answer.
                If (Not SourceRow Is Nothing) AndAlso Not (SourceRow.RowState = DataRowState.Unchanged OrElse SourceRow.RowState = DataRowState.Detached) Then
                    Return True
                Else
                    Parallel.ForEach(Children, Sub(oChild As ChildItem, loopState As ParallelLoopState)
                                                   If oChild Is Nothing OrElse oChild.Value Is Nothing Then
                                                       Return
                                                   End If
                                                   If oChild.Value.IsDirty Then
                                                       childIsDirty = True
                                                       loopState.Stop()
                                                       Return
                                                   End If
                                               End Sub)

                    Return childIsDirty

                End If
            End Get
        End Property

        Public Property Required(ByVal PropertyName As String) As Boolean
            Get
                Return Me.IsPropertyRequired(PropertyName)
            End Get
            Set(ByVal value As Boolean)
                ' Setting True adds an instance-level requirement. Setting False only removes that
                ' entry, so a property the schema marks required stays required.
                If value Then
                    If Not DynamicRequiredProperties.ContainsKey(PropertyName) Then
                        _DynamicRequiredProperties.Add(PropertyName, Nothing)
                    End If
                Else
                    If DynamicRequiredProperties.ContainsKey(PropertyName) Then
                        _DynamicRequiredProperties.Remove(PropertyName)
                    End If
                End If
            End Set
        End Property

        Public ReadOnly Property IsPropertyRequired(ByVal PropertyName As String) As Boolean
            Get
                ' Unknown names are never required. Validate uses this together with CanWrite, so
                ' a required property that cannot be written is not reported as missing.
                Dim bReturn As Boolean = False
                Dim oProperty As PropertyInfo

                oProperty = _Schema(PropertyName)
                If oProperty IsNot Nothing Then
                    If oProperty.IsRequired Then
                        bReturn = True
                    ElseIf Not _DynamicRequiredProperties Is Nothing Then
                        If _DynamicRequiredProperties.ContainsKey(PropertyName) Then
                            bReturn = True
                        End If
                    End If
                End If

                Return bReturn

            End Get
        End Property


        ''' <summary>
        ''' Return the current object state. An object can be in one of four states
        ''' Added - A new row has been added in this collection
        ''' Modified - An existin row has been modified
        ''' NoChange - No change between read in data and current data
        ''' Deleted - Retrieved row has been deleted
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ObjectState() As BusinessObjectState
            Get
                ' Derived entirely from the row's RowState, not from the _ObjectState column: no
                ' row gives None, and a Detached row gives LostOrphan.
                Dim oReturn As BusinessObjectState = BusinessObjectState.None

                If Not SourceRow Is Nothing Then
                    Select Case SourceRow.RowState
                        Case DataRowState.Added
                            oReturn = BusinessObjectState.Added
                        Case DataRowState.Deleted
                            oReturn = BusinessObjectState.Deleted
                        Case DataRowState.Detached
                            oReturn = BusinessObjectState.LostOrphan
                        Case DataRowState.Modified
                            oReturn = BusinessObjectState.Modified
                        Case DataRowState.Unchanged
                            oReturn = BusinessObjectState.NoChange
                        Case Else
                            _logger.Error(BusinessContext, $"Could not find object state for {Me.GetType.ToString}")
                            Throw New ApplicationException("Could not find object state for " & Me.GetType.ToString)
                    End Select
                End If
                Return oReturn
            End Get
        End Property

        Public ReadOnly Property IsPropertyValueChanged(ByVal PropertyName As String) As Boolean
            Get
                ' New objects never report a change. For value and code properties the answer is
                ' False when the current value is null or equals the original, and True otherwise,
                ' including a change from null to a value; list properties always give False.
                ' Properties owned by a related object are answered by that object.
                If ObjectState = BusinessObjectState.Added Then Return False

                Dim oProperty As PropertyInfo

                oProperty = _Schema(PropertyName)
                If oProperty Is Nothing Then
                    Return False
                End If

                If Not String.IsNullOrEmpty(oProperty.ParentObject) Then
                    Dim parentObject As BusinessObject
                    parentObject = GetPropertyParentObject(oProperty.ParentObject)
                    If parentObject IsNot Nothing Then
                        Return parentObject.IsPropertyValueChanged(PropertyName)
                    End If
                End If

                Dim ColName As String
                Dim OriginalValue As Object

                Select Case oProperty.PropertyType
                    Case Enumerations.PropertyTypeEnum.Value
                        ColName = CType(oProperty, ValuePropertyInfo).ColumnName
                        OriginalValue = SourceRow(ColName, DataRowVersion.Original)
                        If SourceRow.IsNull(ColName) OrElse Not Convert.IsDBNull(OriginalValue) AndAlso OriginalValue = SourceRow(ColName, DataRowVersion.Current) Then
                            Return False
                        Else
                            Return True
                        End If

                    Case Enumerations.PropertyTypeEnum.Code
                        ColName = CType(oProperty, CodePropertyInfo).ColumnName
                        OriginalValue = SourceRow(ColName, DataRowVersion.Original)
                        If SourceRow.IsNull(ColName) OrElse Not Convert.IsDBNull(OriginalValue) AndAlso OriginalValue = SourceRow(ColName, DataRowVersion.Current) Then
                            Return False
                        Else
                            Return True
                        End If
                End Select

                Return False

            End Get
        End Property

        ''' <summary>
        ''' Returns the original value of a property as loaded from the database
        ''' </summary>
        ''' <param name="PropertyName"></param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property GetOriginalPropertyValue(ByVal PropertyName As String) As Object
            Get
                ' Returns the value as last accepted into the row, converting DBNull to Nothing.
                ' New objects and list properties give Nothing.
                If ObjectState = BusinessObjectState.Added Then Return Nothing

                Dim oProperty As PropertyInfo

                oProperty = _Schema(PropertyName)
                If oProperty Is Nothing Then
                    Return Nothing
                End If

                If Not String.IsNullOrEmpty(oProperty.ParentObject) Then
                    Dim parentObject As BusinessObject
                    parentObject = GetPropertyParentObject(oProperty.ParentObject)
                    If parentObject IsNot Nothing Then
                        Return parentObject.GetOriginalPropertyValue(PropertyName)
                    End If
                End If

                Dim ColName As String

                Select Case oProperty.PropertyType
                    Case Enumerations.PropertyTypeEnum.Value
                        ColName = CType(oProperty, ValuePropertyInfo).ColumnName
                        Dim OriginalValue As Object = SourceRow(ColName, DataRowVersion.Original)
                        If OriginalValue Is DBNull.Value Then
                            Return Nothing
                        Else
                            Return OriginalValue
                        End If

                    Case Enumerations.PropertyTypeEnum.Code
                        ColName = CType(oProperty, CodePropertyInfo).ColumnName
                        Dim OriginalValue As Object = SourceRow(ColName, DataRowVersion.Original)
                        If OriginalValue Is DBNull.Value Then
                            Return Nothing
                        Else
                            Return OriginalValue
                        End If
                End Select

                Return Nothing
            End Get

        End Property

        Public Sub AddCodeRequest(ByVal HashKey As String, ByVal QueryRequest As QueryRequest)
            ' Requests are always kept. The hash key list is created only when the first key that
            ' is not Nothing arrives, so HashKeyList can be Nothing while ApplicationCodeRequests
            ' is not, and the two can differ in length.
            If _ApplicationCodeRequests Is Nothing Then
                _ApplicationCodeRequests = New QueryRequestCollection
            End If

            If HashKey IsNot Nothing Then
                If _HashKeyList Is Nothing Then
                    _HashKeyList = New ArrayList
                End If
                _HashKeyList.Add(HashKey)
            End If

            _ApplicationCodeRequests.Add(QueryRequest)
        End Sub

        Public ReadOnly Property ApplicationCodeRequests() As QueryRequestCollection
            Get
                Return _ApplicationCodeRequests
            End Get
        End Property

        Protected Friend ReadOnly Property HashKeyList() As ArrayList
            Get
                Return _HashKeyList
            End Get
        End Property

        Public Property IsCodesPrefetched() As Boolean
            Get
                Return _IsCodesPrefetched
            End Get
            Set(ByVal value As Boolean)
                _IsCodesPrefetched = value
            End Set
        End Property

        'This is for serialization. dont remove it.
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Throw New NotSupportedException("Only Business Object Collection deserialization is supported.")
        End Sub

        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            ' Only the outermost WriteXml creates the shared serialization context, asking for
            ' primary keys and data, and only it tears the context down; objects written further
            ' down during the same task reuse it. Errors from cleanup are swallowed so they cannot
            ' replace an exception raised by the serialization itself.
            Dim newSerializationTask As Boolean = SerializationContextManager.SerializationContext Is Nothing
            Try
                If newSerializationTask Then
                    'A Serialization Task may already be in process. So only initialize the serialization if it is a new Serialization task.
                    SerializationContextManager.InitializeSerializationContext(XmlSerializationPropertyTypes.PrimaryKeys Or _
                                                    XmlSerializationPropertyTypes.Data, Me.GetType, False)
                End If
                SerializationContextManager.SerializationContext.SerializeBusinessObject(writer, Me)
            Finally
                Try
                    If newSerializationTask Then
                        SerializationContextManager.CleanUpSerializationContext()
                    End If
                Catch ex As Exception
                    'Ignore. This is just to ensure the following Finally block gets invoked.
                End Try
            End Try

        End Sub

#Region " Edit Item"

        Public Sub BeginEdit() Implements IEditableObject.BeginEdit
            ' The _Editing flag makes repeated calls harmless and stops the recursion from
            ' revisiting this object. Each item of every loaded child collection is put into edit
            ' mode too. No values are snapshotted here; CancelEdit relies on the DataRow's own
            ' original values.
            If Not _Editing Then
                _Editing = True
                Dim cKey As String
                For Each cKey In _Children.Keys
                    For Each oItem As BusinessObject In _Children(cKey)
                        oItem.BeginEdit()
                    Next
                Next
            End If
        End Sub

        Public Overridable Overloads Sub CancelEdit() Implements IEditableObject.CancelEdit
            Dim AdjustModifiedCount As Boolean

            'First remove children nested adds
            RemoveChildren()

            AdjustModifiedCount = Me.ObjectState <> BusinessObjectState.NoChange

            If ObjectState = BusinessObjectState.Added Then
                If Container IsNot Nothing Then Container.Remove(Me)

            Else
                ' Restore deletes for this item
                RestoreDeletes()
                SourceRow.RejectChanges()

            End If

        End Sub


        Public Sub RemoveChildren()
            ' Walks each non-prerequisite collection from the end, because cancelling an added
            ' child removes it from the collection and would shift the items still to be visited.
            For Each cc As BusinessObjectCollection In _Children.Values
                If cc.Relationship.RelationshipType <> Enumerations.RelationshipTypeEnum.Prerequisite Then
                    'Removing objects from BO Collection.
                    For i As Integer = cc.Count - 1 To 0 Step -1
                        cc.Item(i).CancelEdit()
                    Next
                End If
            Next
        End Sub


        Public Sub EndEdit() Implements IEditableObject.EndEdit
            ' Mirror of BeginEdit: clears the flag and ends editing on every loaded child, keeping
            ' row changes.
            If _Editing Then
                _Editing = False
                Dim cKey As String
                For Each cKey In _Children.Keys
                    For Each oItem As BusinessObject In _Children(cKey)
                        oItem.EndEdit()
                    Next
                Next
            End If
        End Sub
        Public Overridable ReadOnly Property CanDelete() As Boolean
            Get
                ' Base objects can always be deleted; derived classes override this to refuse.
                Return True
            End Get
        End Property

        Public Function GetPrimaryKeyValues(ByVal row As DataRow) As Object()
            ' Returns the row's key values in schema key order, the form Rows.Find expects. The
            ' row can belong to any table with the same column names.
            Dim key(Schema.PrimaryKey.Count - 1) As Object

            Dim i As Integer
            For i = 0 To Schema.PrimaryKey.Count - 1
                key(i) = row.Item(CType(Schema.PrimaryKey.Item(i), ValuePropertyInfo).ColumnName)
            Next

            Return key
        End Function

#End Region

        Public ReadOnly Property GetSortKey() As String
            Get
                ' Concatenates the container's sort property values into one string that compares
                ' correctly as text. Numbers are padded with leading zeros to a fixed width, so 42
                ' sorts before 100. Dates become year, month, day, hour and minute digits with no
                ' separators. Other values are used as text, and nulls or unknown properties add
                ' nothing.
                Dim sortKey As New System.Text.StringBuilder

                For Each p As SortPropertyInfo In Container.SortProperties
                    Dim value As Object
                    Try
                        value = Getter(p.PropertyName)
                    Catch ex As Exceptions.PropertyNotFoundException
                        value = Nothing
                    End Try
                    If value IsNot Nothing AndAlso Not TypeOf (value) Is System.DBNull Then
                        If TIMSS.Common.Utilities.IsNumeric(value) Then
                            sortKey.AppendFormat("{0:0############}", value)
                        Else
                            If TIMSS.Common.Functions.IsDate(value.ToString) Then
                                ' Replace runs on the whole builder returned by Append, so any
                                ' slash already in earlier parts of the key is removed too.
                                sortKey.Append(CDate(value).ToString("yyyy/MM/dd/HH/mm")).Replace("/", "")
                            Else
                                sortKey.Append(value.ToString)
                            End If
                        End If
                    End If

                Next
                Return sortKey.ToString
            End Get
        End Property

#Region "Expose XXXCollection.GetCollection(NamespaceEnum, string) as BusinessObject.GetCollection"

        Public Function GetCollection(ByVal [Namespace] As Enumerations.NamespaceEnum, ByVal TypeName As String) As BusinessObjectCollection

            ' These helpers forward to the container's GetCollection methods, so the object must
            ' have a container.
            Return Me.Container.GetCollection([Namespace], TypeName)

        End Function

        Public Function GetCollection(ByVal oType As Type, ByVal Name As String, ByVal ParentObject As BusinessObject) As BusinessObjectCollection
            Return Container.GetCollection(oType, Name, ParentObject)
        End Function

        Public Function GetCollectionReadOnly(ByVal [Namespace] As Enumerations.NamespaceEnum, ByVal TypeName As String) As BusinessObjectCollection

            Return Me.Container.GetCollectionReadOnly([Namespace], TypeName)

        End Function


#End Region

        Public ReadOnly Property CurrentOpenBatchInfo() As OpenBatchInformation
            Get
                ' Looks up the open financial batch for this object's business context, giving
                ' Nothing when there is none. Any failure, including a missing container, is
                ' rethrown as a plain Exception with a generic message.
                Try
                    If [Global].FinancialBatches.Exists(Me.BusinessContext) Then
                        Return [Global].FinancialBatches(Me.BusinessContext)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Throw New Exception(" BusinessContext does not exist for " & Me.GetType.Name)
                End Try

            End Get
        End Property

        Public ReadOnly Property BusinessContext() As BusinessContext
            Get
                ' Comes only from the container: an object without one throws, and the failure is
                ' logged before being rethrown as a plain Exception.
                Try
                    Return Container.BusinessContext
                Catch ex As Exception
                    _logger.Error($"Container does not exist for {Me.GetType.Name}", ex)
                    Throw New Exception("Container does not exist for " & Me.GetType.Name)
                End Try
            End Get
        End Property


#Region "ISerializable Implementation"

        Public Sub GetObjectData(info As SerializationInfo, context As StreamingContext) Implements ISerializable.GetObjectData
            'Do not do anything here as we are doing custom serialization. This is just to comply with the ISerializable implementation for this object.
        End Sub

#End Region

        Public Overridable ReadOnly Property AddModOperatorAlias() As String
            Get
                ' Uses the container's operator alias, otherwise the business context's user id.
                ' BuildDataRow, GetInsertCommand and GetUpdateCommand stamp it into AddedBy and
                ' ChangedBy.
                If Container IsNot Nothing Then
                    Return Container.AddModOperatorAlias
                Else
                    Return BusinessContext.UserId
                End If
            End Get
        End Property

        ''' <summary>
        ''' To be overriden in case any transient properties needs to be persisted across serialization boundaries
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub AddTransientPropertiesForSerialization()
            ' Stores the two instance tables as JSON strings under fixed keys, replacing earlier
            ' entries, so repeated serialization does not fail on duplicate keys. Overrides need
            ' to call the base for these tables to survive the round trip.
            If TransientPropertyList.ContainsKey("DynamicReadOnlyProperties") Then
                TransientPropertyList("DynamicReadOnlyProperties") = JsonHelper.JsonSerialize(_DynamicReadOnlyProperties)
            Else
                TransientPropertyList.Add("DynamicReadOnlyProperties", JsonHelper.JsonSerialize(_DynamicReadOnlyProperties))
            End If

            If TransientPropertyList.ContainsKey("DynamicRequiredProperties") Then
                TransientPropertyList("DynamicRequiredProperties") = JsonHelper.JsonSerialize(_DynamicRequiredProperties)
            Else
                TransientPropertyList.Add("DynamicRequiredProperties", JsonHelper.JsonSerialize(_DynamicRequiredProperties))
            End If
        End Sub

        ''' <summary>
        ''' To be overriden if there are any transient properties that needs to be persisted across serialization boundaries. 
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub DeserializeTransientProperties()
            ' Reads back the two JSON entries by the same keys. Both must be present, since the
            ' Dictionary indexer throws KeyNotFoundException for a missing key.
            _DynamicRequiredProperties = JsonHelper.JsonDeserialize(Of Hashtable)(TransientPropertyList("DynamicRequiredProperties"))
            _DynamicReadOnlyProperties = JsonHelper.JsonDeserialize(Of Hashtable)(TransientPropertyList("DynamicReadOnlyProperties"))
        End Sub

        ''' <summary>
        ''' Serializes any transient properties set in this object so that later on those values can be placed
        ''' in the de-serialized instance of this object.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function SerializeTransientProperties() As String
            ' Refreshes the transient entries, then serializes the whole list. In the base class
            ' the list holds the two table entries after this call, so Nothing is returned only
            ' when an override leaves it empty.
            AddTransientPropertiesForSerialization()
            If TransientPropertyList.Count > 0 Then
                Return JsonHelper.JsonSerialize(TransientPropertyList)
            Else
                Return Nothing
            End If

        End Function

        Friend Sub RewireTransientProperties(ByVal serializedPropertiesValue As String)
            ' Nothing means no transient data was written, and the current tables are left alone.
            ' Otherwise the whole list is replaced before the derived hook restores its fields
            ' from it.
            If serializedPropertiesValue IsNot Nothing Then
                TransientPropertyList = JsonHelper.JsonDeserialize(Of Dictionary(Of String, Object))(serializedPropertiesValue)
                DeserializeTransientProperties()
            End If
        End Sub

        Private Function GetPropertyParentObject(ByVal ParentObjectName As String) As BusinessObject

            ' Resolves the related object that owns redirected properties. When its list is not
            ' cached or is empty, ListGetter loads it, but only if the schema has a property of
            ' that name; the first item is then returned, or Nothing. An empty list is reloaded on
            ' every call.
            If Not Children.ContainsKey(ParentObjectName) OrElse Children(ParentObjectName) IsNot Nothing AndAlso Children(ParentObjectName).Count = 0 Then
                If Schema.ContainsProperty(ParentObjectName) Then
                    ' Fill the Parent Object
                    Dim parentPropInfo As ListPropertyInfo = CType(Schema(ParentObjectName), ListPropertyInfo)
                    ListGetter(parentPropInfo)
                End If
            End If

            If Children.ContainsKey(ParentObjectName) AndAlso Children(ParentObjectName) IsNot Nothing _
                AndAlso Children(ParentObjectName).Count > 0 Then
                Return Children(ParentObjectName)(0)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Returns a Filter instance to be used for filtering newly created related APP_ORDER objects.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' This could be overridden in objects derived from  BusinessObject and having RelatedAppOrders to return a different filter than the alternate key.
        ''' 
        ''' Note : SaveOrchestrator uses this filter to Fill and apply subsequent Updates to Related Orders.
        ''' </remarks>
        Protected Friend Overridable ReadOnly Property FilterForRelatedObjectsOnCreate() As Filter
            Get
                ' Nothing tells callers there is no special filter on create; the update and
                ' delete variants below follow the same rule.
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns a Filter instance to be used for filtering Update related APP_ORDER objects.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' This could be overridden in objects derived from  BusinessObject and having RelatedAppOrders to return a different filter than the alternate key.
        ''' 
        ''' Note : SaveOrchestrator uses this filter to Fill and apply subsequent Updates to Related Orders.
        ''' </remarks>
        Protected Friend Overridable ReadOnly Property FilterForRelatedObjectsOnUpdate() As Filter
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns a Filter instance to be used for filtering Delete related APP_ORDER objects.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' This could be overridden in objects derived from  BusinessObject and having RelatedAppOrders to return a different filter than the alternate key.
        ''' 
        ''' Note : SaveOrchestrator uses this filter to Fill and apply subsequent Updates to Related Orders.
        ''' </remarks>
        Protected Friend Overridable ReadOnly Property FilterForRelatedObjectsOnDelete() As Filter
            Get
                Return Nothing
            End Get
        End Property

    End Class

End Namespace
