' Holds a typed collection of inventory product business objects on top of
' BusinessObjectCollection and describes how each product maps to the INV_PRODUCT table.
' InitializeClass sets the collection name and namespace, then records the list and item interface
' types and the concrete API types that [Global].App resolves for them. InitializeSchema uses
' those recorded types to build a Schema of column mappings, domain types, ranges and defaults,
' and adds two child lists tied to each product by ProductId. The typed members (Item, Add,
' Remove, Expand) forward to the base collection and cast the result. Find and FindAll filter the
' collection returned by Expand, and Fill(ProductId) rewrites the shared Filter before loading.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace InventoriedProductInfo
	''' <summary>
	''' Serializable works together with the SerializationInfo constructor below, so the collection
	''' can be rebuilt from serialized state. The Bindable and ListBindable attributes let
	''' data-binding tools treat it as a bindable list.
	''' </summary>
	<System.Serializable()>
	<System.ComponentModel.Description("InventoryProducts")>
	<System.ComponentModel.Bindable(True)>
	<System.ComponentModel.ListBindable(True)>
	Public Class InventoryProducts
		Inherits BusinessObjectCollection

		''' <summary>
		''' Shared by every instance of the class. It writes the entry, exit and "Executing" debug
		''' messages that each member logs before it does its work.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		''' <summary>
		''' Creates an empty collection; all setup is left to the base constructor.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization-unit ids straight to the base. That base
		''' uses them to set up the business context of the collection.
		''' </summary>
		Public Sub New(
			ByVal UserId As String,
			ByVal OrgId As String,
			ByVal OrgUnitId As String
		)
			MyBase.New(UserId, OrgId, OrgUnitId)

		End Sub

		''' <summary>
		''' Builds the collection as a named member of a parent business object. A non-empty Name
		''' passed here is kept by InitializeClass, which only fills in a default name.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub


		''' <summary>
		''' Deserialization constructor; the base restores the collection's state from info and
		''' context.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Sets the identity and type metadata that InitializeSchema and the typed members depend
		''' on. InitializeSchema reads _List.FullName when no name is passed, so _List must already
		''' be set by then.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' Only an empty name is replaced with the default, so a name given by a constructor
			' stays in place.
			If Me.Name.Length = 0 Then
				Me.Name = "InventoryProducts"
			End If
			Me.MilerelNamespace = NamespaceEnum.InventoriedProductInfo

			' _List and _Item hold the interface types. _ListType and _ItemType hold whatever
			' concrete types GetAPITypeForInterface returns for them, so the real implementation
			' is found through [Global].App rather than fixed here.
			Me._List = GetType(InventoryProducts)
			Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
			Me._Item = GetType(InventoryProduct)
			Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Returns Nothing for an index out of range instead of throwing. With Count = 3, indexes 0
		''' to 2 return items, while 3 or -1 return Nothing. Because And does not short-circuit,
		''' both bounds are always checked.
		''' </summary>
		Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As InventoryProduct
			Get
				If ((nIndex >= 0) And (nIndex < Me.Count)) Then
					Return CType(MyBase.Item(nIndex), InventoryProduct)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Returns the first product for which Match is true, or Nothing when none matches. A null
		''' Match throws before Expand is called, so a bad argument costs no expansion.
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of InventoryProduct)) As InventoryProduct
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of InventoryProduct))")
			If (Match Is Nothing) Then
				Throw New ArgumentNullException("Match")
			End If

			Dim list As InventoryProducts = Expand()
			' Casts each base element to InventoryProduct. An element of any other type would make
			' CType throw an InvalidCastException while the items are being enumerated.
			Dim objt As Func(Of BusinessObject, InventoryProduct) = Function(obj As BusinessObject) CType(obj, InventoryProduct)
			' LINQ runs lazily, so Match is called only until the first hit and later items are
			' never tested.
			Return list.Select(objt).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Like Find, but collects every match into a new List. When nothing matches, the result is
		''' an empty list rather than Nothing.
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of InventoryProduct)) As List(Of InventoryProduct)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of InventoryProduct))")
			If (Match Is Nothing) Then
				Throw New ArgumentNullException("Match")
			End If

			Dim list As InventoryProducts = Expand()

			Dim objt As Func(Of BusinessObject, InventoryProduct) = Function(obj As BusinessObject) CType(obj, InventoryProduct)
			Return list.Select(objt).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Shadows the base Expand so callers get InventoryProducts without casting. DirectCast
		''' throws if the base returns a collection of some other type.
		''' </summary>
		Public Shadows Function Expand() As InventoryProducts
			_logger.Debug(Me.BusinessContext, "Executing Expand()")

			Return DirectCast(MyBase.Expand(), InventoryProducts)
		End Function

		''' <summary>
		''' Same as Expand(), but passes newFilter on to the base, which does the work.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As InventoryProducts
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

			Return DirectCast(MyBase.Expand(newFilter), InventoryProducts)
		End Function

		''' <summary>
		''' Passes both newFilter and the append flag unchanged to the base Expand.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As InventoryProducts
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			Return DirectCast(MyBase.Expand(newFilter, append), InventoryProducts)
		End Function


		''' <summary>
		''' Loads the products for one product id. Reset clears any earlier criteria first, so
		''' Fill(42) queries with ProductId = 42 as its only filter before the base Fill runs.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal ProductId As Long)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")

			Me.Filter.Reset()
			Me.Filter.Add("ProductId", ProductId)
			Me.Fill()
		End Sub

		''' <summary>
		''' Reports the new item's index as Count - 1, read after the base add. This assumes the
		''' base places the item at the end; with 4 items before the call, the result is 4.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As InventoryProduct) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As InventoriedProductInfo.InventoryProduct)")

			MyBase.Add(CType(Item, BusinessObject))
			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' The base creates and adds a new item; this method only casts it to InventoryProduct.
		''' </summary>
		Public Overridable Shadows Function Add() As InventoryProduct
			_logger.Debug(Me.BusinessContext, "Executing Add()")

			Return DirectCast(MyBase.Add(), InventoryProduct)
		End Function

		''' <summary>
		''' Upcasts to BusinessObject so that the base Remove overload is called.
		''' </summary>
		Public Overridable Shadows Sub Remove(ByVal Item As InventoryProduct)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As InventoriedProductInfo.InventoryProduct)")

			MyBase.Remove(CType(Item, BusinessObject))
		End Sub

		''' <summary>
		''' Builds the metadata the base uses to map API properties to INV_PRODUCT columns. The
		''' optional arguments override the schema name and item caption; if either is empty or
		''' Nothing, _List.FullName or "Inventory Product" is used instead.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			Dim oSchema As Schema = New Schema()

			If Not String.IsNullOrEmpty(strFullName) Then
				oSchema.Name = strFullName
			Else
				oSchema.Name = Me._List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				oSchema.ItemCaption = strItemCaption
			Else
				oSchema.ItemCaption = "Inventory Product"
			End If

			' Maps the collection to the INV_PRODUCT table as a table object and turns on the
			' primary search group for it.
			oSchema.TableName = "INV_PRODUCT"
			oSchema.UsePrimarySearchGroup = True
			oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' Each property info pairs an API property Name with a table ColumnName. TypeRef names
			' the column's domain type. AddedBy is required and capped at 20 characters.
			Dim pi_AddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi_AddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.MaxLength = 20
			End With
			oSchema.Add(pi_AddedBy)

			' The default is the server date with no time part. It is evaluated once, when the
			' schema is built, not each time a row is created.
			Dim pi_AddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
			With pi_AddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.DefaultValue = [Global].App.ServerDateTime.Date
			End With
			oSchema.Add(pi_AddedOn)

			Dim pi_AllowBackordersFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With pi_AllowBackordersFlag
				.Name = "AllowBackordersFlag"
				.ColumnName = "ALLOW_BACKORDERS_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Allow Back Order"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.DefaultValue = True
			End With
			oSchema.Add(pi_AllowBackordersFlag)

			' The range allows ten integer digits and two decimals, from 0 up to 9999999999.99.
			' The extended cost below allows five decimals instead of two.
			Dim pi_AverageUnitCost As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
			With pi_AverageUnitCost
				.Name = "AverageUnitCost"
				.ColumnName = "AVERAGE_UNIT_COST"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Average Unit Cost"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRICE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999.99D
			End With
			oSchema.Add(pi_AverageUnitCost)

			Dim pi_AverageUnitCostExtended As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
			With pi_AverageUnitCostExtended
				.Name = "AverageUnitCostExtended"
				.ColumnName = "AVERAGE_UNIT_COST_EXTENDED"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Average Unit Cost Extended"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999.99999D
			End With
			oSchema.Add(pi_AverageUnitCostExtended)

			Dim pi_ChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi_ChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.MaxLength = 20
			End With
			oSchema.Add(pi_ChangedBy)

			Dim pi_ChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
			With pi_ChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
			End With
			oSchema.Add(pi_ChangedOn)

			Dim pi_CogsAccount As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi_CogsAccount
				.Name = "CogsAccount"
				.ColumnName = "COGS_ACCOUNT"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "COGS Account"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ACCOUNT_NO"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
			End With
			oSchema.Add(pi_CogsAccount)

			' Takes values from 0 to 999999999999. It has no default, so its value comes from the
			' data or from the base.
			Dim pi_ConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With pi_ConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			oSchema.Add(pi_ConcurrencyId)

			' IsReadOnly.OnUpdate lets the cost date be set when a row is inserted but not when it
			' is updated. Like AddedOn, its default is the server date taken when the schema is
			' built.
			Dim pi_CostDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With pi_CostDate
				.Name = "CostDate"
				.ColumnName = "COST_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cost Calc Date"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.DefaultValue = [Global].App.ServerDateTime.Date
			End With
			oSchema.Add(pi_CostDate)

			' Defaults to True and can be used as a criterion in advanced search.
			Dim pi_InventoriedFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With pi_InventoriedFlag
				.Name = "InventoriedFlag"
				.ColumnName = "INVENTORIED_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Inventoried"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.DefaultValue = True
			End With
			oSchema.Add(pi_InventoriedFlag)

			Dim pi_InventoryAccount As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi_InventoryAccount
				.Name = "InventoryAccount"
				.ColumnName = "INVENTORY_ACCOUNT"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Inventory Account"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ACCOUNT_NO"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
			End With
			oSchema.Add(pi_InventoryAccount)

			Dim pi_ISBN As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi_ISBN
				.Name = "ISBN"
				.ColumnName = "ISBN"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "ISBN"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.MaxLength = 20
			End With
			oSchema.Add(pi_ISBN)

			' Plain int column with no range or default set.
			Dim pi_LimitedQuantityThreshold As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With pi_LimitedQuantityThreshold
				.Name = "LimitedQuantityThreshold"
				.ColumnName = "LIMITED_QTY_THRESHOLD"
				.Type = GetType(System.Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Limited Quantity Threshold"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "int"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
			End With
			oSchema.Add(pi_LimitedQuantityThreshold)

			Dim pi_NextInventoryReceiptDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With pi_NextInventoryReceiptDate
				.Name = "NextInventoryReceiptDate"
				.ColumnName = "NEXT_INVENTORY_RECEIPT_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Next Inventory Arrival"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
			End With
			oSchema.Add(pi_NextInventoryReceiptDate)

			Dim pi_PreorderAvailableDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With pi_PreorderAvailableDate
				.Name = "PreorderAvailableDate"
				.ColumnName = "PREORDER_AVAILABLE_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Pre-Order Available"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
			End With
			oSchema.Add(pi_PreorderAvailableDate)

			' ProductId is the only property here with a KeyPosition, and it is required.
			' Fill(ProductId) filters on it, and both child relationships below pair on it.
			Dim pi_ProductId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With pi_ProductId
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product ID"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			oSchema.Add(pi_ProductId)

			' Reorder level and reorder quantity share the QUANTITY domain, a default of 0 and a
			' range of 0 to 9999999999.
			Dim pi_ReorderLevel As LongValuePropertyInfo = New LongValuePropertyInfo()
			With pi_ReorderLevel
				.Name = "ReorderLevel"
				.ColumnName = "REORDER_LEVEL"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Reorder Level"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "QUANTITY"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999
			End With
			oSchema.Add(pi_ReorderLevel)

			Dim pi_ReorderQuantity As LongValuePropertyInfo = New LongValuePropertyInfo()
			With pi_ReorderQuantity
				.Name = "ReorderQuantity"
				.ColumnName = "REORDER_QTY"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Reorder Quantity"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "QUANTITY"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999
			End With
			oSchema.Add(pi_ReorderQuantity)

			' Allows three decimals up to 9999.999. The default is written as the Double literal
			' 0.0, unlike the decimal maximum.
			Dim pi_UnitWeight As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
			With pi_UnitWeight
				.Name = "UnitWeight"
				.ColumnName = "UNIT_WEIGHT"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Unit Weight"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.DefaultValue = 0.0
				.MinValue = 0
				.MaxValue = 9999.999D
			End With
			oSchema.Add(pi_UnitWeight)

			Dim pi_VendorMasterCustomer As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi_VendorMasterCustomer
				.Name = "VendorMasterCustomer"
				.ColumnName = "VENDOR_MAST_CUST"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Vendor ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				' The maximum length is read from the cached application parameter
				' CUSTOMER_ID_LENGTH under CUS while the schema is built, using a new
				' BusinessContext. CInt throws if the stored value cannot be converted to an
				' integer.
				.MaxLength = CInt(Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			oSchema.Add(pi_VendorMasterCustomer)

			' Sub id values must fall between 0 and 999.
			Dim pi_VendorSubCustomer As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With pi_VendorSubCustomer
				.Name = "VendorSubCustomer"
				.ColumnName = "VENDOR_SUB_CUST"
				.Type = GetType(System.Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.MinValue = 0
				.MaxValue = 999
			End With
			oSchema.Add(pi_VendorSubCustomer)

			' Defaults to False, unlike the other YES_NO flags here, which default to True.
			Dim pi_WebDisplayOutOfStockFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With pi_WebDisplayOutOfStockFlag
				.Name = "WebDisplayOutOfStockFlag"
				.ColumnName = "WEB_DISPLAY_OUT_OF_STOCK_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Display Out-of-Stock on Web"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.DefaultValue = False
			End With
			oSchema.Add(pi_WebDisplayOutOfStockFlag)

			' A code property, not a value property. Its allowed values come from the application
			' code lookup, filtered by the Subsystem INV and the Type COST_METHOD parameters.
			Dim pi_CostMethodCode As CodePropertyInfo = New CodePropertyInfo()
			With pi_CostMethodCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "CostMethodCode"
				.ColumnName = "COST_METHOD_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Cost Method"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.Parameters.Add(New CodeParameter("Subsystem", "INV", False))
				.Parameters.Add(New CodeParameter("Type", "COST_METHOD", False))
			End With
			oSchema.Add(pi_CostMethodCode)

			' Child list of InventoryProductDetails. The relationship pair copies ProductId from
			' the product into its details, which keeps each detail row keyed to its parent.
			Dim pi_Details As ListPropertyInfo = New ListPropertyInfo()
			With pi_Details
				.Name = "Details"
				.Type = GetType(Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetails)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Details"
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.InventoriedProductInfo.InventoryProductDetails)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = Global.TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("ProductId", "ProductId", True, Global.TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			oSchema.Add(pi_Details)

			' Same pattern as Details: each InventoryTransactions entry receives the parent's
			' ProductId by copy.
			Dim pi_Transactions As ListPropertyInfo = New ListPropertyInfo()
			With pi_Transactions
				.Name = "Transactions"
				.Type = GetType(Milerel.API.Generated.InventoriedProductInfo.InventoryTransactions)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Transactions"
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Private
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.InventoriedProductInfo.InventoryTransactions)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = Global.TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("ProductId", "ProductId", True, Global.TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			oSchema.Add(pi_Transactions)

			' The schema is registered only after every property has been added, so the base never
			' sees a partial definition.
			Me.Schemas.Add(oSchema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub
		''' <summary>
		''' Gives binding code property descriptors without needing an item instance. If the
		''' resolved concrete item type has a public static PropertyDescriptors method, that method
		''' is invoked with no target. FlattenHierarchy also finds one inherited from a base class.
		''' Otherwise TypeDescriptor reflects the type's properties.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim t As System.Type = [Global].App.GetAPITypeForInterface(GetType(InventoryProduct))
			Dim staticPropDes As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
			If staticPropDes Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(t)
			Else
				Return CType(staticPropDes.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
	End Class
End Namespace
