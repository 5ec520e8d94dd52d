' Typed collection of fundraising customer records mapped to the FND_CUSTOMER table.
' InitializeClass records the list and item types, resolving each to its API type, and
' InitializeSchema builds a Schema that maps each property to a column and sets its key position,
' lengths, ranges, defaults and code lookups. Fill puts a four-part key on the shared Filter in
' the same order as the schema's key positions, then runs the base parameterless Fill. Find and
' FindAll search what Expand() returns rather than the list as it stands. The indexer and the Add,
' Remove and Expand overloads are typed wrappers over the base collection.
Imports Milerel.API.Core
Imports Milerel.Logging


Namespace FundRaisingInfo

''' <summary>
''' Bindable and ListBindable expose the collection to designer and list data binding; Serializable
''' goes with the SerializationInfo constructor below.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("FundRaisingCustomers")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class FundRaisingCustomers
  Inherits Global.Milerel.API.Core.BusinessObjectCollection
  ''' <summary>
  ''' One shared logger serves every instance of this collection, so its Debug calls from all
  ''' instances go to the same class logger.
  ''' </summary>
  Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Passes the user, organization and organization unit ids straight to the base, which decides
  ''' how they are used.
  ''' </summary>
  Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
    MyBase.New(UserId, OrgId, OrgUnitId)
  End Sub

  ''' <summary>
  ''' Used when the collection is created under a parent business object with a given name;
  ''' InitializeClass keeps that name because it only fills in a default when Name is empty.
  ''' </summary>
  Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
    MyBase.New(Name, ParentObject)
  End Sub

  ''' <summary>
  ''' Deserialization constructor required by the Serializable pattern; all restoring of state is
  ''' done by the base.
  ''' </summary>
  Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    MyBase.New(info, context)
  End Sub

#End Region

#Region "Object Initialization"
  ''' <summary>
  ''' Sets the default name and the type pairs the base collection works with; _List and _Item hold
  ''' these generated types and _ListType and _ItemType hold the API types App maps them to.
  ''' </summary>
  Protected Overrides Sub InitializeClass()
    _logger.Debug("Entering InitializeClass()")
    ' A name supplied through the (Name, ParentObject) constructor is kept; only an empty name is
    ' replaced with the class name.
    If Name.Length = 0 Then
      Name = "FundRaisingCustomers"
    End If
    MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
    _List = GetType(Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomers)
    ' The list type actually used is whatever App.GetAPITypeForInterface returns for this class,
    ' not necessarily this class itself.
    _ListType = App.GetAPITypeForInterface(_List)
    _Item = GetType(Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer)
    _ItemType = App.GetAPITypeForInterface(_Item)
    _logger.Debug("Exiting InitializeClass()")
  End Sub
#End Region

#Region "List Specific Properties"

#End Region

#Region "Methods"
  ''' <summary>
  ''' Returns Nothing for an out-of-range index instead of throwing: with Count = 3, indexes 0 to 2
  ''' return items, while -1 and 3 both return Nothing, so callers must test the result.
  ''' </summary>
  Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer
    Get
      ' Uses the non-short-circuit And, so both comparisons are always evaluated; neither has a
      ' side effect, so the result is the same as AndAlso.
      If (nIndex >= 0 And nIndex < Me.Count) Then
        ' The direct cast assumes every stored item is a FundRaisingCustomer; a base item of
        ' another type raises InvalidCastException here.
        Return CType(MyBase.Item(nIndex), Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer)
      End If

      Return Nothing
    End Get
  End Property

  ''' <summary>
  ''' Returns the first item of the Expand() result that satisfies Match, or Nothing when none does
  ''' or the result is empty.
  ''' </summary>
  Public Overloads Function Find(ByVal Match As Predicate(Of Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer)) As Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer
    _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingCustomer))")
    ' The null check runs before Expand(), so a missing predicate throws without expanding
    ' anything.
    If Match Is Nothing Then
      Throw New ArgumentNullException("Match")
    Else
      ' Items are cast to FundRaisingCustomer before the predicate sees them, and FirstOrDefault
      ' stops at the first match, so later items are not tested.
      Return Expand().Select(Function(obj) CType(obj, Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer)).Where(Function(obj) Match(obj)).FirstOrDefault
    End If
  End Function

  ''' <summary>
  ''' Like Find but collects every match into a new List; with no matches the list is empty, never
  ''' Nothing.
  ''' </summary>
  Public Overloads Function FindAll(ByVal Match As Predicate(Of Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer)) As List(Of Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer)
    _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingCustomer))")
    If Match Is Nothing Then
      Throw New ArgumentNullException("Match")
    Else
      ' ToList materialises the matches at call time, so later changes to the collection do not
      ' show up in the returned list.
      Return Expand().Select(Function(obj) CType(obj, Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer)).Where(Function(obj) Match(obj)).ToList
    End If
  End Function

  ''' <summary>
  ''' Typed wrapper over the base Expand; the base result is converted to this collection type at
  ''' run time, which holds only when the base hands back an instance of this class.
  ''' </summary>
  Public Overloads Function Expand() As Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomers
    _logger.Debug(BusinessContext, "Executing Expand()")
    Return MyBase.Expand
  End Function

  ''' <summary>
  ''' Passes newFilter through to the base Expand and returns its result typed as this collection.
  ''' </summary>
  Public Overloads Function Expand(ByVal newFilter As Filter) As Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomers
    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
    Return MyBase.Expand(newFilter)
  End Function

  ''' <summary>
  ''' As the single-filter overload, with append forwarded to the base unchanged; what append does
  ''' is decided by the base.
  ''' </summary>
  Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomers
    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
    Return MyBase.Expand(newFilter, append)
  End Function

  ''' <summary>
  ''' Loads the collection for one customer key. Example: Fill("ORG1", "UNIT1", "000123", 0) clears
  ''' the filter, adds those four values against OrganizationId, OrganizationUnitId,
  ''' MasterCustomerId and SubCustomerId, then runs the parameterless Fill with that filter.
  ''' </summary>
  Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)
    _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
    ' Reset must come first: without it, conditions left by an earlier Fill or filter would be
    ' combined with the new key.
    Filter.Reset()
    ' The four columns added here are the ones given KeyPosition 1 to 4 in InitializeSchema;
    ' renaming a property there requires the same change here.
    Filter.Add("OrganizationId", OrganizationId)
    Filter.Add("OrganizationUnitId", OrganizationUnitId)
    Filter.Add("MasterCustomerId", MasterCustomerId)
    Filter.Add("SubCustomerId", SubCustomerId)

    ' Runs the load with the filter just built; an override of this method must keep the filter
    ' setup before this call.
    Fill()

  End Sub

  ''' <summary>
  ''' Returns the index of the added item as Count - 1 read after the add: a collection holding 2
  ''' items returns 2 for the new one. The value is only right if the base appends at the end.
  ''' </summary>
  Public Overridable Overloads Function Add(ByVal Item As Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer) As Integer
    _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingCustomer)")
    MyBase.Add(Item)
    Return MyBase.Count - 1
  End Function

  ''' <summary>
  ''' Returns the new item that the base Add creates, so callers fill in its properties after the
  ''' call.
  ''' </summary>
  Public Overridable Overloads Function Add() As Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer
    _logger.Debug(BusinessContext, "Executing Add()")
    Return MyBase.Add
  End Function

  ''' <summary>
  ''' Typed pass-through; all removal behaviour is the base's.
  ''' </summary>
  Public Overridable Overloads Sub Remove(ByVal Item As Global.Milerel.API.Generated.FundRaisingInfo.FundRaisingCustomer)
    _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingCustomer)")
    MyBase.Remove(Item)
  End Sub


