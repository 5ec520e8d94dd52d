Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS
Imports TIMSS.Enumerations

Namespace CommunityInfo
  ''' <summary>
  ''' Typed collection of DRATATIXCustomerContact items backed by USR_Y_CUS_CONTACT. It is marked
  ''' Serializable, and deserialization goes through the SerializationInfo constructor.
  ''' </summary>
  <Serializable()> _
  <System.ComponentModel.Description("DRATATIXCustomerContacts")> _
  <System.ComponentModel.Bindable(True)> _
  <System.ComponentModel.ListBindable(True)> _
  Public Class DRATATIXCustomerContacts
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' A single shared logger serves every instance of this class.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    ''' <remarks>Use this constructor to add new instance of <see cref="DRATATIXCustomerContacts" /></remarks>
    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="UserId">Milerel User Id</param>
    ''' <param name="OrgId">Milerel Organization Id</param>
    ''' <param name="OrgUnitId">Milerel Organization Unit Id</param>
    ''' <remarks>The added <see cref="BusinessObjectCollection" /> will be associated with these parameters</remarks>
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="Name">Collection name</param>
    ''' <param name="ParentObject">Parent <see cref="BusinessObject" /></param>
    ''' <remarks>This constructor is used internally. The collection name must be as appeared in configuration file.</remarks>
    Public Sub New(Name As String, ParentObject As BusinessObject)
      MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="info">Serialization info</param>
    ''' <param name="context">Streaming context</param>
    ''' <remarks>This constructor is used internally to deserialize the <see cref="BusinessObjectCollection" />.</remarks>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Initialize class dependent properties
    ''' </summary>
    ''' <remarks>This method is called internally upon initialization.</remarks>
    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")

      ' The type name is the fallback only when no name was supplied, for example by the
      ' constructor that takes a configuration name.
      If Name.Length = 0 Then
        Name = "DRATATIXCustomerContacts"
      End If
      MilerelNamespace = Enumerations.NamespaceEnum.CommunityInfo
      ' _ListType and _ItemType are resolved from _List and _Item, so those must be assigned
      ' first.
      _List = GetType(DRATATIXCustomerContacts)
      _ListType = App.GetAPITypeForInterface(_List)
      _Item = GetType(DRATATIXCustomerContact)
      _ItemType = App.GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Gets entity at specific index in collection
    ''' </summary>
    ''' <param name="nIndex">Entity position</param>
    ''' <returns><see cref="DRATATIXCustomerContact" /></returns>
    ''' <remarks>If index is less than zero or greater than or equal to number of items in list, return null.</remarks>
    Default Public Shadows ReadOnly Property Item(nIndex As Integer) As DRATATIXCustomerContact
      Get
        ' An index outside 0 to Count - 1 yields Nothing instead of an exception, so callers must
        ' check the result. This check applies only through a DRATATIXCustomerContacts reference,
        ' because a base-typed reference reaches the shadowed base Item.
        If nIndex >= 0 And nIndex < Me.Count Then
          Return CType(MyBase.Item(nIndex), DRATATIXCustomerContact)
        Else
          Return Nothing
        End If
      End Get
    End Property

    ''' <summary>
    ''' Searches for an entity that matches conditions defined by match parameter.
    ''' </summary>
    ''' <param name="Match">The delegate that containing condition statement.</param>
    ''' <returns>Returns the first entity that matches. Null is returned if no entity found.</returns>
    Public Function Find(Match As Predicate(Of DRATATIXCustomerContact)) As DRATATIXCustomerContact
      _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCustomerContact))")

      ' The argument check runs before Expand, so a null predicate never triggers a load.
      If Match Is Nothing Then
        Throw New ArgumentNullException("Match")
      End If

      ' Find enumerates Expand(), so a search may first load missing child items from the
      ' database. The first match in collection order wins, and Nothing is returned when none
      ' matches.
      Return (From obj In Expand()
                  Select DirectCast(obj, DRATATIXCustomerContact)).Where(Function(obj As DRATATIXCustomerContact) Match(obj)).FirstOrDefault()

    End Function

    ''' <summary>
    ''' Searches for the entities that the match conditions defined by match parameter.
    ''' </summary>
    ''' <param name="Match">The delegate that containing condition statement.</param>
    ''' <returns>Returns list of entities that matches, null for no entities found.</returns>
    Public Function FindAll(Match As Predicate(Of DRATATIXCustomerContact)) As List(Of DRATATIXCustomerContact)
      _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCustomerContact))")

      If Match Is Nothing Then
        Throw New ArgumentNullException("Match")
      End If

      ' ToList never returns Nothing, so a search with no matches returns an empty list and
      ' callers should test Count.
      Return (From obj In Expand()
                  Select DirectCast(obj, DRATATIXCustomerContact)).
                  Where(Function(obj As DRATATIXCustomerContact) Match(obj)).ToList()

    End Function

    ''' <summary>
    ''' Gets all items in the collection based on existing filter
    ''' </summary>
    ''' <returns><see cref="DRATATIXCustomerContacts" /></returns>
    ''' <remarks>This method checks whether a collection has all its child items, if not it will complete by filling the missing child items.</remarks>
    Public Shadows Function Expand() As DRATATIXCustomerContacts
      _logger.Debug(BusinessContext, "Executing Expand()")
      ' DirectCast throws InvalidCastException if the base returns a collection of another type.
      Return DirectCast(MyBase.Expand(), DRATATIXCustomerContacts)
    End Function

    ''' <summary>
    ''' Gets all items in the collection based on provided filter
    ''' </summary>
    ''' <param name="newFilter">New filter to apply to collection</param>
    ''' <returns><see cref="DRATATIXCustomerContacts" /></returns>
    ''' <remarks>This method is used over Expand() when collection needs to be filled with specific child items matching the given filter</remarks>
    Public Shadows Function Expand(newFilter As Filter) As DRATATIXCustomerContacts
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
      Return DirectCast(MyBase.Expand(newFilter), DRATATIXCustomerContacts)
    End Function

    ''' <summary>
    ''' Gets all items in the collection based on provided filter
    ''' </summary>
    ''' <param name="newFilter">New filter to apply to collection</param>
    ''' <param name="append">Determines whether to clear collection before filling new items</param>
    ''' <returns><see cref="DRATATIXCustomerContacts" /></returns>
    ''' <remarks>This method is used over Expand() when collection needs to be filled with specific child items matching the given filter</remarks>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As DRATATIXCustomerContacts
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return DirectCast(MyBase.Expand(newFilter, append), DRATATIXCustomerContacts)
    End Function


    ''' <summary>
    ''' Gets all items in the collection that matching master customer id, sub customer id, dratatix contact date, dratatix contact type code
    ''' </summary>
    ''' <param name="MasterCustomerId">Primary key, master customer id</param>
    ''' <param name="SubCustomerId">Primary key, sub customer id</param>
    ''' <param name="DRATATIXContactDate">Primary key, dratatix contact date</param>
    ''' <param name="DRATATIXContactTypeCode">Primary key, dratatix contact type code</param>
    ''' <remarks>This method provides filter options for master customer id, sub customer id, dratatix contact date, dratatix contact type code.</remarks>
    Public Overridable Overloads Sub Fill(MasterCustomerId As String, SubCustomerId As Integer, DRATATIXContactDate As Date, DRATATIXContactTypeCode As String)
      _logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal DRATATIXContactDate As Date,ByVal DRATATIXContactTypeCode As String)")
      ' Reset clears any earlier conditions so they do not combine with the four key values below.
      Filter.Reset()

      Filter.Add("MasterCustomerId", MasterCustomerId)

      Filter.Add("SubCustomerId", CStr(SubCustomerId))

      ' Filter values are strings, so the date and the integer key part are passed as text
      ' converted with CStr.
      Filter.Add("DRATATIXContactDate", CStr(DRATATIXContactDate))

      Filter.Add("DRATATIXContactTypeCode", DRATATIXContactTypeCode)

      ' The four filter names match the properties with KeyPosition 1 to 4 in InitializeSchema, so
      ' this fill selects by the full composite key.
      Fill()
    End Sub

    ''' <summary>
    ''' Adds entity to the collection with data from specified entity.
    ''' </summary>
    ''' <param name="Item"><see cref="DRATATIXCustomerContact" /></param>
    ''' <returns>Index of added entity on success. Otherwise, -1</returns>
    Public Overridable Shadows Function Add(Item As DRATATIXCustomerContact) As Integer
      _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCustomerContact)")
      MyBase.Add(Item)
      ' The index is taken as Count - 1, which is correct only if the base Add appends to the end.
      ' The result is -1 only when the collection is still empty after the base Add.
      Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' Adds new blank entity to the collection.
    ''' </summary>
    ''' <returns><see cref="DRATATIXCustomerContact" /></returns>
    ''' <remarks>The new blank entity is associated with the collection parameters.</remarks>
    Public Overridable Shadows Function Add() As DRATATIXCustomerContact
      _logger.Debug(BusinessContext, "Executing Add()")
      ' The new blank entity is created by the base collection and cast to DRATATIXCustomerContact.
      ' DirectCast throws if the base returns another type.
      Return DirectCast(MyBase.Add(), DRATATIXCustomerContact)
    End Function

    ''' <summary>
    ''' Removes entity from the collection.
    ''' </summary>
    ''' <param name="Item"><see cref="DRATATIXCustomerContact" /></param>
    ''' <remarks>The removing entity must be in the collection or the method does nothing.</remarks>
    Public Overridable Shadows Sub Remove(Item As DRATATIXCustomerContact)
      _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCustomerContact)")
      ' Because Remove is Shadows, a call through a BusinessObjectCollection reference goes to the
      ' base Remove and skips this logging.
      MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Initialize class schema.
    ''' </summary>
    ''' <param name="strFullName">Schema's full name</param>
    ''' <param name="strItemCaption">Schema's item caption</param>
    ''' <remarks>This methods is called internally.</remarks>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")

      ' The schema is registered only after all of its properties have been added.
      Dim config As New Schema

      ' set the Schema's Name property using strFullName parameter,
      ' if strFullName is null or empty, use the List type full name
      If Not String.IsNullOrEmpty(strFullName) Then
        config.Name = strFullName
      Else
        ' This depends on _List, which is set in InitializeClass.
        config.Name = _List.FullName
      End If

      ' set the Schema's ItemCaption property using strItemCaption parameter
      If Not String.IsNullOrEmpty(strItemCaption) Then
        config.ItemCaption = strItemCaption
      Else
        config.ItemCaption = "Customer Contact"
      End If

      ''''''''''''''''''''''''''''''''''''''''''''''''''
      ' set the Schema's TableName property
      config.TableName = "USR_Y_CUS_CONTACT"

      ''''''''''''''''''''''''''''''''''''''''''''''''''
      ' set the Schema's UsePrimarySearchGroup
      config.UsePrimarySearchGroup = True

      ' The USR_Y_CUS_CONTACT table name is declared as a table.
      config.DatabaseObjectType = DatabaseObjectTypeEnum.Table

      ''''''''''''''''''''''''''''''''''''''''''''''''
      ' start definition of MasterCustomerId property
      Dim MasterCustomerId As New Milerel.API.Core.StringValuePropertyInfo
      With MasterCustomerId
        .Name = "MasterCustomerId"
        .ColumnName = "MASTER_CUSTOMER_ID"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Master Customer Id"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 1
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CUSTOMER_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        ' The maximum length comes from the cached CUS application parameter CUSTOMER_ID_LENGTH
        ' when the schema is built. CInt throws if that value is not numeric text.
        .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)

        ' Customer ids are held in upper case.
        .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
      End With
      config.Add(MasterCustomerId)
      ' end definition of MasterCustomerId property

      ''''''''''''''''''''''''''''''''''''''''''''''''
      ' start definition of SubCustomerId property
      Dim SubCustomerId As New Milerel.API.Core.IntegerValuePropertyInfo
      With SubCustomerId
        .Name = "SubCustomerId"
        .ColumnName = "SUB_CUSTOMER_ID"
        .Type = GetType(Integer)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Sub Customer Id"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 2
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUB_SEQUENCE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinValue = 0
        ' Sub customer ids are bounded to 0 through 999.
        .MaxValue = 999
      End With
      config.Add(SubCustomerId)
      ' end definition of SubCustomerId property

      ''''''''''''''''''''''''''''''''''''''''''''''''
      ' start definition of DRATATIXContactDate property
      Dim DRATATIXContactDate As New Milerel.API.Core.DateValuePropertyInfo
      With DRATATIXContactDate
        .Name = "DRATATIXContactDate"
        .ColumnName = "USR_CONTACT_DATE"
        .Type = GetType(System.DateTime)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Contact Date"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 3
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      config.Add(DRATATIXContactDate)
      ' end definition of DRATATIXContactDate property

      ''''''''''''''''''''''''''''''''''''''''''''''''''
      ' start definition of DRATATIXContactComment property
      Dim DRATATIXContactComment As New Milerel.API.Core.StringValuePropertyInfo
      With DRATATIXContactComment
        .Name = "DRATATIXContactComment"
        .ColumnName = "USR_CONTACT_COMMENT"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Contact Comment"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COMMENTS_LONG"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        ' The comment is optional and limited to 2000 characters.
        .MaxLength = 2000
      End With
      config.Add(DRATATIXContactComment)
      ' end definition of DRATATIXContactComment property

      ''''''''''''''''''''''''''''''''''''''''''''''''
      ' start definition of AddedBy property
      Dim AddedBy As New Milerel.API.Core.StringValuePropertyInfo
      With AddedBy
        .Name = "AddedBy"
        .ColumnName = "ADDOPER"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Added By"
        .IsValueType = True
        ' AddedBy is required but has no default, unlike AddedOn, so it must be set before a row
        ' passes validation.
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 20
        .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
      End With
      config.Add(AddedBy)
      ' end definition of AddedBy property

      ''''''''''''''''''''''''''''''''''''''''''''''''
      ' start definition of AddedOn property
      Dim AddedOn As New Milerel.API.Core.DateValuePropertyInfo
      With AddedOn
        .Name = "AddedOn"
        .ColumnName = "ADDDATE"
        .Type = GetType(System.DateTime)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Added On"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        ' The default is the server date with the time cut off, captured once when this schema is
        ' built rather than when each row is created. For example, a server time of 14:30 gives
        ' that day at 00:00.
        .DefaultValue = App.ServerDateTime.Date
      End With
      config.Add(AddedOn)
      ' end definition of AddedOn property

      ''''''''''''''''''''''''''''''''''''''''''''''''
      ' start definition of ChangedBy property
      Dim ChangedBy As New Milerel.API.Core.StringValuePropertyInfo
      With ChangedBy
        .Name = "ChangedBy"
        ' ChangedBy and ChangedOn are not required, so rows that were never modified can leave
        ' them empty.
        .ColumnName = "MODOPER"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Changed By"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 20
        .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
      End With
      config.Add(ChangedBy)
      ' end definition of ChangedBy property

      ''''''''''''''''''''''''''''''''''''''''''''''''
      ' start definition of ChangedOn property
      Dim ChangedOn As New Milerel.API.Core.DateValuePropertyInfo
      With ChangedOn
        .Name = "ChangedOn"
        .ColumnName = "MODDATE"
        .Type = GetType(System.DateTime)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Changed On"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      config.Add(ChangedOn)
      ' end definition of ChangedOn property

      ''''''''''''''''''''''''''''''''''''''''''''''''
      ' start definition of ConcurrencyId property
      Dim ConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo
      With ConcurrencyId
        .Name = "ConcurrencyId"
        .ColumnName = "CONCURRENCY_ID"
        .Type = GetType(Long)
        .PropertyType = Enumerations.PropertyTypeEnum.Value
        .Caption = "Concurrency Id"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CONCURRENCY_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        ' New rows start at 0, the bottom of the allowed range.
        .DefaultValue = 0
        .MinValue = 0
        ' This literal exceeds the Integer range, so it is typed as Long, matching the Long
        ' property type.
        .MaxValue = 999999999999
      End With
      config.Add(ConcurrencyId)
      ' end definition of ConcurrencyId property

      ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
      ' start definition of DRATATIXContactTypeCode property
      Dim DRATATIXContactTypeCode As New Milerel.API.Core.CodePropertyInfo
      With DRATATIXContactTypeCode
        .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppCodeLookup"
        .Name = "DRATATIXContactTypeCode"
        .ColumnName = "USR_CONTACT_TYPE_CODE"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Code
        .Caption = "Contact Type Code"
        .IsValueType = True
        .IsRequired = True
        ' KeyPosition 4 completes the composite key MasterCustomerId, SubCustomerId,
        ' DRATATIXContactDate, DRATATIXContactTypeCode, even though it is defined after the non-key
        ' properties.
        .KeyPosition = 4
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        ' Valid codes are limited to the CUS subsystem and the USR_1ST_CONTACT_TYPE code type.
        .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
        .Parameters.Add(New CodeParameter("Type", "USR_1ST_CONTACT_TYPE", False))
      End With
      config.Add(DRATATIXContactTypeCode)
      ' end definition of DRATATIXContactTypeCode property

      ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
      ' start definition of DRATATIXContactBy property
      Dim DRATATIXContactBy As New Milerel.API.Core.CodePropertyInfo
      With DRATATIXContactBy
        ' Values are checked against PSM users, and no length limit is set for this property.
        .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.PSMUserLookup
        .LookupName = "PSMUserLookup"
        .Name = "DRATATIXContactBy"
        .ColumnName = "USR_CONTACT_BY"
        .Type = GetType(String)
        .PropertyType = Enumerations.PropertyTypeEnum.Code
        .Caption = "Contact By"
        .IsValueType = True
        .IsRequired = True
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      config.Add(DRATATIXContactBy)
      ' end definition of DRATATIXContactBy property

      Schemas.Add(config)
      _logger.Debug("Exiting InitializeSchema")
    End Sub


    ''' <summary>
    ''' Gets list of property descriptors for <see cref="DRATATIXCustomerContact" />
    ''' </summary>
    ''' <returns><see cref="System.ComponentModel.PropertyDescriptorCollection" /></returns>
    ''' <remarks>Property descriptor is used internally by Milerel controls.</remarks>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

      Dim classDef As Type = App.GetAPITypeForInterface(GetType(DRATATIXCustomerContact))

      ' With Static and Public, FlattenHierarchy also finds a public shared PropertyDescriptors
      ' declared on a base class of the concrete item type.
      Dim mi As MethodInfo = classDef.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)

      If mi Is Nothing Then
        ' When the item type has no such method, plain reflection over its properties is used
        ' instead.
        Return System.ComponentModel.TypeDescriptor.GetProperties(classDef)
      Else
        ' The method is shared and takes no arguments, so it is invoked with no target. GetMethod
        ' throws AmbiguousMatchException if more than one overload with this name exists.
        Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
      End If

    End Function


  End Class
End Namespace
