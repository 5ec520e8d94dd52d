' Defines a typed, data-bindable collection of MeetingProductView items whose schema maps onto the
' MTG_PRODUCT_VW database view. InitializeClass records the declared list and item types and asks
' [Global].App for the concrete API type mapped to each. InitializeSchema then builds one Schema
' whose property entries tie every item property to a view column, with its type, caption, lookup
' parameters, default and length or value limits. The typed members wrap the
' BusinessObjectCollection versions, casting results to MeetingProductView or
' MeetingProductViewList and writing Debug log entries. Find and FindAll search the output of
' Expand, and PropertyDescriptors gives binding metadata taken from the resolved item type.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.Linq
Imports Milerel.Logging

Namespace MeetingInfo

''' <summary>
''' The Serializable attribute lets the runtime serialize instances, and Bindable and ListBindable
''' mark the class as a binding source for designers and data-bound controls. Description supplies
''' the display text those tools show.
''' </summary>
<Serializable(), Description("MeetingProductViewList"), Bindable(True), ListBindable(True)> _
Public Class MeetingProductViewList
    Inherits BusinessObjectCollection
    ''' <summary>
    ''' One shared logger serves every instance of this class. Most members write a Debug entry
    ''' through it when they start, and the two initializers also write one when they finish, so a
    ''' trace shows the order in which the base class drives them.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' VB inserts an implicit MyBase.New() call here, so the base parameterless constructor still
    ''' runs even though no body is written.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers straight to the base
    ''' constructor. This class stores none of them itself; any use of them happens in the base
    ''' collection.
    ''' </summary>
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.new(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Passes a name and a parent business object to the base. InitializeClass replaces Name with
    ''' the default list name only when Name is empty, so a non-empty name that reaches Name through
    ''' this path is kept.
    ''' </summary>
    Public Sub New(Name As String, ParentObject As BusinessObject)
        MyBase.new(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Has the signature .NET serialization uses to rebuild an object from SerializationInfo and
    ''' StreamingContext. It forwards both to the base and adds no state of its own, because every
    ''' field this class uses lives in the base.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Fills the type metadata the rest of the class depends on. InitializeSchema reads
    ''' _List.FullName as its default schema name, so _List must be set here before the schema is
    ''' built. _ListType and _ItemType hold the types that App maps for the declared list and item
    ''' types, so the object actually created at run time can be a different class from the one
    ''' declared.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' An empty Name is replaced with the class name, so a collection created without an
        ' explicit name still has a stable identifier. A non-empty name is left unchanged.
        If Name.Length = 0 Then Name = "MeetingProductViewList"
        MilerelNamespace = NamespaceEnum.MeetingInfo
        _List = GetType(MeetingProductViewList)
        ' The concrete type may differ from _List. The declared type stays in _List and the
        ' resolved one in _ListType, and the item pair follows the same pattern.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(MeetingProductView)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
    ''' <summary>
    ''' Shadows hides the base indexer only when the caller holds a MeetingProductViewList
    ''' reference. Through a BusinessObjectCollection reference the base indexer runs instead and
    ''' returns an untyped item.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(nIndex As Integer) As MeetingProductView
        Get
            ' Indices outside the valid range return Nothing instead of throwing. With Count = 3,
            ' indices 0 to 2 return items, while -1 or 3 returns Nothing. The non-short-circuit
            ' And evaluates both comparisons, which is harmless here. CType throws
            ' InvalidCastException if a stored item is not a MeetingProductView.
            If nIndex >= 0 And nIndex < MyBase.Count Then Return CType(MyBase.Item(nIndex), MeetingProductView)
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the first item the predicate accepts, or Nothing when none does. A Nothing predicate
    ''' is rejected up front with ArgumentNullException, so the LINQ chain is never built with a
    ''' null delegate.
    ''' </summary>
    Public Shadows Function Find(Match As Predicate(Of MeetingProductView)) As MeetingProductView
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MeetingProductView))")
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        Else
            ' Searches the list returned by Expand(), not just the items held directly, and casts
            ' each element to MeetingProductView. Because LINQ evaluates lazily, FirstOrDefault
            ' stops calling Match at the first hit. If the first two items fail and the third
            ' passes, Match runs three times. A non-MeetingProductView element makes the cast
            ' throw InvalidCastException.
            Return Expand().Select(Of MeetingProductView)(Function(obj As BusinessObject) CType(obj, MeetingProductView)).Where(Function(obj As MeetingProductView) Match.Invoke(obj)).FirstOrDefault
        End If
    End Function

    ''' <summary>
    ''' Works like Find but returns every match in a new List. The result is an empty list, not
    ''' Nothing, when nothing matches, and a Nothing predicate raises ArgumentNullException before
    ''' any work is done.
    ''' </summary>
    Public Shadows Function FindAll(Match As Predicate(Of MeetingProductView)) As List(Of MeetingProductView)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingProductView))")
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        Else
            ' ToList forces Match to run once on every element of the expanded list. Later changes
            ' to the collection do not change the returned list, because it holds its own copy of
            ' the references.
            Return Expand().Select(Of MeetingProductView)(Function(obj As BusinessObject) CType(obj, MeetingProductView)).Where(Function(obj As MeetingProductView) Match.Invoke(obj)).ToList
        End If
    End Function

    ''' <summary>
    ''' Narrows the base Expand result to this type. CType throws InvalidCastException if the base
    ''' returns some other collection type, so Find and FindAll depend on the base producing a
    ''' MeetingProductViewList here.
    ''' </summary>
    Public Shadows Function Expand() As MeetingProductViewList
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand, MeetingProductViewList)
    End Function

    ''' <summary>
    ''' Filter overload of Expand. The filter goes to the base unchanged, and the result is narrowed
    ''' to MeetingProductViewList in the same way as the parameterless overload.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter) As MeetingProductViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), MeetingProductViewList)
    End Function

    ''' <summary>
    ''' Like the filter overload, but it also passes the append flag to the base. How append affects
    ''' the result is decided entirely by the base Expand.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As MeetingProductViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), MeetingProductViewList)
    End Function

    ''' <summary>
    ''' Both Overridable and Shadows: it hides the base Fill for callers holding this type, and
    ''' subclasses can override it.
    ''' </summary>
    Public Overridable Shadows Sub Fill()
        _logger.Debug(BusinessContext, "Executing Fill()")
        ' Reset runs before MyBase.Fill, so any criteria a caller placed on Filter before calling
        ' this Fill are reset before the base loads data. Callers who want a filtered load must
        ' use another path, such as the Expand overloads that take a filter.
        Filter.Reset()
        MyBase.Fill()
    End Sub
    ''' <summary>
    ''' Returns the new item's position, computed as Count - 1 after the base Add. If the list held
    ''' 4 items it now holds 5 and the method returns 4. That value is the item's index only if the
    ''' base Add appends at the end.
    ''' </summary>
    Public Overridable Shadows Function Add(Item As MeetingProductView) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingProductView)")
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' Lets the base create and add a new item, then returns it typed as MeetingProductView. The
    ''' cast throws InvalidCastException if the base builds an item of an unrelated type.
    ''' </summary>
    Public Overridable Shadows Function Add() As MeetingProductView
        _logger.Debug(BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), MeetingProductView)
    End Function
    ''' <summary>
    ''' Typed pass-through to the base Remove. It only logs the call and delegates; anything that
    ''' happens when the item is not in the list is decided by the base.
    ''' </summary>
    Public Overridable Shadows Sub Remove(Item As MeetingProductView)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingProductView)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds the column map for MTG_PRODUCT_VW and registers it. Both optional arguments fall back
    ''' when they are Nothing or empty: the name becomes _List.FullName, which InitializeClass must
    ''' already have set, and the caption becomes the fixed item caption. The entries are added in a
    ''' fixed order, first the value properties and then the code lookups.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim Schema As New Schema
        ' String.IsNullOrEmpty treats Nothing and "" the same, so both select the default name
        ' taken from _List.FullName.
        If Not String.IsNullOrEmpty(strFullName) Then Schema.Name = strFullName Else Schema.Name = _List.FullName
        If Not String.IsNullOrEmpty(strItemCaption) Then Schema.ItemCaption = strItemCaption Else Schema.ItemCaption = "Meeting Product View"
        Schema.TableName = "MTG_PRODUCT_VW"
        ' The schema describes a database view, not a table, through DatabaseObjectType.
        ' UsePrimarySearchGroup is switched on for this schema.
        Schema.UsePrimarySearchGroup = True
        Schema.DatabaseObjectType = DatabaseObjectTypeEnum.View
        ' Boolean flags in this schema use the YES_NO type reference and each sets its own
        ' DefaultValue. This flag, and most other flags here, default to True; the exclusive flags
        ' and ValidFlag default to False.
        Dim AllowSessionConflictFlagInfo As New BooleanValuePropertyInfo
        With AllowSessionConflictFlagInfo
            .Name = "AllowSessionConflictFlag"
            .ColumnName = "ALLOW_SESSION_CONFLICT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Allow Session Conflict Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True
        End With
        Schema.Add(AllowSessionConflictFlagInfo)
        ' String code columns such as Appeal, Campaign and Fund allow 0 to 24 characters.
        ' MinLength 0 permits an empty value, and none of these columns is marked required.
        Dim AppealInfo As New StringValuePropertyInfo
        With AppealInfo
            .Name = "Appeal"
            .ColumnName = "APPEAL"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Appeal"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "APPEAL_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        Schema.Add(AppealInfo)
        ' This is the first of three exclusive flags, one each for appeal, campaign and fund. All
        ' three default to False, unlike most other flags in the schema, which default to True.
        Dim AppealExclusiveFlagInfo As New BooleanValuePropertyInfo
        With AppealExclusiveFlagInfo
            .Name = "AppealExclusiveFlag"
            .ColumnName = "APPEAL_EXCLUSIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Appeal Exclusive Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        Schema.Add(AppealExclusiveFlagInfo)
        ' Date entries set no DefaultValue and no limits. This one and the other dates are
        ' optional, apart from ProductStatusDate, which is marked required.
        Dim AvailableDateInfo As New DateValuePropertyInfo
        With AvailableDateInfo
            .Name = "AvailableDate"
            .ColumnName = "AVAILABLE_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Available Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(AvailableDateInfo)
        Dim AvailableToOrdersFlagInfo As New BooleanValuePropertyInfo
        With AvailableToOrdersFlagInfo
            .Name = "AvailableToOrdersFlag"
            .ColumnName = "AVAILABLE_TO_ORDERS_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Available To Orders Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True
        End With
        Schema.Add(AvailableToOrdersFlagInfo)
        Dim CampaignInfo As New StringValuePropertyInfo
        With CampaignInfo
            .Name = "Campaign"
            .ColumnName = "CAMPAIGN"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Campaign"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CAMPAIGN_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        Schema.Add(CampaignInfo)
        Dim CampaignExclusiveFlagInfo As New BooleanValuePropertyInfo
        With CampaignExclusiveFlagInfo
            .Name = "CampaignExclusiveFlag"
            .ColumnName = "CAMPAIGN_EXCLUSIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Campaign Exclusive Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        Schema.Add(CampaignExclusiveFlagInfo)
        ' Capacity is a required Decimal that defaults to 0 and is limited to ±99999, which is
        ' five whole digits. MaxTickets, Registrations and both wait-list counts use the same
        ' default and range.
        Dim CapacityInfo As New DecimalValuePropertyInfo
        With CapacityInfo
            .Name = "Capacity"
            .ColumnName = "CAPACITY"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Capacity"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -99999
            .MaxValue = 99999
        End With
        Schema.Add(CapacityInfo)
        Dim CommitteeInfo As New StringValuePropertyInfo
        With CommitteeInfo
            .Name = "Committee"
            .ColumnName = "COMMITTEE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Committee"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' The maximum length is not fixed in code. It is read from the cached application
            ' parameter CUSTOMER_ID_LENGTH under "CUS" and converted with CInt, so a value that
            ' cannot be converted throws during schema setup. Each lookup creates a new
            ' BusinessContext.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        Schema.Add(CommitteeInfo)
        Dim CoordinatorInfo As New StringValuePropertyInfo
        With CoordinatorInfo
            .Name = "Coordinator"
            .ColumnName = "COORDINATOR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Coordinator"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Coordinator uses the same CUSTOMER_ID type reference as Committee, so it takes its
            ' length limit from the same cached parameter. Both columns stay aligned if that
            ' parameter changes.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        Schema.Add(CoordinatorInfo)
        ' Sold quantities are Long because their limits of ±9999999999 are larger than an Integer
        ' can hold. 9999999999 is above Integer.MaxValue, which is 2147483647.
        Dim CumSoldQuantityInfo As New LongValuePropertyInfo
        With CumSoldQuantityInfo
            .Name = "CumSoldQuantity"
            .ColumnName = "CUM_SOLD_QTY"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cum Sold Quantity"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "QUANTITY"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -9999999999
            .MaxValue = 9999999999
        End With
        Schema.Add(CumSoldQuantityInfo)
        ' Text and product identifiers set ±999999999999, twelve digits, and no DefaultValue.
        ' DescriptionTextId is optional, while ProductId further down is required and also has no
        ' default.
        Dim DescriptionTextIdInfo As New LongValuePropertyInfo
        With DescriptionTextIdInfo
            .Name = "DescriptionTextId"
            .ColumnName = "DESCRIPTION_TEXT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description Text Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        Schema.Add(DescriptionTextIdInfo)
        Dim EndDateInfo As New DateValuePropertyInfo
        With EndDateInfo
            .Name = "EndDate"
            .ColumnName = "END_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "End Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(EndDateInfo)
        Dim EnforceInventoryFlagInfo As New BooleanValuePropertyInfo
        With EnforceInventoryFlagInfo
            .Name = "EnforceInventoryFlag"
            .ColumnName = "ENFORCE_INVENTORY_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enforce Inventory Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True
        End With
        Schema.Add(EnforceInventoryFlagInfo)
        Dim EnforceMasterBlockFlagInfo As New BooleanValuePropertyInfo
        With EnforceMasterBlockFlagInfo
            .Name = "EnforceMasterBlockFlag"
            .ColumnName = "ENFORCE_MASTER_BLOCK_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enforce Master Block Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True
        End With
        Schema.Add(EnforceMasterBlockFlagInfo)
        Dim ExpirationDateInfo As New DateValuePropertyInfo
        With ExpirationDateInfo
            .Name = "ExpirationDate"
            .ColumnName = "EXPIRATION_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Expiration Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(ExpirationDateInfo)
        Dim FacilityMasterCustomerInfo As New StringValuePropertyInfo
        With FacilityMasterCustomerInfo
            .Name = "FacilityMasterCustomer"
            .ColumnName = "FACILITY_MAST_CUST"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Facility Master Customer"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' FacilityMasterCustomer is the third column that reads the cached customer id length,
            ' each time with a fresh BusinessContext and the same CInt conversion.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        Schema.Add(FacilityMasterCustomerInfo)
        ' It is paired with FacilityMasterCustomer but stored as an Integer limited to ±999, which
        ' is three digits, under the SUB_SEQUENCE type reference.
        Dim FacilitySubCustomerInfo As New IntegerValuePropertyInfo
        With FacilitySubCustomerInfo
            .Name = "FacilitySubCustomer"
            .ColumnName = "FACILITY_SUB_CUST"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Facility Sub Customer"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        Schema.Add(FacilitySubCustomerInfo)
        Dim FillDateInfo As New DateValuePropertyInfo
        With FillDateInfo
            .Name = "FillDate"
            .ColumnName = "FILL_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Fill Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(FillDateInfo)
        Dim FundInfo As New StringValuePropertyInfo
        With FundInfo
            .Name = "Fund"
            .ColumnName = "FUND"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Fund"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FUND_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        Schema.Add(FundInfo)
        Dim FundExclusiveFlagInfo As New BooleanValuePropertyInfo
        With FundExclusiveFlagInfo
            .Name = "FundExclusiveFlag"
            .ColumnName = "FUND_EXCLUSIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Fund Exclusive Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        Schema.Add(FundExclusiveFlagInfo)
        Dim LastRefundDateInfo As New DateValuePropertyInfo
        With LastRefundDateInfo
            .Name = "LastRefundDate"
            .ColumnName = "LAST_REFUND_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Last Refund Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(LastRefundDateInfo)
        Dim LastRegistrationDateInfo As New DateValuePropertyInfo
        With LastRegistrationDateInfo
            .Name = "LastRegistrationDate"
            .ColumnName = "LAST_REGISTRATION_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Last Registration Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(LastRegistrationDateInfo)
        Dim LastSoldDateInfo As New DateValuePropertyInfo
        With LastSoldDateInfo
            .Name = "LastSoldDate"
            .ColumnName = "LAST_SOLD_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Last Sold Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(LastSoldDateInfo)
        ' LongName is required and may be up to 1000 characters. ShortName further down has the
        ' same rules, up to 500 characters. MinLength stays 0 on both.
        Dim LongNameInfo As New StringValuePropertyInfo
        With LongNameInfo
            .Name = "LongName"
            .ColumnName = "LONG_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Long Name"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_LONG_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' 1000 is the largest text limit in this schema. ShortName allows 500, ProductUrl 150,
            ' and the code columns 24.
            .MaxLength = 1000
        End With
        Schema.Add(LongNameInfo)
        Dim MasterProductFlagInfo As New BooleanValuePropertyInfo
        With MasterProductFlagInfo
            .Name = "MasterProductFlag"
            .ColumnName = "MASTER_PRODUCT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Master Product Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True
        End With
        Schema.Add(MasterProductFlagInfo)
        ' MaxTickets shares Capacity's rules: a required Decimal, default 0, limited to ±99999.
        Dim MaxTicketsInfo As New DecimalValuePropertyInfo
        With MaxTicketsInfo
            .Name = "MaxTickets"
            .ColumnName = "MAX_TICKETS"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Max Tickets"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -99999
            .MaxValue = 99999
        End With
        Schema.Add(MaxTicketsInfo)
        ' MultiDayId, ParentProduct, ProductCode and RepeatedEventId all use the PRODUCT_CODE type
        ' reference with a 24-character limit. Of these, only ParentProduct and ProductCode are
        ' required.
        Dim MultiDayIdInfo As New StringValuePropertyInfo
        With MultiDayIdInfo
            .Name = "MultiDayId"
            .ColumnName = "MULTI_DAY_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Multi Day Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        Schema.Add(MultiDayIdInfo)
        ' Organization and organization unit ids are required strings of at most 8 characters,
        ' both under the ORG type reference.
        Dim OrganizationIdInfo As New StringValuePropertyInfo
        With OrganizationIdInfo
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        Schema.Add(OrganizationIdInfo)
        Dim OrganizationUnitIdInfo As New StringValuePropertyInfo
        With OrganizationUnitIdInfo
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        Schema.Add(OrganizationUnitIdInfo)
        ' The D suffix makes the limits Decimal literals, so ±999.9999 is stored exactly: three
        ' whole digits and four decimal places, with a default of 0.
        Dim PackageDiscountPercentInfo As New DecimalValuePropertyInfo
        With PackageDiscountPercentInfo
            .Name = "PackageDiscountPercent"
            .ColumnName = "PACKAGE_DISCOUNT_PCT"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Package Discount Percent"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PERCENTAGE_MEDIUM"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -999.9999D
            .MaxValue = 999.9999D
        End With
        Schema.Add(PackageDiscountPercentInfo)
        Dim ParentProductInfo As New StringValuePropertyInfo
        With ParentProductInfo
            .Name = "ParentProduct"
            .ColumnName = "PARENT_PRODUCT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Parent Product"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        Schema.Add(ParentProductInfo)
        Dim ProductCodeInfo As New StringValuePropertyInfo
        With ProductCodeInfo
            .Name = "ProductCode"
            .ColumnName = "PRODUCT_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        Schema.Add(ProductCodeInfo)
        ' ProductId is required but has no DefaultValue, unlike the required quantity and count
        ' columns, which default to 0.
        Dim ProductIdInfo As New LongValuePropertyInfo
        With ProductIdInfo
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        Schema.Add(ProductIdInfo)
        ' ProductStatusDate is the only date entry marked required.
        Dim ProductStatusDateInfo As New DateValuePropertyInfo
        With ProductStatusDateInfo
            .Name = "ProductStatusDate"
            .ColumnName = "PRODUCT_STATUS_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Status Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(ProductStatusDateInfo)
        ' Product URLs are optional strings of up to 150 characters under the URL type reference.
        Dim ProductUrlInfo As New StringValuePropertyInfo
        With ProductUrlInfo
            .Name = "ProductUrl"
            .ColumnName = "PRODUCT_URL"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Url"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "URL"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 150
        End With
        Schema.Add(ProductUrlInfo)
        ' QuantityPerUnit allows ±999999, six digits, which is one digit more than the other
        ' required numeric counts in this schema.
        Dim QuantityPerUnitInfo As New DecimalValuePropertyInfo
        With QuantityPerUnitInfo
            .Name = "QuantityPerUnit"
            .ColumnName = "QUANTITY_PER_UNIT"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Quantity Per Unit"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -999999
            .MaxValue = 999999
        End With
        Schema.Add(QuantityPerUnitInfo)
        ' The registration count follows the Capacity pattern: a required Decimal, default 0,
        ' within ±99999.
        Dim RegistrationsInfo As New DecimalValuePropertyInfo
        With RegistrationsInfo
            .Name = "Registrations"
            .ColumnName = "REGISTRATIONS"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Registrations"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -99999
            .MaxValue = 99999
        End With
        Schema.Add(RegistrationsInfo)
        ' RenewableFlag and ReturnableFlag both default to True under YES_NO.
        Dim RenewableFlagInfo As New BooleanValuePropertyInfo
        With RenewableFlagInfo
            .Name = "RenewableFlag"
            .ColumnName = "RENEWABLE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Renewable Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True
        End With
        Schema.Add(RenewableFlagInfo)
        Dim RepeatedEventIdInfo As New StringValuePropertyInfo
        With RepeatedEventIdInfo
            .Name = "RepeatedEventId"
            .ColumnName = "REPEATED_EVENT_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Repeated Event Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        Schema.Add(RepeatedEventIdInfo)
        Dim ReturnableFlagInfo As New BooleanValuePropertyInfo
        With ReturnableFlagInfo
            .Name = "ReturnableFlag"
            .ColumnName = "RETURNABLE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Returnable Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True
        End With
        Schema.Add(ReturnableFlagInfo)
        ' SessionDate maps to the START_DATE_PART column as a String, not a Date, with a caption
        ' that follows the column name instead of the property name. It sets no length limits.
        Dim SessionDateInfo As New StringValuePropertyInfo
        With SessionDateInfo
            .Name = "SessionDate"
            .ColumnName = "START_DATE_PART"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Start Date Part"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(SessionDateInfo)
        ' ShortName is required, uses the PRODUCT_MEDIUM_DESCRIPTION type reference and allows up
        ' to 500 characters.
        Dim ShortNameInfo As New StringValuePropertyInfo
        With ShortNameInfo
            .Name = "ShortName"
            .ColumnName = "SHORT_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Short Name"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 500
        End With
        Schema.Add(ShortNameInfo)
        ' Like most flags in this schema, this flag defaults to True.
        Dim StandingOrderBackissFlagInfo As New BooleanValuePropertyInfo
        With StandingOrderBackissFlagInfo
            .Name = "StandingOrderBackissFlag"
            .ColumnName = "STANDING_ORDER_BACKISS_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Standing Order Backiss Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True
        End With
        Schema.Add(StandingOrderBackissFlagInfo)
        Dim StartDateInfo As New DateValuePropertyInfo
        With StartDateInfo
            .Name = "StartDate"
            .ColumnName = "START_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Start Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(StartDateInfo)
        ' Subsystem is required and limited to 4 characters, under the SUBSYSTEM_CODE type
        ' reference.
        Dim SubsystemInfo As New StringValuePropertyInfo
        With SubsystemInfo
            .Name = "Subsystem"
            .ColumnName = "SUBSYSTEM"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subsystem"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUBSYSTEM_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 4
        End With
        Schema.Add(SubsystemInfo)
        ' Both tolerance columns are required Decimals that default to 0, with the narrowest range
        ' here: ±99, two whole digits.
        Dim ToleranceAfterInfo As New DecimalValuePropertyInfo
        With ToleranceAfterInfo
            .Name = "ToleranceAfter"
            .ColumnName = "TOLERANCE_AFTER"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Tolerance After"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -99
            .MaxValue = 99
        End With
        Schema.Add(ToleranceAfterInfo)
        Dim ToleranceBeforeInfo As New DecimalValuePropertyInfo
        With ToleranceBeforeInfo
            .Name = "ToleranceBefore"
            .ColumnName = "TOLERANCE_BEFORE"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Tolerance Before"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -99
            .MaxValue = 99
        End With
        Schema.Add(ToleranceBeforeInfo)
        ' The column name is given in mixed case, Tracks, unlike the upper-case names elsewhere.
        ' Like SessionDate, it uses varchar and sets no length limits.
        Dim TracksInfo As New StringValuePropertyInfo
        With TracksInfo
            .Name = "Tracks"
            .ColumnName = "Tracks"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Tracks"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(TracksInfo)
        ' ValidFlag defaults to False, as the three exclusive flags do; the other flags default to
        ' True.
        Dim ValidFlagInfo As New BooleanValuePropertyInfo
        With ValidFlagInfo
            .Name = "ValidFlag"
            .ColumnName = "VALID_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Valid Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        Schema.Add(ValidFlagInfo)
        ' The wait-list capacity and registration columns repeat the Capacity rules: a required
        ' Decimal, default 0, within ±99999.
        Dim WaitListCapacityInfo As New DecimalValuePropertyInfo
        With WaitListCapacityInfo
            .Name = "WaitListCapacity"
            .ColumnName = "WAIT_LIST_CAPACITY"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Wait List Capacity"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -99999
            .MaxValue = 99999
        End With
        Schema.Add(WaitListCapacityInfo)
        Dim WaitListRegistrationsInfo As New DecimalValuePropertyInfo
        With WaitListRegistrationsInfo
            .Name = "WaitListRegistrations"
            .ColumnName = "WAIT_LIST_REGISTRATIONS"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Wait List Registrations"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -99999
            .MaxValue = 99999
        End With
        Schema.Add(WaitListRegistrationsInfo)
        ' Year-to-date quantity uses the same Long type, ±9999999999 range and default 0 as the
        ' cumulative sold quantity.
        Dim YtdSoldQuantityInfo As New LongValuePropertyInfo
        With YtdSoldQuantityInfo
            .Name = "YtdSoldQuantity"
            .ColumnName = "YTD_SOLD_QTY"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Ytd Sold Quantity"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "QUANTITY"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -9999999999
            .MaxValue = 9999999999
        End With
        Schema.Add(YtdSoldQuantityInfo)
        ' Code properties use a lookup control named AppCodeLookup and PropertyTypeEnum.Code
        ' instead of Value. Each one passes a Subsystem and a Type parameter so the lookup can
        ' narrow its codes to one subsystem and code type.
        Dim CourseCodeInfo As New CodePropertyInfo
        With CourseCodeInfo
            .LookupType = LookupEnums.LookupConfigType.LookupControl
            .LookupName = "AppCodeLookup"
            .Name = "CourseCode"
            .ColumnName = "COURSE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Course Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            ' Each CodeParameter carries a name, a fixed value and False. Here the course code
            ' lookup is given subsystem MTG and type COURSE.
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "COURSE", False))
        End With
        Schema.Add(CourseCodeInfo)
        ' The exam code lookup uses the same pattern with MTG and EXAM. It is optional, as
        ' CourseCode and SessionTrackCode are.
        Dim ExamCodeInfo As New CodePropertyInfo
        With ExamCodeInfo
            .LookupType = LookupEnums.LookupConfigType.LookupControl
            .LookupName = "AppCodeLookup"
            .Name = "ExamCode"
            .ColumnName = "EXAM_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Exam Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "EXAM", False))
        End With
        Schema.Add(ExamCodeInfo)
        ' The pricing method code is looked up under subsystem ORD, not MTG, and is required.
        ' UnitOfMeasureCode follows the same rules.
        Dim PricingMethodCodeInfo As New CodePropertyInfo
        With PricingMethodCodeInfo
            .LookupType = LookupEnums.LookupConfigType.LookupControl
            .LookupName = "AppCodeLookup"
            .Name = "PricingMethodCode"
            .ColumnName = "PRICING_METHOD_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Pricing Method Code"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New CodeParameter("Type", "PRICING_METHOD", False))
        End With
        Schema.Add(PricingMethodCodeInfo)
        ' Product class, status and type codes are required lookups under MTG, each with its own
        ' Type parameter.
        Dim ProductClassCodeInfo As New CodePropertyInfo
        With ProductClassCodeInfo
            .LookupType = LookupEnums.LookupConfigType.LookupControl
            .LookupName = "AppCodeLookup"
            .Name = "ProductClassCode"
            .ColumnName = "PRODUCT_CLASS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Product Class Code"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "PRODUCT_CLASS", False))
        End With
        Schema.Add(ProductClassCodeInfo)
        Dim ProductStatusCodeInfo As New CodePropertyInfo
        With ProductStatusCodeInfo
            .LookupType = LookupEnums.LookupConfigType.LookupControl
            .LookupName = "AppCodeLookup"
            .Name = "ProductStatusCode"
            .ColumnName = "PRODUCT_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Product Status Code"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "PRODUCT_STATUS", False))
        End With
        Schema.Add(ProductStatusCodeInfo)
        Dim ProductTypeCodeInfo As New CodePropertyInfo
        With ProductTypeCodeInfo
            .LookupType = LookupEnums.LookupConfigType.LookupControl
            .LookupName = "AppCodeLookup"
            .Name = "ProductTypeCode"
            .ColumnName = "PRODUCT_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Product Type Code"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "PRODUCT_TYPE", False))
        End With
        Schema.Add(ProductTypeCodeInfo)
        ' SessionTrackCode is optional, unlike the required class, status and type codes just
        ' above.
        Dim SessionTrackCodeInfo As New CodePropertyInfo
        With SessionTrackCodeInfo
            .LookupType = LookupEnums.LookupConfigType.LookupControl
            .LookupName = "AppCodeLookup"
            .Name = "SessionTrackCode"
            .ColumnName = "SESSION_TRACK_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Session Track Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "SESSION_TRACK", False))
        End With
        Schema.Add(SessionTrackCodeInfo)
        ' UnitOfMeasureCode uses the ORD subsystem, as PricingMethodCode does.
        Dim UnitOfMeasureCodeInfo As New CodePropertyInfo
        With UnitOfMeasureCodeInfo
            .LookupType = LookupEnums.LookupConfigType.LookupControl
            .LookupName = "AppCodeLookup"
            .Name = "UnitOfMeasureCode"
            .ColumnName = "UNIT_OF_MEASURE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Unit Of Measure Code"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New CodeParameter("Type", "UNIT_OF_MEASURE", False))
        End With
        Schema.Add(UnitOfMeasureCodeInfo)
        ' The schema is registered only after every entry has been added. Each call to
        ' InitializeSchema builds a new Schema object and adds it to Schemas.
        Schemas.Add(Schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
    ''' <summary>
    ''' Supplies binding metadata for items without needing an instance. It first resolves the
    ''' concrete item type through App, so the descriptors follow the type actually created at run
    ''' time, not the declared MeetingProductView.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim TempType As Type = [Global].App.GetAPITypeForInterface(GetType(MeetingProductView))
        ' The flags find a public Shared method named PropertyDescriptors, and FlattenHierarchy
        ' also finds one declared on a base class of the resolved type. If more than one overload
        ' matches, GetMethod throws AmbiguousMatchException.
        Dim TempMethod As Reflection.MethodInfo = TempType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
        If TempMethod Is Nothing Then
            ' With no such method, the descriptors come from TypeDescriptor.GetProperties on the
            ' resolved type, which reflects its public properties.
            Return TypeDescriptor.GetProperties(TempType)
        Else
            ' Invoke is called with no instance and no arguments because the method is Shared. A
            ' PropertyDescriptors method that takes parameters would make this call throw
            ' TargetParameterCountException.
            Return CType(TempMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

End Class

End Namespace
