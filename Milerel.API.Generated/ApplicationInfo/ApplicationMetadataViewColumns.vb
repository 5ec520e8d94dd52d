Imports System.Data.Common
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace ApplicationInfo

    ''' <summary>
    ''' API for Application Metadata View Column
    ''' </summary>
    ''' <remarks>
    ''' This is a generated business object class intended for use with Milerel APIs
    ''' </remarks>
    <Serializable()> _
    <System.ComponentModel.Description("ApplicationMetadataViewColumns")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class ApplicationMetadataViewColumns
        Inherits BusinessObjectCollection

        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        #Region "Constructor"
        ''' <summary>
        ''' Creates a new collection of Application Metadata View Columns
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Creates a new collection of Application Metadata View Columns
        ''' </summary>
        ''' <remarks>
        ''' Corresponds to the following Milerel table:
        ''' <list type="bullet">
        ''' <item>APP_META_VIEW_COLUMN</item>
        ''' </list>
        ''' </remarks>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates a new collection of Application Metadata View Columns
        ''' </summary>
        ''' <remarks>
        ''' Corresponds to the following Milerel table:
        ''' <list type="bullet">
        ''' <item>APP_META_VIEW_COLUMN</item>
        ''' </list>
        ''' </remarks>
	    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' The runtime calls this constructor when it deserializes the collection, which the
        ''' Serializable attribute allows. Removing it breaks deserialization.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' An empty Name gets the default, and a non-empty Name is kept. Name must not be
			' Nothing, or Length throws.
			If Name.Length = 0 Then Name = "ApplicationMetadataViewColumns"
			MilerelNamespace = NamespaceEnum.Milerel
            ' _List and _Item hold the declared types. _ListType and _ItemType hold whatever
            ' GetAPITypeForInterface returns for them, so the types actually used can differ from
            ' these.
            _List = GetType(ApplicationMetadataViewColumns)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationMetadataViewColumn)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub


#End Region

        ''' <summary>
        ''' Returns an Application Metadata View Column at the specified index
        ''' </summary>
        ''' <remarks>
        ''' You should avoid using this property in performance-intensive methods. Instead, use an
        ''' enumerator or cast to a business object list to access member items.
        ''' </remarks>
        Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationMetadataViewColumn
            Get
                ' Any index outside 0 to Count - 1, including a negative one, returns Nothing
                ' instead of throwing. Callers must test the result for Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), ApplicationMetadataViewColumn)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first Metadata View Column in the list that matches a predicate
        ''' </summary>
        ''' <remarks>
        ''' Returns the first Application Metadata View Column in the list that matches the conditions
        ''' defined by the specified predicate. This method is provided for compatibility with Microsoft's
        ''' generic List(Of T) class and is equivalent to using the Enumerable methods against the list.
        ''' </remarks>
        Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationMetadataViewColumn)) As ApplicationMetadataViewColumn
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationMetadataViewColumn))")
			' Checked before Expand runs, so a null predicate fails without retrieving anything.
			If Match Is Nothing Then Throw New ArgumentNullException(NameOf(Match))
			' Searches the result of Expand() rather than only the items already held, so an
			' active Filter limits what can match. The cast throws InvalidCastException if any
			' element is not an ApplicationMetadataViewColumn. FirstOrDefault returns Nothing when
			' nothing matches.
			Return Me.Expand.Select(Function(obj As BusinessObject) DirectCast(obj, ApplicationMetadataViewColumn)).Where(Function(obj As ApplicationMetadataViewColumn) Match(obj)).FirstOrDefault
        End Function

		''' <summary>
		''' Returns all the Application Metadata View Columns in the list that match a predicate
		''' </summary>
		''' <remarks>
		''' Returns all the Application Metadata View Columns in the list that match the conditions defined by the
		''' specified predicate. This method is provided for compatibility with Microsoft's generic List(Of T) class
		''' and is equivalent to using the Enumerable methods against the list.
		''' </remarks>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of ApplicationMetadataViewColumn)) As List(Of ApplicationMetadataViewColumn)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationMetadataViewColumn))")
			If Match Is Nothing Then Throw New ArgumentNullException(NameOf(Match))
			' Same search as Find, but ToList returns an empty list, never Nothing, when no item
			' matches.
			Return Me.Expand.Select(Function(obj As BusinessObject) DirectCast(obj, ApplicationMetadataViewColumn)).Where(Function(obj As ApplicationMetadataViewColumn) Match(obj)).ToList
		End Function

        ''' <summary>
        ''' Retrieves all columns from Application Metadata View Column
        ''' </summary>
        ''' <remarks>
        ''' If the <see cref="BusinessObject.Filter">Filter</see> property is set,
        ''' this method will only retrieve those Application Metadata View Columns meeting the conditions set in the Filter,
        ''' otherwise it retrieves all Application Metadata View Columns.
        ''' </remarks>
        Public Overloads Function Expand() As ApplicationMetadataViewColumns
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return DirectCast(MyBase.Expand, ApplicationMetadataViewColumns)
        End Function

        ''' <summary>
        ''' Retrieves Application Metadata View Columns from the database matching the Filter
        ''' </summary>
        ''' <remarks>
        ''' If a new filter is passed in, and the append parameter is set to True, the existing
        ''' filter will be combined with the new filter using the logical "AND" operators.  Otherwise
        ''' the Filter will be overwritten.
        ''' </remarks>
        Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationMetadataViewColumns
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), ApplicationMetadataViewColumns)
        End Function

        ''' <summary>
        ''' Retrieves Application Metadata View Columns from the database matching the Filter, optionally recombining the filters
        ''' </summary>
        ''' <remarks></remarks>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationMetadataViewColumns
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return DirectCast(MyBase.Expand(newFilter, append), ApplicationMetadataViewColumns)
        End Function

        ''' <summary>
        ''' Fills the collection with all Application Metadata View Columns matching the criteria defined by the parameters
        ''' </summary>
        ''' <remarks>
        ''' Does not clear the collection before filling.
        ''' </remarks>
        Public Overridable Overloads Sub Fill(ByVal Application As String, ByVal ViewName As String, ByVal ColumnKey As String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal Application As String,ByVal ViewName As String,ByVal ColumnKey As String)")
			' Reset drops any filter set earlier, so only these three values apply. They are the
			' key columns at KeyPosition 1, 2 and 3 (Application, ViewName, ColumnKey). Existing
			' items stay, so calling Fill twice with the same keys adds the matches twice.
			Filter.Reset()
            Filter.Add("Application", Application)
            Filter.Add("ViewName", ViewName)
            Filter.Add("ColumnKey", ColumnKey)
            Fill()
        End Sub

        ''' <summary>
        ''' Adds a new Application Metadata View Column to the collection
        ''' </summary>
        ''' <remarks>
        ''' Returns the position in the collection of the new item
        ''' </remarks>
        Public Overridable Overloads Function Add(ByVal Item As ApplicationMetadataViewColumn) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationMetadataViewColumn)")
			' Appends straight to the underlying List(Of BusinessObject) instead of going through
			' the base Add overloads. The cast throws if the collection is not such a list.
			DirectCast(Me, List(Of BusinessObject)).Add(Item)
            ' List.Add appends at the end, so the new index is Count - 1. For example, a
            ' collection holding 3 items returns 3.
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Adds a new Application Metadata View Column to the collection
        ''' </summary>
        ''' <remarks>
        ''' Returns a reference to the new Application Metadata View Column
        ''' </remarks>
        Public Overridable Overloads Function Add() As ApplicationMetadataViewColumn
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base Add creates the new item. The cast throws if it is not an
			' ApplicationMetadataViewColumn.
			Return DirectCast(MyBase.Add, ApplicationMetadataViewColumn)
        End Function

        ''' <summary>
        ''' Removes an Application Metadata View Column from the collection
        ''' </summary>
        ''' <remarks>
        ''' Note that this does not remove the business object from the database,
        ''' but only from the collection.  To remove it from the database, call
        ''' the Delete method on the business object itself.
        ''' </remarks>
        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationMetadataViewColumn)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationMetadataViewColumn)")
			MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the schema for APP_META_VIEW_COLUMN and registers it with Schemas.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim schema As New Schema
            If String.IsNullOrEmpty(strFullName) Then
                ' Depends on _List, which InitializeClass sets. If it has not run first, _List is
                ' Nothing and this line throws.
                schema.Name = _List.FullName
            Else
                schema.Name = strFullName
            End If
            If String.IsNullOrEmpty(strItemCaption) Then
                ' An empty caption argument falls back to this default.
                schema.ItemCaption = "Application Metadata View Column"
            Else
                schema.ItemCaption = strItemCaption
            End If
            schema.TableName = "APP_META_VIEW_COLUMN"
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            Dim prop0 As New StringValuePropertyInfo
            With prop0
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
            schema.Add(prop0)

            Dim prop1 As New DateValuePropertyInfo
            With prop1
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
            schema.Add(prop1)

            Dim prop2 As New StringValuePropertyInfo
            With prop2
                .Name = "APIPropertyName"
                .ColumnName = "API_PROPERTY_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "API Property Name"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "TABLE_VIEW_NAME"
				.AccessModifier = AccessModifiers.Public
			End With
            schema.Add(prop2)

            Dim prop3 As New StringValuePropertyInfo
            With prop3
                .Name = "Application"
                .ColumnName = "APPLICATION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Application"
                .IsValueType = True
                .IsRequired = True
                ' Key order comes from KeyPosition, not from the order properties are added. The
                ' key is Application (1), ViewName (2), ColumnKey (3), even though ViewName is
                ' added last.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "APPLICATION_CODE"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 12
			End With
            schema.Add(prop3)

            Dim prop4 As New StringValuePropertyInfo
            With prop4
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
            schema.Add(prop4)

            Dim prop5 As New DateValuePropertyInfo
            With prop5
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
            schema.Add(prop5)

            Dim prop6 As New StringValuePropertyInfo
            With prop6
                .Name = "ColumnKey"
                .ColumnName = "COLUMN_KEY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Column Key"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 40
			End With
            schema.Add(prop6)

            Dim prop7 As New StringValuePropertyInfo
            With prop7
                .Name = "ColumnName"
                .ColumnName = "COLUMN_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Column Name"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "TABLE_VIEW_NAME"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 30
			End With
            schema.Add(prop7)

            Dim prop8 As New LongValuePropertyInfo
            With prop8
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				' Twelve nines is outside the Integer range, so the literal is a Long. That
				' matches the Long type of this property.
				.MaxValue = 999999999999
			End With
            schema.Add(prop8)

            Dim prop9 As New StringValuePropertyInfo
            With prop9
                .Name = "CustomerAPIPropertyName"
                .ColumnName = "CUSTOMER_API_PROPERTY_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer API Property Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "TABLE_VIEW_NAME"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 60
			End With
            schema.Add(prop9)

            Dim prop10 As New StringValuePropertyInfo
            With prop10
                .Name = "CustomerColumnKey"
                .ColumnName = "CUSTOMER_COLUMN_KEY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Column Key"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				' A MinLength of 0 allows an empty string for this column.
				.MinLength = 0
                .MaxLength = 8000
            End With
            schema.Add(prop10)

            Dim prop11 As New StringValuePropertyInfo
            With prop11
                .Name = "CustomerColumnName"
                .ColumnName = "CUSTOMER_COLUMN_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Column Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "TABLE_VIEW_NAME"
				.AccessModifier = AccessModifiers.Public
				' A MinLength of 0 allows an empty string for this column.
				.MinLength = 0
                .MaxLength = 30
            End With
            schema.Add(prop11)

            Dim prop12 As New IntegerValuePropertyInfo
            With prop12
                .Name = "DisplayOrder"
                .ColumnName = "DISPLAY_ORDER"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Order"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "SORT_ORDER"
				.AccessModifier = AccessModifiers.Public
				' The range is symmetric, so a negative display order is allowed.
				.MinValue = -999
                .MaxValue = 999
            End With
            schema.Add(prop12)

            Dim prop13 As New StringValuePropertyInfo
            With prop13
                .Name = "TestData"
                .ColumnName = "TEST_DATA"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Test Data"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "COLUMN_TEST_DATA"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 50
			End With
            schema.Add(prop13)

            Dim prop14 As New StringValuePropertyInfo
            With prop14
                .Name = "ViewName"
                .ColumnName = "VIEW_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "View Name"
                .IsValueType = True
                .IsRequired = True
                ' Second key column, between Application (1) and ColumnKey (3).
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "META_TABLE_NAME"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 60
			End With
            schema.Add(prop14)

            ' The schema is registered only after every property is added, so a failure above
            ' leaves nothing registered.
            Schemas.Add(schema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

        ''' <summary>
        ''' Shadows hides any PropertyDescriptors defined on the base collection. The descriptors
        ''' describe the item type that GetAPITypeForInterface returns for
        ''' ApplicationMetadataViewColumn, not this collection.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim obj As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationMetadataViewColumn))
            ' FlattenHierarchy also finds a public static PropertyDescriptors inherited by the
            ' implementation type. GetMethod throws AmbiguousMatchException if more than one
            ' overload of that name exists.
            Dim method As Reflection.MethodInfo = obj.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                ' When the implementation type has no such method, the descriptors come from its
                ' public properties through TypeDescriptor.
                Return System.ComponentModel.TypeDescriptor.GetProperties(obj)
            Else
                ' Invoke passes no arguments, so the method found must be static and take no
                ' parameters. Otherwise Invoke throws.
                Return DirectCast(method.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
