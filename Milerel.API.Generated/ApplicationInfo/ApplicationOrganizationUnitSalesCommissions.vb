' Strongly typed collection of ApplicationOrganizationUnitSalesCommission items built on
' BusinessObjectCollection. It narrows the base indexer, Add, Remove, Expand and search members to
' the item type, and builds a schema that it registers in Schemas. InitializeClass stores the list
' and item types, and InitializeSchema falls back on the stored list type for the schema name.
' InitializeSchema then describes each column of APP_ORG_UNIT_SALES_COMMISSION with its limits,
' defaults and code lookups. The Fill overload loads rows by filtering on the three key columns
' before calling the base Fill. Find and FindAll search the result of Expand, casting every
' element to the item type before the caller's predicate sees it.
#Region "Namespaces"
Imports System
Imports System.Reflection
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging
Imports TIMSS.Enumerations
#End Region

Namespace ApplicationInfo
''' <summary>
''' Bindable and ListBindable let designers and data-binding controls treat this collection as a
''' list source; Serializable marks it for runtime serialization together with the constructor that
''' takes SerializationInfo.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("ApplicationOrganizationUnitSalesCommissions")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class ApplicationOrganizationUnitSalesCommissions
	Inherits BusinessObjectCollection

#Region "Class Level Logger"
	''' <summary>
	''' A single logger is shared by every instance; each member writes a Debug entry when it runs.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region 'Class Level Logger

    ''' <summary>
    ''' Each constructor only forwards its arguments to the matching BusinessObjectCollection
    ''' constructor and adds no state of its own.
    ''' </summary>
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
	''' This signature is the one the runtime calls when it rebuilds an ISerializable object; here
	''' it only hands the stored data to the base.
	''' </summary>
	Public Sub New(info As SerializationInfo, context As StreamingContext)
		MyBase.New(info, context)
	End Sub

    ''' <summary>
    ''' Sets the collection's name, namespace and type information. InitializeSchema needs _List
    ''' whenever it is called without a schema name.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name that is already set is kept; only an empty name is replaced by the class name.
        If Name.Length = 0 Then
            Name = "ApplicationOrganizationUnitSalesCommissions"
        End If
		Me.MilerelNamespace = NamespaceEnum.ApplicationInfo
        ' _List and _Item hold the declared collection and item types, and each is passed to
        ' App.GetAPITypeForInterface with the result kept in _ListType and _ItemType.
        _List = GetType(ApplicationOrganizationUnitSalesCommissions)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(ApplicationOrganizationUnitSalesCommission)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

