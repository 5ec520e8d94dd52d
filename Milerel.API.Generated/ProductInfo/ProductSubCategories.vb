' Typed collection of product subcategory business objects, built on BusinessObjectCollection.
' InitializeClass records the list and item interface types and resolves the concrete classes the
' application maps to them. InitializeSchema describes how each item maps onto the
' PRODUCT_SUB_CATEGORY table, with a two-part key. The typed members cast the base collection's
' results to ProductSubCategory, and Find and FindAll search the set returned by Expand().
' Fill(categoryId, subCategory) swaps the shared Filter for those two key values before loading.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Contract
Imports Milerel.Logging

Namespace ProductInfo

	<Serializable>
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.ListBindable(True)> _
	<System.ComponentModel.Description("ProductSubCategories")> _
	Public Class ProductSubCategories
		Inherits BusinessObjectCollection
		''' <summary>
		''' One shared logger for every instance; each public member writes a debug line through it
		''' before doing its work.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor: the serialization infrastructure calls it with the stored
		''' state, which goes straight to the base class to rebuild the collection.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A name that is already set is kept; only an empty name gets the default
			' "ProductSubCategories".
			If (Me.Name.Length = 0) Then Me.Name = "ProductSubCategories"
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
			' _List and _Item hold the generated interface types, while _ListType and _ItemType
			' hold whatever concrete types the application maps to them. InitializeSchema later
			' reads _List.FullName, so this must run first.
			_List = GetType(Generated.ProductInfo.ProductSubCategories)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(Generated.ProductInfo.ProductSubCategory)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Generated.ProductInfo.ProductSubCategory
			Get
				' Out-of-range indexes return Nothing instead of throwing; with Count = 3, both 3
				' and -1 give Nothing.
				If (nIndex >= 0 And nIndex < Me.Count) Then
					Return DirectCast(MyBase.Item(nIndex), Generated.ProductInfo.ProductSubCategory)
				Else
					Return Nothing
				End If
			End Get
		End Property

		Public Shadows Function Find(ByVal Match As Predicate(Of ProductSubCategory)) As ProductSubCategory
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductSubCategory))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' Expand() supplies the set that is searched, and each element is cast with
			' DirectCast, so an element that is not a ProductSubCategory throws
			' InvalidCastException. If nothing matches, the result is Nothing.
			Return Me.Expand().Select(Of ProductSubCategory)(Function(obj As BusinessObject) DirectCast(obj, ProductSubCategory)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		Public Shadows Function FindAll(ByVal Match As Predicate(Of ProductSubCategory)) As List(Of ProductSubCategory)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductSubCategory))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' Same search as Find, but every match is collected in order; if nothing matches, the
			' result is an empty list rather than Nothing.
			Return Me.Expand().Select(Of ProductSubCategory)(Function(obj As BusinessObject) DirectCast(obj, ProductSubCategory)).Where(Function(obj) Match(obj)).ToList()
		End Function

		Public Shadows Function Expand() As ProductSubCategories
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return DirectCast(MyBase.Expand(), ProductSubCategories)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter) As ProductSubCategories
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), ProductSubCategories)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductSubCategories
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return DirectCast(MyBase.Expand(newFilter, append), ProductSubCategories)
		End Function

		Public Overridable Overloads Sub Fill(ByVal ProductCategoryId As Long, ByVal ProductSubCategory As String)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductCategoryId As Long,ByVal ProductSubCategory As String)")

			' Resetting first keeps criteria from any earlier filter from being combined with the
			' two key values added below.
			Filter.Reset()
			' The Long is converted to text for the filter, so Fill(12, "X") adds
			' ProductCategoryId = "12" and ProductSubCategory = "X" before calling the
			' parameterless Fill.
			Filter.Add("ProductCategoryId", CStr(ProductCategoryId))
			Filter.Add("ProductSubCategory", ProductSubCategory)

			Me.Fill()

		End Sub

		Public Overridable Overloads Function Add(ByVal Item As Generated.ProductInfo.ProductSubCategory) As Int32
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductSubCategory)")
			MyBase.Add(Item)
			' The returned index assumes the base Add appends the item at the end; if Count is 4
			' after the add, the result is 3.
			Return (Me.Count - 1)
		End Function

		Public Overridable Overloads Function Add() As ProductSubCategory
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The base Add creates the new item itself, and the result is cast to the typed item.
			Return DirectCast(MyBase.Add(), ProductSubCategory)
		End Function

		Public Overridable Sub Remove(ByVal Item As Generated.ProductInfo.ProductSubCategory)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductSubCategory)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' An empty or missing argument falls back to a default: the schema name becomes the list
		''' interface's full name, and the caption becomes "Product Subcategory".
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objschema As New Schema()
			If Not String.IsNullOrEmpty(strFullName) Then
				objschema.Name = strFullName
			Else
				objschema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objschema.ItemCaption = strItemCaption
			Else
				objschema.ItemCaption = "Product Subcategory"
			End If
			' Every property below maps to a column of this table through ColumnName, and the
			' schema only takes effect once it is added to Schemas at the end.
			objschema.TableName = "PRODUCT_SUB_CATEGORY"
			objschema.UsePrimarySearchGroup = True
			objschema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
			'Construct Properties
			Dim objpropAddedBy As New StringValuePropertyInfo()
			With objpropAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				' Only the creating user is required; ChangedBy and both dates carry no IsRequired
				' flag.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			objschema.Add(objpropAddedBy)
			Dim objpropAddedOn As New DateValuePropertyInfo()
			With objpropAddedOn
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
			objschema.Add(objpropAddedOn)
			Dim objpropChangedBy As New StringValuePropertyInfo()
			With objpropChangedBy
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
			objschema.Add(objpropChangedBy)
			Dim objpropChangedOn As New DateValuePropertyInfo()
			With objpropChangedOn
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
			objschema.Add(objpropChangedOn)
			' ConcurrencyId is kept non-negative and within the twelve-digit MaxValue set below.
			Dim objpropConcurrencyId As New LongValuePropertyInfo()
			With objpropConcurrencyId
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
				.MaxValue = 999999999999
			End With
			objschema.Add(objpropConcurrencyId)
			Dim objpropProductCategoryId As New LongValuePropertyInfo()
			With objpropProductCategoryId
				.Name = "ProductCategoryId"
				.ColumnName = "PRODUCT_CATEGORY_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Category"
				.IsValueType = True
				.IsRequired = True
				' ProductCategoryId is the first part of the composite key, and ProductSubCategory
				' below is the second.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objschema.Add(objpropProductCategoryId)
			Dim objpropProductSubCategory As New StringValuePropertyInfo()
			With objpropProductSubCategory
				.Name = "ProductSubCategory"
				.ColumnName = "SUB_CATEGORY"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sub Category"
				.IsValueType = True
				.IsRequired = True
				' The subcategory code is a key column, so it cannot be changed once the row
				' exists; it is read-only on update and limited to 24 characters.
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 24
			End With
			objschema.Add(objpropProductSubCategory)
			Me.Schemas.Add(objschema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim tItemType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductInfo.ProductSubCategory))
			' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
			' class of the resolved item type be found as well.
			Dim oMI As System.Reflection.MethodInfo = tItemType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
			If (oMI Is Nothing) Then
				' When the item type has no such method, its properties come from TypeDescriptor
				' instead.
				Return System.ComponentModel.TypeDescriptor.GetProperties(tItemType)
			Else
				' The method is static and takes no arguments, so it is invoked with no target and
				' no parameters, and its result is cast to the descriptor collection.
				Return DirectCast(oMI.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
