' Provides a strongly typed collection of MeetingRequirementInventory business objects on top of
' BusinessObjectCollection, mapped to the MTG_REQUIREMENT_INVENTORY table. InitializeClass sets
' the collection name and the list and item types, and resolves each to its concrete API type
' through App.GetAPITypeForInterface. InitializeSchema then builds one Schema that ties each item
' property to a column, a caption, a type reference and its limits, and registers it in Schemas.
' It reads _List, so InitializeClass must run first. The public members wrap base calls and cast
' the results, and Find and FindAll filter the result of Expand in memory.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace MeetingInfo
  ''' <summary>
  ''' Serializable works together with the SerializationInfo constructor below, and Bindable and
  ''' ListBindable mark the collection as a source for data binding.
  ''' </summary>
  <Serializable()> _
  <DescriptionAttribute("MeetingRequirementInventories")> _
  <Bindable(True)> _
  <ComponentModel.ListBindable(True)> _
  Public Class MeetingRequirementInventories
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by all instances. The two Initialize overrides log without a context,
    ''' while every public member passes BusinessContext as the first argument.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Constructor
    ''' </summary>

    Public Sub New()
      ' No state is set here; the name, types and schema come from the InitializeClass and
      ' InitializeSchema overrides below.
      MyBase.New()
    End Sub


    ''' <summary>
    ''' Initializes a new instance of the <see cref="MeetingRequirementInventories" /> class.
    ''' </summary>
    ''' <param name="UserId">The value to use for the ID of the Active User (who is interacting with this BO).</param>
    ''' <param name="OrgId">The value to use for the ID of the Active Organization.</param>
    ''' <param name="OrgUnitId">The value to use for the ID of the Active Unit.</param>
    ''' <remarks>All 3 values are used to construct the <see cref="Common.BusinessContext" /> for this business object.</remarks>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub


    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="Name">Name of this object</param>
    ''' <param name="ParentObject">Parent object</param>

    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
      ' A non-empty Name is kept by InitializeClass, which replaces only an empty one with the
      ' default.
      MyBase.New(Name, ParentObject)
    End Sub


    ''' <summary>
    ''' Constructors 
    ''' </summary>

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      ' The serialization constructor that Serializable needs; all of the state is restored by the
      ' base class.
      MyBase.New(info, context)

    End Sub

    ''' <summary>
    ''' Constructor to initialize the default properites for this bo
    ''' </summary>

    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")

      'set the name of the collection
      If (Name.Length = 0) Then
        ' The default is applied only when the name is empty, so a name given to the (Name,
        ' ParentObject) constructor survives.
        Name = "MeetingRequirementInventories" 'do not localize
      End If

      'Setting package where this bo resides
      MilerelNamespace = CType(15, NamespaceEnum)

      ' Set the type of List this is.
      _List = GetType(MeetingRequirementInventories)
      ' InitializeSchema falls back to _List.FullName when it gets no name, so _List must be set
      ' before the schema is built.
      _ListType = [Global].App.GetAPITypeForInterface(_List)

      ' Set the type of item that this list is made of.
      _Item = GetType(MeetingRequirementInventory)
      ' PropertyDescriptors resolves the item type the same way, through
      ' App.GetAPITypeForInterface on MeetingRequirementInventory.
      _ItemType = [Global].App.GetAPITypeForInterface(_Item)


      _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    '''  Strongly type indexer that returns the specified item or NOTHING
    '''  Use this indexer if you want to return Nothing if the index is incorrect
    ''' </summary>

    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As MeetingRequirementInventory
      Get
        ' An index out of range gives Nothing rather than an exception: with Count 3, both 3 and
        ' -1 return Nothing. Because the property uses Shadows, a caller holding a base-class
        ' reference gets the base indexer instead.
        If nIndex >= 0 And nIndex < Count Then
          ' CType throws InvalidCastException if the base holds an item that is not a
          ' MeetingRequirementInventory.
          Return CType(MyBase.Item(nIndex), MeetingRequirementInventory)
        Else
          Return Nothing
        End If
      End Get
    End Property

    ''' <summary>
    ''' Provides a List(of t).Find() for MeetingRequirementInventories collections.
    ''' </summary>
    ''' <param name="Match">The function to execute finding the first match.</param>
    ''' <returns>The first <see cref="MeetingRequirementInventory" /> in this <see cref="MeetingRequirementInventories" /> collection.</returns>
    Public Overloads Function Find(ByVal Match As Predicate(Of MeetingRequirementInventory)) As MeetingRequirementInventory
      _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MeetingRequirementInventory))")
      ' A null predicate is rejected before Expand runs, so a bad argument triggers no load.
      If Match Is Nothing Then Throw New ArgumentNullException("Match")

      ' The search runs over the collection that Expand returns, not over this instance as it
      ' stands.
      Dim items = Expand()
      ' Items are cast and tested in order. FirstOrDefault stops at the first match and returns
      ' Nothing when nothing matches, including when the collection is empty.
      Return items.Select(Function(obj As BusinessObject) CType(obj, MeetingRequirementInventory)) _
                .Where(Function(obj As MeetingRequirementInventory) Match(obj)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Provides a List(of t).FindAll() for MeetingRequirementInventories
    ''' </summary>
    ''' <param name="Match">Function to test each element for a condition.</param>
    ''' <returns>A list of <see cref="MeetingRequirementInventory" /> in this <see cref="MeetingRequirementInventories" /> collection</returns>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of MeetingRequirementInventory)) As List(Of MeetingRequirementInventory)
      _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingRequirementInventory))")
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      Dim items = Expand()
      ' ToList runs the predicate on every item; with no match the result is an empty list, not
      ' Nothing.
      Return items.Select(Function(obj As BusinessObject) CType(obj, MeetingRequirementInventory)) _
                .Where(Function(obj As MeetingRequirementInventory) Match(obj)).ToList
    End Function

    ''' <summary>
    ''' Expands this Collection and all children
    ''' </summary>
    ''' <remarks>Internal code must NEVER call this method.  It has the potential to use up a ton of memory.  This is a customer-facing method ONLY.</remarks>
    Public Overloads Function Expand() As MeetingRequirementInventories
      _logger.Debug(BusinessContext, "Executing Expand()")
      ' The cast succeeds only if the base returns this class or a subclass of it, and throws
      ' InvalidCastException otherwise.
      Return CType(MyBase.Expand(), MeetingRequirementInventories)
    End Function

    ''' <summary>
    ''' Expands this collection and all children
    ''' </summary>
    ''' <remarks>Internal code must NEVER call this method.  It has the potential to use up a ton of memory.  This is a customer-facing method ONLY.</remarks>
    Public Overloads Function Expand(ByVal newFilter As Filter) As MeetingRequirementInventories
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
      ' The filter is passed through unchanged; how it combines with the current filter is decided
      ' by the base class.
      Return CType(MyBase.Expand(newFilter), MeetingRequirementInventories)
    End Function

    ''' <summary>
    ''' Expands this collection and all children
    ''' </summary>
    ''' <remarks>Internal code must NEVER call this method.  It has the potential to use up a ton of memory.  This is a customer-facing method ONLY.</remarks>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MeetingRequirementInventories
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      ' The append flag is passed straight to the base class, which alone gives it meaning.
      Return CType(MyBase.Expand(newFilter, append), MeetingRequirementInventories)
    End Function

    ''' <summary>
    '''  Fills the collection with all the items
    ''' </summary>

    Public Overridable Overloads Sub Fill(ByVal MeetingRequirementInventoryId As Long)
      _logger.Debug(BusinessContext, "Executing Fill(ByVal MeetingRequirementInventoryId As Long)")
      ' Resetting first keeps earlier criteria from combining with the ID: calling Fill(5) and
      ' then Fill(7) filters on 7 alone.
      Filter.Reset()
      ' The key string matches the schema property MeetingRequirementInventoryId, the only
      ' property given a KeyPosition in InitializeSchema.
      Filter.Add("MeetingRequirementInventoryId", MeetingRequirementInventoryId)
      ' The parameterless Fill queries with the filter that was just built.
      Fill()
    End Sub

    ''' <summary>
    '''  Adds a new item to the collection
    ''' </summary>

    Public Overridable Overloads Function Add(ByVal Item As MeetingInfo.MeetingRequirementInventory) As Integer
      _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingRequirementInventory)")
      MyBase.Add(Item)
      ' The index is taken as Count - 1 after the add, so with 2 items the new one gets 2; this
      ' holds only if the base appends at the end.
      Return MyBase.Count - 1
    End Function

    ''' <summary>
    '''  Adds a new item to the collection
    ''' </summary>
    Public Overridable Overloads Function Add() As MeetingInfo.MeetingRequirementInventory
      _logger.Debug(BusinessContext, "Executing Add()")
      ' The base creates the new item, and it is cast to the typed item; this throws if the base
      ' returns some other type.
      Return CType(MyBase.Add(), MeetingInfo.MeetingRequirementInventory)
    End Function

    ''' <summary>
    '''  Removes the given item from the collection
    ''' </summary>

    Public Overridable Overloads Sub Remove(ByVal Item As MeetingInfo.MeetingRequirementInventory)
      _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingRequirementInventory)")
      MyBase.Remove(Item)
    End Sub


    ''' <summary>
    ''' Intializes the schema table which describes the properties in the BO
    ''' </summary>

    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
      Dim objSchema As Schema

      objSchema = New Schema
      ' The caller may override the schema name; otherwise it is the namespace-qualified name of
      ' the list type set in InitializeClass.
      If Not String.IsNullOrEmpty(strFullName) Then
        objSchema.Name = strFullName
      Else
        objSchema.Name = _List.FullName
      End If


      ' Without a caption argument, the fixed singular caption is used.
      If Not String.IsNullOrEmpty(strItemCaption) Then
        objSchema.ItemCaption = strItemCaption
      Else
        objSchema.ItemCaption = "Meeting Requirement Inventory"
      End If

      ' Every property below maps onto a column of this one table.
      objSchema.TableName = "MTG_REQUIREMENT_INVENTORY"
      objSchema.UsePrimarySearchGroup = True
      objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

      ' Each property info pairs the business-object property Name with its ColumnName and a
      ' TypeRef domain name. AddedBy is required and limited to 20 characters, and every property
      ' here uses AccessModifiers.Private.
      Dim AddedBy As New StringValuePropertyInfo With
            {
              .Name = "AddedBy",
              .ColumnName = "ADDOPER",
              .Type = GetType(System.String),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Added by",
              .IsValueType = True,
              .IsRequired = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "USER_ID",
              .AccessModifier = AccessModifiers.Private,
              .MaxLength = 20
            }
      objSchema.Add(AddedBy)

      ' Unlike AddedBy, AddedOn is not marked IsRequired.
      Dim AddedOn As New DateValuePropertyInfo With
            {
              .Name = "AddedOn",
              .ColumnName = "ADDDATE",
              .Type = GetType(System.DateTime),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Added on",
              .IsValueType = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "datetime",
              .AccessModifier = AccessModifiers.Private
            }
      objSchema.Add(AddedOn)

      ' ChangedBy and ChangedOn repeat the Added pair's columns and limits but set no IsRequired.
      Dim ChangedBy As New StringValuePropertyInfo With
            {
              .Name = "ChangedBy",
              .ColumnName = "MODOPER",
              .Type = GetType(System.String),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Modified by",
              .IsValueType = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "USER_ID",
              .AccessModifier = AccessModifiers.Private,
              .MaxLength = 20
            }
      objSchema.Add(ChangedBy)

      Dim ChangedOn As New DateValuePropertyInfo With
            {
              .Name = "ChangedOn",
              .ColumnName = "MODDATE",
              .Type = GetType(System.DateTime),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Modified on",
              .IsValueType = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "datetime",
              .AccessModifier = AccessModifiers.Private
            }
      objSchema.Add(ChangedOn)

      ' MinLength 0 allows an empty comment, and text may run up to 2000 characters.
      Dim Comments As New StringValuePropertyInfo With
            {
              .Name = "Comments",
              .ColumnName = "COMMENTS",
              .Type = GetType(System.String),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Comments",
              .IsValueType = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "COMMENTS_LONG",
              .AccessModifier = AccessModifiers.Private,
              .MinLength = 0,
              .MaxLength = 2000
            }
      objSchema.Add(Comments)

      ' A Long limited to the range 0 to 999999999999, twelve digits.
      Dim ConcurrencyId As New LongValuePropertyInfo With
            {
              .Name = "ConcurrencyId",
              .ColumnName = "CONCURRENCY_ID",
              .Type = GetType(Long),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Concurrency ID",
              .IsValueType = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "CONCURRENCY_ID",
              .AccessModifier = AccessModifiers.Private,
              .MinValue = 0,
              .MaxValue = 999999999999
            }
      objSchema.Add(ConcurrencyId)

      ' Cost is required and defaults to 0, within the range 0 to 9999999999.99, ten whole digits
      ' and two decimals; a new item so starts with a valid value.
      Dim Cost As New DecimalValuePropertyInfo With
            {
              .Name = "Cost",
              .ColumnName = "COST",
              .Type = GetType(Decimal),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Cost",
              .IsValueType = True,
              .IsRequired = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "PRICE",
              .AccessModifier = AccessModifiers.Private,
              .DefaultValue = 0,
              .MinValue = 0D,
              .MaxValue = 9999999999.99D
            }
      objSchema.Add(Cost)

      ' CType(0, Boolean) is False, so the flag defaults to off.
      Dim EnforceInventoryFlag As New BooleanValuePropertyInfo With
            {
              .Name = "EnforceInventoryFlag",
              .ColumnName = "ENFORCE_INVENTORY_FLAG",
              .Type = GetType(Boolean),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Enforce Inventory",
              .IsValueType = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "YES_NO",
              .AccessModifier = AccessModifiers.Private,
              .DefaultValue = CType(0, Boolean)
            }
      objSchema.Add(EnforceInventoryFlag)

      ' The one property with KeyPosition 1, and the field that Fill(Long) filters on.
      Dim MeetingRequirementInventoryId As New LongValuePropertyInfo With
            {
              .Name = "MeetingRequirementInventoryId",
              .ColumnName = "MTG_REQUIREMENT_INVENTORY_ID",
              .Type = GetType(Long),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Meeting Requirement Inventory ID",
              .IsValueType = True,
              .IsRequired = True,
              .KeyPosition = 1,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "NUMERIC_ID",
              .AccessModifier = AccessModifiers.Private,
              .MinValue = 0,
              .MaxValue = 999999999999
            }
      ' The key is marked read-only for updates.
      MeetingRequirementInventoryId.IsReadOnly.OnUpdate = True
      objSchema.Add(MeetingRequirementInventoryId)

      Dim ProductId As New LongValuePropertyInfo With
            {
              .Name = "ProductId",
              .ColumnName = "PRODUCT_ID",
              .Type = GetType(Long),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Product ID",
              .IsValueType = True,
              .IsRequired = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "NUMERIC_ID",
              .AccessModifier = AccessModifiers.Private,
              .MinValue = 0,
              .MaxValue = 999999999999
            }
      ' ProductId is marked read-only for updates, like the key.
      ProductId.IsReadOnly.OnUpdate = True
      objSchema.Add(ProductId)

      ' GetType(Date) is System.DateTime in VB, the same type as AddedOn and ChangedOn.
      Dim RequiredEndDate As New DateValuePropertyInfo With
            {
              .Name = "RequiredEndDate",
              .ColumnName = "REQD_END_DATE",
              .Type = GetType(Date),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Requirement End",
              .IsValueType = True,
              .IsRequired = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "datetime",
              .AccessModifier = AccessModifiers.Private
            }
      objSchema.Add(RequiredEndDate)

      ' Defaults to 1 within the range 0 to 9999999999, ten digits.
      Dim RequiredQuantity As New LongValuePropertyInfo With
            {
              .Name = "RequiredQuantity",
              .ColumnName = "REQD_QTY",
              .Type = GetType(Long),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Required Quantity",
              .IsValueType = True,
              .IsRequired = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "QUANTITY",
              .AccessModifier = AccessModifiers.Private,
              .DefaultValue = 1,
              .MinValue = 0,
              .MaxValue = 9999999999
            }
      objSchema.Add(RequiredQuantity)

      Dim RequiredStartDate As New DateValuePropertyInfo With
            {
              .Name = "RequiredStartDate",
              .ColumnName = "REQD_START_DATE",
              .Type = GetType(Date),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Requirement Begin",
              .IsValueType = True,
              .IsRequired = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "datetime",
              .AccessModifier = AccessModifiers.Private
            }
      objSchema.Add(RequiredStartDate)

      ' MaxLength is read from the cached application parameter CUS / CUSTOMER_ID_LENGTH when the
      ' schema is built, with a new BusinessContext rather than the collection's own. CInt throws
      ' if the value does not convert to an integer, and that stops schema construction.
      Dim VendorMasterCustomer As New StringValuePropertyInfo With
            {
              .Name = "VendorMasterCustomer",
              .ColumnName = "VENDOR_MAST_CUST",
              .Type = GetType(System.String),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Vendor ID",
              .IsValueType = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "CUSTOMER_ID",
              .AccessModifier = AccessModifiers.Private,
              .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            }
      objSchema.Add(VendorMasterCustomer)

      ' The sub number is limited to the range 0 to 999.
      Dim VendorSubCustomer As New IntegerValuePropertyInfo With
            {
              .Name = "VendorSubCustomer",
              .ColumnName = "VENDOR_SUB_CUST",
              .Type = GetType(Integer),
              .PropertyType = PropertyTypeEnum.Value,
              .Caption = "Sub ID",
              .IsValueType = True,
              .IsNumberGeneratedUpfront = False,
              .Unicode = False,
              .TypeRef = "SUB_SEQUENCE",
              .AccessModifier = AccessModifiers.Private,
              .MinValue = 0,
              .MaxValue = 999
            }
      objSchema.Add(VendorSubCustomer)

      ' Currency uses an application lookup list rather than a code lookup, has no parameters and
      ' is not required.
      Dim CurrencyCode As New CodePropertyInfo With
          {
            .LookupType = LookupEnums.LookupConfigType.AppLookupList,
            .LookupName = "CurrencyCodeLookup",
            .Name = "CurrencyCode",
            .ColumnName = "CURRENCY_CODE",
            .Type = GetType(System.String),
            .PropertyType = PropertyTypeEnum.Code,
            .Caption = "Currency",
            .IsValueType = True,
            .Unicode = False,
            .TypeRef = "CURRENCY",
            .AccessModifier = AccessModifiers.Private
          }
      objSchema.Add(CurrencyCode)

      ' Requirement codes come from AppCodeLookup, scoped by the parameters added below.
      Dim RequirementCode As New CodePropertyInfo With
      {
        .LookupType = LookupEnums.LookupConfigType.Code,
        .LookupName = "AppCodeLookup",
        .Name = "RequirementCode",
        .ColumnName = "REQUIREMENT_CODE",
        .Type = GetType(System.String),
        .PropertyType = PropertyTypeEnum.Code,
        .Caption = "Requirement",
        .IsValueType = True,
        .IsRequired = True,
        .Unicode = False,
        .TypeRef = "CODE_CODE",
        .AccessModifier = AccessModifiers.Private
      }
      ' Like the key, RequirementCode is marked read-only for updates.
      RequirementCode.IsReadOnly.OnUpdate = True
      ' Literal parameters built with False: subsystem MTG, code type REQUIREMENT.
      RequirementCode.Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
      RequirementCode.Parameters.Add(New CodeParameter("Type", "REQUIREMENT", False))
      objSchema.Add(RequirementCode)

      Dim RequirementStatusCode As New CodePropertyInfo With
      {
        .LookupType = LookupEnums.LookupConfigType.Code,
        .LookupName = "AppCodeLookup",
        .Name = "RequirementStatusCode",
        .ColumnName = "REQUIREMENT_STATUS_CODE",
        .Type = GetType(System.String),
        .PropertyType = PropertyTypeEnum.Code,
        .Caption = "Requirement Status",
        .IsValueType = True,
        .IsRequired = True,
        .Unicode = False,
        .TypeRef = "CODE_CODE",
        .AccessModifier = AccessModifiers.Private
      }
      ' Same subsystem as RequirementCode but a separate code type, REQUIREMENT_STATUS.
      RequirementStatusCode.Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
      RequirementStatusCode.Parameters.Add(New CodeParameter("Type", "REQUIREMENT_STATUS", False))
      objSchema.Add(RequirementStatusCode)

      Dim RequirementSubcode As New CodePropertyInfo With
      {
        .LookupType = LookupEnums.LookupConfigType.Code,
        .LookupName = "AppSubcodeLookup",
        .Name = "RequirementSubcode",
        .ColumnName = "REQUIREMENT_SUBCODE",
        .Type = GetType(System.String),
        .PropertyType = PropertyTypeEnum.Code,
        .Caption = "Sub-Requirement",
        .IsValueType = True,
        .Unicode = False,
        .TypeRef = "CODE_CODE",
        .AccessModifier = AccessModifiers.Private
      }
      ' This Code parameter names the RequirementCode property and is the only CodeParameter built
      ' with True. Its Subsystem and Type match RequirementCode's, so the subcode lookup is scoped
      ' to the same MTG REQUIREMENT codes.
      RequirementSubcode.Parameters.Add(New CodeParameter("Code", "RequirementCode", True))
      RequirementSubcode.Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
      RequirementSubcode.Parameters.Add(New CodeParameter("Type", "REQUIREMENT", False))
      objSchema.Add(RequirementSubcode)



      ' The schema is registered only after all of its properties are added.
      Schemas.Add(objSchema)
      _logger.Debug("Exiting InitializeSchema")
    End Sub


    Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
      ' Resolves the concrete item type as InitializeClass does for _ItemType, so descriptors
      ' describe the runtime item class.
      Dim t As Type = App.GetAPITypeForInterface(GetType(MeetingRequirementInventory))
      ' Looks for a public static PropertyDescriptors method, including one inherited from a base
      ' type through FlattenHierarchy.
      Dim mi As System.Reflection.MethodInfo = _
      t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or _
      System.Reflection.BindingFlags.Public Or _
      System.Reflection.BindingFlags.FlattenHierarchy)

      ' When the item type has no such method, the standard TypeDescriptor properties of the
      ' resolved type are returned.
      If mi Is Nothing Then Return (TypeDescriptor.GetProperties(t))

      ' A static method is invoked with no target and no arguments, and its result is returned as
      ' the descriptor collection.
      Return mi.Invoke(Nothing, Nothing)
    End Function

  End Class
End Namespace