#Region "Collection Methods"

	''' <summary>
	''' Typed indexer that returns Nothing, rather than throwing, for an index outside the list.
	''' </summary>
	Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationOrganizationUnitSalesCommission
		Get
			' Both bounds are checked. With Count = 3, indexes 0 to 2 return items, while 3 or -1
			' return Nothing.
			If nIndex >= 0 And nIndex < Count _
				Then Return DirectCast(MyBase.Item(nIndex), ApplicationOrganizationUnitSalesCommission) _
				Else Return Nothing
		End Get
	End Property

	''' <summary>
	''' Returns the first expanded item that satisfies Match, or Nothing when none does or the
	''' expansion is empty.
	''' </summary>
	Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationOrganizationUnitSalesCommission)) As ApplicationOrganizationUnitSalesCommission
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationOrganizationUnitSalesCommission))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' The search runs over Expand() rather than the collection's own list. Every element is
		' cast with DirectCast, so an element of another type raises InvalidCastException before
		' Match sees it.
		Dim objs = Expand()
		Return objs _
			.Select(Of ApplicationOrganizationUnitSalesCommission)(Function(obj) DirectCast(obj, ApplicationOrganizationUnitSalesCommission)) _
			.Where(Function(obj) Match(obj)) _
			.FirstOrDefault()
	End Function

	''' <summary>
	''' Like Find, but returns every match in a new List. The list is empty, not Nothing, when
	''' nothing matches.
	''' </summary>
	Public Overloads Function FindAll(ByVal Match As Predicate(Of ApplicationOrganizationUnitSalesCommission)) As List(Of ApplicationOrganizationUnitSalesCommission)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationOrganizationUnitSalesCommission))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		Dim objs = Expand()
		Return objs _
			.Select(Of ApplicationOrganizationUnitSalesCommission)(Function(obj) DirectCast(obj, ApplicationOrganizationUnitSalesCommission)) _
			.Where(Function(obj) Match(obj)) _
			.ToList()
	End Function

#End Region 'Collection Methods

#Region "Collection Properties"
#End Region 'Collection Properties

#Region "Collection Methods"


	''' <summary>
	''' Each Expand overload calls the base Expand with the same arguments and casts the result back
	''' to this collection type. DirectCast throws if the base returns a different collection type.
	''' </summary>
	Public Overloads Function Expand() As ApplicationOrganizationUnitSalesCommissions
		_logger.Debug(BusinessContext, "Executing Expand()")
		Return DirectCast(MyBase.Expand(), ApplicationOrganizationUnitSalesCommissions)
	End Function

	Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationOrganizationUnitSalesCommissions
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		Return DirectCast(MyBase.Expand(newFilter), ApplicationOrganizationUnitSalesCommissions)
	End Function

	''' <summary>
	''' The append flag is passed through to the base unchanged.
	''' </summary>
	Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationOrganizationUnitSalesCommissions
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return DirectCast(MyBase.Expand(newFilter, append), ApplicationOrganizationUnitSalesCommissions)
	End Function


	''' <summary>
	''' Loads the rows for one organization, organization unit and subsystem. These three filter
	''' fields are the schema's key positions 1, 2 and 3.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal Subsystem As String)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Subsystem As String)")
		' Resetting first drops criteria left from earlier calls, so only these three values limit
		' the load.
		Me.Filter.Reset()
		Me.Filter.Add("OrganizationId", OrganizationId)
		Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
		Me.Filter.Add("Subsystem", Subsystem)
		' The parameterless base Fill runs after the filter is complete and reads whatever Filter
		' now holds.
		Fill()
	End Sub

	''' <summary>
	''' Returns the index of the added item, computed as Count - 1 after the base Add. A collection
	''' of 2 items becomes 3 and returns 2, which holds only if the base appends at the end.
	''' </summary>
	Public Overridable Overloads Function Add(ByVal Item As ApplicationOrganizationUnitSalesCommission) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationOrganizationUnitSalesCommission)")
		MyBase.Add(Item)
		Return MyBase.Count - 1
	End Function

	''' <summary>
	''' Lets the base create and add a new item, then returns it cast to the item type.
	''' </summary>
	Public Overridable Overloads Function Add() As ApplicationOrganizationUnitSalesCommission
		_logger.Debug(BusinessContext, "Executing Add()")
		Return DirectCast(MyBase.Add(), ApplicationOrganizationUnitSalesCommission)
	End Function

	''' <summary>
	''' Typed wrapper that passes the item straight to the base Remove.
	''' </summary>
	Public Overridable Sub Remove(ByVal Item As ApplicationOrganizationUnitSalesCommission)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationOrganizationUnitSalesCommission)")
		MyBase.Remove(Item)
	End Sub


#End Region 'Collection Methods

	''' <summary>
	''' Builds the column metadata for APP_ORG_UNIT_SALES_COMMISSION and adds it to Schemas. Either
	''' optional argument, when empty or Nothing, falls back to a built-in value.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		Dim objSchema = New Schema
		' Without strFullName the schema is named after _List.FullName, so InitializeClass must
		' already have set _List.
		If Not String.IsNullOrEmpty(strFullName) Then
			objSchema.Name = strFullName
		Else
			objSchema.Name = _List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			objSchema.ItemCaption = strItemCaption
		Else
			objSchema.ItemCaption = "Application Organization Unit Sales Commission"
		End If
		objSchema.TableName = "APP_ORG_UNIT_SALES_COMMISSION"
		objSchema.UsePrimarySearchGroup = True
		' The schema points at a table and turns on the primary search group.
		objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

		' AddedBy is required and holds 0 to 20 characters; ChangedBy below has the same limits
		' but is not required.
		Dim objAppOrgUnitSalesCommissionAddedByPropertyInfo = New StringValuePropertyInfo() With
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
				.AccessModifier = AccessModifiers.Public,
				.MinLength = 0,
				.MaxLength = 20
			}
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionAddedByPropertyInfo)

		' The audit dates, AddedOn and ChangedOn, differ only in that AddedOn is required.
		Dim objAppOrgUnitSalesCommissionAddedOnPropertyInfo = New DateValuePropertyInfo() With
			{
				.Name = "AddedOn",
				.ColumnName = "ADDDATE",
				.Type = GetType(DateTime),
				.PropertyType = PropertyTypeEnum.Value,
				.Caption = "Added on",
				.IsValueType = True,
				.IsRequired = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "datetime",
				.AccessModifier = AccessModifiers.Public
			}
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionAddedOnPropertyInfo)

		' Each YES_NO flag in this schema defaults to False and is not marked required.
		Dim objAppOrgUnitSalesCommissionAddOrderCreatorAsOrderSalesRepFlagPropertyInfo = New BooleanValuePropertyInfo() With
			{
				.Name = "AddOrderCreatorAsOrderSalesRepFlag",
				.ColumnName = "ADD_ORDER_CREATOR_AS_ORDER_SALES_REP_FLAG",
				.Type = GetType(Boolean),
				.PropertyType = PropertyTypeEnum.Value,
				.Caption = "Assign Order Creator as Sales Rep",
				.IsValueType = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "YES_NO",
				.AccessModifier = AccessModifiers.Public,
				.DefaultValue = False
			}
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionAddOrderCreatorAsOrderSalesRepFlagPropertyInfo)

		Dim objAppOrgUnitSalesCommissionAutoAssignSalesRepFlagPropertyInfo = New BooleanValuePropertyInfo() With
			{
				.Name = "AutoAssignSalesRepFlag",
				.ColumnName = "AUTO_ASSIGN_SALES_REP_TO_CUSTOMER_FLAG",
				.Type = GetType(Boolean),
				.PropertyType = PropertyTypeEnum.Value,
				.Caption = "Automatically Assign Sales Territory",
				.IsValueType = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "YES_NO",
				.AccessModifier = AccessModifiers.Public,
				.DefaultValue = False
			}
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionAutoAssignSalesRepFlagPropertyInfo)

		Dim objAppOrgUnitSalesCommissionChangedByPropertyInfo = New StringValuePropertyInfo() With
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
				.AccessModifier = AccessModifiers.Public,
				.MinLength = 0,
				.MaxLength = 20
			}
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionChangedByPropertyInfo)

		Dim objAppOrgUnitSalesCommissionChangedOnPropertyInfo = New DateValuePropertyInfo() With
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
				.AccessModifier = AccessModifiers.Public
			}
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionChangedOnPropertyInfo)

		' ConcurrencyId is required and starts at 0, with a range of 0 to 999999999999.
		Dim objAppOrgUnitSalesCommissionConcurrencyIdPropertyInfo = New LongValuePropertyInfo() With
			{
				.Name = "ConcurrencyId",
				.ColumnName = "CONCURRENCY_ID",
				.Type = GetType(Long),
				.PropertyType = PropertyTypeEnum.Value,
				.Caption = "Concurrency ID",
				.IsValueType = True,
				.IsRequired = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "CONCURRENCY_ID",
				.AccessModifier = AccessModifiers.Public,
				.DefaultValue = 0,
				.MinValue = 0,
				.MaxValue = 999999999999
			}
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionConcurrencyIdPropertyInfo)

		Dim objAppOrgUnitSalesCommissionCreateZeroPercentCommissionFlagPropertyInfo = New BooleanValuePropertyInfo() With
			{
				.Name = "CreateZeroPercentCommissionFlag",
				.ColumnName = "CREATE_ZERO_PCT_COMMISSION_FLAG",
				.Type = GetType(Boolean),
				.PropertyType = PropertyTypeEnum.Value,
				.Caption = "Create Commission Record for Zero Pct Commission",
				.IsValueType = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "YES_NO",
				.AccessModifier = AccessModifiers.Public,
				.DefaultValue = False
			}
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionCreateZeroPercentCommissionFlagPropertyInfo)

		' Both commission percentages are required decimals that default to 0 and are limited to 0
		' through 100.
		Dim objAppOrgUnitSalesCommissionDefaultAgencyCommissionPercentPropertyInfo = New DecimalValuePropertyInfo() With
			{
				.Name = "DefaultAgencyCommissionPercent",
				.ColumnName = "DEFAULT_AGENCY_COMMISSION_PCT",
				.Type = GetType(Decimal),
				.PropertyType = PropertyTypeEnum.Value,
				.Caption = "Agency Commission Percent",
				.IsValueType = True,
				.IsRequired = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "PERCENTAGE",
				.AccessModifier = AccessModifiers.Public,
				.DefaultValue = 0,
				.MinValue = 0,
				.MaxValue = 100
			}
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionDefaultAgencyCommissionPercentPropertyInfo)

		Dim objAppOrgUnitSalesCommissionDefaultCommissionPercentPropertyInfo = New DecimalValuePropertyInfo() With
			{
				.Name = "DefaultCommissionPercent",
				.ColumnName = "DEFAULT_COMMISSION_PCT",
				.Type = GetType(Decimal),
				.PropertyType = PropertyTypeEnum.Value,
				.Caption = "Commission Percent",
				.IsValueType = True,
				.IsRequired = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "PERCENTAGE",
				.AccessModifier = AccessModifiers.Public,
				.DefaultValue = 0,
				.MinValue = 0,
				.MaxValue = 100
			}
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionDefaultCommissionPercentPropertyInfo)

		Dim objAppOrgUnitSalesCommissionNetPriceSubtractsCouponAmountFlagPropertyInfo = New BooleanValuePropertyInfo() With
			{
				.Name = "NetPriceSubtractsCouponAmountFlag",
				.ColumnName = "NET_PRICE_SUBTRACTS_COUPON_AMOUNT_FLAG",
				.Type = GetType(Boolean),
				.PropertyType = PropertyTypeEnum.Value,
				.Caption = "Subtract Coupon Amount from Net Price",
				.IsValueType = True,
				.IsNumberGeneratedUpfront = False,
				.Unicode = False,
				.TypeRef = "YES_NO",
				.AccessModifier = AccessModifiers.Public,
				.DefaultValue = False
			}
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionNetPriceSubtractsCouponAmountFlagPropertyInfo)

		' The three key columns are built in With blocks rather than object initializers because
		' IsReadOnly.OnUpdate is set on a member of the new object.
		Dim objAppOrgUnitSalesCommissionOrganizationIdPropertyInfo = New StringValuePropertyInfo()
		With objAppOrgUnitSalesCommissionOrganizationIdPropertyInfo
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = True
				.IsRequired = True
				' OnUpdate read-only means the key value is fixed once a row exists. KeyPosition 1
				' makes OrganizationId the first part of the three-part key.
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
		End With
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionOrganizationIdPropertyInfo)

		Dim objAppOrgUnitSalesCommissionOrganizationUnitIdPropertyInfo = New StringValuePropertyInfo()
		With objAppOrgUnitSalesCommissionOrganizationUnitIdPropertyInfo
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Org Unit"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				' OrganizationUnitId is key part 2 and, like OrganizationId, holds at most 8
				' characters.
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
		End With
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionOrganizationUnitIdPropertyInfo)

		' Each SFA code column is resolved through the AppCodeLookup web-service lookup and
		' narrowed by the Subsystem and Type parameters added after its initializer.
		Dim objAppOrgUnitSalesCommissionAgencyCommissionPaymentRuleCodePropertyInfo = New CodePropertyInfo() With
			{
			   .LookupType = LookupEnums.LookupConfigType.WebService,
  			   .LookupName = "AppCodeLookup",
				.Name = "AgencyCommissionPaymentRuleCode",
				.ColumnName = "AGENCY_COMMISSION_PYMT_RULE_CODE",
				.Type = GetType(String),
				.PropertyType = PropertyTypeEnum.Code,
				.Caption = "Agency Commission Payment Rule",
				.IsValueType = True,
				.IsRequired = True,
				.Unicode = False,
				.TypeRef = "CODE_CODE",
				.AccessModifier = AccessModifiers.Public
			}
		' The parameters are added only after the CodePropertyInfo exists, because the initializer
		' cannot fill its Parameters collection.
		objAppOrgUnitSalesCommissionAgencyCommissionPaymentRuleCodePropertyInfo.Parameters.Add(New CodeParameter("Subsystem", "SFA", False))
		objAppOrgUnitSalesCommissionAgencyCommissionPaymentRuleCodePropertyInfo.Parameters.Add(New CodeParameter("Type", "PYMT_RULE", False))
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionAgencyCommissionPaymentRuleCodePropertyInfo)

		Dim objAppOrgUnitSalesCommissionCommissionMethodCodePropertyInfo = New CodePropertyInfo() With
			{
			   .LookupType = LookupEnums.LookupConfigType.WebService,
  			   .LookupName = "AppCodeLookup",
				.Name = "CommissionMethodCode",
				.ColumnName = "COMMISSION_METHOD_CODE",
				.Type = GetType(String),
				.PropertyType = PropertyTypeEnum.Code,
				.Caption = "Commission Method",
				.IsValueType = True,
				.IsRequired = True,
				.Unicode = False,
				.TypeRef = "CODE_CODE",
				.AccessModifier = AccessModifiers.Public
			}
		objAppOrgUnitSalesCommissionCommissionMethodCodePropertyInfo.Parameters.Add(New CodeParameter("Subsystem", "SFA", False))
		objAppOrgUnitSalesCommissionCommissionMethodCodePropertyInfo.Parameters.Add(New CodeParameter("Type", "COMMISSION_METHOD", False))
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionCommissionMethodCodePropertyInfo)

		Dim objAppOrgUnitSalesCommissionDefaultCommissionPercentRuleCodePropertyInfo = New CodePropertyInfo() With
			{
			   .LookupType = LookupEnums.LookupConfigType.WebService,
  			   .LookupName = "AppCodeLookup",
				.Name = "DefaultCommissionPercentRuleCode",
				.ColumnName = "DEFAULT_COMMISSION_PCT_RULE_CODE",
				.Type = GetType(String),
				.PropertyType = PropertyTypeEnum.Code,
				.Caption = "Default Commission Percent Rule",
				.IsValueType = True,
				.IsRequired = True,
				.Unicode = False,
				.TypeRef = "CODE_CODE",
				.AccessModifier = AccessModifiers.Public
			}
		objAppOrgUnitSalesCommissionDefaultCommissionPercentRuleCodePropertyInfo.Parameters.Add(New CodeParameter("Subsystem", "SFA", False))
		objAppOrgUnitSalesCommissionDefaultCommissionPercentRuleCodePropertyInfo.Parameters.Add(New CodeParameter("Type", "COMMISSION_PCT_RULE", False))
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionDefaultCommissionPercentRuleCodePropertyInfo)

		Dim objAppOrgUnitSalesCommissionOrderSalesRepAssignCodePropertyInfo = New CodePropertyInfo() With
			{
			   .LookupType = LookupEnums.LookupConfigType.WebService,
  			   .LookupName = "AppCodeLookup",
				.Name = "OrderSalesRepAssignCode",
				.ColumnName = "ORDER_SALES_REP_ASSIGN_CODE",
				.Type = GetType(String),
				.PropertyType = PropertyTypeEnum.Code,
				.Caption = "Assign Order Sales Rep Based On",
				.IsValueType = True,
				.IsRequired = True,
				.Unicode = False,
				.TypeRef = "CODE_CODE",
				.AccessModifier = AccessModifiers.Public
			}
		objAppOrgUnitSalesCommissionOrderSalesRepAssignCodePropertyInfo.Parameters.Add(New CodeParameter("Subsystem", "SFA", False))
		objAppOrgUnitSalesCommissionOrderSalesRepAssignCodePropertyInfo.Parameters.Add(New CodeParameter("Type", "ORDER_SALES_REP_ASSIGN", False))
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionOrderSalesRepAssignCodePropertyInfo)

		Dim objAppOrgUnitSalesCommissionSalesCommissionPaymentRuleCodePropertyInfo = New CodePropertyInfo() With
			{
			   .LookupType = LookupEnums.LookupConfigType.WebService,
  			   .LookupName = "AppCodeLookup",
				.Name = "SalesCommissionPaymentRuleCode",
				.ColumnName = "SALES_COMMISSION_PYMT_RULE_CODE",
				.Type = GetType(String),
				.PropertyType = PropertyTypeEnum.Code,
				.Caption = "Sales Commission Payment Rule",
				.IsValueType = True,
				.IsRequired = True,
				.Unicode = False,
				.TypeRef = "CODE_CODE",
				.AccessModifier = AccessModifiers.Public
			}
		objAppOrgUnitSalesCommissionSalesCommissionPaymentRuleCodePropertyInfo.Parameters.Add(New CodeParameter("Subsystem", "SFA", False))
		' Sales and agency payment rules both use Type PYMT_RULE, so both columns draw on the same
		' list of codes.
		objAppOrgUnitSalesCommissionSalesCommissionPaymentRuleCodePropertyInfo.Parameters.Add(New CodeParameter("Type", "PYMT_RULE", False))
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionSalesCommissionPaymentRuleCodePropertyInfo)

		Dim objAppOrgUnitSalesCommissionSubsystemPropertyInfo = New CodePropertyInfo()
		With objAppOrgUnitSalesCommissionSubsystemPropertyInfo
			   ' Unlike the other code columns, Subsystem uses the AppCode lookup type with
			   ' AppSubsystemLookup and takes no parameters.
			   .LookupType = LookupEnums.LookupConfigType.AppCode
  			   .LookupName = "AppSubsystemLookup"
				.Name = "Subsystem"
				.ColumnName = "SUBSYSTEM"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Subsystem"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				' Subsystem completes the key as part 3, matching the third filter field in Fill.
				.KeyPosition = 3
				.Unicode = False
				.TypeRef = "SUBSYSTEM_CODE"
				.AccessModifier = AccessModifiers.Public
		End With
		objSchema.PropertyInfos.Add(objAppOrgUnitSalesCommissionSubsystemPropertyInfo)

		' The finished schema is added to Schemas only after every column has been added to it.
		Me.Schemas.Add(objSchema)
		_logger.Debug("Exiting InitializeSchema")


	End Sub

	''' <summary>
	''' Returns the property descriptors of the concrete item type that App.GetAPITypeForInterface
	''' resolves. A public static PropertyDescriptors method on that type takes precedence over
	''' plain reflection.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim objType = App.GetAPITypeForInterface(GetType(ApplicationOrganizationUnitSalesCommission))
		' FlattenHierarchy includes public static methods inherited from base classes of the
		' resolved type.
		Dim objEvent = objType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
		' Without such a method, TypeDescriptor.GetProperties lists the type's properties.
		' Otherwise the method is invoked with no instance and no arguments, and its result is
		' cast to PropertyDescriptorCollection.
		If objEvent Is Nothing Then
			Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
		Else
			Return DirectCast(objEvent.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function

End Class
End Namespace
