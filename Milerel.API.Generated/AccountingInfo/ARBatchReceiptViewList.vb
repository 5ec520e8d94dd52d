' Defines a typed collection of AR batch receipt view rows that wraps BusinessObjectCollection, so
' callers get ARBatchReceiptView items without casting. InitializeClass records the list and item
' types and resolves their API implementations through the Global App, and InitializeSchema's
' default schema name relies on the list type stored there. InitializeSchema maps each property to
' a column of the FAR_BATCH_RECEIPT_VW view, with its type, caption, range or length, and lookup
' settings. Loading and searching are delegated to the base class: Fill(ReceiptNumber) rebuilds
' the filter before calling the base Fill, and Find and FindAll run on the result of Expand.
Option Explicit On
Option Strict On
Option Infer Off
Imports System.ComponentModel
Imports System.Reflection
Imports PropertyInfo = Milerel.API.Core.PropertyInfo
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports TIMSS

Namespace AccountingInfo


''' <summary>
''' The serialization and binding attributes let the collection be serialized and bound as a list;
''' the class itself adds only typed wrappers, schema setup and logging over
''' BusinessObjectCollection.
''' </summary>
<Serializable()>
<Description("ARBatchReceiptViewList")>
<Bindable(True)>
<ListBindable(True)>
Public Class ARBatchReceiptViewList
	Inherits BusinessObjectCollection

	''' <summary>
	''' One logger is shared by every instance; it only writes debug messages on entry to the
	''' members below.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

	''' <summary>
	''' Each constructor passes its arguments straight to the matching BusinessObjectCollection
	''' constructor, and this class adds no setup of its own.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	''' <summary>
	''' A Name given here is kept, because InitializeClass only assigns the default name when Name
	''' is empty.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Deserialization constructor required by the Serializable pattern; all restoring of state is
	''' left to the base constructor.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)

	End Sub

	''' <summary>
	''' Stores the list type and item type and asks the Global App for the API type bound to each.
	''' Item lookups and the schema's default name both read these fields.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' Only an empty name is replaced, so a name supplied through the Name/ParentObject
		' constructor survives initialization.
		If (Me.Name.Length = 0) Then Me.Name = "ARBatchReceiptViewList"
		Me.MilerelNamespace = NamespaceEnum.AccountingInfo
		_List = GetType(ARBatchReceiptViewList)
		' _ListType and _ItemType hold whatever type the application resolves for each interface,
		' which need not be the declared types in _List and _Item.
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(ARBatchReceiptView)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub


	''' <summary>
	''' Typed default indexer; an index outside 0 to Count-1 yields Nothing instead of an exception.
	''' For example, with 3 items, index 3 or -1 returns Nothing.
	''' </summary>
	Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ARBatchReceiptView
		Get
			' Because the plain And evaluates both comparisons, both bounds are always tested
			' before the base indexer is reached.
			If (nIndex >= 0) And (nIndex < Me.Count) Then
				' DirectCast throws InvalidCastException if the stored element is not an
				' ARBatchReceiptView.
				Return DirectCast(MyBase.Item(nIndex), ARBatchReceiptView)
			End If
			Return Nothing
		End Get
	End Property

	''' <summary>
	''' Returns the first matching row, or Nothing when none matches. The predicate is checked for
	''' Nothing before any expansion work is done.
	''' </summary>
	Public Overloads Function Find(ByVal [Match] As Predicate(Of ARBatchReceiptView)) As ARBatchReceiptView
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ARBatchReceiptView))")
		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If
		' The search runs over the expanded list returned by Expand, not over the items currently
		' held in this instance.
		Dim l As ARBatchReceiptViewList = Expand()
		' Each element is cast to ARBatchReceiptView before the predicate sees it, and
		' FirstOrDefault stops at the first match.
		Return l.Select(Of ARBatchReceiptView)(Function(obj) DirectCast(obj, ARBatchReceiptView)).Where(Function(obj) Match(obj)).FirstOrDefault
	End Function

	''' <summary>
	''' Same flow as Find, but collects every match into a new List; when no row matches, the result
	''' is an empty list, never Nothing.
	''' </summary>
	Public Overloads Function FindAll(ByVal [Match] As Predicate(Of ARBatchReceiptView)) As List(Of ARBatchReceiptView)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ARBatchReceiptView))")
		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If
		Dim l As ARBatchReceiptViewList = Expand()
		Return l.Select(Of ARBatchReceiptView)(Function(obj) DirectCast(obj, ARBatchReceiptView)).Where(Function(obj) Match(obj)).ToList
	End Function

	''' <summary>
	''' The three Expand overloads forward to the base implementation and cast its result. A base
	''' result that is not an ARBatchReceiptViewList makes DirectCast throw InvalidCastException.
	''' </summary>
	Public Overloads Function Expand() As ARBatchReceiptViewList
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		Return DirectCast(MyBase.Expand(), ARBatchReceiptViewList)
	End Function

	Public Overloads Function Expand(ByVal newFilter As Filter) As ARBatchReceiptViewList
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return DirectCast(MyBase.Expand(newFilter), ARBatchReceiptViewList)
	End Function

	''' <summary>
	''' The append flag is passed through unchanged, so how new rows combine with existing ones is
	''' decided by the base Expand.
	''' </summary>
	Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ARBatchReceiptViewList
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return DirectCast(MyBase.Expand(newFilter, append), ARBatchReceiptViewList)
	End Function

	''' <summary>
	''' Loads the collection for one receipt number by replacing the filter and then calling the
	''' parameterless base Fill.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal ReceiptNumber As Long)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ReceiptNumber As Long)")
		' The reset must come first; otherwise this criterion would be added next to any criteria
		' left from an earlier call.
		Me.Filter.Reset()
		' The key is the schema property name, not the column name RECEIPT_NO, and the number is
		' sent as text. For example, 12345 becomes "12345".
		Me.Filter.Add("ReceiptNumber", CStr(ReceiptNumber))
		Me.Fill()
	End Sub

	''' <summary>
	''' Reports the new item's position as Count-1, which assumes the base Add appends at the end.
	''' Adding to a list of 3 gives Count 4 and returns 3.
	''' </summary>
	Public Overridable Overloads Function Add(ByVal Item As ARBatchReceiptView) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AccountingInfo.ARBatchReceiptView)")
		MyBase.Add(DirectCast(Item, BusinessObject))
		Return Me.Count - 1
	End Function

	''' <summary>
	''' Lets the base class create and add the new element, then returns it typed as
	''' ARBatchReceiptView.
	''' </summary>
	Public Overridable Overloads Function Add() As ARBatchReceiptView
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		Return DirectCast(MyBase.Add(), ARBatchReceiptView)
	End Function

	Public Overridable Overloads Sub Remove(ByVal Item As ARBatchReceiptView)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AccountingInfo.ARBatchReceiptView)")
		MyBase.Remove(DirectCast(Item, BusinessObject))
	End Sub

	''' <summary>
	''' Generates the schema table for the ARBatchReceiptViewList collection.
	''' </summary>
	''' <remarks>Also adds the schema table to the Schemas collection, allowing the class type to use it</remarks>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		' Each property below is built in the same order: name, column, CLR type and caption,
		' value flags, type reference and access, then limits. The DirectCast blocks choose which
		' base type's members a block sets.
		_logger.Debug("Entering InitializeSchema")

		Dim oSchema As Schema
		oSchema = New Schema

		If Not String.IsNullOrEmpty(strFullName) Then
			oSchema.Name = strFullName
		Else
			' This fallback reads _List, so it depends on InitializeClass having already assigned
			' that field.
			oSchema.Name = _List.FullName
		End If

		If Not String.IsNullOrEmpty(strItemCaption) Then
			oSchema.ItemCaption = strItemCaption
		Else
			oSchema.ItemCaption = "AR Batch Receipt View"
		End If

		oSchema.TableName = "FAR_BATCH_RECEIPT_VW"
		oSchema.UsePrimarySearchGroup = True
		' The schema is marked as reading a database view rather than a table.
		oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View
		  Dim piBatch As StringValuePropertyInfo = New StringValuePropertyInfo
		  With piBatch
		With DirectCast(piBatch, PropertyInfo)
			.Name = "Batch"
		End With
		With DirectCast(piBatch, ValuePropertyInfo)
			.ColumnName = "BATCH"
		End With
		With DirectCast(piBatch, PropertyInfo)
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Batch"
			.IsValueType = True
		End With
		With DirectCast(piBatch, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piBatch, PropertyInfo)
			.TypeRef = "BATCH_ID"
			.AccessModifier = AccessModifiers.Public

		End With
		With piBatch
			.MinLength = 0
			' Batch text is limited to 0 to 10 characters and set to upper case.
			.MaxLength = 10
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		  End With
		oSchema.Add(piBatch)

		  Dim piReceiptNumber As LongValuePropertyInfo = New LongValuePropertyInfo
		  With piReceiptNumber
		With DirectCast(piReceiptNumber, PropertyInfo)
			.Name = "ReceiptNumber"
		End With
		With DirectCast(piReceiptNumber, ValuePropertyInfo)
			.ColumnName = "RECEIPT_NO"
		End With
		With DirectCast(piReceiptNumber, PropertyInfo)
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Receipt Number"
			.IsValueType = True
		End With
		With DirectCast(piReceiptNumber, ValuePropertyInfo)
			' ReceiptNumber is the only property here given a KeyPosition, and it is the same
			' property Fill(ReceiptNumber) filters on.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piReceiptNumber, PropertyInfo)
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public

		End With
		With piReceiptNumber
			.MinValue = 0
			' Allowed receipt numbers run from 0 to 999999999999, twelve nines, which fits within
			' a Long.
			.MaxValue = 999999999999
		End With
		  End With
		oSchema.Add(piReceiptNumber)

		  Dim piReceiptDate As DateValuePropertyInfo = New DateValuePropertyInfo
		  With piReceiptDate
		With DirectCast(piReceiptDate, PropertyInfo)
			.Name = "ReceiptDate"
		End With
		With DirectCast(piReceiptDate, ValuePropertyInfo)
			.ColumnName = "RECEIPT_DATE"
		End With
		With DirectCast(piReceiptDate, PropertyInfo)
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Receipt Date"
			.IsValueType = True
		End With
		With DirectCast(piReceiptDate, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piReceiptDate, PropertyInfo)
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public

		End With
		  End With
		oSchema.Add(piReceiptDate)

		  Dim piBaseAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
		  With piBaseAmount
		With DirectCast(piBaseAmount, PropertyInfo)
			.Name = "BaseAmount"
		End With
		With DirectCast(piBaseAmount, ValuePropertyInfo)
			.ColumnName = "BASE_AMOUNT"
		End With
		With DirectCast(piBaseAmount, PropertyInfo)
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Base Amount"
			.IsValueType = True
		End With
		With DirectCast(piBaseAmount, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piBaseAmount, PropertyInfo)
			.TypeRef = "AMOUNT"
			.AccessModifier = AccessModifiers.Public

		End With
		With piBaseAmount
			' The range is ±9999999999999.99, 13 integer digits plus 2 decimals. ActualAmount
			' below uses the same limits and TypeRef.
			.MinValue = -9999999999999.99D
			.MaxValue = 9999999999999.99D
		End With
		  End With
		oSchema.Add(piBaseAmount)

		  Dim piMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo
		  With piMasterCustomerId
		With DirectCast(piMasterCustomerId, PropertyInfo)
			.Name = "MasterCustomerId"
		End With
		With DirectCast(piMasterCustomerId, ValuePropertyInfo)
			.ColumnName = "MASTER_CUSTOMER_ID"
		End With
		With DirectCast(piMasterCustomerId, PropertyInfo)
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Master Customer Id"
			.IsValueType = True
		End With
		With DirectCast(piMasterCustomerId, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piMasterCustomerId, PropertyInfo)
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public

		End With
		With piMasterCustomerId
			.MinLength = 0
			' The maximum length is read from the cached application parameter
			' CUS/CUSTOMER_ID_LENGTH each time the schema is built, not fixed here. If the value
			' cannot be converted to Integer, CInt throws and schema setup fails.
			.MaxLength = CInt(Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		  End With
		oSchema.Add(piMasterCustomerId)

		  Dim piSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
		  With piSubCustomerId
		With DirectCast(piSubCustomerId, PropertyInfo)
			.Name = "SubCustomerId"
		End With
		With DirectCast(piSubCustomerId, ValuePropertyInfo)
			.ColumnName = "SUB_CUSTOMER_ID"
		End With
		With DirectCast(piSubCustomerId, PropertyInfo)
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Sub Customer Id"
			.IsValueType = True
		End With
		With DirectCast(piSubCustomerId, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piSubCustomerId, PropertyInfo)
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public

		End With
		With piSubCustomerId
			.MinValue = 0
			' SubCustomerId accepts whole numbers from 0 to 999.
			.MaxValue = 999
		End With
		  End With
		oSchema.Add(piSubCustomerId)

		  Dim piPayorName As StringValuePropertyInfo = New StringValuePropertyInfo
		  With piPayorName
		With DirectCast(piPayorName, PropertyInfo)
			.Name = "PayorName"
		End With
		With DirectCast(piPayorName, ValuePropertyInfo)
			' The property name and column name differ here: PayorName reads the LABEL_NAME
			' column.
			.ColumnName = "LABEL_NAME"
		End With
		With DirectCast(piPayorName, PropertyInfo)
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Payor Name"
			.IsValueType = True
		End With
		With DirectCast(piPayorName, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piPayorName, PropertyInfo)
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Public

		End With
		With piPayorName
			.MinLength = 0
			.MaxLength = 80
		End With
		  End With
		oSchema.Add(piPayorName)

		  Dim piCurrencyCode As StringValuePropertyInfo = New StringValuePropertyInfo
		  With piCurrencyCode
		With DirectCast(piCurrencyCode, PropertyInfo)
			.Name = "CurrencyCode"
		End With
		With DirectCast(piCurrencyCode, ValuePropertyInfo)
			.ColumnName = "CURRENCY_CODE"
		End With
		With DirectCast(piCurrencyCode, PropertyInfo)
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Currency Code"
			.IsValueType = True
		End With
		With DirectCast(piCurrencyCode, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piCurrencyCode, PropertyInfo)
			.TypeRef = "CURRENCY"
			.AccessModifier = AccessModifiers.Public

		End With
		With piCurrencyCode
			.MinLength = 0
			.MaxLength = 6
		End With
		  End With
		oSchema.Add(piCurrencyCode)

		  Dim piExchangeRate As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
		  With piExchangeRate
		With DirectCast(piExchangeRate, PropertyInfo)
			.Name = "ExchangeRate"
		End With
		With DirectCast(piExchangeRate, ValuePropertyInfo)
			.ColumnName = "XRATE"
		End With
		With DirectCast(piExchangeRate, PropertyInfo)
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Exchange Rate"
			.IsValueType = True
		End With
		With DirectCast(piExchangeRate, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piExchangeRate, PropertyInfo)
			.TypeRef = "EXCHANGE_RATE"
			.AccessModifier = AccessModifiers.Public

		End With
		With piExchangeRate
			' Exchange rates are bounded at ±1,000,000,000, a narrower range than the amount
			' properties use.
			.MinValue = -1000000000.0D
			.MaxValue = 1000000000.0D
		End With
		  End With
		oSchema.Add(piExchangeRate)

		  Dim piActualAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
		  With piActualAmount
		With DirectCast(piActualAmount, PropertyInfo)
			.Name = "ActualAmount"
		End With
		With DirectCast(piActualAmount, ValuePropertyInfo)
			.ColumnName = "ACTUAL_AMOUNT"
		End With
		With DirectCast(piActualAmount, PropertyInfo)
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Actual Amount"
			.IsValueType = True
		End With
		With DirectCast(piActualAmount, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piActualAmount, PropertyInfo)
			.TypeRef = "AMOUNT"
			.AccessModifier = AccessModifiers.Public

		End With
		With piActualAmount
			.MinValue = -9999999999999.99D
			.MaxValue = 9999999999999.99D
		End With
		  End With
		oSchema.Add(piActualAmount)

		  Dim piCheckReference As StringValuePropertyInfo = New StringValuePropertyInfo
		  With piCheckReference
		With DirectCast(piCheckReference, PropertyInfo)
			.Name = "CheckReference"
		End With
		With DirectCast(piCheckReference, ValuePropertyInfo)
			.ColumnName = "CHECK_REFERENCE"
		End With
		With DirectCast(piCheckReference, PropertyInfo)
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Check Reference"
			.IsValueType = True
		End With
		With DirectCast(piCheckReference, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piCheckReference, PropertyInfo)
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Public

		End With
		With piCheckReference
			.MinLength = 0
			.MaxLength = 20
		End With
		  End With
		oSchema.Add(piCheckReference)

		  Dim piCCReference As StringValuePropertyInfo = New StringValuePropertyInfo
		  With piCCReference
		With DirectCast(piCCReference, PropertyInfo)
			.Name = "CCReference"
		End With
		With DirectCast(piCCReference, ValuePropertyInfo)
			.ColumnName = "CC_REFERENCE"
		End With
		With DirectCast(piCCReference, PropertyInfo)
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "CC Reference"
			.IsValueType = True
		End With
		With DirectCast(piCCReference, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piCCReference, PropertyInfo)
			.TypeRef = "CREDIT_CARD_NUMBER"
			.AccessModifier = AccessModifiers.Public

		End With
		With piCCReference
			.MinLength = 0
			.MaxLength = 50
		End With
		  End With
		oSchema.Add(piCCReference)

		  Dim piOrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo
		  With piOrganizationId
		With DirectCast(piOrganizationId, PropertyInfo)
			.Name = "OrganizationId"
		End With
		With DirectCast(piOrganizationId, ValuePropertyInfo)
			.ColumnName = "ORG_ID"
		End With
		With DirectCast(piOrganizationId, PropertyInfo)
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Id"
			.IsValueType = True
		End With
		With DirectCast(piOrganizationId, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piOrganizationId, PropertyInfo)
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public

		End With
		With piOrganizationId
			.MinLength = 0
			.MaxLength = 8
			' OrganizationId and OrganizationUnitId share the ORG type reference, the 8 character
			' limit and upper-case capitalization.
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		  End With
		oSchema.Add(piOrganizationId)

		  Dim piOrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo
		  With piOrganizationUnitId
		With DirectCast(piOrganizationUnitId, PropertyInfo)
			.Name = "OrganizationUnitId"
		End With
		With DirectCast(piOrganizationUnitId, ValuePropertyInfo)
			.ColumnName = "ORG_UNIT_ID"
		End With
		With DirectCast(piOrganizationUnitId, PropertyInfo)
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Unit Id"
			.IsValueType = True
		End With
		With DirectCast(piOrganizationUnitId, ValuePropertyInfo)
			.IsNumberGeneratedUpfront = False
			.Unicode = False
		End With
		With DirectCast(piOrganizationUnitId, PropertyInfo)
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public

		End With
		With piOrganizationUnitId
			.MinLength = 0
			.MaxLength = 8
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		  End With
		oSchema.Add(piOrganizationUnitId)

		  ' Code properties set a lookup type and name first, use PropertyTypeEnum.Code, and leave
		  ' IsNumberGeneratedUpfront unset.
		  Dim piReceiptTypeCode As CodePropertyInfo = New CodePropertyInfo
		  With piReceiptTypeCode
		With piReceiptTypeCode
			.LookupType = LookupConfigType.Code
			.LookupName = "ReceiptTypeBatchDetailLookup"
		End With
		With DirectCast(piReceiptTypeCode, PropertyInfo)
			.Name = "ReceiptTypeCode"
		End With
		With DirectCast(piReceiptTypeCode, ValuePropertyInfo)
			.ColumnName = "RECEIPT_TYPE_CODE"
		End With
		With DirectCast(piReceiptTypeCode, PropertyInfo)
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Receipt Type Code"
			.IsValueType = True
		End With
		With DirectCast(piReceiptTypeCode, ValuePropertyInfo)
			.Unicode = False
		End With
		With DirectCast(piReceiptTypeCode, PropertyInfo)
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public

		End With
		With piReceiptTypeCode
			' These lookup parameters name the Batch, OrganizationId and OrganizationUnitId
			' properties defined earlier in this schema, each with the flag True.
			.Parameters.Add(New CodeParameter("BATCH", "Batch", True))
			.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
			.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
		End With
		  End With
		oSchema.Add(piReceiptTypeCode)

		  Dim piReceiptStatusCode As CodePropertyInfo = New CodePropertyInfo
		  With piReceiptStatusCode
		With piReceiptStatusCode
			.LookupType = LookupConfigType.AppCode
			.LookupName = "AppCodeLookup"
		End With
		With DirectCast(piReceiptStatusCode, PropertyInfo)
			.Name = "ReceiptStatusCode"
		End With
		With DirectCast(piReceiptStatusCode, ValuePropertyInfo)
			.ColumnName = "RECEIPT_STATUS_CODE"
		End With
		With DirectCast(piReceiptStatusCode, PropertyInfo)
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Receipt Status Code"
			.IsValueType = True
		End With
		With DirectCast(piReceiptStatusCode, ValuePropertyInfo)
			.Unicode = False
		End With
		With DirectCast(piReceiptStatusCode, PropertyInfo)
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public

		End With
		With piReceiptStatusCode
			' Unlike the receipt type lookup, these parameters carry fixed text values with the
			' flag False.
			.Parameters.Add(New CodeParameter("Subsystem", "FAR", False))
			.Parameters.Add(New CodeParameter("Type", "RECEIPT_STATUS", False))

		End With
		  End With
		oSchema.Add(piReceiptStatusCode)

		  ' ActualAmountString and BaseAmountString get no ColumnName, caption, TypeRef or length
		  ' limits, unlike every column-backed property above.
		  Dim piActualAmountString As StringValuePropertyInfo = New StringValuePropertyInfo
		  With piActualAmountString
		With DirectCast(piActualAmountString, PropertyInfo)
			.Name = "ActualAmountString"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.IsValueType = True
			.AccessModifier = AccessModifiers.Public
		End With

		  End With
		oSchema.Add(piActualAmountString)

		  Dim piBaseAmountString As StringValuePropertyInfo = New StringValuePropertyInfo
		  With piBaseAmountString
		With DirectCast(piBaseAmountString, PropertyInfo)
			.Name = "BaseAmountString"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.IsValueType = True
			.AccessModifier = AccessModifiers.Public
		End With

		  End With
		oSchema.Add(piBaseAmountString)

		' The schema is registered only after all its properties have been added.
		Me.Schemas.Add(oSchema)

		_logger.Debug("Exiting InitializeSchema")

	End Sub


	''' <summary>
	''' Returns the list of properties as property descriptors allowing the UI to easily bind to the class
	''' </summary>
	''' <remarks>Is called by UI developers manually adding the following method to this class
	''' Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
	''' Return Global.App.GetAPITypeForInterface(GetType(IARBatchReceiptView)).Schemas.Item(0).PropertyDescriptors
	''' End Function</remarks>
	Overloads Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		' Resolves the API type for the item, not the list, so the descriptors describe a single
		' ARBatchReceiptView row.
		Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(ARBatchReceiptView))
		' Searches only public static members; FlattenHierarchy also finds such a method declared
		' on a base type. GetMethod throws AmbiguousMatchException if more than one overload with
		' this name matches.
		Dim method As MethodInfo = apiType.GetMethod("PropertyDescriptors", (BindingFlags.Public Or (BindingFlags.Static Or BindingFlags.FlattenHierarchy)))
		If (method Is Nothing) Then
			' With no such method, reflection-based descriptors of the resolved type are returned
			' instead.
			Return TypeDescriptor.GetProperties(apiType)
		End If
		' Invoked with no target and no arguments because the method is static and takes no
		' parameters; CType throws if it returns any other type.
		Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)

	End Function

End Class


End Namespace
