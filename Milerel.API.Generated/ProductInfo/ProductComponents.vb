' Defines a bindable, serializable collection of product component records stored in the
' PRODUCT_COMPONENT table. InitializeClass sets the collection's default name and namespace, and
' records the list and item interface types together with the concrete API types that [Global].App
' maps them to. InitializeSchema uses the list type to build one schema that describes every
' column, the two-part key, the code lookups and the link to the component's Product. Fill loads
' rows by setting filter criteria before calling the base Fill. Find and FindAll search the result
' of Expand rather than the collection's own items. The Add, Remove and Expand overloads hand the
' work to the base class, adding a log line and a typed result.
Imports Milerel.Common.Core
Imports Milerel.API.Core
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace ProductInfo
''' <summary>
''' Strongly typed wrapper over BusinessObjectCollection whose items are ProductComponent; the
''' binding attributes let designers and data-bound controls treat it as a list.
''' </summary>
<Serializable()> _
<DescriptionAttribute("ProductComponents")> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class ProductComponents : Inherits Milerel.API.Core.BusinessObjectCollection
	
#Region "Initialization"

	''' <summary>
	''' One logger shared by all instances, used only for Debug tracing of entry into members.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
	
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Passes user, organization and organization-unit identifiers through unchanged to the base
	''' constructor.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	''' <summary>
	''' Creates the collection as a named child of ParentObject; the base class decides how the name
	''' and parent are used.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Deserialization constructor with the SerializationInfo and StreamingContext signature that
	''' .NET serialization calls for ISerializable types; all state restoration is left to the base.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' Sets the default name only when Name is empty, so a name already assigned is kept. _List and
	''' _Item hold the interface types, and _ListType and _ItemType hold the concrete API types that
	''' the application maps them to. InitializeSchema reads _List, so this setup has to run before
	''' the schema is built.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")   
		If Me.Name.Length = 0 Then Me.Name = "ProductComponents"
		Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
		_List = GetType(ProductComponents)
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(ProductComponent)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub

#End Region

