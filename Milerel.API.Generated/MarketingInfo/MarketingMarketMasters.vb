' Provides a typed, bindable collection of MarketingMarketMaster business objects mapped to the
' MKT_MARKET_MASTER table. InitializeClass records the list and item types and resolves their
' concrete API types through App. InitializeSchema then describes every column: its key position,
' length or value limits, capitalization, defaults and code lookups. It also defines a cascading
' Details child list joined on the three key fields. Fill with key values loads rows through the
' shared Filter, Find and FindAll search the collection returned by Expand, and the Add, Remove
' and Expand wrappers log the call and cast the base result to the typed item or collection.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations


Namespace MarketingInfo
<Description("MarketingMarketMasters"), Serializable, Bindable(True), ListBindable(True)> _
Public Class MarketingMarketMasters
    Inherits Milerel.API.Core.BusinessObjectCollection
    ''' <summary>
    ''' One shared logger for the class, so every instance writes Debug entries under the same class
    ''' logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers straight to the base
    ''' collection without checking them.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Builds the collection under a name and parent object; the base collection decides how the
    ''' parent is used.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
      MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor that pairs with the Serializable attribute; all state
    ''' restoration is left to the base collection.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Assigns the default name only when Name is empty, so a name already set, for example through
    ''' the Name/ParentObject constructor, is kept.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
      If Me.Name.Length = 0 Then Me.Name = "MarketingMarketMasters"
      Me.MilerelNamespace = NamespaceEnum.MarketingInfo

      ' _List and _Item keep the declared types, and _ListType and _ItemType keep the concrete
      ' types that App maps them to. InitializeSchema falls back to _List.FullName for the schema
      ' name, so _List must already be set when the schema is built without an explicit name.
      _List = GetType(MarketingMarketMasters)
      _ListType = App.GetAPITypeForInterface(_List)
      _Item = GetType(MarketingMarketMaster)
      _ItemType = App.GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes 0 to 2
    ''' return items, while -1 or 3 return Nothing. Callers must therefore test for Nothing. Both
    ''' comparisons are evaluated because And does not short-circuit, but neither one can fail.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As MarketingMarketMaster
      Get
        If nIndex >= 0 And nIndex < Me.Count Then
          Return DirectCast(MyBase.Item(nIndex), MarketingMarketMaster)
        End If

        Return Nothing
      End Get
    End Property

    ''' <summary>
    ''' A null predicate throws ArgumentNullException before any work is done. Otherwise the search
    ''' runs over the collection returned by Expand, each element is cast to MarketingMarketMaster,
    ''' and the first item the predicate accepts is returned, or Nothing when none match.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of MarketingMarketMaster)) As MarketingMarketMaster
      _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MarketingMarketMaster))")
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      Dim source As MarketingMarketMasters = Expand()
      Return (From obj As Milerel.API.Core.BusinessObject In source Select DirectCast(obj, MarketingMarketMaster)).Where(Function(o) Match(o)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Uses the same null check and Expand-based source as Find, but returns every match in a new
    ''' List. The list is empty rather than Nothing when no item matches.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of MarketingMarketMaster)) As List(Of MarketingMarketMaster)
      _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MarketingMarketMaster))")
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      Dim source As MarketingMarketMasters = Expand()
      Return (From obj As Milerel.API.Core.BusinessObject In source Select DirectCast(obj, MarketingMarketMaster)).Where(Function(o) Match(o)).ToList()
    End Function

    ''' <summary>
    ''' Shadows the base Expand only to give it a typed return. DirectCast throws
    ''' InvalidCastException if the base returns an object that is not a MarketingMarketMasters.
    ''' </summary>
    Public Shadows Function Expand() As MarketingMarketMasters
      _logger.Debug(Me.BusinessContext, "Executing Expand()")
      Return DirectCast(MyBase.Expand(), MarketingMarketMasters)
    End Function

    ''' <summary>
    ''' Forwards the filter unchanged to the base Expand and casts the result the same way.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As MarketingMarketMasters
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
      Return DirectCast(MyBase.Expand(newFilter), MarketingMarketMasters)
    End Function

    ''' <summary>
    ''' Passes both the filter and the append flag through unchanged; the base Expand alone decides
    ''' how append affects the contents.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As MarketingMarketMasters
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return DirectCast(MyBase.Expand(newFilter, append), MarketingMarketMasters)
    End Function

    ''' <summary>
    ''' Loads rows by the composite key. The filter is reset first, then OrganizationId,
    ''' OrganizationUnitId and MarketCode are added, and the parameterless Fill runs against that
    ''' filter. These field names must match the property Names declared in InitializeSchema, where
    ''' they hold key positions 1, 2 and 3.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal MarketCode As String)

      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MarketCode As String)")

      Me.Filter.Reset()
      Me.Filter.Add("OrganizationId", OrganizationId)
      Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
      Me.Filter.Add("MarketCode", MarketCode)

      Me.Fill()
    End Sub

    ''' <summary>
    ''' Returns Count - 1 after the base add. For example, a collection of 3 grows to 4 and 3 is
    ''' returned, which is the new item's index when the base appends at the end.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As MarketingInfo.MarketingMarketMaster) As Integer
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MarketingInfo.MarketingMarketMaster)")
      MyBase.Add(Item)
      Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Lets the base collection create and add a new item, then casts it to the typed item class.
    ''' </summary>
    Public Overridable Shadows Function Add() As MarketingMarketMaster
      _logger.Debug(Me.BusinessContext, "Executing Add()")
      Return DirectCast(MyBase.Add(), MarketingMarketMaster)
    End Function

    ''' <summary>
    ''' Removal is handled entirely by the base collection; this overload only adds logging and a
    ''' typed parameter.
    ''' </summary>
    Public Overridable Sub Remove(ByVal Item As MarketingMarketMaster)
      _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MarketingInfo.MarketingMarketMaster)")
      MyBase.Remove(Item)
    End Sub


    ''' <summary>
    ''' Arguments that are Nothing or empty both fall back to the defaults: the full type name of
    ''' _List for the schema name and a fixed caption for the items.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
      Dim propItem As Milerel.API.Core.PropertyInfo
      Dim sch As New Schema

      If Not String.IsNullOrEmpty(strFullName) Then
        sch.Name = strFullName
      Else
        sch.Name = Me._List.FullName
      End If

      If Not String.IsNullOrEmpty(strItemCaption) Then
        sch.ItemCaption = strItemCaption
      Else
        sch.ItemCaption = "Marketing Market Master"
      End If

      ' Binds the schema to the MKT_MARKET_MASTER table as a table object and turns on the primary
      ' search group.
      sch.TableName = "MKT_MARKET_MASTER"
      sch.UsePrimarySearchGroup = True
      sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table

      ' Every property is built the same way. A typed PropertyInfo is created, shared column
      ' settings are set through a ValuePropertyInfo cast, type-specific limits are set through a
      ' second cast, and the result is added to sch. Only the three key fields get a KeyPosition.
      propItem = New StringValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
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
        .AccessModifier = AccessModifiers.Public
      End With

      ' Organization codes allow 0 to 8 characters, and the upper-case capitalization rule is
      ' applied to them.
      With DirectCast(propItem, StringValuePropertyInfo)
        .MinLength = 0
        .MaxLength = 8
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      sch.Add(propItem)

      propItem = New StringValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "OrganizationUnitId"
        .ColumnName = "ORG_UNIT_ID"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Organization Unit Id"
        .IsValueType = True
        ' Key position 2 places the organization unit after the organization in the composite key.
        .KeyPosition = 2
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = AccessModifiers.Public
      End With

      With DirectCast(propItem, StringValuePropertyInfo)
        .MinLength = 0
        .MaxLength = 8
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      sch.Add(propItem)

      propItem = New StringValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "MarketCode"
        .ColumnName = "MARKET_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Market Code"
        .IsValueType = True
        ' Market code completes the three-part key and allows up to 24 characters, three times the
        ' length of the organization fields.
        .KeyPosition = 3
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
      End With

      With DirectCast(propItem, StringValuePropertyInfo)
        .MinLength = 0
        .MaxLength = 24
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      sch.Add(propItem)

      propItem = New StringValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "Description"
        .ColumnName = "DESCRIPTION"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Description"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "LONG_DESCRIPTION"
        .AccessModifier = AccessModifiers.Public
      End With

      ' Description is also under the upper-case capitalization rule, like the code fields, even
      ' though it allows up to 255 characters.
      With DirectCast(propItem, StringValuePropertyInfo)
        .MinLength = 0
        .MaxLength = 255
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      sch.Add(propItem)

      ' The date columns from this one on (MarketDate, ValidFrom, ValidTo, ChangedOn) set no extra
      ' limits; only AddedOn below gets a default.
      propItem = New DateValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "MarketDate"
        .ColumnName = "MARKET_DATE"
        .Type = GetType(Date)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Market Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Public
      End With

      sch.Add(propItem)

      propItem = New StringValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "AgencyMasterCustomer"
        .ColumnName = "AGENCY_MAST_CUST"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Agency Master Customer"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CUSTOMER_ID"
        .AccessModifier = AccessModifiers.Public
      End With

      With DirectCast(propItem, StringValuePropertyInfo)
        .MinLength = 0
        ' The maximum length is not fixed here. It is read when the schema is built from the
        ' cached application parameter CUS / CUSTOMER_ID_LENGTH, using a new BusinessContext. CInt
        ' throws InvalidCastException if the parameter value is not numeric.
        .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      sch.Add(propItem)

      propItem = New IntegerValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "AgencySubcustomer"
        .ColumnName = "AGENCY_SUB_CUST"
        .Type = GetType(Integer)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Agency Subcustomer"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUB_SEQUENCE"
        .AccessModifier = AccessModifiers.Public
      End With

      ' Subcustomer numbers are limited to the range 0 through 999.
      With DirectCast(propItem, IntegerValuePropertyInfo)
        .MinValue = 0
        .MaxValue = 999

      End With
      sch.Add(propItem)

      propItem = New DecimalValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "MarketingCost"
        .ColumnName = "MARKETING_COST"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Marketing Cost"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
        .AccessModifier = AccessModifiers.Public
      End With

      ' The limits allow 13 integer digits and 2 decimal places in either sign.
      With DirectCast(propItem, DecimalValuePropertyInfo)
        .MinValue = -9999999999999.99D
        .MaxValue = 9999999999999.99D

      End With
      sch.Add(propItem)

      propItem = New BooleanValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "ActiveFlag"
        .ColumnName = "ACTIVE_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Active Flag"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = AccessModifiers.Public
      End With

      ' New rows start active by default.
      With DirectCast(propItem, BooleanValuePropertyInfo)
        .DefaultValue = True

      End With
      sch.Add(propItem)

      propItem = New DateValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "ValidFrom"
        .ColumnName = "VALID_FROM"
        .Type = GetType(Date)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Valid From"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Public
      End With

      sch.Add(propItem)

      propItem = New DateValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "ValidTo"
        .ColumnName = "VALID_TO"
        .Type = GetType(Date)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Valid To"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Public
      End With

      sch.Add(propItem)

      propItem = New StringValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "AddedBy"
        .ColumnName = "ADDOPER"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Added By"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = AccessModifiers.Public
      End With

      With DirectCast(propItem, StringValuePropertyInfo)
        .MinLength = 0
        .MaxLength = 20
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      sch.Add(propItem)

      propItem = New DateValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "AddedOn"
        .ColumnName = "ADDDATE"
        .Type = GetType(Date)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Added On"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Public
      End With

      ' The default is App.ServerDateTime with its time part removed, read once when the schema is
      ' built. A server time of 14:30 gives midnight of that same day.
      With DirectCast(propItem, DateValuePropertyInfo)
        .DefaultValue = App.ServerDateTime.Date

      End With
      sch.Add(propItem)

      propItem = New StringValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "ChangedBy"
        .ColumnName = "MODOPER"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Changed By"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = AccessModifiers.Public
      End With

      With DirectCast(propItem, StringValuePropertyInfo)
        .MinLength = 0
        .MaxLength = 20
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      sch.Add(propItem)

      propItem = New DateValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "ChangedOn"
        .ColumnName = "MODDATE"
        .Type = GetType(Date)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Changed On"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Public
      End With

      sch.Add(propItem)

      propItem = New LongValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "ConcurrencyId"
        .ColumnName = "CONCURRENCY_ID"
        .Type = GetType(Long)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Concurrency Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CONCURRENCY_ID"
        .AccessModifier = AccessModifiers.Public
      End With

      ' Concurrency values start at 0 and may range from 0 to 999999999999, which is twelve nines.
      With DirectCast(propItem, LongValuePropertyInfo)
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 999999999999

      End With
      sch.Add(propItem)

      propItem = New BooleanValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "QualifiesForFreeShippingFlag"
        .ColumnName = "QUALIFIES_FOR_FREE_SHIPPING_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Qualifies For Free Shipping Flag"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = AccessModifiers.Public
      End With

      ' New rows do not qualify for free shipping unless this flag is set.
      With DirectCast(propItem, BooleanValuePropertyInfo)
        .DefaultValue = False

      End With
      sch.Add(propItem)

      propItem = New StringValuePropertyInfo
      With DirectCast(propItem, ValuePropertyInfo)
        .Name = "FreeShippingId"
        .ColumnName = "FREE_SHIPPING_ID"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Free Shipping Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = AccessModifiers.Public
      End With

      With DirectCast(propItem, StringValuePropertyInfo)
        .MinLength = 0
        ' The free shipping id allows up to 8000 characters and is still upper-cased.
        .MaxLength = 8000
        .Capitalization = CapitalizationRuleEnum.UpperCase
      End With
      sch.Add(propItem)

      ' The three code properties are looked up through AppCodeLookup. Each one is given a
      ' Subsystem parameter of MKT and a Type parameter naming its code list: CAMPAIGN here, then
      ' DEPARTMENT and PROMOTION below.
      propItem = New CodePropertyInfo
      With DirectCast(propItem, CodePropertyInfo)
        .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppCodeLookup"
        .Name = "CampaignCode"
        .ColumnName = "CAMPAIGN_CODE"

        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
        .Caption = "Campaign Code"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public

        .Parameters.Add(New CodeParameter("Subsystem", "MKT", False))
        .Parameters.Add(New CodeParameter("Type", "CAMPAIGN", False))

      End With
      sch.Add(propItem)

      propItem = New CodePropertyInfo
      With DirectCast(propItem, CodePropertyInfo)
        .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppCodeLookup"
        .Name = "DepartmentCode"
        .ColumnName = "DEPARTMENT_CODE"

        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
        .Caption = "Department Code"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public

        .Parameters.Add(New CodeParameter("Subsystem", "MKT", False))
        .Parameters.Add(New CodeParameter("Type", "DEPARTMENT", False))

      End With
      sch.Add(propItem)

      propItem = New CodePropertyInfo
      With DirectCast(propItem, CodePropertyInfo)
        .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppCodeLookup"
        .Name = "PromotionCode"
        .ColumnName = "PROMOTION_CODE"

        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
        .Caption = "Promotion Code"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public

        .Parameters.Add(New CodeParameter("Subsystem", "MKT", False))
        .Parameters.Add(New CodeParameter("Type", "PROMOTION", False))

      End With
      sch.Add(propItem)

      ' Details is a child list of MarketingMarketDetails with a cascading relationship. Each
      ' RelationshipPair links one of the three key properties to the property of the same name on
      ' the detail items, with Copy propagation, so the child join depends on these key names
      ' staying in step.
      propItem = New ListPropertyInfo
      With DirectCast(propItem, ListPropertyInfo)
        .Name = "Details"
        .Type = GetType(MarketingMarketDetails)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
        .Caption = "Details"
        .IsValueType = False
        .AccessModifier = AccessModifiers.Public
        .Relationship.TargetCollectionInterface = GetType(MarketingMarketDetails)
        .Relationship.MinOccurs = 0
        .Relationship.MaxOccurs = 0
        .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
        .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
        .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
        .Relationship.Add(New RelationshipPair("MarketCode", "MarketCode", True, ValuePropogationFlags.Copy))

      End With
      sch.Add(propItem)

      ' The schema is registered only after every property has been added to it.
      Me.Schemas.Add(sch)
      _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Resolves the concrete item type through App. If that type, or a base type through
    ''' FlattenHierarchy, exposes a public static PropertyDescriptors method, that method is invoked
    ''' with no arguments. Otherwise the descriptors come from TypeDescriptor.GetProperties on the
    ''' concrete type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
      Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(MarketingMarketMaster))
      Dim method As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
      If method Is Nothing Then
        Return System.ComponentModel.TypeDescriptor.GetProperties(type)
      Else
        Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
      End If
    End Function

  End Class
End Namespace
