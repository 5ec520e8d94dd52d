' Defines a bindable, serializable collection of order-detail commission items and describes how
' each item maps onto the ORDER_DETAIL_COMMISSION table. InitializeClass records the declared list
' and item types and resolves their runtime types through [Global].App. InitializeSchema then
' builds one Schema listing every column and appends it to Schemas; when no name is passed, it
' reads the _List field that InitializeClass sets. Fill narrows the inherited Filter to a single
' key before loading, and Find and FindAll search the collection returned by Expand. The Item, Add
' and Remove members wrap the base collection with casts to OrderDetailCommission.
Option Strict On
Option Explicit On

Imports Milerel.API.Core
Imports System.Reflection

Namespace OrderInfo

	<Serializable()>  _
	<System.ComponentModel.Description("OrderDetailCommissions")>  _
	<System.ComponentModel.Bindable(True)>  _
	<System.ComponentModel.ListBindable(True)>  _
	Public Class OrderDetailCommissions
		Inherits BusinessObjectCollection

		' Add entity-specific code here and in the Custom sub-class
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Forwards the user, organization and organization-unit ids to the base constructor
		''' unchanged; this class does nothing further with them.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Forwards a name and a parent object to the base constructor, which stores them.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Serialization constructor; the base rebuilds the collection's state from the stored info
		''' and context.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Sets the collection's identity and the type pairs that the base class uses when it
		''' creates lists and items.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A name set earlier is kept; only an empty Name gets the default
			' "OrderDetailCommissions".
			If (Name.Length = 0) Then Name = "OrderDetailCommissions"
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
			' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
			' [Global].App maps them to, so the objects actually created can be of other types.
			' InitializeSchema reads _List, so this method must run first when no schema name is
			' supplied.
			_List = GetType(OrderDetailCommissions)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(OrderDetailCommission)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Typed indexer that returns Nothing instead of throwing when the index is out of range;
		''' with three items, indexes 0 to 2 return items, and 3 or -1 return Nothing.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailCommission
			Get
				' Both bounds are checked, so a negative index never reaches the base indexer.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), OrderDetailCommission)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Returns the first item that satisfies Match, or Nothing if none does, including when the
		''' collection is empty.
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of OrderDetailCommission)) As OrderDetailCommission
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailCommission))")
			' A missing predicate is rejected before anything is expanded or searched.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' The search runs over the collection that Expand returns, not over Me directly.
			Dim o As OrderDetailCommissions = Expand()
			' Each element is cast to OrderDetailCommission before the predicate sees it;
			' FirstOrDefault stops at the first match and gives Nothing when nothing matches.
			Return o.Select(Of OrderDetailCommission)(Function(obj) CType(obj, OrderDetailCommission)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Like Find but collects every match; when nothing matches, the result is an empty list,
		''' never Nothing.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderDetailCommission)) As List(Of OrderDetailCommission)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailCommission))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Dim o As OrderDetailCommissions = Expand()
			' ToList copies the matches at call time, so later changes to the collection do not
			' change the returned list.
			Return o.Select(Of OrderDetailCommission)(Function(obj) CType(obj, OrderDetailCommission)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Shadows the base Expand only to return the typed collection; CType throws if the base
		''' returns an object that is not an OrderDetailCommissions.
		''' </summary>
		Public Shadows Function Expand() As OrderDetailCommissions
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), OrderDetailCommissions)
		End Function

		''' <summary>
		''' Passes the new filter straight to the base and casts the result the same way as the
		''' parameterless overload.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As OrderDetailCommissions
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), OrderDetailCommissions)
		End Function

		''' <summary>
		''' The append flag goes to the base unchanged; what it changes is decided by the base
		''' implementation.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, append As Boolean) As OrderDetailCommissions
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), OrderDetailCommissions)
		End Function

		''' <summary>
		''' Loads the single commission row whose key equals the given id, using the inherited
		''' Filter and the parameterless Fill.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrderDetailCommissionId As Long)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrderDetailCommissionId As Long)")
			' The reset clears earlier criteria so that they cannot narrow or contradict this
			' lookup; any filter the caller had set is lost.
			Filter.Reset()
			' The id is passed as text; for example, 42 becomes "42". The filter name matches the
			' schema property that carries KeyPosition 1.
			Filter.Add("OrderDetailCommissionId", CStr(OrderDetailCommissionId))
			' Fill runs only after the filter has been rebuilt, so it sees just the key criterion.
			Fill()
		End Sub

		''' <summary>
		''' Appends an existing item and returns Count minus one after the base call; with two items
		''' before the call, the result is 2.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As OrderDetailCommission) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailCommission)")
			MyBase.Add(Item)
			Return Me.Count - 1
		End Function

		''' <summary>
		''' Lets the base create and add a new item, then casts it; the cast throws if the base
		''' hands back another type.
		''' </summary>
		Public Overridable Shadows Function Add() As OrderDetailCommission
			_logger.Debug(BusinessContext, "Executing Add()")
			Return CType(MyBase.Add, OrderDetailCommission)
		End Function

		''' <summary>
		''' Removes the given item through the base collection; this typed overload adds only
		''' logging.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As OrderDetailCommission)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailCommission)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Builds the column map for this collection; optional arguments override the schema name
		''' and item caption, and each falls back to a default when the argument is empty or
		''' Nothing.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			' This routine initializes the array of property definitions for the business object.
			' Each item in the array defines (name, data type, and other characteristics of) an object property.
			' Do not reorder or remove lines in this file. 

			_logger.Debug("Entering InitializeSchema")
			Dim new_schema As Schema = New Schema()
			' An empty or missing strFullName falls back to the full name of _List, which
			' InitializeClass must already have set.
			If Not String.IsNullOrEmpty(strFullName) Then
				new_schema.Name = strFullName
			Else
				new_schema.Name = _List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				new_schema.ItemCaption = strItemCaption
			Else
				new_schema.ItemCaption = "Order Detail Commission"
			End If
			' All properties below belong to this table, which is described as a table and not a
			' view.
			new_schema.TableName = "ORDER_DETAIL_COMMISSION"
			new_schema.UsePrimarySearchGroup = True
			new_schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' AddedBy
			Dim prop_AddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
			' Each block fills in one property descriptor: the property name, its column, its .NET
			' type, a caption, a type reference and limits; the descriptor is then added to
			' new_schema.
			With prop_AddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				' AddedBy and AddedOn are required, while ChangedBy and ChangedOn are not, so a
				' row can exist before it has ever been changed.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' USER_ID is a shared type reference; ChangedBy uses the same reference and the
				' same 0 to 20 length limits.
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
			End With
			new_schema.Add(prop_AddedBy)

			' AddedOn
			Dim prop_AddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
			With prop_AddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' Date properties carry no length or value limits, only the datetime type
				' reference.
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			new_schema.Add(prop_AddedOn)

			' AssignedToBillCustomerFlag
			Dim prop_AssignedToBillCustomerFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			' The three Assigned To flags are Boolean values tied to the YES_NO type reference and
			' are not marked required.
			With prop_AssignedToBillCustomerFlag
				.Name = "AssignedToBillCustomerFlag"
				.ColumnName = "ASSIGNED_TO_BILL_CUSTOMER_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Assigned To Bill Customer Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			new_schema.Add(prop_AssignedToBillCustomerFlag)

			' AssignedToProductFlag
			Dim prop_AssignedToProductFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With prop_AssignedToProductFlag
				.Name = "AssignedToProductFlag"
				.ColumnName = "ASSIGNED_TO_PRODUCT_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Assigned To Product Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			new_schema.Add(prop_AssignedToProductFlag)

			' AssignedToShipCustomerFlag
			Dim prop_AssignedToShipCustomerFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With prop_AssignedToShipCustomerFlag
				.Name = "AssignedToShipCustomerFlag"
				.ColumnName = "ASSIGNED_TO_SHIP_CUSTOMER_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Assigned To Ship Customer Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			new_schema.Add(prop_AssignedToShipCustomerFlag)

			' ChangedBy
			Dim prop_ChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
			With prop_ChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
			End With
			new_schema.Add(prop_ChangedBy)

			' ChangedOn
			Dim prop_ChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
			With prop_ChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			new_schema.Add(prop_ChangedOn)

			' Comments
			Dim prop_Comments As StringValuePropertyInfo = New StringValuePropertyInfo()
			With prop_Comments
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' Comments allows up to 255 characters, the longest text limit in this schema.
				.TypeRef = "COMMENTS_MEDIUM"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 255
			End With
			new_schema.Add(prop_Comments)

			' CommissionCustomerMasterCustomerId
			Dim prop_CommissionCustomerMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With prop_CommissionCustomerMasterCustomerId
				.Name = "CommissionCustomerMasterCustomerId"
				.ColumnName = "COMMISSION_CUSTOMER_MAST_CUST_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Commission Customer Master Customer Id"
				.IsValueType = True
				.IsRequired = True
				' This column is marked read-only on update, as are the other commission-customer,
				' type, order, organization and sales-rep columns below.
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				' The maximum length is read from the CUS / CUSTOMER_ID_LENGTH application
				' parameter each time the schema is built, using a new BusinessContext; CInt
				' throws if that parameter value is not numeric.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			new_schema.Add(prop_CommissionCustomerMasterCustomerId)

			' CommissionCustomerSubCustomerId
			Dim prop_CommissionCustomerSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With prop_CommissionCustomerSubCustomerId
				.Name = "CommissionCustomerSubCustomerId"
				.ColumnName = "COMMISSION_CUSTOMER_SUB_CUST_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Commission Customer Sub Customer Id"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				' The sub-customer id is limited to the range 0 to 999.
				.MaxValue = 999
			End With
			new_schema.Add(prop_CommissionCustomerSubCustomerId)

			' CommissionSplitCalcCode
			Dim prop_CommissionSplitCalcCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With prop_CommissionSplitCalcCode
				.Name = "CommissionSplitCalcCode"
				.ColumnName = "COMMISSION_SPLIT_CALC_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Commission Split Calc Code"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' CommissionSplitCalcCode and CommissionTypeCode share the CODE_CODE reference and
				' a 24-character limit, but only the type code is read-only on update.
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			new_schema.Add(prop_CommissionSplitCalcCode)

			' CommissionSplitPercent
			Dim prop_CommissionSplitPercent As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
			With prop_CommissionSplitPercent
				.Name = "CommissionSplitPercent"
				.ColumnName = "COMMISSION_SPLIT_PCT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Commission Split Percent"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PERCENTAGE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0D
				' The split percent allows three decimal places, from 0 up to 999.999.
				.MaxValue = 999.999D
			End With
			new_schema.Add(prop_CommissionSplitPercent)

			' CommissionTypeCode
			Dim prop_CommissionTypeCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With prop_CommissionTypeCode
				.Name = "CommissionTypeCode"
				.ColumnName = "COMMISSION_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Commission Type Code"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			new_schema.Add(prop_CommissionTypeCode)

			' ConcurrencyId
			Dim prop_ConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With prop_ConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' ConcurrencyId allows negative values, with a range from -999999999999 to
				' 999999999999, and it is required.
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			new_schema.Add(prop_ConcurrencyId)

			' OrderDetailCommissionId
			Dim prop_OrderDetailCommissionId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With prop_OrderDetailCommissionId
				.Name = "OrderDetailCommissionId"
				.ColumnName = "ORDER_DETAIL_COMMISSION_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Detail Commission Id"
				' The table key is numbered automatically but not in advance, so a new item has no
				' id until the number is assigned.
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				' This is the only property in the schema with a key position, so it alone
				' identifies a row; Fill(Long) filters on it.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			new_schema.Add(prop_OrderDetailCommissionId)

			' OrderLineNumber
			Dim prop_OrderLineNumber As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
			' The order line number is a Decimal from 0 to 999 and is not required, and neither is
			' OrderNumber.
			With prop_OrderLineNumber
				.Name = "OrderLineNumber"
				.ColumnName = "ORDER_LINE_NO"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Line Number"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0D
				.MaxValue = 999D
			End With
			new_schema.Add(prop_OrderLineNumber)

			' OrderNumber
			Dim prop_OrderNumber As StringValuePropertyInfo = New StringValuePropertyInfo()
			With prop_OrderNumber
				.Name = "OrderNumber"
				.ColumnName = "ORDER_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Number"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 10
			End With
			new_schema.Add(prop_OrderNumber)

			' OrganizationId
			Dim prop_OrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With prop_OrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				' OrganizationId and OrganizationUnitId share the ORG type reference, the
				' 8-character limit and the required, read-only-on-update settings.
				.MaxLength = 8
			End With
			new_schema.Add(prop_OrganizationId)

			' OrganizationUnitId
			Dim prop_OrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With prop_OrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
			End With
			new_schema.Add(prop_OrganizationUnitId)

			' ProductContractId
			Dim prop_ProductContractId As LongValuePropertyInfo = New LongValuePropertyInfo()
			' ProductContractId is optional, stays writable on update and, unlike the sales-rep
			' ids, accepts negative values.
			With prop_ProductContractId
				.Name = "ProductContractId"
				.ColumnName = "PRODUCT_CONTRACT_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Product Contract Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			new_schema.Add(prop_ProductContractId)

			' SalesForceAutomationSalesRepId
			Dim prop_SalesForceAutomationSalesRepId As LongValuePropertyInfo = New LongValuePropertyInfo()
			' The three sales-rep id columns are optional Long values from 0 to 999999999999 and
			' are read-only on update.
			With prop_SalesForceAutomationSalesRepId
				.Name = "SalesForceAutomationSalesRepId"
				.ColumnName = "SFA_SALES_REP_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sales Force Automation Sales Rep Id"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			new_schema.Add(prop_SalesForceAutomationSalesRepId)

			' SalesForceAutomationSalesRepSubsystemId
			Dim prop_SalesForceAutomationSalesRepSubsystemId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With prop_SalesForceAutomationSalesRepSubsystemId
				.Name = "SalesForceAutomationSalesRepSubsystemId"
				.ColumnName = "SFA_SALES_REP_SUBSYSTEM_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sales Force Automation Sales Rep Subsystem Id"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			new_schema.Add(prop_SalesForceAutomationSalesRepSubsystemId)

			' SalesForceAutomationSalesTerritorySalesRepId
			Dim prop_SalesForceAutomationSalesTerritorySalesRepId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With prop_SalesForceAutomationSalesTerritorySalesRepId
				.Name = "SalesForceAutomationSalesTerritorySalesRepId"
				.ColumnName = "SFA_SALES_TERRITORY_SALES_REP_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sales Force Automation Sales Territory Sales Rep Id"
				.IsValueType = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			new_schema.Add(prop_SalesForceAutomationSalesTerritorySalesRepId)

			' SalesRepSalesTeam
			Dim prop_SalesRepSalesTeam As StringValuePropertyInfo = New StringValuePropertyInfo()
			' The sales team and sales territory use the PRODUCT_CODE type reference with a
			' 24-character limit and stay writable.
			With prop_SalesRepSalesTeam
				.Name = "SalesRepSalesTeam"
				.ColumnName = "SALES_REP_SALES_TEAM"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sales Rep Sales Team"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			new_schema.Add(prop_SalesRepSalesTeam)

			' SalesRepSalesTerritory
			Dim prop_SalesRepSalesTerritory As StringValuePropertyInfo = New StringValuePropertyInfo()
			With prop_SalesRepSalesTerritory
				.Name = "SalesRepSalesTerritory"
				.ColumnName = "SALES_REP_SALES_TERRITORY"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sales Rep Sales Territory"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			new_schema.Add(prop_SalesRepSalesTerritory)

			' The finished schema is appended to Schemas; each further call appends another schema
			' rather than replacing this one.
			Schemas.Add(new_schema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Supplies data-binding property descriptors for the item type without needing an instance
		''' of the collection.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(OrderDetailCommission))
			' Looks for a public static PropertyDescriptors method on the resolved item type;
			' FlattenHierarchy also finds one that is declared on a base class.
			Dim descriptorsMethod As MethodInfo = itemType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
			If descriptorsMethod Is Nothing Then
				' With no such method, the standard TypeDescriptor properties of the resolved item
				' type are returned.
				Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
			Else
				' The static method is invoked with no target and no arguments; CType throws if it
				' returns anything other than a PropertyDescriptorCollection.
				Return CType(descriptorsMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
	End Class
End Namespace