#Region " Properties "

	''' <summary>
	''' Hides the base indexer to return a typed item. An index outside 0 to Count-1 returns Nothing
	''' instead of throwing; with Count = 3, both index 3 and index -1 give Nothing.
	''' </summary>
	Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ProductComponent
		Get
			If nIndex >= 0 And nIndex < MyBase.Count Then
				Return CType(MyBase.Item(nIndex), ProductComponent)
			End If
			Return Nothing
		End Get
	End Property

	''' <summary>
	''' Rejects a null predicate, then walks the Expand result in order, casting each element to
	''' ProductComponent. It returns the first element that matches, or Nothing when none does. An
	''' element that is not a ProductComponent makes the cast throw InvalidCastException.
	''' </summary>
	Public Overloads Function Find(ByVal Match As System.Predicate(Of ProductComponent)) As ProductComponent
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductComponent))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		Dim ret As ProductComponents = Me.Expand()
		Return ret.Select(Function(ByVal obj As BusinessObject) CType(obj, ProductComponent)).Where(Function(ByVal obj As ProductComponent) Match(obj)).FirstOrDefault()    
	End Function

	''' <summary>
	''' Works like Find but collects every match into a new List. The result is empty rather than
	''' Nothing when nothing matches, and adding to or removing from that list does not change this
	''' collection.
	''' </summary>
	Public Overloads Function FindAll(ByVal Match As System.Predicate(Of ProductComponent)) As List(Of ProductComponent)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductComponent))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		Dim ret As ProductComponents = Me.Expand()
		Return ret.Select(Function(ByVal obj As BusinessObject) CType(obj, ProductComponent)).Where(Function(ByVal obj As ProductComponent) Match(obj)).ToList()   
	End Function

	''' <summary>
	''' Hides the base Expand so callers get a ProductComponents instead of the base collection
	''' type; CType throws if the base returns any other type.
	''' </summary>
	Public Shadows Function Expand() As ProductComponents
    _logger.Debug(BusinessContext, "Executing Expand()")
    Return CType(MyBase.Expand(), ProductComponents)
	End Function

	''' <summary>
	''' Typed form of the base Expand that takes a filter, with the same cast rule.
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter) As ProductComponents
    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
    Return CType(MyBase.Expand(newFilter), ProductComponents)
	End Function

	''' <summary>
	''' Typed form of the base Expand that takes a filter and an append flag; the flag is passed
	''' through unchanged.
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductComponents
    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
    Return CType(MyBase.Expand(newFilter, append), ProductComponents)
	End Function


#End Region

	''' <summary>
	''' Reset comes first so that criteria from an earlier call do not combine with the new ones.
	''' The two values match the schema's key columns, ProductId at key position 1 and
	''' ComponentProductId at key position 2. For example, Fill(100, 250) asks the base Fill for
	''' rows with ProductId 100 and ComponentProductId 250.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal ComponentProductId As Long) 
		_logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal ComponentProductId As Long)")
		Filter.Reset()
		Filter.Add("ProductId", ProductId)
		Filter.Add("ComponentProductId", ComponentProductId)
		Me.Fill()
	End Sub
	''' <summary>
	''' Returns Count - 1 read after the base Add. That value is the new item's position only if the
	''' base appends at the end; with 4 items before the call it returns 4.
	''' </summary>
	Public Overridable Shadows Function Add(ByVal Item As ProductInfo.ProductComponent) As Integer  
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductComponent)")
		MyBase.Add(Item)
		Return MyBase.Count - 1
	End Function
	''' <summary>
	''' Lets the base create and insert a new item, and returns it typed as ProductComponent.
	''' </summary>
	Public Overridable Shadows Function Add() As ProductInfo.ProductComponent
		_logger.Debug(BusinessContext, "Executing Add()")
		Return MyBase.Add()
	End Function

	''' <summary>
	''' Removes by item reference through the base; nothing is returned to show whether the item was
	''' present.
	''' </summary>
	Public Overridable Sub Remove(ByVal Item As ProductInfo.ProductComponent) 
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductComponent)")
		MyBase.Remove(Item)
	End Sub
	
	
#Region " Schema Definitions "
	''' <summary>
	''' Both optional arguments override defaults. An empty or Nothing full name falls back to
	''' _List.FullName, and an empty caption falls back to "Product Component". The schema is
	''' registered in Schemas only after all property definitions have been added to it.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "") 
		_logger.Debug("Entering InitializeSchema")
		
		Dim objSchema As Milerel.API.Core.Schema
		objSchema = New Milerel.API.Core.Schema
		If Not String.IsNullOrEmpty(strFullName) Then
			objSchema.Name = strFullName
		Else
			objSchema.Name = _List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			objSchema.ItemCaption = strItemCaption
		Else
			objSchema.ItemCaption = "Product Component"
		End If
		' Maps the collection onto a physical table rather than another database object type.
		objSchema.TableName = "PRODUCT_COMPONENT"
		objSchema.UsePrimarySearchGroup = True
		objSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table
		
		Dim objBooleanValuePropertyInfo As Milerel.API.Core.BooleanValuePropertyInfo
		objBooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo

		' Boolean flag stored in ACTIVE_FLAG with the YES_NO type reference, defaulting to True
		' and offered for advanced search.
		With objBooleanValuePropertyInfo
			.Name = "ActiveFlag"
			.ColumnName = "ACTIVE_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Active"
			.IsValueType = True
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.DefaultValue = True
		End With
		objSchema.Add(objBooleanValuePropertyInfo)

		Dim objStringValuePropertyInfo As Milerel.API.Core.StringValuePropertyInfo
		objStringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo

		' Required user-id column capped at 20 characters; ChangedBy below uses the same
		' 20-character limit but is not required.
		With objStringValuePropertyInfo
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added by"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.MaxLength = 20
		End With
		objSchema.Add(objStringValuePropertyInfo)

		Dim objDateValuePropertyInfo As Milerel.API.Core.DateValuePropertyInfo
		objDateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo

		With objDateValuePropertyInfo
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added on"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
		End With
		objSchema.Add(objDateValuePropertyInfo)

		Dim objStringValuePropertyInfo1 As Milerel.API.Core.StringValuePropertyInfo
		objStringValuePropertyInfo1 = New Milerel.API.Core.StringValuePropertyInfo

		With objStringValuePropertyInfo1
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Modified by"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.MaxLength = 20
		End With
		objSchema.Add(objStringValuePropertyInfo1)

		Dim objDateValuePropertyInfo1 As Milerel.API.Core.DateValuePropertyInfo
		objDateValuePropertyInfo1 = New Milerel.API.Core.DateValuePropertyInfo

		With objDateValuePropertyInfo1
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Modified on"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
		End With
		objSchema.Add(objDateValuePropertyInfo1)

		Dim objLongValuePropertyInfo As Milerel.API.Core.LongValuePropertyInfo
		objLongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo

		' Second key part. It is read-only on update, so the key is fixed once the row exists, and
		' it is limited to 0 through 999999999999.
		With objLongValuePropertyInfo
			.Name = "ComponentProductId"
			.ColumnName = "COMPONENT_PRODUCT_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Component ID"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		objSchema.Add(objLongValuePropertyInfo)

		Dim objLongValuePropertyInfo1 As Milerel.API.Core.LongValuePropertyInfo
		objLongValuePropertyInfo1 = New Milerel.API.Core.LongValuePropertyInfo

		' Required quantity that defaults to 1 and must lie between 0 and 9999999999.
		With objLongValuePropertyInfo1
			.Name = "ComponentQuantity"
			.ColumnName = "COMPONENT_QTY"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Quantity"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "QUANTITY"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.DefaultValue = 1
			.MinValue = 0
			.MaxValue = 9999999999
		End With
		objSchema.Add(objLongValuePropertyInfo1)

		Dim objLongValuePropertyInfo2 As Milerel.API.Core.LongValuePropertyInfo
		objLongValuePropertyInfo2 = New Milerel.API.Core.LongValuePropertyInfo

		' Concurrency value kept as an ordinary long column with the same range as the ID columns.
		With objLongValuePropertyInfo2
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Concurrency ID"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		objSchema.Add(objLongValuePropertyInfo2)

		Dim objLongValuePropertyInfo3 As Milerel.API.Core.LongValuePropertyInfo
		objLongValuePropertyInfo3 = New Milerel.API.Core.LongValuePropertyInfo

		' The only long property in this schema whose allowed range goes below zero, from
		' -9999999999 to 9999999999.
		With objLongValuePropertyInfo3
			.Name = "OrderLinesToBeCreated"
			.ColumnName = "ORDER_LINES_TO_BE_CREATED"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "OrderLines to be Created"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "QUANTITY"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.MinValue = -9999999999
			.MaxValue = 9999999999
		End With
		objSchema.Add(objLongValuePropertyInfo3)

		Dim objLongValuePropertyInfo4 As Milerel.API.Core.LongValuePropertyInfo
		objLongValuePropertyInfo4 = New Milerel.API.Core.LongValuePropertyInfo

		' Ordering value that defaults to 0 and cannot be negative.
		With objLongValuePropertyInfo4
			.Name = "PrioritySeq"
			.ColumnName = "PRIORITY_SEQ"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Priority Sequence"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "numeric"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 9999999999
		End With
		objSchema.Add(objLongValuePropertyInfo4)

		Dim objLongValuePropertyInfo5 As Milerel.API.Core.LongValuePropertyInfo
		objLongValuePropertyInfo5 = New Milerel.API.Core.LongValuePropertyInfo

		' First key part. Together with ComponentProductId it forms the two-column key that Fill
		' filters on.
		With objLongValuePropertyInfo5
			.Name = "ProductId"
			.ColumnName = "PRODUCT_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Product ID"
			.IsValueType = True
			.IsRequired = True
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		objSchema.Add(objLongValuePropertyInfo5)

		Dim objLongValuePropertyInfo6 As Milerel.API.Core.LongValuePropertyInfo
		objLongValuePropertyInfo6 = New Milerel.API.Core.LongValuePropertyInfo

		' Required and read-only on update like the key columns, but not part of the key, since no
		' KeyPosition is set.
		With objLongValuePropertyInfo6
			.Name = "RelatedProductComponentId"
			.ColumnName = "RELATED_COMPONENT_PRODUCT_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Related Product Component ID"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "numeric"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		objSchema.Add(objLongValuePropertyInfo6)

		Dim objDateValuePropertyInfo2 As Milerel.API.Core.DateValuePropertyInfo
		objDateValuePropertyInfo2 = New Milerel.API.Core.DateValuePropertyInfo

		' Unlike the key columns, this date is read-only on insert rather than on update.
		With objDateValuePropertyInfo2
			.Name = "StandingOrderShipDate"
			.ColumnName = "STANDING_ORDER_SHIP_DATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Standing Order Ship Date"
			.IsValueType = True
			.IsReadOnly.OnInsert = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
		End With
		objSchema.Add(objDateValuePropertyInfo2)

		Dim objBooleanValuePropertyInfo1 As Milerel.API.Core.BooleanValuePropertyInfo
		objBooleanValuePropertyInfo1 = New Milerel.API.Core.BooleanValuePropertyInfo

		With objBooleanValuePropertyInfo1
			.Name = "WaiveShippingFlag"
			.ColumnName = "WAIVE_SHIPPING_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Waive Shipping"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
		End With
		objSchema.Add(objBooleanValuePropertyInfo1)

		Dim objCodePropertyInfo As Milerel.API.Core.CodePropertyInfo
		objCodePropertyInfo = New Milerel.API.Core.CodePropertyInfo

		' Rate code whose lookup takes three parameters. The entries flagged True name other
		' properties of this schema (ComponentProductId and RateStructure), while the entry
		' flagged False carries a fixed literal. Because RateStructure itself depends on
		' ComponentProductId, the valid rate codes follow from both values.
		With objCodePropertyInfo
			.LookupType = Core.LookupEnums.LookupConfigType.CNTX_PGM
			.LookupName = "OrderRateCodeLookup"
			.Name = "RateCode"
			.ColumnName = "RATE_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Rate Code"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.Parameters.Add(New Milerel.API.Core.CodeParameter("ORDER_DATE", "1/1/1900", False))
			.Parameters.Add(New Milerel.API.Core.CodeParameter("PRODUCT_ID", "ComponentProductId", True))
			.Parameters.Add(New Milerel.API.Core.CodeParameter("RATE_STRUCTURE", "RateStructure", True))
		End With
		objSchema.Add(objCodePropertyInfo)

		Dim objCodePropertyInfo1 As Milerel.API.Core.CodePropertyInfo
		objCodePropertyInfo1 = New Milerel.API.Core.CodePropertyInfo

		' Required code checked against the general application code lookup, narrowed by the ORD
		' subsystem and the RATE_METHOD type.
		With objCodePropertyInfo1
			.LookupType = Core.LookupEnums.LookupConfigType.GENERAL
			.LookupName = "AppCodeLookup"
			.Name = "RateMethodCode"
			.ColumnName = "RATE_METHOD_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Rate Method"
			.IsValueType = True
			.IsRequired = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ORD", False))
			.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "RATE_METHOD", False))
		End With
		objSchema.Add(objCodePropertyInfo1)

		Dim objCodePropertyInfo2 As Milerel.API.Core.CodePropertyInfo
		objCodePropertyInfo2 = New Milerel.API.Core.CodePropertyInfo

		' Rate structure lookup keyed only by this row's ComponentProductId; RateCode in turn
		' depends on this value.
		With objCodePropertyInfo2
			.LookupType = Core.LookupEnums.LookupConfigType.CNTX_PGM
			.LookupName = "PricingRateStructureLookup"
			.Name = "RateStructure"
			.ColumnName = "RATE_STRUCTURE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Rate Structure"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.Parameters.Add(New Milerel.API.Core.CodeParameter("PRODUCT_ID", "ComponentProductId", True))
		End With
		objSchema.Add(objCodePropertyInfo2)

		Dim objCodePropertyInfo3 As Milerel.API.Core.CodePropertyInfo
		objCodePropertyInfo3 = New Milerel.API.Core.CodePropertyInfo

		' Required status code drawn from the same general lookup as RateMethodCode, but under the
		' STANDING_ORDER_STATUS type.
		With objCodePropertyInfo3
			.LookupType = Core.LookupEnums.LookupConfigType.GENERAL
			.LookupName = "AppCodeLookup"
			.Name = "StandingOrderStatusCode"
			.ColumnName = "STANDING_ORDER_STATUS_CODE"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Standing Order Status"
			.IsValueType = True
			.IsRequired = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ORD", False))
			.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "STANDING_ORDER_STATUS", False))
		End With
		objSchema.Add(objCodePropertyInfo3)

		Dim objListPropertyInfo As Milerel.API.Core.ListPropertyInfo
		objListPropertyInfo = New Milerel.API.Core.ListPropertyInfo

		' Related-object property with no column of its own. It points into the Products
		' collection with at most one match, pairing this row's ComponentProductId with the
		' target's ProductId, and the Copy flag governs how that value propagates between the two.
		With objListPropertyInfo
			.Name = "ComponentProduct"
			.Type = GetType(Product)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Component Product"
			.IsValueType = False
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			.Relationship.TargetCollectionInterface = GetType(Products)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
			.Relationship.Add(New Milerel.API.Core.RelationshipPair("ComponentProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
		objSchema.Add(objListPropertyInfo)

		' The finished schema becomes visible to the base class only here, after every property
		' has been added.
		Me.Schemas.Add(objSchema)
		_logger.Debug("Exiting InitializeSchema")
    End Sub  

#End Region

	''' <summary>
	''' Resolves the concrete item type, then looks for a public static PropertyDescriptors method
	''' on it, including inherited ones because of FlattenHierarchy. If one exists it is invoked
	''' with no target and no arguments; otherwise the descriptors come from
	''' TypeDescriptor.GetProperties on that type.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim objType As System.Type = [Global].App.GetAPITypeForInterface(GetType(ProductComponent))
		Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
		If objMethod Is Nothing Then
			Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
		Else
			Return CType(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function

End Class  
End Namespace
