' Describes and exposes a bindable collection of subscription audit new-renewal rows kept in the
' SUB_AUDIT_NEW_RENEW table. InitializeClass maps the list and item interfaces to their concrete
' API types through the global application object. InitializeSchema builds the column map the base
' collection works from: names, columns, types, lengths, numeric ranges, the single key and the
' code lookups. Callers load rows through the base Fill, or through Fill(Long), which narrows the
' shared Filter to one key. They then read rows through the typed indexer, Find/FindAll over
' Expand, and typed Add/Remove wrappers. Most public members only log and then delegate to
' BusinessObjectCollection, so their actual behaviour lives in the base class.
Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.Common.Core

Namespace SubscriptionInfo

''' <summary>
''' Bindable and ListBindable mark the collection for data-binding designers. Serializable, together
''' with the SerializationInfo constructor below, lets the runtime serialize and restore instances.
''' </summary>
<Serializable(), _
 Description("SubscriptionAuditNewRenewals"), _
 Bindable(True), _
 ListBindable(True)> _
Public Class SubscriptionAuditNewRenewals
   Inherits BusinessObjectCollection

   ''' <summary>
   ''' One logger is shared by every instance. Each public member writes a Debug entry when called,
   ''' so a trace shows exactly which overload ran.
   ''' </summary>
   Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region " Constructors "
   Public Sub New()
      MyBase.New()
   End Sub

   ''' <summary>
   ''' The user, organization and organization unit identifiers pass to the base unchanged; this
   ''' class keeps no copy of them.
   ''' </summary>
   Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
   End Sub

   ''' <summary>
   ''' A name given here survives InitializeClass, which only assigns the default name when Name is
   ''' empty.
   ''' </summary>
   Public Sub New(ByVal Name As String, _
                  ByVal ParentObject As BusinessObject)
      MyBase.New(Name, ParentObject)
   End Sub

   ''' <summary>
   ''' This is the standard deserialization constructor signature. The runtime calls it with the
   ''' stored state, and restoring that state is left entirely to the base.
   ''' </summary>
   Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
   End Sub

   ''' <summary>
   ''' Sets the name, namespace and the four type fields. _List and _Item hold the declared
   ''' interface types, while _ListType and _ItemType hold whatever types [Global].App maps those
   ''' interfaces to, so both the declared and the resolved type are available to the base class.
   ''' </summary>
   Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")

      ' This only defaults the name. A name already supplied, for example through the (Name,
      ' ParentObject) constructor, is kept.
      If Me.Name.Length = 0 Then
         Me.Name = "SubscriptionAuditNewRenewals"
      End If

      Me.MilerelNamespace = NamespaceEnum.SubscriptionInfo
      _List = GetType(SubscriptionAuditNewRenewals)
      _ListType = [Global].App.GetAPITypeForInterface(_List)
      _Item = GetType(SubscriptionInfo.SubscriptionAuditNewRenewal)
      _ItemType = [Global].App.GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
   End Sub

#End Region

   ''' <summary>
   ''' This typed indexer hides the base one. An out-of-range index returns Nothing instead of
   ''' throwing: with Count 3, indexes 0 to 2 return items, while 3 or -1 return Nothing. Callers
   ''' must therefore test for Nothing. The CType conversion throws if the stored element is not a
   ''' SubscriptionAuditNewRenewal.
   ''' </summary>
   Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionInfo.SubscriptionAuditNewRenewal
      Get
         If nIndex >= 0 And nIndex < MyBase.Count Then
            Return CType(MyBase.Item(nIndex), SubscriptionInfo.SubscriptionAuditNewRenewal)
         Else
            Return Nothing
         End If
      End Get
   End Property

#Region " Find and FindAll "

   ''' <summary>
   ''' Returns the first item the predicate accepts, or Nothing when none does. It searches the
   ''' collection returned by Expand, not just the items currently in this list.
   ''' </summary>
   Public Shadows Function Find(ByVal Match As Predicate(Of SubscriptionInfo.SubscriptionAuditNewRenewal)) As SubscriptionInfo.SubscriptionAuditNewRenewal
      _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionAuditNewRenewal))")

      ' A Nothing predicate is rejected before Expand runs, so the exception names the argument
      ' and no expansion work is done.
      If Match Is Nothing Then Throw New ArgumentNullException("Match")

      Return Me.Expand.Cast(Of SubscriptionAuditNewRenewal).Where(Function(obj) Match(obj)).FirstOrDefault
   End Function

   ''' <summary>
   ''' Runs the same search as Find but collects every match into a new List. When nothing matches,
   ''' the result is an empty list rather than Nothing, because ToList always builds a list.
   ''' </summary>
   Public Shadows Function FindAll(ByVal Match As Predicate(Of SubscriptionInfo.SubscriptionAuditNewRenewal)) As List(Of SubscriptionInfo.SubscriptionAuditNewRenewal)
      _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionAuditNewRenewal))")

      If Match Is Nothing Then Throw New ArgumentNullException("Match")

      Return Me.Expand.Cast(Of SubscriptionAuditNewRenewal).Where(Function(obj) Match(obj)).ToList
   End Function

   ''' <summary>
   ''' The three Expand overloads only log and return the base result typed as this collection, so
   ''' callers can chain the typed Find, FindAll and Item members without casting.
   ''' </summary>
   Public Shadows Function Expand() As SubscriptionInfo.SubscriptionAuditNewRenewals
      _logger.Debug(Me.BusinessContext, "Executing Expand()")

      Return MyBase.Expand()
   End Function

   ''' <summary>
   ''' The filter passes straight to the base; how it combines with the collection's own Filter is
   ''' decided there.
   ''' </summary>
   Public Shadows Function Expand(ByVal newFilter As Filter) As SubscriptionInfo.SubscriptionAuditNewRenewals
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

      Return MyBase.Expand(newFilter)
   End Function

   ''' <summary>
   ''' The append flag passes through unchanged, and its effect is decided by the base Expand.
   ''' </summary>
   Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionInfo.SubscriptionAuditNewRenewals
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

      Return MyBase.Expand(newFilter, append)
   End Function

   ''' <summary>
   ''' Loads rows by key. Reset clears any criteria left from an earlier Fill or from caller setup,
   ''' so the query carries exactly one criterion, on SubAuditNewRenewalId, the schema's only key
   ''' property. For example, Fill(42) after a filter on OrderNumber loads by 42 alone.
   ''' </summary>
   Public Overridable Overloads Sub Fill(ByVal SubAuditNewRenewalId As Long)
      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal SubAuditNewRenewalId As Long)")
      Me.Filter.Reset()
      Me.Filter.Add("SubAuditNewRenewalId", SubAuditNewRenewalId)
      ' The parameterless base Fill runs the query using the filter built on the two lines above,
      ' so those steps must come first.
      Me.Fill()
   End Sub

#End Region

#Region " Add and Remove "
   ''' <summary>
   ''' Returns Count - 1, read after the base add, which is the last position in the list: adding to
   ''' a collection of 2 items returns 2.
   ''' </summary>
   Public Overridable Shadows Function Add(ByVal Item As SubscriptionInfo.SubscriptionAuditNewRenewal) As Integer
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionAuditNewRenewal)")

      MyBase.Add(Item)
      Return (MyBase.Count - 1)
   End Function

   ''' <summary>
   ''' Lets the base create and add a new item, then returns it typed as SubscriptionAuditNewRenewal
   ''' so its properties are reachable without a cast.
   ''' </summary>
   Public Overridable Shadows Function Add() As SubscriptionInfo.SubscriptionAuditNewRenewal
      _logger.Debug(Me.BusinessContext, "Executing Add()")

      Return MyBase.Add()
   End Function

   ''' <summary>
   ''' A typed pass-through. What happens for an item not in the collection is decided by the base
   ''' Remove.
   ''' </summary>
   Public Overridable Shadows Sub Remove(ByVal Item As SubscriptionInfo.SubscriptionAuditNewRenewal)
      _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionAuditNewRenewal)")

      MyBase.Remove(Item)
   End Sub
#End Region

#Region " Initialize Schema "

   ''' <summary>
   ''' Builds the one schema for this collection and registers it in Schemas. Both arguments are
   ''' optional, and an empty or Nothing value falls back to a default. Calling with no arguments
   ''' gives the name _List.FullName and the caption "Subscription Audit New Renewal".
   ''' </summary>
   Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", _
                                            Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")

      Dim objSchema As New Schema
      If Not String.IsNullOrEmpty(strFullName) Then
         objSchema.Name = strFullName
      Else
         ' Depends on _List, which InitializeClass sets. If _List were still Nothing here, reading
         ' FullName would throw.
         objSchema.Name = Me._List.FullName
      End If

      If Not String.IsNullOrEmpty(strItemCaption) Then
         objSchema.ItemCaption = strItemCaption
      Else
         objSchema.ItemCaption = "Subscription Audit New Renewal"
      End If
      ' Every property added below maps to a column of this table. DatabaseObjectType records that
      ' the source is a table.
      objSchema.TableName = "SUB_AUDIT_NEW_RENEW"
      objSchema.UsePrimarySearchGroup = True
      objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

      ' Each With block describes one property: Name is the item property, ColumnName the table
      ' column, Type the .NET type and TypeRef a named column type. String blocks bound the
      ' length, here 0 to 20 characters.
      Dim AddedByPropertyInfo = New StringValuePropertyInfo
      With AddedByPropertyInfo
         .Name = "AddedBy"
         .ColumnName = "ADDOPER"
         .Type = GetType(String)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Added by"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "USER_ID"
         .AccessModifier = AccessModifiers.Public
         .MinLength = 0
         .MaxLength = 20
      End With
      objSchema.Add(AddedByPropertyInfo)

      ' AddedBy and AddedOn set IsRequired. The date blocks carry no length or range limits.
      Dim AddedOnPropertyInfo = New DateValuePropertyInfo
      With AddedOnPropertyInfo
         .Name = "AddedOn"
         .ColumnName = "ADDDATE"
         .Type = GetType(Date)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Added on"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "datetime"
         .AccessModifier = AccessModifiers.Public
      End With
      objSchema.Add(AddedOnPropertyInfo)

      ' ChangedBy and ChangedOn do not set IsRequired, and neither do CycleBeginDate,
      ' CycleEndDate, NewRenewalFlag and RenewalDate further down. Every other value property in
      ' this schema is marked required.
      Dim ChangedByPropertyInfo = New StringValuePropertyInfo
      With ChangedByPropertyInfo
         .Name = "ChangedBy"
         .ColumnName = "MODOPER"
         .Type = GetType(String)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Modified by"
         .IsValueType = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "USER_ID"
         .AccessModifier = AccessModifiers.Public
         .MinLength = 0
         .MaxLength = 20
      End With
      objSchema.Add(ChangedByPropertyInfo)

      Dim ChangedOnPropertyInfo = New DateValuePropertyInfo
      With ChangedOnPropertyInfo
         .Name = "ChangedOn"
         .ColumnName = "MODDATE"
         .Type = GetType(Date)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Modified on"
         .IsValueType = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "datetime"
         .AccessModifier = AccessModifiers.Public
      End With
      objSchema.Add(ChangedOnPropertyInfo)

      ' ConcurrencyId defaults to 0 and allows up to twelve digits either side of zero.
      Dim ConcurrencyIdPropertyInfo = New LongValuePropertyInfo
      With ConcurrencyIdPropertyInfo
         .Name = "ConcurrencyId"
         .ColumnName = "CONCURRENCY_ID"
         .Type = GetType(Long)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Concurrency ID"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "CONCURRENCY_ID"
         .AccessModifier = AccessModifiers.Public
         .DefaultValue = 0
         .MinValue = -999999999999
         .MaxValue = 999999999999
      End With
      objSchema.Add(ConcurrencyIdPropertyInfo)

      Dim CycleBeginDatePropertyInfo = New DateValuePropertyInfo
      With CycleBeginDatePropertyInfo
         .Name = "CycleBeginDate"
         .ColumnName = "CYCLE_BEGIN_DATE"
         .Type = GetType(Date)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Begin Date"
         .IsValueType = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "datetime"
         .AccessModifier = AccessModifiers.Public
      End With
      objSchema.Add(CycleBeginDatePropertyInfo)


      ' The end date has no declared relation to CycleBeginDate, so no ordering between the two
      ' dates is enforced in this schema.
      Dim CycleEndDatePropertyInfo = New DateValuePropertyInfo
      With CycleEndDatePropertyInfo
         .Name = "CycleEndDate"
         .ColumnName = "CYCLE_END_DATE"
         .Type = GetType(Date)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "End Date"
         .IsValueType = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "datetime"
         .AccessModifier = AccessModifiers.Public
      End With
      objSchema.Add(CycleEndDatePropertyInfo)


      Dim IssueDatePropertyInfo = New DateValuePropertyInfo
      With IssueDatePropertyInfo
         .Name = "IssueDate"
         .ColumnName = "ISSUE_DATE"
         .Type = GetType(Date)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Issue Date"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "datetime"
         .AccessModifier = AccessModifiers.Public
      End With
      objSchema.Add(IssueDatePropertyInfo)

      ' Issues, Length and OrderLineNumber are all Decimal properties limited to the range -999 to
      ' 999, so a value of 1000 falls outside the declared range.
      Dim IssuesPropertyInfo = New DecimalValuePropertyInfo
      With IssuesPropertyInfo
         .Name = "Issues"
         .ColumnName = "ISSUES"
         .Type = GetType(Decimal)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Issues"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "numeric"
         .AccessModifier = AccessModifiers.Public
         .MinValue = -999
         .MaxValue = 999
      End With
      objSchema.Add(IssuesPropertyInfo)

      Dim LengthPropertyInfo = New DecimalValuePropertyInfo
      With LengthPropertyInfo
         .Name = "Length"
         .ColumnName = "LENGTH"
         .Type = GetType(Decimal)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Length"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "numeric"
         .AccessModifier = AccessModifiers.Public
         .MinValue = -999
         .MaxValue = 999
      End With
      objSchema.Add(LengthPropertyInfo)

      ' This Boolean property maps a column whose TypeRef is YES_NO. How values convert between
      ' the two is left to the property info type.
      Dim NewRenewalFlagPropertyInfo = New BooleanValuePropertyInfo
      With NewRenewalFlagPropertyInfo
         .Name = "NewRenewalFlag"
         .ColumnName = "NEW_RENEW_FLAG"
         .Type = GetType(Boolean)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "New Renewal"
         .IsValueType = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "YES_NO"
         .AccessModifier = AccessModifiers.Public
      End With
      objSchema.Add(NewRenewalFlagPropertyInfo)

      Dim OrderDatePropertyInfo = New DateValuePropertyInfo
      With OrderDatePropertyInfo
         .Name = "OrderDate"
         .ColumnName = "ORDER_DATE"
         .Type = GetType(Date)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Order Date"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "datetime"
         .AccessModifier = AccessModifiers.Public
      End With
      objSchema.Add(OrderDatePropertyInfo)

      Dim OrderLineNumberPropertyInfo = New DecimalValuePropertyInfo
      With OrderLineNumberPropertyInfo
         .Name = "OrderLineNumber"
         .ColumnName = "ORDER_LINE_NO"
         .Type = GetType(Decimal)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Line"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "numeric"
         .AccessModifier = AccessModifiers.Public
         .MinValue = -999
         .MaxValue = 999
      End With
      objSchema.Add(OrderLineNumberPropertyInfo)

      ' OrderNumber is limited to 10 characters, shorter than the 24 allowed for the product and
      ' rate-structure strings.
      Dim OrderNumberPropertyInfo = New StringValuePropertyInfo
      With OrderNumberPropertyInfo
         .Name = "OrderNumber"
         .ColumnName = "ORDER_NO"
         .Type = GetType(String)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Order Number"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "ORDER_NO"
         .AccessModifier = AccessModifiers.Public
         .MinLength = 0
         .MaxLength = 10
      End With
      objSchema.Add(OrderNumberPropertyInfo)

      ' OrderQuantity is a Long, but its declared range is only ten digits either side of zero,
      ' which is far narrower than the Long type itself.
      Dim OrderQuantityPropertyInfo = New LongValuePropertyInfo
      With OrderQuantityPropertyInfo
         .Name = "OrderQuantity"
         .ColumnName = "ORDER_QTY"
         .Type = GetType(Long)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Quantity"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "QUANTITY"
         .AccessModifier = AccessModifiers.Public
         .MinValue = -9999999999
         .MaxValue = 9999999999
      End With
      objSchema.Add(OrderQuantityPropertyInfo)

      ' OrganizationId and OrganizationUnitId share the ORG TypeRef and the same 8-character
      ' limit.
      Dim OrganizationIdPropertyInfo = New StringValuePropertyInfo
      With OrganizationIdPropertyInfo
         .Name = "OrganizationId"
         .ColumnName = "ORG_ID"
         .Type = GetType(String)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Organization"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "ORG"
         .AccessModifier = AccessModifiers.Public
         .MinLength = 0
         .MaxLength = 8
      End With
      objSchema.Add(OrganizationIdPropertyInfo)

      Dim OrganizationUnitIdPropertyInfo = New StringValuePropertyInfo
      With OrganizationUnitIdPropertyInfo
         .Name = "OrganizationUnitId"
         .ColumnName = "ORG_UNIT_ID"
         .Type = GetType(String)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Org Unit"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "ORG"
         .AccessModifier = AccessModifiers.Public
         .MinLength = 0
         .MaxLength = 8
      End With
      objSchema.Add(OrganizationUnitIdPropertyInfo)

      ' ParentProduct and ProductCode share the PRODUCT_CODE TypeRef and the same 24-character
      ' limit.
      Dim ParentProductPropertyInfo = New StringValuePropertyInfo
      With ParentProductPropertyInfo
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
      objSchema.Add(ParentProductPropertyInfo)

      ' The bounds use Decimal literals (D suffix), so the two fraction digits are held exactly.
      ' The allowed range is -9999999999.99 to 9999999999.99.
      Dim PricePropertyInfo = New DecimalValuePropertyInfo
      With PricePropertyInfo
         .Name = "Price"
         .ColumnName = "PRICE"
         .Type = GetType(Decimal)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Price"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "PRICE"
         .AccessModifier = AccessModifiers.Public
         .MinValue = -9999999999.99D
         .MaxValue = 9999999999.99D
      End With
      objSchema.Add(PricePropertyInfo)

      Dim ProductCodePropertyInfo = New StringValuePropertyInfo
      With ProductCodePropertyInfo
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
      objSchema.Add(ProductCodePropertyInfo)

      ' RateStructure is a plain string property, whereas RateCode below is a looked-up code
      ' property.
      Dim RateStructurePropertyInfo = New StringValuePropertyInfo
      With RateStructurePropertyInfo
         .Name = "RateStructure"
         .ColumnName = "RATE_STRUCTURE"
         .Type = GetType(String)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Rate Structure"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "CODE_TYPE"
         .AccessModifier = AccessModifiers.Public
         .MinLength = 0
         .MaxLength = 24
      End With
      objSchema.Add(RateStructurePropertyInfo)

      Dim RenewalDatePropertyInfo = New DateValuePropertyInfo
      With RenewalDatePropertyInfo
         .Name = "RenewalDate"
         .ColumnName = "RENEWAL_DATE"
         .Type = GetType(Date)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Renewal Date"
         .IsValueType = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "datetime"
         .AccessModifier = AccessModifiers.Public
      End With
      objSchema.Add(RenewalDatePropertyInfo)

      ' This is the only property with KeyPosition set, so it forms the whole key. Fill(Long)
      ' filters on this same name, so renaming one without the other breaks that lookup.
      Dim SubAuditNewRenewalIdPropertyInfo = New LongValuePropertyInfo
      With SubAuditNewRenewalIdPropertyInfo
         .Name = "SubAuditNewRenewalId"
         .ColumnName = "SUB_AUDIT_NEW_RENEW_ID"
         .Type = GetType(Long)
         .PropertyType = PropertyTypeEnum.Value
         .Caption = "Audit New Renewal ID"
         .IsValueType = True
         .IsRequired = True
         .KeyPosition = 1
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "NUMERIC_ID"
         .AccessModifier = AccessModifiers.Public
         .MinValue = -999999999999
         .MaxValue = 999999999999
      End With
      objSchema.Add(SubAuditNewRenewalIdPropertyInfo)

      ' Each code property resolves its values through the lookup named AppCodeLookup, passing
      ' Subsystem "SUB" and a Type that selects the code list, here AUDIT_AGENCY. The six code
      ' blocks differ only in Name, ColumnName, Caption and that Type value.
      Dim AuditAgencyCodePropertyInfo = New CodePropertyInfo
      With AuditAgencyCodePropertyInfo
         .LookupType = Core.LookupEnums.LookupConfigType.LookupName
         .LookupName = "AppCodeLookup"
         .Name = "AuditAgencyCode"
         .ColumnName = "AUDIT_AGENCY_CODE"
         .Type = GetType(String)
         .PropertyType = PropertyTypeEnum.Code
         .Caption = "Audit Agency"
         .IsValueType = True
         .IsRequired = True
         .Unicode = False
         .TypeRef = "CODE_CODE"
         .AccessModifier = AccessModifiers.Public
         .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
         .Parameters.Add(New CodeParameter("Type", "AUDIT_AGENCY", False))
      End With
      objSchema.Add(AuditAgencyCodePropertyInfo)

      ' Same lookup pattern, with the Type parameter HOW_ORDERED.
      Dim HowOrderedCodePropertyInfo = New CodePropertyInfo
      With HowOrderedCodePropertyInfo
         .LookupType = Core.LookupEnums.LookupConfigType.LookupName
         .LookupName = "AppCodeLookup"
         .Name = "HowOrderedCode"
         .ColumnName = "HOW_ORDERED_CODE"
         .Type = GetType(String)
         .PropertyType = PropertyTypeEnum.Code
         .Caption = "How Ordered"
         .IsValueType = True
         .IsRequired = True
         .Unicode = False
         .TypeRef = "CODE_CODE"
         .AccessModifier = AccessModifiers.Public
         .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
         .Parameters.Add(New CodeParameter("Type", "HOW_ORDERED", False))
      End With
      objSchema.Add(HowOrderedCodePropertyInfo)

      ' Same lookup pattern, with the Type parameter INCENTIVE.
      Dim IncentiveCodePropertyInfo = New CodePropertyInfo
      With IncentiveCodePropertyInfo
         .LookupType = Core.LookupEnums.LookupConfigType.LookupName
         .LookupName = "AppCodeLookup"
         .Name = "IncentiveCode"
         .ColumnName = "INCENTIVE_CODE"
         .Type = GetType(String)
         .PropertyType = PropertyTypeEnum.Code
         .Caption = "Incentive"
         .IsValueType = True
         .IsRequired = True
         .Unicode = False
         .TypeRef = "CODE_CODE"
         .AccessModifier = AccessModifiers.Public
         .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
         .Parameters.Add(New CodeParameter("Type", "INCENTIVE", False))
      End With
      objSchema.Add(IncentiveCodePropertyInfo)

      ' Same lookup pattern, with the Type parameter MBR_SUB. The caption does not follow the
      ' property name.
      Dim MembershipSubCodePropertyInfo = New CodePropertyInfo
      With MembershipSubCodePropertyInfo
         .LookupType = Core.LookupEnums.LookupConfigType.LookupName
         .LookupName = "AppCodeLookup"
         .Name = "MembershipSubCode"
         .ColumnName = "MBR_SUB_CODE"
         .Type = GetType(String)
         .PropertyType = PropertyTypeEnum.Code
         .Caption = "Member Subscription Product"
         .IsValueType = True
         .IsRequired = True
         .Unicode = False
         .TypeRef = "CODE_CODE"
         .AccessModifier = AccessModifiers.Public
         .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
         .Parameters.Add(New CodeParameter("Type", "MBR_SUB", False))
      End With
      objSchema.Add(MembershipSubCodePropertyInfo)

      ' Same lookup pattern, with the Type parameter QUALIFICATION.
      Dim QualificationCodePropertyInfo = New CodePropertyInfo
      With QualificationCodePropertyInfo
         .LookupType = Core.LookupEnums.LookupConfigType.LookupName
         .LookupName = "AppCodeLookup"
         .Name = "QualificationCode"
         .ColumnName = "QUALIFICATION_CODE"
         .Type = GetType(String)
         .PropertyType = PropertyTypeEnum.Code
         .Caption = "Qualification Type"
         .IsValueType = True
         .IsRequired = True
         .Unicode = False
         .TypeRef = "CODE_CODE"
         .AccessModifier = AccessModifiers.Public
         .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
         .Parameters.Add(New CodeParameter("Type", "QUALIFICATION", False))
      End With
      objSchema.Add(QualificationCodePropertyInfo)

      ' Same lookup pattern, with the Type parameter RATE.
      Dim RateCodePropertyInfo = New CodePropertyInfo
      With RateCodePropertyInfo
         .LookupType = Core.LookupEnums.LookupConfigType.LookupName
         .LookupName = "AppCodeLookup"
         .Name = "RateCode"
         .ColumnName = "RATE_CODE"
         .Type = GetType(String)
         .PropertyType = PropertyTypeEnum.Code
         .Caption = "Rate Code"
         .IsValueType = True
         .IsRequired = True
         .Unicode = False
         .TypeRef = "CODE_CODE"
         .AccessModifier = AccessModifiers.Public
         .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
         .Parameters.Add(New CodeParameter("Type", "RATE", False))
      End With
      objSchema.Add(RateCodePropertyInfo)

      ' The schema takes effect only once it is added here. A property info built above but never
      ' passed to objSchema.Add would not be part of it.
      Me.Schemas.Add(objSchema)
      _logger.Debug("Exiting InitializeSchema")
   End Sub

   ''' <summary>
   ''' Shared, so binding code can get the column descriptors without an instance. It first resolves
   ''' the item interface to its API type, exactly as InitializeClass does for _ItemType.
   ''' </summary>
   Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
      ' If Item type has a custom PropertyDescriptors function then call it
      Dim typItem As System.Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.SubscriptionInfo.SubscriptionAuditNewRenewal))
      ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class of the
      ' resolved type be found as well.
      Dim miPropertyDescriptors As System.Reflection.MethodInfo = typItem.GetMethod("PropertyDescriptors", Global.System.Reflection.BindingFlags.Static Or Global.System.Reflection.BindingFlags.Public Or Global.System.Reflection.BindingFlags.FlattenHierarchy)
      If miPropertyDescriptors IsNot Nothing Then
         ' The target is Nothing because the method is static, and there are no arguments. The
         ' returned Object is converted to PropertyDescriptorCollection on return.
         Return miPropertyDescriptors.Invoke(Nothing, Nothing)
      End If

      ' Used only when no PropertyDescriptors method exists, so the result reflects the resolved
      ' type's own public properties.
      Return System.ComponentModel.TypeDescriptor.GetProperties(typItem)
   End Function

#End Region
End Class
End Namespace
