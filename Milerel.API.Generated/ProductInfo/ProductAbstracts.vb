' Holds a typed collection of ProductAbstract business objects stored in the PRODUCT_ABSTRACT
' table. InitializeClass records the list and item types and resolves their concrete API types
' through App.GetAPITypeForInterface. InitializeSchema builds the column schema that
' BusinessObjectCollection works from. Find and FindAll call Expand first, so they search the
' collection after it is expanded from current property values. Most other members log the call,
' delegate to the base collection and cast the result to the typed form.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS.Enumerations
Namespace ProductInfo
	<Serializable()> _
	<Description("ProductAbstracts")> _
	<Bindable(True)> _
	<ListBindable(True)> _
Public Class ProductAbstracts
	Inherits BusinessObjectCollection
	''' <summary>
	''' Shared by every instance, so each call in the class writes through one logger.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	Public Sub New()
		MyBase.New
	End Sub
	Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	Public Sub New(Name As String, ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	Public Sub New(info As SerializationInfo, context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' An empty Name is replaced with the class name. A name passed to the Name/ParentObject
		' constructor is kept.
		If Name.Length = 0 Then Name = "ProductAbstracts"
		MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
		' _List and _Item hold the declared types, and _ListType and _ItemType hold what App maps
		' them to. InitializeSchema reads _List.FullName as its default schema name, so it relies
		' on _List being set here.
		_List = GetType(ProductAbstracts)
		_ListType = App.GetAPITypeForInterface(_List)
		_Item = GetType(ProductAbstract)
		_ItemType = App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub

	#Region "Methods"

	#Region "Item"
	Public Overloads ReadOnly Property Item(nIndex As Integer) As ProductAbstract
		Get
			' Out-of-range indexes return Nothing instead of throwing. With Count 3, both -1 and 3
			' return Nothing.
			If nIndex >= 0 And nIndex < Me.Count Then
				Return CType(MyBase.Item(nIndex), ProductAbstract)
			End If
			Return Nothing
		End Get
	End Property
	#End Region
	#Region "Find"
	' <summary>
	' Returns the first object in the collection for which the Match(Item) condition succeeds
	' </summary>
	Public Function Find(Match As Predicate(Of ProductAbstract)) As ProductAbstract
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductAbstract))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' Each expanded element is cast to ProductAbstract, and the first one the predicate
		' accepts is returned. Nothing is returned when none match.
		Return (From obj In Expand() Select CType(obj, ProductAbstract)).Where(Function(o) Match(o)).FirstOrDefault
	End Function
	#End Region
	#Region "FindAll"
	' <summary>
	' Returns all objects in the collection that match the Match(Item) condition
	' </summary>
	Public Function FindAll(Match As Predicate(Of ProductAbstract)) As List(Of ProductAbstract)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductAbstract))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' Returns an empty list, not Nothing, when no element matches.
		Return (From obj In Expand() Select CType(obj, ProductAbstract)).Where(Function(o) Match(o)).ToList()
	End Function
	#End Region
	#Region "Expand"
	' <summary>
	' Expand collection based on current property values
	' </summary>
	Public Shadows Function Expand() As ProductAbstracts
		_logger.Debug(BusinessContext, "Executing Expand()")
		' Shadows the base Expand so callers get the typed collection back without casting.
		Return CType(MyBase.Expand(), ProductAbstracts)
	End Function

	''' <summary>
	''' Expand collection using Filter criteria. Resulting objects are appended to existing ones.
	''' </summary>
	''' <param name="newFilter">The new filter criteria</param>
	''' <returns>The collection (self)</returns>
	Public Shadows Function Expand(newFilter As Filter) As ProductAbstracts
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		Return CType(MyBase.Expand(newFilter), ProductAbstracts)
	End Function
	''' <summary>
	''' Expand collection using filter criteria
	''' </summary>
	''' <param name="newFilter">The new filter criteria</param>
	''' <param name="append">If True the results are appended to existing objects, otherwise existing objects are cleared</param>
	''' <returns>The collection (self)</returns>
	Public Shadows Function Expand(newFilter As Filter, append As Boolean) As ProductAbstracts
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		' With append False, existing objects are cleared before the filtered results are loaded.
		Return CType(MyBase.Expand(newFilter, append), ProductAbstracts)
	End Function
	#End Region
	#Region "Fill"
	Public Overridable Overloads Sub Fill(AbstractId as Long)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal AbstractId As Long)")
		' Clears earlier criteria so the load is keyed only on AbstractId; otherwise the new
		' condition would be combined with whatever filter was left.
		Filter.Reset()
		Filter.Add("AbstractId", AbstractId)
		' The base parameterless Fill runs the load using the Filter just built.
		Fill()
	End Sub
	#End Region
	#Region "Add"
	Public Overridable Shadows Function Add(Item As ProductAbstract) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductAbstract)")
		' The base return value is discarded. The index is worked out from Count instead, which
		' assumes the item went on the end: adding to a two-item collection returns 2.
		MyBase.Add(Item)
		Return Me.Count - 1
	End Function
	Public Overridable Shadows Function Add() As ProductAbstract
		_logger.Debug(BusinessContext, "Executing Add()")
		' The base Add creates the new item, and it is cast to the typed item.
		Return CType(MyBase.Add(), ProductAbstract)
	End Function
	#End Region
	#Region "Remove"
	Public Overridable Overloads Sub Remove(Item As ProductAbstract)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductAbstract)")
		MyBase.Remove(Item)
	End Sub
	#End Region

	#End Region

	#Region "Schemas"

	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		Dim schema As New Schema
		' Non-empty optional arguments override the schema name and caption. Empty or missing ones
		' fall back to the list type's full name and "Product Abstract".
		If Not String.IsNullOrEmpty(strFullName) Then
			schema.Name = strFullName
		Else
			schema.Name = _List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			schema.ItemCaption = strItemCaption
		Else
			schema.ItemCaption = "Product Abstract"
		End If
		' Maps this collection onto the PRODUCT_ABSTRACT table, read as a table object rather than
		' another database object type.
		schema.TableName = "PRODUCT_ABSTRACT"
		schema.UsePrimarySearchGroup = True
		schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

		Dim p1 As New LongValuePropertyInfo:With p1
			.Name = "AbstractId"
			.ColumnName = "ABSTRACT_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Abstract Id"
			.IsValueType = True
			.IsRequired = True
			' AbstractId is the only property given a KeyPosition, which makes it the key that
			' Fill(AbstractId) filters on.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = false
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' Allows twelve-digit values in either direction, well inside the Int64 range.
			.MinValue = -999999999999
			.MaxValue = 999999999999
		End With
		schema.Add(p1)

		Dim p2 As New StringValuePropertyInfo:With p2
			.Name = "AbstractText"
			.ColumnName = "ABSTRACT_TEXT"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Abstract Text"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = False
			.TypeRef = "COMMENTS_LONG"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			' AbstractText is optional (no IsRequired) and is limited to 2000 characters.
			.MaxLength = 2000
		End With
		schema.Add(p2)

		Dim p3 As New StringValuePropertyInfo:With p3
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = false
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			' AddedBy and ChangedBy share the USER_ID type reference and its 20-character limit.
			' Only AddedBy is required.
			.MaxLength = 20
		End With
		schema.Add(p3)

		Dim p4 As New DateValuePropertyInfo:With p4
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = false
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' Date.Today.Date is taken when InitializeSchema runs, so the default is that day's
			' midnight, not the moment a record is created.
			.DefaultValue = Date.Today.Date
		End With
		schema.Add(p4)

		Dim p5 As New StringValuePropertyInfo:With p5
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
		End With
		schema.Add(p5)

		Dim p6 As New DateValuePropertyInfo:With p6
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		schema.Add(p6)

		Dim p7 As New LongValuePropertyInfo:With p7
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = false
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' ConcurrencyId is required but starts at 0, so new items satisfy the rule without the
			' caller setting it.
			.DefaultValue = 0
			.MinValue = -999999999999
			.MaxValue = 999999999999
		End With
		schema.Add(p7)

		Dim p8 As New StringValuePropertyInfo:With p8
			.Name = "Title"
			.ColumnName = "TITLE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Title"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = false
			.Unicode = False
			.TypeRef = "MEDIUM_DESCRIPTION"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			' Title is required and limited to 50 characters.
			.MaxLength = 50
		End With
		schema.Add(p8)

		' The schema only takes effect once it is registered in Schemas. All eight property
		' definitions above must be added before this point.
		Me.Schemas.Add(schema)
		_logger.Debug("Exiting InitializeSchema")
	End Sub

	#End Region

	' <summary>
	' Returns PropertyDescriptorCollection containing all properties defined for this class in the dictionary
	' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim apiType As Type = App.GetAPITypeForInterface(GetType(ProductAbstract))
		' Looks for a public static PropertyDescriptors method on the resolved API type.
		' FlattenHierarchy also includes static methods inherited from base classes.
		Dim method = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
		If method Is Nothing Then
			' With no such method, the properties come from standard TypeDescriptor reflection
			' over the API type.
			Return TypeDescriptor.GetProperties(apiType)
		Else
			' The first argument to Invoke is Nothing because the method is static, and the second
			' is Nothing because it takes no parameters.
			Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If
	End Function

End Class

End Namespace
