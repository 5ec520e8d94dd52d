' Defines a typed collection of application letter column business objects stored in the
' APP_LETTER_COLUMN table. InitializeClass records the list and item interface types and resolves
' their concrete API types through [Global].App. InitializeSchema describes each table column and
' the two-part key, and reads _List as its default schema name. The Shadows and Overloads members
' wrap the base collection's calls and cast results to the typed collection or item. Fill narrows
' the shared Filter to one view name and column key before loading, while the static
' PropertyDescriptors gives binding metadata for the concrete item type without needing an
' instance.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Reflection
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace ApplicationInfo
	''' <summary>
	''' Bindable and ListBindable expose the collection to data binding, and Serializable goes with
	''' the SerializationInfo constructor below.
	''' </summary>
	<Serializable(), Description("ApplicationLetterColumns"), Bindable(True), ListBindable(True)> _
	Public Class ApplicationLetterColumns
		Inherits BusinessObjectCollection
		
		''' <summary>
		''' The logger is shared across all instances, so every collection writes to the same class
		''' logger.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
		#Region " Constructors "
		
		Public Sub New()
			MyBase.New()
		End Sub
		
	
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
	
		Public Sub New(ByVal Name As String, ByVal ParentObject as BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		
		''' <summary>
		''' Runtime serialization calls this constructor when it rebuilds the collection, and it
		''' passes the stored data straight to the base class.
		''' </summary>
		Public Sub New(ByVal info as SerializationInfo, ByVal context as StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		
		#End Region
	
		#Region " Initialize Class "
		
		'-------------------------------------
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' The default name is applied only when Name is empty, so a name that is already set
			' is kept.
			If Me.Name.Length = 0 Then Me.Name = "ApplicationLetterColumns"
			
			Me.MilerelNamespace = NamespaceEnum.ApplicationInfo
			' _List and _Item hold the interface types, and GetAPITypeForInterface maps each one
			' to the concrete type that is actually created; InitializeSchema later uses
			' _List.FullName as its fallback schema name.
			_List = GetType(ApplicationLetterColumns)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(ApplicationLetterColumn)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
						
			_logger.Debug("Exiting InitializeClass()")
					
		End Sub
		
		#End Region
		
		#Region " Standard Collection Methods "
		
		''' <summary>
		''' An index out of range returns Nothing instead of throwing, so with Count = 3 both index
		''' 3 and index -1 give Nothing.
		''' </summary>
		Public Shadows Default ReadOnly Property Item(ByVal nIndex as Integer) As ApplicationLetterColumn
			Get
				If nIndex >= 0 And  nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), ApplicationLetterColumn)
				Else
					Return Nothing
				End If
			End Get
		End Property
		
		Public Shadows Function Find(ByVal Match As Predicate(Of ApplicationLetterColumn)) As ApplicationLetterColumn
 		  _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationLetterColumn))")
            
            ' The argument is checked before the query is built, so the lambda below never calls a
            ' null delegate.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            
            ' The search runs over the collection that Expand() returns and stops at the first
            ' match, giving Nothing when no element matches; CType throws if any element is not an
            ' ApplicationLetterColumn.
            Return Me.Expand().Select(Function(obj As BusinessObject) CType(obj, ApplicationLetterColumn)).FirstOrDefault(Function(obj) Match(obj))
            
		End Function
		
		Public Shadows Function FindAll(ByVal Match As Predicate(Of ApplicationLetterColumn)) As List(Of ApplicationLetterColumn)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationLetterColumn))")
			
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
						
			' ToList gives an empty list, not Nothing, when no element matches.
			Return Me.Expand().Select(Function(obj As BusinessObject) CType(obj, ApplicationLetterColumn)).Where(Function(obj) Match(obj)).ToList()
			
		End Function
		
		
		''' <summary>
		''' These Expand overloads hide the base versions only to return the typed collection, and
		''' each casts the base result.
		''' </summary>
		Public Shadows Function Expand() As ApplicationLetterColumns
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), ApplicationLetterColumns)
		End Function
		
		Public Shadows Function Expand(ByVal newFilter as Filter) As ApplicationLetterColumns
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), ApplicationLetterColumns)
		End Function
		
		Public Shadows Function Expand(ByVal newFilter as Filter, ByVal append as Boolean) As ApplicationLetterColumns
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), ApplicationLetterColumns)
		End Function
		
		''' <summary>
		''' Reset removes any earlier criteria so they do not combine with the new ones; ViewName
		''' and ColumnKey are key positions 1 and 2, so Fill("V", "C") targets the single row with
		''' that full key.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal ViewName As String, ByVal ColumnKey As String)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ViewName As String,ByVal ColumnKey As String)")
			Me.Filter.Reset()
			Me.Filter.Add("ViewName", ViewName)
			Me.Filter.Add("ColumnKey", ColumnKey)
			Me.Fill()
		End Sub
		
		''' <summary>
		''' The index returned is Count - 1 after the base add, so a collection holding 4 items
		''' returns 4 once the add grows it to 5.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As ApplicationInfo.ApplicationLetterColumn) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationLetterColumn)")
			MyBase.Add(Item)
			Return Me.Count - 1
		End Function
		
		''' <summary>
		''' The base Add() supplies the new item, and this overload only casts it to the typed item.
		''' </summary>
		Public Overridable Overloads Function Add() As ApplicationLetterColumn
		_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), ApplicationLetterColumn)
		End Function
	
		Public Overridable Overloads Sub Remove(ByVal Item As ApplicationInfo.ApplicationLetterColumn)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationLetterColumn)")
			MyBase.Remove(Item)
		End Sub
		
		#End Region
		
		#Region " Schema "
		
		'-------------------------------------
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			
			' The default schema name reads _List, so it depends on InitializeClass having set
			' _List first.
			Dim objSchema As Schema = New Schema()
			If Not String.IsNullOrEmpty (strFullName) Then objSchema.Name = strFullName Else objSchema.Name = _List.FullName
			If Not String.IsNullOrEmpty (strItemCaption) Then objSchema.ItemCaption = strItemCaption Else objSchema.ItemCaption = "Application Letter Column"
			objSchema.TableName = "APP_LETTER_COLUMN"
			' The schema maps to a plain table, not a view, and turns on the primary search group.
			objSchema.UsePrimarySearchGroup = true
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

					' The four audit columns (ADDOPER, ADDDATE, MODOPER, MODDATE) each map to a
					' property; only AddedBy is marked required.
					Dim AddedBy As New StringValuePropertyInfo With
					 {
					.Name = "AddedBy",
					.ColumnName = "ADDOPER",
					.Type = GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Added by",
					.IsValueType = True,
					.IsRequired = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "USER_ID",
					.AccessModifier = AccessModifiers.Public Or AccessModifiers.Public,
					.MaxLength = 20
					}

					objSchema.Add(AddedBy)
					
					Dim AddedOn As New DateValuePropertyInfo With
					 {
					.Name = "AddedOn",
					.ColumnName = "ADDDATE",
					.Type = GetType(DateTime),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Added on",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "datetime",
					.AccessModifier = AccessModifiers.Public Or AccessModifiers.Public
					}

					objSchema.Add(AddedOn)
					
					Dim ChangedBy As New StringValuePropertyInfo With
					 {
					.Name = "ChangedBy",
					.ColumnName = "MODOPER",
					.Type = GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Modified by",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "USER_ID",
					.AccessModifier = AccessModifiers.Public Or AccessModifiers.Public,
					.MaxLength = 20
					}

					objSchema.Add(ChangedBy)
					
					Dim ChangedOn As New DateValuePropertyInfo With
					 {
					.Name = "ChangedOn",
					.ColumnName = "MODDATE",
					.Type = GetType(DateTime),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Modified on",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "datetime",
					.AccessModifier = AccessModifiers.Public Or AccessModifiers.Public
					}

					objSchema.Add(ChangedOn)
					
					' ColumnKey is key position 2 and ViewName is key position 1, so together they
					' form the composite key (VIEW_NAME, COLUMN_KEY) that Fill filters on.
					Dim ColumnKey As New StringValuePropertyInfo With
					 {
					.Name = "ColumnKey",
					.ColumnName = "COLUMN_KEY",
					.Type = GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Column Key",
					.IsValueType = True,
					.IsRequired = True,
					.KeyPosition = 2,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "varchar",
					.AccessModifier = AccessModifiers.Public Or AccessModifiers.Public,
					.MaxLength = 40
					}

					objSchema.Add(ColumnKey)
					
					' ColumnName is required and limited to 30 characters, while ColumnKey allows
					' 40 and ViewName 60.
					Dim ColumnName As New StringValuePropertyInfo With
					 {
					.Name = "ColumnName",
					.ColumnName = "COLUMN_NAME",
					.Type = GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Column Name",
					.IsValueType = True,
					.IsRequired = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "TABLE_VIEW_NAME",
					.AccessModifier = AccessModifiers.Public Or AccessModifiers.Public,
					.MaxLength = 30
					}

					objSchema.Add(ColumnName)
					
					' ConcurrencyId is limited to the range 0 through 999999999999.
					Dim ConcurrencyId As New LongValuePropertyInfo With
					 {
					.Name = "ConcurrencyId",
					.ColumnName = "CONCURRENCY_ID",
					.Type = GetType(Long),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Concurrency ID",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "CONCURRENCY_ID",
					.AccessModifier = AccessModifiers.Public Or AccessModifiers.Public,
					.MinValue = 0,
					.MaxValue = 999999999999
					}

					objSchema.Add(ConcurrencyId)
					
					' TestData is the only string column here that is neither required nor part of
					' the key.
					Dim TestData As New StringValuePropertyInfo With
					 {
					.Name = "TestData",
					.ColumnName = "TEST_DATA",
					.Type = GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "Test Data",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "COLUMN_TEST_DATA",
					.AccessModifier = AccessModifiers.Public Or AccessModifiers.Public,
					.MaxLength = 50
					}

					objSchema.Add(TestData)
					
					Dim ViewName As New StringValuePropertyInfo With
					 {
					.Name = "ViewName",
					.ColumnName = "VIEW_NAME",
					.Type = GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption = "View Name",
					.IsValueType = True,
					.IsRequired = True,
					.KeyPosition = 1,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef = "META_TABLE_NAME",
					.AccessModifier = AccessModifiers.Public Or AccessModifiers.Public,
					.MaxLength = 60
					}

					objSchema.Add(ViewName)
					
			' The schema is registered only after every property has been added, so consumers see
			' the complete column set.
			Me.Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
		
		End Sub
		#End Region

		
		#Region " Property Descriptors "
		''' <summary>
		''' The function is Shared so binding code can get descriptors without an instance; it first
		''' looks for a public static PropertyDescriptors on the concrete item type, and
		''' FlattenHierarchy lets it find one inherited from a base type.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

			Dim objItemType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationLetterColumn))
            Dim objMethod As MethodInfo = objItemType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If objMethod Is Nothing Then
				' When the item type defines no such method, standard reflection over the item
				' type's properties is used.
				Return TypeDescriptor.GetProperties(objItemType)
			Else
				' Invoke(Nothing, Nothing) calls the static method with no arguments, and the
				' result is cast to the descriptor collection.
				Return CType(objMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
				
		End Function
		#End Region
		
	End Class 'ApplicationLetterColumns
End Namespace