#End Region

#Region "Schema Initialization"
  ''' <summary>
  ''' Builds the schema for FND_CUSTOMER. A non-empty strFullName or strItemCaption overrides the
  ''' default; Nothing and "" both fall back to _List.FullName and "Fundraising Customer". The
  ''' schema is registered through Schemas.Add only after every property has been added.
  ''' </summary>
  Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
    _logger.Debug("Entering InitializeSchema")
    Dim oCustomerSchema As New Schema
    If Not String.IsNullOrEmpty(strFullName) Then
      oCustomerSchema.Name = strFullName
    Else
      oCustomerSchema.Name = _List.FullName
    End If
    If Not String.IsNullOrEmpty(strItemCaption) Then
      oCustomerSchema.ItemCaption = strItemCaption
    Else
      oCustomerSchema.ItemCaption = "Fundraising Customer"
    End If
    ' The table name ties every ColumnName below to FND_CUSTOMER, and DatabaseObjectType marks it
    ' as a table rather than another database object type.
    oCustomerSchema.TableName = "FND_CUSTOMER"
    oCustomerSchema.UsePrimarySearchGroup = True
    oCustomerSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
    Dim AccountManager As New Milerel.API.Core.StringValuePropertyInfo
    With AccountManager
      .Name = "AccountManager"
      .ColumnName = "ACCOUNT_MANAGER"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Account Manager"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "FULL_NAME"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 80
    End With
    oCustomerSchema.Add(AccountManager)
    Dim AcknowledgementName As New Milerel.API.Core.StringValuePropertyInfo
    With AcknowledgementName
      .Name = "AcknowledgementName"
      .ColumnName = "ACKNOWLEDGEMENT_NAME"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Acknowledgement"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "FULL_NAME"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 80
    End With
    oCustomerSchema.Add(AcknowledgementName)
    Dim AddedBy As New Milerel.API.Core.StringValuePropertyInfo
    With AddedBy
      .Name = "AddedBy"
      .ColumnName = "ADDOPER"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added by"
      .IsValueType = True
      ' AddedBy is one of four required properties in this schema, with
      ' FundRaisingMatchingPercent, MasterCustomerId and SubCustomerId.
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 20
    End With
    oCustomerSchema.Add(AddedBy)
    ' Date properties set Type and TypeRef "datetime" but no MaxLength or range; only string
    ' properties get lengths and only numeric ones get Min/MaxValue.
    Dim AddedOn As New Milerel.API.Core.DateValuePropertyInfo
    With AddedOn
      .Name = "AddedOn"
      .ColumnName = "ADDDATE"
      .Type = GetType(Date)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added on"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oCustomerSchema.Add(AddedOn)
    Dim AnonymousFlag As New Milerel.API.Core.BooleanValuePropertyInfo
    With AnonymousFlag
      .Name = "AnonymousFlag"
      .ColumnName = "ANONYMOUS_FLAG"
      .Type = GetType(Boolean)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Anonymous"
      .IsValueType = True
      .IsAvailableforAdvancedSearch = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "YES_NO"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' Boolean flags default to False, so a new record is not anonymous unless set.
      .DefaultValue = False
    End With
    oCustomerSchema.Add(AnonymousFlag)
    Dim ChangedBy As New Milerel.API.Core.StringValuePropertyInfo
    With ChangedBy
      .Name = "ChangedBy"
      .ColumnName = "MODOPER"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Modified by"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 20
    End With
    oCustomerSchema.Add(ChangedBy)
    Dim ChangedOn As New Milerel.API.Core.DateValuePropertyInfo
    With ChangedOn
      .Name = "ChangedOn"
      .ColumnName = "MODDATE"
      .Type = GetType(Date)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Modified on"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oCustomerSchema.Add(ChangedOn)
    Dim ChildrenNames As New Milerel.API.Core.StringValuePropertyInfo
    With ChildrenNames
      .Name = "ChildrenNames"
      .ColumnName = "CHILDREN_NAMES"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Children Names"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "FULL_NAME"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 80
    End With
    oCustomerSchema.Add(ChildrenNames)
    Dim Comments As New Milerel.API.Core.StringValuePropertyInfo
    With Comments
      .Name = "Comments"
      .ColumnName = "COMMENTS"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Comments"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "COMMENTS_LONG"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' Comments allows 2000 characters against 80 for the name fields, matching its COMMENTS_LONG
      ' TypeRef.
      .MaxLength = 2000
    End With
    oCustomerSchema.Add(Comments)
    Dim ConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo
    With ConcurrencyId
      .Name = "ConcurrencyId"
      .ColumnName = "CONCURRENCY_ID"
      .Type = GetType(Long)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Concurrency ID"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "CONCURRENCY_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MinValue = 0
      ' The range 0 to 999999999999 allows at most twelve digits for the concurrency value.
      .MaxValue = 999999999999
    End With
    oCustomerSchema.Add(ConcurrencyId)
    Dim ExternalWealthDate As New Milerel.API.Core.DateValuePropertyInfo
    With ExternalWealthDate
      .Name = "ExternalWealthDate"
      .ColumnName = "EXTERNAL_WEALTH_DATE"
      .Type = GetType(Date)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "External Wealth Date"
      .IsValueType = True
      .IsAvailableforAdvancedSearch = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oCustomerSchema.Add(ExternalWealthDate)
    Dim FoundationFlag As New Milerel.API.Core.BooleanValuePropertyInfo
    With FoundationFlag
      .Name = "FoundationFlag"
      .ColumnName = "FOUNDATION_FLAG"
      .Type = GetType(Boolean)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Foundation"
      .IsValueType = True
      .IsAvailableforAdvancedSearch = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "YES_NO"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .DefaultValue = False
    End With
    oCustomerSchema.Add(FoundationFlag)
    Dim FundRaisingMatchingFlag As New Milerel.API.Core.BooleanValuePropertyInfo
    With FundRaisingMatchingFlag
      .Name = "FundRaisingMatchingFlag"
      .ColumnName = "FND_MATCHING_FLAG"
      .Type = GetType(Boolean)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Match Fund"
      .IsValueType = True
      .IsAvailableforAdvancedSearch = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "YES_NO"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .DefaultValue = False
    End With
    oCustomerSchema.Add(FundRaisingMatchingFlag)
    Dim FundRaisingMatchingLimit As New Milerel.API.Core.DecimalValuePropertyInfo
    With FundRaisingMatchingLimit
      .Name = "FundRaisingMatchingLimit"
      .ColumnName = "FND_MATCHING_LIMIT"
      .Type = GetType(Decimal)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Matching Limit"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "AMOUNT"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .DefaultValue = 0
      .MinValue = 0
      ' 9999999999999.99 allows thirteen whole digits and two decimal places; the same ceiling is
      ' used for every AMOUNT property here.
      .MaxValue = 9999999999999.99D
    End With
    oCustomerSchema.Add(FundRaisingMatchingLimit)
    Dim FundRaisingMatchingPercent As New Milerel.API.Core.DecimalValuePropertyInfo
    With FundRaisingMatchingPercent
      .Name = "FundRaisingMatchingPercent"
      .ColumnName = "FND_MATCHING_PERCENT"
      .Type = GetType(Decimal)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Matching Percent"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "PERCENTAGE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .DefaultValue = 0
      .MinValue = 0
      ' A percentage between 0 and 100, so a 50% match is stored as 50 rather than 0.5; it is
      ' required and defaults to 0.
      .MaxValue = 100
    End With
    oCustomerSchema.Add(FundRaisingMatchingPercent)
    Dim FundRaisingYearlyMatchingLimit As New Milerel.API.Core.DecimalValuePropertyInfo
    With FundRaisingYearlyMatchingLimit
      .Name = "FundRaisingYearlyMatchingLimit"
      .ColumnName = "FND_YEARLY_MATCHING_LIMIT"
      .Type = GetType(Decimal)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Annual Matching Limit"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "AMOUNT"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .DefaultValue = 0
      .MinValue = 0
      .MaxValue = 9999999999999.99D
    End With
    oCustomerSchema.Add(FundRaisingYearlyMatchingLimit)
    Dim IncomeUpdateDate As New Milerel.API.Core.DateValuePropertyInfo
    With IncomeUpdateDate
      .Name = "IncomeUpdateDate"
      .ColumnName = "INCOME_UPDATE_DATE"
      .Type = GetType(Date)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Income Updated"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oCustomerSchema.Add(IncomeUpdateDate)
    Dim MasterCustomerId As New Milerel.API.Core.StringValuePropertyInfo
    With MasterCustomerId
      .Name = "MasterCustomerId"
      .ColumnName = "MASTER_CUSTOMER_ID"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Bill-To ID"
      .IsValueType = True
      .IsRequired = True
      ' The key parts MasterCustomerId and SubCustomerId are required and marked read-only on
      ' update; OrganizationId and OrganizationUnitId set key positions but neither flag.
      .IsReadOnly.OnUpdate = True
      ' KeyPosition orders the composite key: OrganizationId 1, OrganizationUnitId 2,
      ' MasterCustomerId 3, SubCustomerId 4, the same order Fill uses.
      .KeyPosition = 3
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "CUSTOMER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' The customer id length is read from the cached application parameter CUS /
      ' CUSTOMER_ID_LENGTH each time the schema is built, using a new BusinessContext rather than
      ' this collection's context.
      .MaxLength = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
    End With
    oCustomerSchema.Add(MasterCustomerId)
    Dim OrganizationId As New Milerel.API.Core.StringValuePropertyInfo
    With OrganizationId
      .Name = "OrganizationId"
      .ColumnName = "ORG_ID"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Organization Id"
      .IsValueType = True
      .KeyPosition = 1
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "ORG"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' MinLength 0 with MaxLength 8 allows an empty organization id up to eight characters;
      ' OrganizationUnitId has the same limits.
      .MinLength = 0
      .MaxLength = 8
    End With
    oCustomerSchema.Add(OrganizationId)
    Dim OrganizationUnitId As New Milerel.API.Core.StringValuePropertyInfo
    With OrganizationUnitId
      .Name = "OrganizationUnitId"
      .ColumnName = "ORG_UNIT_ID"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Organization Unit Id"
      .IsValueType = True
      .KeyPosition = 2
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "ORG"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MinLength = 0
      .MaxLength = 8
    End With
    oCustomerSchema.Add(OrganizationUnitId)
    Dim SpouseBirthday As New Milerel.API.Core.DateValuePropertyInfo
    With SpouseBirthday
      .Name = "SpouseBirthday"
      .ColumnName = "SPOUSE_BIRTHDAY"
      .Type = GetType(Date)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Spouse Birthday"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    oCustomerSchema.Add(SpouseBirthday)
    Dim SpouseName As New Milerel.API.Core.StringValuePropertyInfo
    With SpouseName
      .Name = "SpouseName"
      .ColumnName = "SPOUSE_NAME"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Spouse Name"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "FULL_NAME"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 80
    End With
    oCustomerSchema.Add(SpouseName)
    Dim SubCustomerId As New Milerel.API.Core.IntegerValuePropertyInfo
    With SubCustomerId
      .Name = "SubCustomerId"
      .ColumnName = "SUB_CUSTOMER_ID"
      .Type = GetType(Integer)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Sub ID"
      .IsValueType = True
      .IsRequired = True
      .IsReadOnly.OnUpdate = True
      .KeyPosition = 4
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "SUB_SEQUENCE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MinValue = 0
      ' Sub ids range from 0 to 999, so at most three digits; Fill passes SubCustomerId as an
      ' Integer to match.
      .MaxValue = 999
    End With
    oCustomerSchema.Add(SubCustomerId)
    Dim YearlyGivingEstimate As New Milerel.API.Core.DecimalValuePropertyInfo
    With YearlyGivingEstimate
      .Name = "YearlyGivingEstimate"
      .ColumnName = "YEARLY_GIVING_ESTIMATE"
      .Type = GetType(Decimal)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Annual Giving Estimate"
      .IsValueType = True
      .IsAvailableforAdvancedSearch = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "AMOUNT"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .DefaultValue = 0
      .MinValue = 0
      .MaxValue = 9999999999999.99D
    End With
    oCustomerSchema.Add(YearlyGivingEstimate)
    ' Code properties are looked up through AppCodeLookup with two fixed parameters, Subsystem FND
    ' and a Type that selects the code list.
    Dim DonorClassCode As New CodePropertyInfo
    With DonorClassCode
      .LookupType = LookupEnums.LookupConfigType.Code
      .LookupName = "AppCodeLookup"
      .Name = "DonorClassCode"
      .ColumnName = "DONOR_CLASS_CODE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Donor Class"
      .IsValueType = True
      .IsAvailableforAdvancedSearch = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' The third CodeParameter argument is False for every parameter in this schema; its meaning
      ' is defined by CodeParameter.
      .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
      .Parameters.Add(New CodeParameter("Type", "DONOR_CLASS", False))
    End With
    oCustomerSchema.Add(DonorClassCode)
    Dim DonorGivingClassCode As New CodePropertyInfo
    With DonorGivingClassCode
      .LookupType = LookupEnums.LookupConfigType.Code
      .LookupName = "AppCodeLookup"
      .Name = "DonorGivingClassCode"
      .ColumnName = "DONOR_GIVING_CLASS_CODE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Donor Giving Class"
      .IsValueType = True
      .IsAvailableforAdvancedSearch = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
      .Parameters.Add(New CodeParameter("Type", "DONOR_GIVING_CLASS", False))
    End With
    oCustomerSchema.Add(DonorGivingClassCode)
    Dim DonorGivingStatusCode As New CodePropertyInfo
    With DonorGivingStatusCode
      .LookupType = LookupEnums.LookupConfigType.Code
      .LookupName = "AppCodeLookup"
      .Name = "DonorGivingStatusCode"
      .ColumnName = "DONOR_GIVING_STATUS_CODE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Donor Giving Status"
      .IsValueType = True
      .IsAvailableforAdvancedSearch = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
      .Parameters.Add(New CodeParameter("Type", "DONOR_GIVING_STATUS", False))
    End With
    oCustomerSchema.Add(DonorGivingStatusCode)
    Dim ExternalWealthCode As New CodePropertyInfo
    With ExternalWealthCode
      .LookupType = LookupEnums.LookupConfigType.Code
      .LookupName = "AppCodeLookup"
      .Name = "ExternalWealthCode"
      .ColumnName = "EXTERNAL_WEALTH_CODE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "External Wealth"
      .IsValueType = True
      .IsAvailableforAdvancedSearch = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
      .Parameters.Add(New CodeParameter("Type", "EXTERNAL_WEALTH", False))
    End With
    oCustomerSchema.Add(ExternalWealthCode)
    ' IncomeRangeCode and IncomeSourceCode omit IsAvailableforAdvancedSearch, unlike the other
    ' four code properties.
    Dim IncomeRangeCode As New CodePropertyInfo
    With IncomeRangeCode
      .LookupType = LookupEnums.LookupConfigType.Code
      .LookupName = "AppCodeLookup"
      .Name = "IncomeRangeCode"
      .ColumnName = "INCOME_RANGE_CODE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Income Range"
      .IsValueType = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
      ' The lookup Type is INCOME_LEVEL, not INCOME_RANGE, so the column name and the code list
      ' name differ here.
      .Parameters.Add(New CodeParameter("Type", "INCOME_LEVEL", False))
    End With
    oCustomerSchema.Add(IncomeRangeCode)
    Dim IncomeSourceCode As New CodePropertyInfo
    With IncomeSourceCode
      .LookupType = LookupEnums.LookupConfigType.Code
      .LookupName = "AppCodeLookup"
      .Name = "IncomeSourceCode"
      .ColumnName = "INCOME_SOURCE_CODE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Income Source"
      .IsValueType = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
      .Parameters.Add(New CodeParameter("Type", "INCOME_SOURCE", False))
    End With
    oCustomerSchema.Add(IncomeSourceCode)
    ' The finished schema is added to the collection's Schemas only here, after all properties, so
    ' the base never holds a partly built schema from this method.
    Schemas.Add(oCustomerSchema)
    _logger.Debug("Exiting InitializeSchema")
  End Sub
#End Region

#Region "GetPropertyDescriptors"
  ''' <summary>
  ''' Shared helper that returns property descriptors for the item type without an instance,
  ''' deferring to that type's own PropertyDescriptors method when it has one.
  ''' </summary>
  Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
    ' Works on the API type App maps to FundRaisingCustomer, so an item type registered in its
    ' place supplies the descriptors.
    Dim oType As Type = App.GetAPITypeForInterface(GetType(FundRaisingCustomer))
    ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class be found;
    ' looking up by name alone raises AmbiguousMatchException if more than one such overload is
    ' visible.
    Dim mi As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
    If mi Is Nothing Then
      ' With no such method, descriptors come from standard TypeDescriptor reflection over the
      ' resolved type.
      Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
    End If

    ' Invoked with no target and no arguments because the method is static and parameterless; its
    ' return value is cast to PropertyDescriptorCollection.
    Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
  End Function

#End Region

End Class
End Namespace
