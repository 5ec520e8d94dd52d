' Provides a typed collection of membership rate subscription records stored in the
' MBR_RATE_SUBSCRIPTION table, built on BusinessObjectCollection. InitializeClass records the list
' and item types and resolves their concrete API types through [Global].App. InitializeSchema
' reads those types and builds a Schema that maps each property to its column, domain, caption,
' lookup and required or range rules, then registers it in Schemas. Fill(ID) narrows the
' collection's Filter to one key before loading. Find and FindAll run a caller's predicate in
' memory over the collection that Expand returns. The remaining members log and delegate to the
' base class under narrower types.
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.API.Core.Validation
Imports System.ComponentModel
Imports System.Linq

Namespace MembershipInfo
  ''' <summary>
  ''' Serializable works together with the SerializationInfo constructor below so instances can be
  ''' serialized, and the binding attributes expose the collection to list data binding.
  ''' </summary>
  <Serializable(), Description("MembershipRateSubscriptions"), ComponentModel.Bindable(True), ComponentModel.ListBindable(True)>
  Public Class MembershipRateSubscriptions
    Inherits Milerel.API.Core.BusinessObjectCollection


    ''' <summary>
    ''' One logger shared by every instance of the class; it only writes Debug traces of entry into
    ''' members.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' The base constructor performs setup, which includes the InitializeClass override below.
    ''' </summary>
    Public Sub New()
      MyBase.New
    End Sub

  ''' <summary>
  ''' Carries the user, organization and organization unit context into the base collection.
  ''' </summary>
  Public Sub New (ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
    MyBase.new(UserId, OrgId, OrgUnitId)
  End Sub

    ''' <summary>
    ''' Creates the collection as a named child of a parent business object; InitializeClass keeps
    ''' this name because it only fills in a name that is empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
      MyBase.new(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' The deserialization constructor required by the Serializable pattern; the base restores
    ''' state from info.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the identity the base collection needs: the default name, namespace, and declared and
    ''' resolved list and item types.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")

  ' Only an empty name is replaced, so a name already supplied is preserved.
  If Me.Name.Length = 0 Then Me.Name = "MembershipRateSubscriptions"
  Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MembershipInfo
  ' _List must be set before the next line resolves it and before InitializeSchema reads
  ' _List.FullName for the default schema name.
  _List = GetType(MembershipRateSubscriptions)
  ' _ListType and _ItemType hold the concrete types that [Global].App maps to the declared types;
  ' PropertyDescriptors resolves the item type the same way.
  _ListType = [Global].App.GetAPITypeForInterface(_List)
  _Item = GetType(MembershipRateSubscription)
  _ItemType = [Global].App.GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
    End Sub

    'Item with index as integer that return item of type MembershipRateSubscription
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As MembershipRateSubscription
      Get 
        ' An out-of-range index returns Nothing instead of throwing; with Count = 3, indexes 0 to
        ' 2 return items, while 3 or -1 return Nothing.
        If nIndex >= 0 And nIndex < Me.Count Then
          ' The base indexer's result is converted to MembershipRateSubscription on return.
          Return MyBase.Item(nIndex)
        Else
          Return Nothing
        End If
      End Get
    End Property

    'Find method using a Predicate(Of MembershipRateSubscription)
    Public Shadows Function Find(ByVal Match As Predicate(Of MembershipRateSubscription)) As MembershipRateSubscription
      _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MembershipRateSubscription))")
      ' A missing predicate is rejected before Expand runs, so bad input triggers no load.
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      ' The search runs over the collection returned by Expand, not directly over Me.
      Dim bop As MembershipRateSubscriptions = Me.Expand()
      ' Every element is cast, so an element of another type raises InvalidCastException. The
      ' first match is returned, or Nothing when nothing matches.
      Return (From obj As BusinessObject In bop Select CType(obj, MembershipRateSubscription)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

   'FindAll method using a Predicate(Of MembershipRateSubscription)
    Public Shadows Function FindAll(ByVal Match As Predicate(Of MembershipRateSubscription)) As List(Of MembershipRateSubscription)
      _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipRateSubscription))")
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      Dim bop As MembershipRateSubscriptions = Me.Expand()
      ' ToList builds a new list, so an empty list rather than Nothing comes back when nothing
      ' matches.
      Return (From obj As BusinessObject In bop Select CType(obj, MembershipRateSubscription)).Where(Function(obj) Match(obj)).ToList
    End Function

	''' <summary>
	''' The Expand overloads shadow the base versions only to narrow the return type to this
	''' collection; their behavior is the base's.
	''' </summary>
	Public Shadows Function Expand() As MembershipRateSubscriptions
      _logger.Debug(Me.BusinessContext, "Executing Expand()")
      Return MyBase.Expand()
    End Function

    Public Shadows Function Expand(newFilter As Milerel.API.Core.Filter) As MembershipRateSubscriptions
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
      Return MyBase.Expand(newFilter)
    End Function       

    ''' <summary>
    ''' The append flag is passed through unchanged to the base Expand.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As MembershipRateSubscriptions
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return MyBase.Expand(newFilter, append)
    End Function       

    ''' <summary>
    ''' Loads the single record whose key equals the given ID, using the key property declared in
    ''' InitializeSchema.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal MembershipRateSubscriptionID As Long)
      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MembershipRateSubscriptionID As Long)")
      ' Clearing the filter first means criteria left from earlier calls do not narrow or change
      ' this lookup.
      Filter.Reset()
      Filter.Add("MembershipRateSubscriptionID", MembershipRateSubscriptionID)
      ' The parameterless base Fill loads according to the Filter just set.
      Fill()
    End Sub

    ''' <summary>
    ''' Returns the position of the new item; with 2 items already present, Add stores the third and
    ''' returns 2.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As MembershipRateSubscription) As Integer
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipRateSubscription)")
      MyBase.Add(Item)
      ' This assumes the base Add appends at the end, so the new item's index is Count - 1.
      Return Me.Count - 1
    End Function

  ''' <summary>
  ''' The base creates the new item; it is returned typed as MembershipRateSubscription.
  ''' </summary>
  Public Overridable Overloads Function Add() As MembershipRateSubscription
    _logger.Debug(Me.BusinessContext, "Executing Add()")
    Return MyBase.Add()
  End Function

  Public Overridable Sub Remove(ByVal Item As MembershipRateSubscription)
    _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipRateSubscription)")
    MyBase.Remove(Item)
  End Sub

  ''' <summary>
  ''' Builds the column metadata for this collection. A non-empty strFullName or strItemCaption
  ''' overrides the defaults of _List.FullName and "Membership Rate Subscription", so
  ''' InitializeClass must have set _List first.
  ''' </summary>
  Protected Overrides Sub InitializeSchema(Optional strFullName As [String] = "", Optional strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
      'Initialize Schema for object MembershipRateSubscriptions
      Dim objSchema As Schema = New Schema()
      If Not String.IsNullOrEmpty(strFullName) Then
        objSchema.Name = strFullName
      Else
        objSchema.Name = _List.FullName
      End If
      If Not String.IsNullOrEmpty(strItemCaption) Then
        objSchema.ItemCaption = strItemCaption
      Else
        objSchema.ItemCaption = "Membership Rate Subscription"
      End If
      ' Ties the schema to its database table; the property infos below map property names to that
      ' table's columns.
      objSchema.TableName = "MBR_RATE_SUBSCRIPTION"
      objSchema.UsePrimarySearchGroup = True
      objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


   'Initialize Schema for BooleanValueProperty ActiveFlag
   Dim vpActiveFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
   ' Each property info pairs a property Name with a database ColumnName and a TypeRef domain;
   ' YES_NO marks the boolean flags.
   With vpActiveFlag         
      .Name = "ActiveFlag"
      .ColumnName = "ACTIVE_FLAG"
      .Type = GetType(Boolean)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Current"
      .IsValueType = True
      .IsNumberGeneratedUpfront = false
      .Unicode = False
      .TypeRef = "YES_NO"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    objSchema.Add(vpActiveFlag)


   'Initialize Schema for StringValueProperty AddedBy
   Dim vpAddedBy As New StringValuePropertyInfo()
   With vpAddedBy
      .Name = "AddedBy"
      .ColumnName = "ADDOPER"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added by"
      .IsValueType = true
      ' AddedBy is required and limited to 20 characters; the matching ChangedBy below is neither
      ' required nor given a different length.
      .IsRequired = true
      .IsNumberGeneratedUpfront = false
      .Unicode = false
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 20
    End With
    objSchema.Add(vpAddedBy)


   'Initialize Schema for DateValueProperty AddedOn
   Dim vpAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
   With vpAddedOn         
      .Name = "AddedOn"
      .ColumnName = "ADDDATE"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added on"
      .IsValueType = True
      .IsNumberGeneratedUpfront = false
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    objSchema.Add(vpAddedOn)


   'Initialize Schema for BooleanValueProperty AssociatesFlag
   Dim vpAssociatesFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
   With vpAssociatesFlag         
      .Name = "AssociatesFlag"
      .ColumnName = "ASSOCIATES_FLAG"
      .Type = GetType(Boolean)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Associates"
      .IsValueType = True
      .IsNumberGeneratedUpfront = false
      .Unicode = False
      .TypeRef = "YES_NO"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    objSchema.Add(vpAssociatesFlag)


   'Initialize Schema for StringValueProperty ChangedBy
   Dim vpChangedBy As New StringValuePropertyInfo()
   With vpChangedBy
      .Name = "ChangedBy"
      .ColumnName = "MODOPER"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Modified by"
      .IsValueType = True
      .IsNumberGeneratedUpfront = false
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MaxLength = 20
    End With
    objSchema.Add(vpChangedBy)


   'Initialize Schema for DateValueProperty ChangedOn
   Dim vpChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
   With vpChangedOn         
      .Name = "ChangedOn"
      .ColumnName = "MODDATE"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Modified on"
      .IsValueType = True
      .IsNumberGeneratedUpfront = false
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    objSchema.Add(vpChangedOn)


   'Initialize Schema for LongValueProperty ConcurrencyId
   Dim vpConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
   With vpConcurrencyId         
      .Name = "ConcurrencyId"
      .ColumnName = "CONCURRENCY_ID"
      .Type = GetType(Long)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Concurrency ID"
      .IsValueType = True
      .IsNumberGeneratedUpfront = false
      .Unicode = False
      .TypeRef = "CONCURRENCY_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' ConcurrencyId is bounded to 0 through 999999999999, the same range used by the ID
      ' properties below.
      .MinValue = 0
      .MaxValue = 999999999999
    End With
    objSchema.Add(vpConcurrencyId)


   'Initialize Schema for DateValueProperty EffectiveBeginDate
   Dim vpEffectiveBeginDate As DateValuePropertyInfo = New DateValuePropertyInfo()
   With vpEffectiveBeginDate         
      .Name = "EffectiveBeginDate"
      .ColumnName = "EFFECTIVE_BEGIN_DATE"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Begin Date"
      .IsValueType = True
      ' The begin date is required, but it receives a default, so new records start with a value.
      .IsRequired = true
      .IsNumberGeneratedUpfront = false
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
  ' The default is the date part of the server time at the moment the schema is built, not when a
  ' record is created; a server time of 14:35 yields midnight of that day.
  .DefaultValue = ([Global].App.ServerDateTime).Date

    End With
    objSchema.Add(vpEffectiveBeginDate)


   'Initialize Schema for DateValueProperty EffectiveEndDate
   Dim vpEffectiveEndDate As DateValuePropertyInfo = New DateValuePropertyInfo()
   With vpEffectiveEndDate         
      .Name = "EffectiveEndDate"
      .ColumnName = "EFFECTIVE_END_DATE"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "End Date"
      .IsValueType = True
      .IsNumberGeneratedUpfront = false
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    objSchema.Add(vpEffectiveEndDate)


   'Initialize Schema for DecimalValueProperty MemberPriceAllocatedToSubscriptionBenifit
   Dim vpMemberPriceAllocatedToSubscriptionBenifit As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
   With vpMemberPriceAllocatedToSubscriptionBenifit         
      .Name = "MemberPriceAllocatedToSubscriptionBenifit"
      .ColumnName = "MBR_PRICE_ALLOCATED_TO_SUB_BENEFIT"
      .Type = GetType(Decimal)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Member Price Allocated To Subscription Benifit"
      .IsValueType = True
      .IsNumberGeneratedUpfront = false
      .Unicode = False
      .TypeRef = "PRICE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
  ' The allocated price defaults to 0 and is limited to 0 through 9999999999.99, so negative
  ' allocations are out of range.
  .DefaultValue = 0

      .MinValue = 0
      .MaxValue = 9999999999.99D
    End With
    objSchema.Add(vpMemberPriceAllocatedToSubscriptionBenifit)


   'Initialize Schema for LongValueProperty MembershipRateSubscriptionID
   Dim vpMembershipRateSubscriptionID As LongValuePropertyInfo = New LongValuePropertyInfo()
   With vpMembershipRateSubscriptionID         
      .Name = "MembershipRateSubscriptionID"
      .ColumnName = "MBR_RATE_SUBSCRIPTION_ID"
      .Type = GetType(Long)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Membership Rate Subscription ID"
      ' This is the primary key, at KeyPosition 1. It is auto-numbered, generated up front when
      ' the record is created, and read-only on update, so it cannot be changed once the record is
      ' saved.
      .IsAutoNumbered = True
      .IsValueType = True
      .IsRequired = True
      .IsReadOnly.OnUpdate = True
      .KeyPosition = 1
      .IsNumberGeneratedUpfront = true
      .Unicode = False
      .TypeRef = "NUMERIC_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MinValue = 0
      .MaxValue = 999999999999
    End With
    objSchema.Add(vpMembershipRateSubscriptionID)


   'Initialize Schema for LongValueProperty ProductId
   Dim vpProductId As LongValuePropertyInfo = New LongValuePropertyInfo()
   With vpProductId         
      .Name = "ProductId"
      .ColumnName = "PRODUCT_ID"
      .Type = GetType(Long)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Product ID"
      .IsValueType = True
      ' ProductId and SubProductId are both required and share the NUMERIC_ID domain and range.
      .IsRequired = True
      .IsNumberGeneratedUpfront = false
      .Unicode = False
      .TypeRef = "NUMERIC_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MinValue = 0
      .MaxValue = 999999999999
    End With
    objSchema.Add(vpProductId)


   'Initialize Schema for LongValueProperty SubProductId
   Dim vpSubProductId As LongValuePropertyInfo = New LongValuePropertyInfo()
   With vpSubProductId         
      .Name = "SubProductId"
      .ColumnName = "SUB_PRODUCT_ID"
      .Type = GetType(Long)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Sub-Product ID"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = false
      .Unicode = False
      .TypeRef = "NUMERIC_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MinValue = 0
      .MaxValue = 999999999999
    End With
    objSchema.Add(vpSubProductId)


  'Initialize Schema for CodeProperty RateCode
  Dim vpRateCode As New CodePropertyInfo()
  With vpRateCode
    ' App-level codes resolve through AppCodeLookup, filtered by Subsystem and Type. RateCode uses
    ' MBR/RATE, SubRateCode uses SUB/RATE, and ShipViaCode uses ORD/SHIP_VIA.
    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.App
    .LookupName = "AppCodeLookup"
      .Name = "RateCode"
      .ColumnName = "RATE_CODE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Rate Code"
      .IsValueType = True
      .IsRequired = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    .Parameters.Add(New CodeParameter("Subsystem", "MBR",False))
    .Parameters.Add(New CodeParameter("Type", "RATE",False))
  End With
  objSchema.Add(vpRateCode)
  'Initialize Schema for CodeProperty RateStructure
  Dim vpRateStructure As New CodePropertyInfo()
  With vpRateStructure
    ' Rate structures resolve through a collection lookup, RateStructureListLookup, which is given
    ' ORG_ID and ORG_UNIT_ID parameters; SubRateStructure uses the same lookup.
    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Collection
    .LookupName = "RateStructureListLookup"
      .Name = "RateStructure"
      .ColumnName = "RATE_STRUCTURE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Rate Structure"
      .IsValueType = True
      .IsRequired = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    .Parameters.Add(New CodeParameter("ORG_ID","ORG_ID",True))
    .Parameters.Add(New CodeParameter("ORG_UNIT_ID","ORG_UNIT_ID",True))
  End With
  objSchema.Add(vpRateStructure)
  'Initialize Schema for CodeProperty ShipViaCode
  Dim vpShipViaCode As New CodePropertyInfo()
  ' ShipViaCode is the only code property here without IsRequired, so it may be left empty.
  With vpShipViaCode
    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.App
    .LookupName = "AppCodeLookup"
      .Name = "ShipViaCode"
      .ColumnName = "SHIP_VIA_CODE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Ship-Via"
      .IsValueType = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    .Parameters.Add(New CodeParameter("Subsystem", "ORD",False))
    .Parameters.Add(New CodeParameter("Type", "SHIP_VIA",False))
  End With
  objSchema.Add(vpShipViaCode)
  'Initialize Schema for CodeProperty SubRateCode
  Dim vpSubRateCode As New CodePropertyInfo()
  With vpSubRateCode
    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.App
    .LookupName = "AppCodeLookup"
      .Name = "SubRateCode"
      .ColumnName = "SUB_RATE_CODE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Sub Rate Code"
      .IsValueType = True
      .IsRequired = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    .Parameters.Add(New CodeParameter("Subsystem", "SUB",False))
    .Parameters.Add(New CodeParameter("Type", "RATE",False))
  End With
  objSchema.Add(vpSubRateCode)
  'Initialize Schema for CodeProperty SubRateStructure
  Dim vpSubRateStructure As New CodePropertyInfo()
  With vpSubRateStructure
    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Collection
    .LookupName = "RateStructureListLookup"
      .Name = "SubRateStructure"
      .ColumnName = "SUB_RATE_STRUCTURE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Sub Rate Structure"
      .IsValueType = True
      .IsRequired = True
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    .Parameters.Add(New CodeParameter("ORG_ID","ORG_ID",True))
    .Parameters.Add(New CodeParameter("ORG_UNIT_ID","ORG_UNIT_ID",True))
  End With
  objSchema.Add(vpSubRateStructure)

      ' The schema is registered only after every property has been added, so Schemas never holds
      ' a partly built entry.
      Schemas.Add(objSchema)
      _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Returns the item's property descriptors for data binding without creating an item.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
      ' The concrete item type is resolved the same way as _ItemType in InitializeClass.
      Dim ItemType As Type = [Global].App.GetAPITypeForInterface(GetType(MembershipRateSubscription))
      ' Looks for a public static PropertyDescriptors method; FlattenHierarchy lets a static
      ' method inherited from a base class be found as well.
      Dim pi As MethodInfo = ItemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
      If pi Is Nothing Then
        ' When the item type has no such method, the standard TypeDescriptor reflection over its
        ' properties is used instead.
        Return System.ComponentModel.TypeDescriptor.GetProperties(ItemType)
      Else
        ' The method is static and takes no arguments, so it is invoked with no target and no
        ' arguments; its result is returned as the descriptor collection.
        Return pi.Invoke(Nothing, Nothing)
      End If
    End Function

  End Class

End Namespace
