' Holds a typed, bindable collection of receipt-order view rows on top of
' BusinessObjectCollection, and describes every column of the FAR_RECEIPT_ORDER_INFO_VW table so
' the base can load, check and bind them. InitializeClass gives the base the list and item types,
' and their concrete API types, and InitializeSchema builds the column schema, reading _List as
' its default name, so it depends on InitializeClass having run first. Fill with three key values
' clears the shared Filter, adds the three keys and calls the base Fill. Find and FindAll first
' call Expand, so they search every row the current filter yields, not only rows already loaded.
' The typed Item, Add, Remove and Expand members mostly cast to and from BusinessObject around the
' matching base members.
Imports TIMSS.Enumerations
Imports Milerel.Contract.AccountingInfo

Imports Milerel.API.Core

Imports Milerel.Logging
Imports Milerel.Common.Core


#Region "Base API class: 'AccountingInfo.ARReceiptOrderInfoViewList'"

Namespace AccountingInfo

''' <summary>
''' AR Receipt Order Info View Collection.
''' </summary>
''' <remarks>
''' Category: Accounting Info
''' </remarks>
<Serializable()>
<System.ComponentModel.Description("ARReceiptOrderInfoViewList")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class ARReceiptOrderInfoViewList
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' Declared Shadows so this class logs through its own logger, obtained with
    ''' GetCurrentClassLogger, instead of the inherited one. Because it is Shared, one logger serves
    ''' every instance, and the entering and exiting Debug entries below are tagged with this class.
    ''' </summary>
    Private Shared Shadows ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Initializes a new instance of the <see cref="ARReceiptOrderInfoViewList" /> class.
    ''' </summary>
	Public Sub New()
		' Adds nothing to the base setup; the Name, schema and item types are filled in later
		' through the InitializeClass and InitializeSchema overrides.
		MyBase.New()

	End Sub

	''' <summary>
	''' Initializes a new instance of the <see cref="ARReceiptOrderInfoViewList" /> class.
	''' </summary>
	''' <param name="UserId">Present user identifier</param>
	''' <param name="OrgId">Present organization identifier</param>
	''' <param name="OrgUnitId">Present organization unit identifier</param>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		' Passes the user, organization and organization unit identifiers straight to the base;
		' this class stores none of them itself.
		MyBase.New(UserId, OrgId, OrgUnitId)

	End Sub

	''' <summary>
	''' Initializes a new instance of the <see cref="ARReceiptOrderInfoViewList" /> class.
	''' </summary>
	''' <param name="Name">business object name</param>
	''' <param name="ParentObject">Parent business object</param>
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		' Used when the list hangs off a parent business object. A non-empty Name passed here
		' survives InitializeClass, which only fills in a default when Name is empty.
		MyBase.New(Name, ParentObject)

	End Sub

	''' <summary>
	''' Initializes a new instance of the <see cref="ARReceiptOrderInfoViewList" /> class.
	''' </summary>
	''' <param name="info">SerializationInfo</param>
	''' <param name="context">StreamingContext</param>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		' Has the signature that .NET serialization calls when it rebuilds an ISerializable
		' object, which matters because the class is marked Serializable. All state is restored by
		' the base.
		MyBase.New(info, context)

	End Sub

    ''' <summary>
    ''' Initialize business object - set name, schema, item type etc.
    ''' </summary>
	Protected Overrides Sub InitializeClass()
        ' Sets the identity values the base collection relies on: the display name, the namespace
        ' tag, and the list and item types with their resolved API types.
        _logger.Debug("Entering InitializeClass()")

        ' Only an empty Name is replaced, so a name supplied through the (Name, ParentObject)
        ' constructor is kept.
        If Name.Length = 0 Then
			Name = "ARReceiptOrderInfoViewList"
		End If
		' Tags the collection with the accounting-info namespace value from the enumeration,
		' separate from the .NET namespace it is declared in.
		MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.AccountingInfo
		' The lookups below map _List and _Item to their concrete API types.
		_List = GetType(ARReceiptOrderInfoViewList)
		' Set the ListType as per some coding rules in the framework
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		' The item type is set in the same way as the list type, so Add() and the typed casts
		' below can expect ARReceiptOrderInfoView instances.
		_Item = GetType(ARReceiptOrderInfoView)
		' Set the ItemType as per some coding rules in the framework
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
	End Sub
	
	''' <summary>
	''' Provides access to business objects in the list using array notation
	''' </summary>
	''' <param name="nIndex">List index</param>
	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ARReceiptOrderInfoView
		Get
			' Out-of-range indexes return Nothing instead of throwing. With Count = 3, index 2
			' returns the last item, while 3 or -1 return Nothing, so callers must check for
			' Nothing. Both comparisons are cheap, so evaluating them without short-circuit does
			' no harm.
			If nIndex >= 0 And nIndex < Count Then
				' CType throws InvalidCastException if the stored element is not an
				' ARReceiptOrderInfoView, for example an object added as a plain BusinessObject
				' through the base.
				Return CType(MyBase.Item(nIndex), ARReceiptOrderInfoView)
			Else
				Return Nothing
			End If
		End Get
	End Property


    ''' <summary>
    ''' Searches for an element that matches the conditions defined by the specified predicate, and returns the first occurrence within the entire AR Receipt Order Info View collection.
    ''' The predicate is a function to test each element for a condition; the whole collection will be expanded 
    ''' </summary>
    ''' <param name="Match">Represents the delegate that defines the conditions of the element to search for.</param>
    ''' <returns>The first ARReceiptOrderInfoView that matches the conditions defined by the specified predicate, if found; otherwise, Nothing.</returns>
    ''' <remarks>
    ''' Category: Accounting Info
    ''' </remarks>
    Public Shadows Function Find(ByVal Match As Predicate(Of ARReceiptOrderInfoView)) As ARReceiptOrderInfoView
        ' Searches the expanded data, not just what is loaded. Calling Find can therefore fetch
        ' rows, and it returns the first match in list order.
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ARReceiptOrderInfoView))")

        ' Rejects a missing predicate before Expand runs, so a bad call never triggers a fetch.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' Searches the list that Expand returns rather than Me, because Expand hands back the
        ' expanded list for the caller to use.
        Dim expandedList As ARReceiptOrderInfoViewList = Expand()
        ' Each element is cast to the view type, and a foreign element throws
        ' InvalidCastException. The query is lazy, so it stops at the first match. FirstOrDefault
        ' returns Nothing when the list is empty or nothing matches, which cannot be told apart
        ' from a matching element that is itself Nothing.
        Return CType(expandedList, Generic.IEnumerable(Of BusinessObject)).Select(Function(obj) CType(obj, ARReceiptOrderInfoView)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault

    End Function

    ''' <summary>
    ''' Retrieves all the elements that match the conditions defined by the specified predicate.
    ''' </summary>
    ''' <param name="Match">Represents the delegate that defines the conditions of the elements to search for.</param>
    ''' <returns>List of ARReceiptOrderInfoView objects that match the condition defined by the specified predicate.</returns>
    ''' <remarks>
    ''' Category: Accounting Info
    ''' </remarks>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of ARReceiptOrderInfoView)) As System.Collections.Generic.List(Of ARReceiptOrderInfoView)
        ' Works like Find over the expanded data but gathers every match instead of stopping at
        ' the first.
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ARReceiptOrderInfoView))")

        ' Checked before Expand for the same reason as in Find, so no fetch happens for a null
        ' predicate.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        Dim expandedList As ARReceiptOrderInfoViewList = Expand()
        ' ToList builds a new generic List that is not tied to this collection. Adding to or
        ' removing from the result leaves the collection unchanged, and no matches gives an empty
        ' list, not Nothing.
        Return CType(expandedList, Generic.IEnumerable(Of BusinessObject)).Select(Function(obj) CType(obj, ARReceiptOrderInfoView)).Where(Function(obj) Match.Invoke(obj)).ToList

    End Function

    ''' <summary>
	''' Retrieves all items based on the current filter and adds them to the list
    ''' </summary>
	''' <returns>Expanded list that replaces the caller</returns>
    ''' <remarks>
    ''' Category: Accounting Info
    ''' </remarks>
    Public Shadows Function Expand() As ARReceiptOrderInfoViewList
		' Uses the filter already set on this collection. Fill(ReceiptNumber, OrderNumber,
		' OrderLineNumber) leaves its three key conditions in Filter, so a later Expand still
		' applies them.
		_logger.Debug(BusinessContext, "Executing Expand()")

			' The cast expects the base to build the result as this list type. If the base returns
			' another collection type, CType throws InvalidCastException, and a Nothing result
			' passes through as Nothing.
			Return CType(MyBase.Expand(), ARReceiptOrderInfoViewList)

	End Function

	''' <summary>
	''' Retrieves all items based on the passed in filter and adds them to the list
	''' </summary>
	''' <param name="newFilter">Filter to be applied</param>
	''' <returns>Expanded list that replaces the caller</returns>
    ''' <remarks>
    ''' Category: Accounting Info
    ''' </remarks>
    Public Shadows Function Expand(ByVal newFilter As Filter) As ARReceiptOrderInfoViewList
		' Same as Expand() but with a caller-supplied filter; the typed result is cast in the same
		' way.
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

			' Whether newFilter also replaces the collection's own Filter is left to the base;
			' this wrapper only converts the returned type.
			Return CType(MyBase.Expand(newFilter), ARReceiptOrderInfoViewList)

	End Function

	''' <summary>
	''' Retrieves all items based on the passed in filter and adds them to the list
	''' </summary>
	''' <param name="newFilter">Filter to be applied</param>
	''' <param name="append">If true adds onto the current items otherwise replaces the list with the expanded list</param>
	''' <returns>Expanded list</returns>
    ''' <remarks>
    ''' Category: Accounting Info
    ''' </remarks>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ARReceiptOrderInfoViewList
		' The append flag is passed through unchanged. Per the summary above, True keeps current
		' items and adds the expanded ones, and False replaces them.
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			' Same cast rule as the other Expand overloads: the base result must be this list type
			' or Nothing.
			Return CType(MyBase.Expand(newFilter, append), ARReceiptOrderInfoViewList)

	End Function

    ''' <summary>
    ''' Performs a fill based on the KEY Search Parameters injected as laid out by this GDO;Values for Each of the SP's listed below must be supplied.
    ''' </summary>
    ''' <param name="ReceiptNumber">ReceiptNumber </param>
    ''' <param name="OrderNumber">OrderNumber </param>
    ''' <param name="OrderLineNumber">OrderLineNumber </param>
    ''' <remarks>
    ''' Category: Accounting Info
    ''' </remarks>
	Public Overridable Overloads Sub Fill(ByVal ReceiptNumber As Long, ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal)
		' Loads rows matching one exact key. The three parameters are the three properties given
		' KeyPosition 1, 2 and 3 in InitializeSchema, in the same order.
		_logger.Debug(BusinessContext, "Executing Fill(ByVal ReceiptNumber As Long,ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal)")

		' Clears any earlier conditions first, so a previous Fill or filter cannot narrow or widen
		' this lookup.
		Filter.Reset()
		' Filter values are strings, so the numeric keys are converted with CStr. For example,
		' Fill(1001, "A12", 2D) adds ReceiptNumber "1001", OrderNumber "A12" and OrderLineNumber
		' "2".
		Filter.Add("ReceiptNumber", CStr(ReceiptNumber))
		Filter.Add("OrderNumber", OrderNumber)
		' CStr on a Decimal follows the current culture, so 1.5D becomes "1.5" under a period
		' decimal separator and "1,5" where a comma is used.
		Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
		' The parameterless base Fill runs the query with the Filter just built, loading the rows
		' into this collection.
		Fill()

	End Sub
	

    ''' <summary>
    ''' Adds an item to the list
    ''' </summary>
    ''' <param name="Item">AccountingInfo.ARReceiptOrderInfoView</param>
    ''' <returns>Index of the new item</returns>
    ''' <remarks>
    ''' Category: Accounting Info
    ''' </remarks>
    Public Overridable Shadows Function Add(ByVal Item As ARReceiptOrderInfoView) As Integer
		' Lets callers add an existing view object. Unlike Add(), no new object is created.
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AccountingInfo.ARReceiptOrderInfoView)")

		' Casting Me to List(Of BusinessObject) calls the generic list's non-virtual Add directly,
		' so any Add members declared on BusinessObjectCollection itself are skipped. This assumes
		' the base really derives from that list type, or the cast throws. Nothing is appended
		' like any other element.
		CType(Me, System.Collections.Generic.List(Of BusinessObject)).Add(CType(Item, BusinessObject))
		' The item always goes to the end, so its index is the new Count minus one. For example,
		' four items before the call means Count is 5 after it and 4 is returned.
		Return Count - 1

	End Function

	''' <summary>
	''' Adds a new AR Receipt Order Info View to the collection
	''' </summary>
    ''' <remarks>
    ''' Category: Accounting Info
    ''' </remarks>
	Public Overridable Shadows Function Add() As ARReceiptOrderInfoView
		' Asks the base to create and insert a new element, which is expected to be of the item
		' type set in InitializeClass.
		_logger.Debug(BusinessContext, "Executing Add()")

		' If the base creates an element that is not an ARReceiptOrderInfoView, CType throws
		' InvalidCastException.
		Return CType(MyBase.Add(), ARReceiptOrderInfoView)

	End Function

	''' <summary>
	''' Removes an item from the list
	''' </summary>
	''' <param name="Item">AccountingInfo.ARReceiptOrderInfoView</param>
    ''' <remarks>
    ''' Category: Accounting Info
    ''' </remarks>
    Public Overridable Sub Remove(ByVal Item As ARReceiptOrderInfoView)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AccountingInfo.ARReceiptOrderInfoView)")

		' Upcasts and hands off to the base Remove, which decides what happens when the item is
		' not in the list.
		MyBase.Remove(CType(Item, BusinessObject))

	End Sub

	''' <summary>
	''' Initialize all property and lookup schemas
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        ' Builds one Schema describing the table and each column: name, column, .NET type,
        ' caption, key position, length or value range, capitalization and lookups. It then
        ' registers the schema with the collection.
        _logger.Debug("Entering InitializeSchema")

        Dim oSchema As New Schema

		' Both optional arguments fall back when null or empty. The name falls back to the full
		' type name of _List, which is why InitializeClass must have set _List already, and the
		' caption falls back to a fixed text.
		If Not String.IsNullOrEmpty(strFullName) Then
			oSchema.Name = strFullName
		Else
			oSchema.Name = _List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			oSchema.ItemCaption = strItemCaption
		Else
			oSchema.ItemCaption = "AR Receipt Order Info View"
		End If

		' Rows come from this database view. Each ColumnName below must match a column in it, and
		' each property Name must match what the item type exposes, including the Fill filter
		' keys.
		oSchema.TableName= "FAR_RECEIPT_ORDER_INFO_VW" 
		oSchema.UsePrimarySearchGroup = True
		oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.BusinessObject

		Dim propReceiptNumber As New LongValuePropertyInfo()

		With propReceiptNumber
			.Name = "ReceiptNumber"
			.ColumnName="RECEIPT_NO"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Receipt Number"
			.IsValueType = True
			' First key part. The three KeyPosition values, 1 here, 2 on OrderNumber and 3 on
			' OrderLineNumber, match the three parameters of Fill.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public
			' Allowed values run from 0 up to a twelve-digit maximum, so negative receipt numbers
			' fall outside the declared range. ProductId uses the same range with the same
			' TypeRef.
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		oSchema.Add(propReceiptNumber)

		Dim propOrganizationId As New StringValuePropertyInfo()

		With propOrganizationId
			.Name = "OrganizationId"
			.ColumnName="ORG_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="ORG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Up to 8 characters, with UpperCase capitalization declared. OrganizationUnitId below
			' uses the same length and rule.
			.MaxLength = 8
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(propOrganizationId)

		Dim propOrganizationUnitId As New StringValuePropertyInfo()

		With propOrganizationUnitId
			.Name = "OrganizationUnitId"
			.ColumnName="ORG_UNIT_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Unit Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="ORG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 8
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(propOrganizationUnitId)

		Dim propBatch As New StringValuePropertyInfo()

		With propBatch
			.Name = "Batch"
			.ColumnName="BATCH"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Batch"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="BATCH_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Batch allows up to 10 characters and is also declared UpperCase.
			.MaxLength = 10
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(propBatch)

		Dim propReceiptBaseAmount As New DecimalValuePropertyInfo()

		With propReceiptBaseAmount
			.Name = "ReceiptBaseAmount"
			.ColumnName="RECEIPT_BASE_AMOUNT"
			.Type = GetType(System.Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Receipt Base Amount"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="AMOUNT"
			.AccessModifier = AccessModifiers.Public
			' Signed amounts with 13 integer digits and 2 decimal places; the receipt actual and
			' order base amounts below use the same bounds and the AMOUNT TypeRef.
			.MinValue = CDec(-9999999999999.99D)
			.MaxValue = CDec(9999999999999.99D)
		End With
		oSchema.Add(propReceiptBaseAmount)

		Dim propCurrencyCode As New StringValuePropertyInfo()

		With propCurrencyCode
			.Name = "CurrencyCode"
			.ColumnName="CURRENCY_CODE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Currency Code"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="CURRENCY"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' CurrencyCode has a length limit but, unlike the organization fields, no
			' capitalization rule, so case is not declared for it.
			.MaxLength = 6
		End With
		oSchema.Add(propCurrencyCode)

		Dim propReceiptActualAmount As New DecimalValuePropertyInfo()

		With propReceiptActualAmount
			.Name = "ReceiptActualAmount"
			.ColumnName="RECEIPT_ACTUAL_AMOUNT"
			.Type = GetType(System.Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Receipt Actual Amount"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="AMOUNT"
			.AccessModifier = AccessModifiers.Public
			.MinValue = CDec(-9999999999999.99D)
			.MaxValue = CDec(9999999999999.99D)
		End With
		oSchema.Add(propReceiptActualAmount)

		Dim propPayorMasterCustomer As New StringValuePropertyInfo()

		With propPayorMasterCustomer
			.Name = "PayorMasterCustomer"
			.ColumnName="PAYOR_MAST_CUST"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Payor Master Customer"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' The maximum length is not fixed. It is read from the cached application parameter
			' CUSTOMER_ID_LENGTH under "CUS" each time the schema is built, through a new
			' BusinessContext rather than this collection's, and converted with CInt. For example,
			' a ParameterValue of "12" gives MaxLength 12, and a non-numeric value throws
			' InvalidCastException here. The other three master-customer fields repeat this
			' lookup.
			.MaxLength =  CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(propPayorMasterCustomer)

		Dim propPayorSubCustomer As New IntegerValuePropertyInfo()

		With propPayorSubCustomer
			.Name = "PayorSubCustomer"
			.ColumnName="PAYOR_SUB_CUST"
			.Type = GetType(System.Int32)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Payor Sub Customer"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public
			' Sub-customer numbers are limited to 0 through 999, three digits at most. The bill,
			' order-bill and order-ship sub-customer fields use the same range.
			.MinValue = 0
			.MaxValue = 999
		End With
		oSchema.Add(propPayorSubCustomer)

		Dim propPayorLabelName As New StringValuePropertyInfo()

		With propPayorLabelName
			.Name = "PayorLabelName"
			.ColumnName="PAYOR_LABEL_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Payor Label Name"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Name-style text fields in this schema, including label, search and last-first names,
			' all allow up to 80 characters with no capitalization rule.
			.MaxLength = 80
		End With
		oSchema.Add(propPayorLabelName)

		Dim propPayorLastFirstName As New StringValuePropertyInfo()

		With propPayorLastFirstName
			.Name = "PayorLastFirstName"
			.ColumnName="PAYOR_LAST_FIRST_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Payor Last First Name"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="FULL_NAME"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 80
		End With
		oSchema.Add(propPayorLastFirstName)

		Dim propPayorSearchName As New StringValuePropertyInfo()

		With propPayorSearchName
			.Name = "PayorSearchName"
			.ColumnName="PAYOR_SEARCH_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Payor Search Name"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 80
		End With
		oSchema.Add(propPayorSearchName)

		Dim propBillMasterCustomerId As New StringValuePropertyInfo()

		With propBillMasterCustomerId
			.Name = "BillMasterCustomerId"
			.ColumnName="BILL_MASTER_CUSTOMER_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Bill Master Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Same cached CUSTOMER_ID_LENGTH lookup and CInt conversion as PayorMasterCustomer, so
			' both master-customer fields follow the same configured length.
			.MaxLength =  CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(propBillMasterCustomerId)

		Dim propBillSubCustomerId As New IntegerValuePropertyInfo()

		With propBillSubCustomerId
			.Name = "BillSubCustomerId"
			.ColumnName="BILL_SUB_CUSTOMER_ID"
			.Type = GetType(System.Int32)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Bill Sub Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999
		End With
		oSchema.Add(propBillSubCustomerId)

		Dim propOrderNumber As New StringValuePropertyInfo()

		With propOrderNumber
			.Name = "OrderNumber"
			.ColumnName="ORDER_NO"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Number"
			.IsValueType = True
			' Second key part and the only text key, so Fill passes OrderNumber to the filter
			' without conversion, up to 10 characters.
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="ORDER_NO"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 10
		End With
		oSchema.Add(propOrderNumber)

		Dim propOrderLineNumber As New DecimalValuePropertyInfo()

		With propOrderLineNumber
			.Name = "OrderLineNumber"
			.ColumnName="ORDER_LINE_NO"
			.Type = GetType(System.Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Line Number"
			.IsValueType = True
			' Third key part, stored as a Decimal rather than an integer. Its bounds of 18 nines
			' either way fit well inside System.Decimal's range.
			.KeyPosition = 3
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="numeric"
			.AccessModifier = AccessModifiers.Public
			' These symmetric eighteen-digit limits are also used for CCIssuerNumber, which shares
			' the numeric TypeRef.
			.MinValue = CDec(-999999999999999999D)
			.MaxValue = CDec(999999999999999999D)
		End With
		oSchema.Add(propOrderLineNumber)

		Dim propProductId As New LongValuePropertyInfo()

		With propProductId
			.Name = "ProductId"
			.ColumnName="PRODUCT_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Product Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		oSchema.Add(propProductId)

		Dim propParentProduct As New StringValuePropertyInfo()

		With propParentProduct
			.Name = "ParentProduct"
			.ColumnName="PARENT_PRODUCT"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Parent Product"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="PRODUCT_CODE"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Parent and product codes share the PRODUCT_CODE TypeRef and the same 24-character
			' limit.
			.MaxLength = 24
		End With
		oSchema.Add(propParentProduct)

		Dim propProductCode As New StringValuePropertyInfo()

		With propProductCode
			.Name = "ProductCode"
			.ColumnName="PRODUCT_CODE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Product Code"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="PRODUCT_CODE"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 24
		End With
		oSchema.Add(propProductCode)

		Dim propOrderLineDescription As New StringValuePropertyInfo()

		With propOrderLineDescription
			.Name = "OrderLineDescription"
			.ColumnName="ORDER_LINE_DESCRIPTION"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Line Description"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="PRODUCT_MEDIUM_DESCRIPTION"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' The longest text column in the schema, at 500 characters.
			.MaxLength = 500
		End With
		oSchema.Add(propOrderLineDescription)

		Dim propOrderBaseAmount As New DecimalValuePropertyInfo()

		With propOrderBaseAmount
			.Name = "OrderBaseAmount"
			.ColumnName="ORDER_BASE_AMOUNT"
			.Type = GetType(System.Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Base Amount"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="AMOUNT"
			.AccessModifier = AccessModifiers.Public
			.MinValue = CDec(-9999999999999.99D)
			.MaxValue = CDec(9999999999999.99D)
		End With
		oSchema.Add(propOrderBaseAmount)

		Dim propOrderBillMasterCustomer As New StringValuePropertyInfo()

		With propOrderBillMasterCustomer
			.Name = "OrderBillMasterCustomer"
			.ColumnName="ORDER_BILL_MAST_CUST"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Bill Master Customer"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Same configurable customer-ID length as the payor and bill master customer fields.
			.MaxLength =  CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(propOrderBillMasterCustomer)

		Dim propOrderBillSubCustomer As New IntegerValuePropertyInfo()

		With propOrderBillSubCustomer
			.Name = "OrderBillSubCustomer"
			.ColumnName="ORDER_BILL_SUB_CUST"
			.Type = GetType(System.Int32)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Bill Sub Customer"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999
		End With
		oSchema.Add(propOrderBillSubCustomer)

		Dim propOrderBillLabelName As New StringValuePropertyInfo()

		With propOrderBillLabelName
			.Name = "OrderBillLabelName"
			.ColumnName="ORDER_BILL_LABEL_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Bill Label Name"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 80
		End With
		oSchema.Add(propOrderBillLabelName)

		Dim propOrderBillLastFirstName As New StringValuePropertyInfo()

		With propOrderBillLastFirstName
			.Name = "OrderBillLastFirstName"
			.ColumnName="ORDER_BILL_LAST_FIRST_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Bill Last First Name"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="FULL_NAME"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 80
		End With
		oSchema.Add(propOrderBillLastFirstName)

		Dim propOrderBillSearchName As New StringValuePropertyInfo()

		With propOrderBillSearchName
			.Name = "OrderBillSearchName"
			.ColumnName="ORDER_BILL_SEARCH_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Bill Search Name"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 80
		End With
		oSchema.Add(propOrderBillSearchName)

		Dim propOrderShipMasterCustomer As New StringValuePropertyInfo()

		With propOrderShipMasterCustomer
			.Name = "OrderShipMasterCustomer"
			.ColumnName="ORDER_SHIP_MAST_CUST"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Ship Master Customer"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Ship master customer also takes its length from the cached CUSTOMER_ID_LENGTH
			' parameter, read when the schema is built.
			.MaxLength =  CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(propOrderShipMasterCustomer)

		Dim propOrderShipSubCustomer As New IntegerValuePropertyInfo()

		With propOrderShipSubCustomer
			.Name = "OrderShipSubCustomer"
			.ColumnName="ORDER_SHIP_SUB_CUST"
			.Type = GetType(System.Int32)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Ship Sub Customer"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999
		End With
		oSchema.Add(propOrderShipSubCustomer)

		Dim propOrderShipLabelName As New StringValuePropertyInfo()

		With propOrderShipLabelName
			.Name = "OrderShipLabelName"
			.ColumnName="ORDER_SHIP_LABEL_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Ship Label Name"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 80
		End With
		oSchema.Add(propOrderShipLabelName)

		Dim propOrderShipLastFirstName As New StringValuePropertyInfo()

		With propOrderShipLastFirstName
			.Name = "OrderShipLastFirstName"
			.ColumnName="ORDER_SHIP_LAST_FIRST_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Order Ship Last First Name"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="FULL_NAME"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 80
		End With
		oSchema.Add(propOrderShipLastFirstName)

		Dim propReceiptStatusDate As New DateValuePropertyInfo()

		' Date properties declare no minimum or maximum, so only the type and TypeRef describe
		' them. CCExpirationDate and CCStartDate are set up the same way.
		With propReceiptStatusDate
			.Name = "ReceiptStatusDate"
			.ColumnName="RECEIPT_STATUS_DATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Receipt Status Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		oSchema.Add(propReceiptStatusDate)

		Dim propApplication As New StringValuePropertyInfo()

		With propApplication
			.Name = "Application"
			.ColumnName="APPLICATION"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Application"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="APPLICATION_CODE_MEDIUM"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Application allows up to 120 characters and is declared UpperCase.
			.MaxLength = 120
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(propApplication)

		Dim propPostedFlag As New BooleanValuePropertyInfo()

		' A Boolean property backed by the YES_NO TypeRef. CCManualAuthFlag follows the same
		' pattern.
		With propPostedFlag
			.Name = "PostedFlag"
			.ColumnName="POSTED_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Posted Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="YES_NO"
			.AccessModifier = AccessModifiers.Public
		End With
		oSchema.Add(propPostedFlag)

		Dim propReceiptReference As New StringValuePropertyInfo()

		With propReceiptReference
			.Name = "ReceiptReference"
			.ColumnName="RECEIPT_REFERENCE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Receipt Reference"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="RECEIPT_REFERENCE"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 30
		End With
		oSchema.Add(propReceiptReference)

		Dim propPOReference As New StringValuePropertyInfo()

		With propPOReference
			.Name = "POReference"
			.ColumnName="PO_REFERENCE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "PO Reference"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
		End With
		oSchema.Add(propPOReference)

		Dim propCheckReference As New StringValuePropertyInfo()

		With propCheckReference
			.Name = "CheckReference"
			.ColumnName="CHECK_REFERENCE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Check Reference"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
		End With
		oSchema.Add(propCheckReference)

		Dim propCCReference As New StringValuePropertyInfo()

		With propCCReference
			.Name = "CCReference"
			.ColumnName="CC_REFERENCE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC Reference"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="CREDIT_CARD_NUMBER"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Card reference allows up to 50 characters, longer than the 20 allowed for the PO and
			' check references.
			.MaxLength = 50
		End With
		oSchema.Add(propCCReference)

		Dim propCCExpirationDate As New DateValuePropertyInfo()

		With propCCExpirationDate
			.Name = "CCExpirationDate"
			.ColumnName="CC_EXPIRATION_DATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC Expiration Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		oSchema.Add(propCCExpirationDate)

		Dim propCCName As New StringValuePropertyInfo()

		With propCCName
			.Name = "CCName"
			.ColumnName="CC_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC Name"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="FULL_NAME"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 80
		End With
		oSchema.Add(propCCName)

		Dim propCCCity As New StringValuePropertyInfo()

		With propCCCity
			.Name = "CCCity"
			.ColumnName="CC_CITY"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC City"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="ADDRESS_CITY"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 40
			' The only property declared with ProperCase; every other capitalized text field here
			' uses UpperCase.
			.Capitalization = CapitalizationRuleEnum.ProperCase
		End With
		oSchema.Add(propCCCity)

		Dim propCCState As New StringValuePropertyInfo()

		With propCCState
			.Name = "CCState"
			.ColumnName="CC_STATE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC State"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="STATE_CODE"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' State allows 40 characters and is declared UpperCase, while postal code below has no
			' capitalization rule.
			.MaxLength = 40
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(propCCState)

		Dim propCCPostalCode As New StringValuePropertyInfo()

		With propCCPostalCode
			.Name = "CCPostalCode"
			.ColumnName="CC_POSTAL_CODE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC Postal Code"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="POSTAL_CODE"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 15
		End With
		oSchema.Add(propCCPostalCode)

		Dim propCCCountryCode As New StringValuePropertyInfo()

		With propCCCountryCode
			.Name = "CCCountryCode"
			.ColumnName="CC_COUNTRY_CODE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC Country Code"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="COUNTRY_CODE"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 5
			' Country code is limited to 5 characters and declared UpperCase.
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(propCCCountryCode)

		Dim propCCAuthorization As New StringValuePropertyInfo()

		With propCCAuthorization
			.Name = "CCAuthorization"
			.ColumnName="CC_AUTHORIZATION"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC Authorization"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
		End With
		oSchema.Add(propCCAuthorization)

		Dim propCCManualAuthFlag As New BooleanValuePropertyInfo()

		With propCCManualAuthFlag
			.Name = "CCManualAuthFlag"
			.ColumnName="CC_MANUAL_AUTH_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC Manual Auth Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="YES_NO"
			.AccessModifier = AccessModifiers.Public
		End With
		oSchema.Add(propCCManualAuthFlag)

		Dim propCCIssuerNumber As New DecimalValuePropertyInfo()

		With propCCIssuerNumber
			.Name = "CCIssuerNumber"
			.ColumnName="CC_ISSUER_NO"
			.Type = GetType(System.Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC Issuer Number"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="numeric"
			.AccessModifier = AccessModifiers.Public
			.MinValue = CDec(-999999999999999999D)
			.MaxValue = CDec(999999999999999999D)
		End With
		oSchema.Add(propCCIssuerNumber)

		Dim propCCStartDate As New DateValuePropertyInfo()

		With propCCStartDate
			.Name = "CCStartDate"
			.ColumnName="CC_START_DATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC Start Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		oSchema.Add(propCCStartDate)

		Dim propCCSettlementNumber As New StringValuePropertyInfo()

		With propCCSettlementNumber
			.Name = "CCSettlementNumber"
			.ColumnName="CC_SETTLEMENT_NO"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC Settlement Number"
			.IsValueType = True
			.IsNumberGeneratedUpfront = false
			.Unicode = false
			.TypeRef="varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Settlement number is kept as text of up to 12 characters even though its name
			' suggests a number.
			.MaxLength = 12
		End With
		oSchema.Add(propCCSettlementNumber)

		Dim propReceiptTypeCode As New CodePropertyInfo()

		' Code properties use PropertyTypeEnum.Code and add a lookup instead of length or range
		' limits. This one uses a class-based lookup by name, while the two code properties after
		' it use the application lookup.
		With propReceiptTypeCode
			.Name = "ReceiptTypeCode"
			.ColumnName="RECEIPT_TYPE_CODE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Receipt Type Code"
			.IsValueType = True
			.Unicode = false
			.TypeRef="CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.ClassBased
			.LookupName = "ReceiptCodeListLookup"
		' Both lookup parameters pass the same fixed literal for ORG_ID and ORG_UNIT_ID instead of
		' taking them from this collection's constructor arguments.
		.Parameters.Add(new CodeParameter("ORG_ID","BRAVIVIA", False))
		.Parameters.Add(new CodeParameter("ORG_UNIT_ID","BRAVIVIA", False))
		End With
		oSchema.Add(propReceiptTypeCode)

		Dim propProductTypeCode As New CodePropertyInfo()

		With propProductTypeCode
			.Name = "ProductTypeCode"
			.ColumnName="PRODUCT_TYPE_CODE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Product Type Code"
			.IsValueType = True
			.Unicode = false
			.TypeRef="CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Application
			.LookupName = "AppCodeLookup"
		' The application code lookup is narrowed by a Type parameter. Product types use
		' PRODUCT_TYPE here, and receipt statuses below use RECEIPT_STATUS with the same lookup
		' name.
		.Parameters.Add(new CodeParameter("Type","PRODUCT_TYPE", False))
		End With
		oSchema.Add(propProductTypeCode)

		Dim propReceiptStatusCode As New CodePropertyInfo()

		With propReceiptStatusCode
			.Name = "ReceiptStatusCode"
			.ColumnName="RECEIPT_STATUS_CODE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Receipt Status Code"
			.IsValueType = True
			.Unicode = false
			.TypeRef="CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Application
			.LookupName = "AppCodeLookup"
		' Last property; after it, the complete schema is registered.
		.Parameters.Add(new CodeParameter("Type","RECEIPT_STATUS", False))
		End With
		oSchema.Add(propReceiptStatusCode)


		' Every property was attached before this call, so the schema is complete once it is added
		' to Schemas.
		Schemas.Add(oSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Designtime facade to configure the designtime DataGrid
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		' Resolves the concrete API type registered for the item interface, the same mapping
		' InitializeClass uses for _ItemType, so the descriptors describe the runtime item class.
		Dim objType As System.Type = [Global].App.GetAPITypeForInterface(GetType(ARReceiptOrderInfoView))
		' Looks for a public static PropertyDescriptors method. FlattenHierarchy lets a static
		' method declared on a base class of the item type be found too.
		Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
		' Without such a method, the standard TypeDescriptor properties of the item type are
		' returned instead, so the grid still gets a column set.
		If objMethod Is Nothing Then
			Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
		End If	
		' Invoked with no target because the method is static, and with no arguments, so the found
		' method must take none. Its result is cast to a PropertyDescriptorCollection.
		Return CType(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)

	End Function

End Class

End Namespace

#End Region
