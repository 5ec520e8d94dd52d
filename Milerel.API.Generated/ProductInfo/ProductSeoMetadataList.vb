' A typed collection of ProductSeoMetadata business objects stored in the PRODUCT_SEO_METADATA
' table. InitializeClass records the list and item types, mapped to concrete API types through
' [Global].App, and InitializeSchema describes the table's columns, including the two-part key of
' ProductId and Name. The indexer, Expand, Add and Remove wrap the base collection and cast its
' results to the typed list or item. Find and FindAll run a predicate over the output of Expand.
' Fill(ProductId, Name) clears the filter, adds both key values and then calls the base Fill.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS
Imports TIMSS.Enumerations
Imports TIMSS.Shared

Namespace ProductInfo
	<Serializable(), System.ComponentModel.Description("ProductSeoMetadataList"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>
	Public Class ProductSeoMetadataList
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance; InitializeClass and InitializeSchema log without
		''' a BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		#Region "Constructor "

		Public Sub New()
			MyBase.New()
		End Sub 'New

		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
			MyBase.New(UserId,OrgId,OrgUnitId)
		End Sub 'New

		Public Sub New(Name As String, ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub 'New

		''' <summary>
		''' Lets serialization rebuild the list by passing the stored info and context to the base
		''' constructor.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub 'New

		#End Region

		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' Only an empty name is replaced, so a name given through the constructor is kept.
			If Name.Length = 0 Then Name = "ProductSeoMetadataList"
			MilerelNamespace = NamespaceEnum.ApplicationInfo
			_List = GetType(ProductSeoMetadataList)
			' The application maps the declared type to the API type it actually uses, so
			' _ListType and _ItemType can differ from _List and _Item.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(ProductSeoMetadata)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub 'InitializeClass

		Default Public ReadOnly Property Item(nIndex As Integer) As ProductSeoMetadata
			Get
				' An out-of-range index returns Nothing instead of throwing; with Count 3, indexes
				' -1 and 3 both give Nothing.
				If nIndex >= 0 And nIndex < Count Then
					Return CType(MyBase.Item(nIndex) ,ProductSeoMetadata)
				Else
					Return Nothing
				End If
			End Get
		End Property

		Public Overloads Function Find(ByVal Match As Predicate(Of ProductSeoMetadata)) As ProductSeoMetadata
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductSeoMetadata))")
			If Match is Nothing Then Throw New ArgumentNullException("Match")
			' Items are taken from Expand's output, and the first one the predicate accepts is
			' returned, or Nothing when none match.
			Return Me.Expand().Select(Function(obj As BusinessObject) CType(obj, ProductSeoMetadata)) _
				.Where(Function(obj As ProductSeoMetadata) Match(obj)).FirstOrDefault()
		End Function 'Find

		Public Overloads Function FindAll(ByVal Match As Predicate(Of ProductSeoMetadata)) As List(Of ProductSeoMetadata)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductSeoMetadata))")
			If Match is Nothing Then Throw New ArgumentNullException("Match")
			' Builds a new List on each call; it is empty when nothing matches, and adding to or
			' removing from it leaves the collection unchanged.
			Return Me.Expand().Select(Function(obj As BusinessObject) CType(obj, ProductSeoMetadata)) _
				.Where(Function(obj As ProductSeoMetadata) Match(obj)).ToList()
		End Function 'FindAll

		''' <summary>
		''' Shadows hides the base method so that callers get the typed list; the cast works only
		''' when the base returns this list type or a type derived from it.
		''' </summary>
		Public Shadows Function Expand() As ProductSeoMetadataList
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(),ProductSeoMetadataList)
		End Function 'Expand

		Public Shadows Function Expand(newFilter As Filter) As ProductSeoMetadataList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter),ProductSeoMetadataList)
		End Function 'Expand

		Public Shadows Function Expand(newFilter As Filter, append As Boolean) As ProductSeoMetadataList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag is passed through unchanged, and the base decides how it combines
			' the new filter with the current one.
			Return CType(MyBase.Expand(newFilter,append),ProductSeoMetadataList)
		End Function 'Expand

		Public Overridable Overloads Sub Fill(ByVal ProductId as Long,ByVal Name as String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal Name As String)")
			' Clearing the filter first stops conditions from an earlier query from narrowing this
			' one.
			Filter.Reset()
			' The key is added as text, so ProductId 42 becomes the filter value "42".
			Filter.Add("ProductId", CStr(ProductId))
			Filter.Add("Name", Name)
			' The parameterless Fill runs the query with the filter that was just built.
			Me.Fill()
		End Sub 'Fill

		#Region "CRUD Interface "

		Public Overridable Overloads Function Add(Item As ProductSeoMetadata) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductSeoMetadata)")
			' The index is read as Count - 1 after the add, so with two items already present the
			' new item is reported at index 2.
			MyBase.Add(Item)
			Return Count - 1
		End Function 'Add

		Public Overridable Overloads Function Add() As ProductSeoMetadata
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base creates and adds the new item, and the result is cast to the typed item.
			Return CType(MyBase.Add(),ProductSeoMetadata)
		End Function 'Add

		Public Overridable Overloads Sub Remove(Item As ProductSeoMetadata)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductSeoMetadata)")
			MyBase.Remove(Item)
		End Sub 'Remove

		#End Region

		''' <summary>
		''' Either argument, when given, replaces its default; the default name comes from _List,
		''' which InitializeClass sets, so that method must run first.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			' Create a Schema object for the Collection
			Dim collectionSchema As New Schema()
			' Set the collection schema properties
			If Not String.IsNullOrEmpty(strFullName) Then
				collectionSchema.Name = strFullName
			Else
				collectionSchema.Name = _List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				collectionSchema.ItemCaption = strItemCaption
			Else
				collectionSchema.ItemCaption = "Product Seo Metadata"
			End If

			' The schema maps the collection to a single table rather than a view or other
			' database object.
			collectionSchema.TableName  = "PRODUCT_SEO_METADATA"
			collectionSchema.UsePrimarySearchGroup = True
			collectionSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
			Dim propProductId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With propProductId
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product Id"
				.IsValueType = True
				.IsRequired = True
				' KeyPosition 1 here and 2 on Name make ProductId and Name a composite key,
				' matching the two values that Fill(ProductId, Name) filters on.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				' The allowed range is 0 to 999999999999, which is twelve digits.
				.MaxValue = 999999999999
			End With
			collectionSchema.Add(propProductId)
			Dim propName As StringValuePropertyInfo = New StringValuePropertyInfo()
			With propName
				.Name = "Name"
				.ColumnName = "NAME"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Name"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' Name may be at most 120 characters.
				.MaxLength = 120
			End With
			collectionSchema.Add(propName)
			Dim propContent As StringValuePropertyInfo = New StringValuePropertyInfo()
			' Content is required, but no length bounds are set on it.
			With propContent
				.Name = "Content"
				.ColumnName = "CONTENT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Content"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
			End With
			collectionSchema.Add(propContent)
			Dim propAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
			With propAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				' AddedBy is not required; it defaults to "user_name", is stored in lower case and
				' may be at most 20 characters.
				.DefaultValue = "user_name"
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = CapitalizationRuleEnum.LowerCase
			End With
			collectionSchema.Add(propAddedBy)
			Dim propAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
			With propAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
				' The default is the server date with its time part removed; it is evaluated when
				' the schema is built, not when each row is added.
				.DefaultValue = [Global].App.ServerDateTime.Date
			End With
			collectionSchema.Add(propAddedOn)
			Dim propChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
			With propChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = CapitalizationRuleEnum.LowerCase
			End With
			collectionSchema.Add(propChangedBy)
			' ChangedOn has no default, unlike AddedOn.
			Dim propChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
			With propChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			collectionSchema.Add(propChangedOn)
			Dim propConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With propConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				' A new row starts with ConcurrencyId 0, within the same twelve-digit range as
				' ProductId.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			collectionSchema.Add(propConcurrencyId)
			' Registering the schema makes it available to the base collection.
			Me.Schemas.Add(collectionSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub 'InitializeSchema

		''' <summary>
		''' Gets the property descriptors from the concrete item type. A public static
		''' PropertyDescriptors method, including an inherited one found through FlattenHierarchy,
		''' is called with no instance and no arguments. If there is no such method,
		''' TypeDescriptor.GetProperties on that type is used instead.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim oType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductSeoMetadata))
			Dim oMethod As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			If oMethod Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
			Else
				Return CType(oMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class 'ProductSeoMetadataList
End Namespace 'Milerel.API.Generated.ProductInfo
