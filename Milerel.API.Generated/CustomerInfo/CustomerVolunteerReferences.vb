' Defines the collection type for customer volunteer reference rows. It combines typed access and
' search over the base business-object collection with the column schema that maps each property
' to the CUS_VOLUNTEER_REFERENCE table. InitializeClass names the collection and records the
' collection and item types together with the concrete API types resolved for them.
' InitializeSchema then builds one Schema from property-info objects and registers it, taking
' _List for its default name. Find and FindAll run their predicate over the collection returned by
' Expand, Fill narrows the shared Filter to one id before loading, and the typed Add, Remove and
' Expand overloads forward to the base class and cast results back.
Option Explicit On
Option Infer On

Imports Milerel.Logging
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace CustomerInfo
''' <summary>
''' The attributes mark the collection as serializable and bindable as a list, so binding code can
''' treat it as a data source; the Description text matches the class name.
''' </summary>
<Serializable>
<System.ComponentModel.Description("CustomerVolunteerReferences")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class CustomerVolunteerReferences
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by every instance; each method writes a Debug entry on entry, and some
    ''' also write one on exit.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The user, organization and organization-unit ids go straight to the base constructor; this
    ''' class stores nothing of its own.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        ' sets standard constructor parameters
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Creates the collection as a named child of ParentObject; the name is handed to the base
    ''' class, so InitializeClass only sets the default name when this one is empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor required by the Serializable attribute; all restored state comes
    ''' from the base class reading info and context.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Fills the type fields that the rest of the class relies on: InitializeSchema reads
    ''' _List.FullName as its default schema name, so _List must be set before the schema is built.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' A name given through a constructor is kept; only an empty name falls back to the class
        ' name.
        If Name.Length = 0 Then
            Name = "CustomerVolunteerReferences"
        End If

        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo

        ' _List and _Item hold the declared collection and item types, while _ListType and
        ' _ItemType hold whatever concrete types App.GetAPITypeForInterface maps them to, which
        ' may differ from the declared ones.
        _List = GetType(CustomerVolunteerReferences)
        _ListType = App.GetAPITypeForInterface(_List)

        ' The item type must match the cast used in Item, Find, FindAll and Add(), since each of
        ' them converts base elements to CustomerVolunteerReference with DirectCast.
        _Item = GetType(CustomerVolunteerReference)
        _ItemType = App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ' -- specialized element accessor
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerVolunteerReference
        Get
            ' Out-of-range indexes return Nothing instead of throwing: with Count = 3, indexes 0
            ' to 2 return elements, while 3 or -1 return Nothing. The And operator evaluates both
            ' comparisons, which is harmless here.
            If nIndex >= 0 And nIndex < Count Then
                ' DirectCast throws InvalidCastException if an element is not a
                ' CustomerVolunteerReference, so only items of that type should be placed in the
                ' collection.
                Item = DirectCast(MyBase.Item(nIndex), CustomerVolunteerReference)
            Else
                Item = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the first element, in the order of the expanded collection, for which Match returns
    ''' True, or Nothing when none matches or the expanded collection is empty.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of CustomerVolunteerReference)) As CustomerVolunteerReference
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerVolunteerReference))")
        ' The null check runs before Expand, so a missing predicate fails without causing any
        ' load.
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If
        ' -- First find in the DB
        Dim DaoClone As CustomerVolunteerReferences = Me.Expand()
        ' The search runs over the collection that Expand returns, not over Me directly, so its
        ' result depends on what Expand yields. FirstOrDefault stops at the first match, so later
        ' elements are not tested.
        Return DaoClone.Select(Function(obj) DirectCast(obj, CustomerVolunteerReference)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Same search as Find, but it keeps every match in order; with no matches it returns an empty
    ''' list, never Nothing.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of CustomerVolunteerReference)) As List(Of CustomerVolunteerReference)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerVolunteerReference))")
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If
        ' -- First find in the DB
        Dim DaoClone As CustomerVolunteerReferences = Me.Expand()
        ' ToList evaluates Match once for each element of the expanded collection and copies the
        ' matches into a new list that the caller owns.
        Return DaoClone.Select(Function(obj) DirectCast(obj, CustomerVolunteerReference)).Where(Function(obj) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Each Expand overload only logs, calls the matching base overload and casts the result with
    ''' DirectCast, so a base result of another type raises InvalidCastException here.
    ''' </summary>
    Public Overloads Function Expand() As CustomerVolunteerReferences
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), CustomerVolunteerReferences)
    End Function

    ''' <summary>
    ''' Passes newFilter to the base Expand unchanged; this class does not inspect or copy it.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerVolunteerReferences
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), CustomerVolunteerReferences)
    End Function

    ''' <summary>
    ''' The append flag is passed through as is; how it combines the new rows with the existing ones
    ''' is decided by the base Expand.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerVolunteerReferences
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), CustomerVolunteerReferences)
    End Function

    ''' <summary>
    ''' Loads by primary key by rewriting the shared Filter, so after the call the Filter holds only
    ''' this id criterion, which any later Fill or Expand on this instance will also see.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal CustomerVolunteerReferenceId As Long)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerVolunteerReferenceId As Long)")
        ' Reset comes before Add so that criteria left from an earlier call do not combine with
        ' the id; the key name must match the Name given to the key property in InitializeSchema.
        Filter.Reset()
        Filter.Add("CustomerVolunteerReferenceId", CustomerVolunteerReferenceId)
        ' The parameterless Fill reads the Filter set up by the two lines above, so those steps
        ' must stay in this order.
        Fill()
    End Sub

    ''' <summary>
    ''' Returns the position computed from Count after the base Add: with 2 items before the call,
    ''' Count becomes 3 and the result is 2.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As CustomerVolunteerReference) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerVolunteerReference)")

        MyBase.Add(Item)

        Add = Count - 1
    End Function

    ''' <summary>
    ''' Lets the base class create the new element and casts it to the item type; the created object
    ''' is returned so the caller can fill in its values.
    ''' </summary>
    Public Overridable Overloads Function Add() As CustomerVolunteerReference
        _logger.Debug(BusinessContext, "Executing Add()")
        Add = DirectCast(MyBase.Add(), CustomerVolunteerReference)
    End Function

    ''' <summary>
    ''' Removal is left entirely to the base class; this overload only narrows the parameter type.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As CustomerVolunteerReference)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerVolunteerReference)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds the single schema for this collection: each property-info object maps one property
    ''' Name to one ColumnName with its type, limits and flags, and the schema is registered at the
    ''' end through Schemas.Add.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim sch As Schema

        sch = New Schema()
        ' An explicit strFullName or strItemCaption takes precedence; otherwise the defaults from
        ' _List and the fixed caption are used, so an empty string and a missing argument behave
        ' the same.
        If (Not String.IsNullOrEmpty(strFullName)) Then
            sch.Name = strFullName
        Else
            sch.Name = _List.FullName
        End If
        If (Not String.IsNullOrEmpty(strItemCaption)) Then
            sch.ItemCaption = strItemCaption
        Else
            sch.ItemCaption = "Customer Volunteer Reference"
        End If

        ' Every ColumnName below refers to a column of this table, so renaming a column must be
        ' matched here.
        sch.TableName = "CUS_VOLUNTEER_REFERENCE"

        sch.UsePrimarySearchGroup = True

        sch.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table


        ' The primary key: KeyPosition 1 makes it the first (and only) key column, and it is
        ' flagged as auto-numbered with its number generated upfront.
        Dim nameCustomerVolunteerReferenceId As New LongValuePropertyInfo

        With nameCustomerVolunteerReferenceId
            .Name = "CustomerVolunteerReferenceId"
            .ColumnName = "CUS_VOLUNTEER_REFERENCE_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Customer Volunteer Reference Id"
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Permitted range is -999999999999 to 999999999999 inclusive, and the same bounds are
            ' used for ConcurrencyId.
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        sch.Add(nameCustomerVolunteerReferenceId)

        Dim nameOrganizationId As New StringValuePropertyInfo

        With nameOrganizationId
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
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' Both organization ids allow at most 8 characters; MinLength 0 places no lower bound
            ' on length.
            .MaxLength = 8
        End With
        sch.Add(nameOrganizationId)

        Dim nameOrganizationUnitId As New StringValuePropertyInfo

        With nameOrganizationUnitId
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
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        sch.Add(nameOrganizationUnitId)

        Dim nameMasterCustomerId As New StringValuePropertyInfo

        With nameMasterCustomerId
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' The maximum length is not fixed but read from the cached CUS application parameter
            ' CUSTOMER_ID_LENGTH through a new BusinessContext; CInt fails if the stored value
            ' cannot be converted to an integer.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        sch.Add(nameMasterCustomerId)

        Dim nameSubCustomerId As New IntegerValuePropertyInfo

        With nameSubCustomerId
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub Customer Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' SubCustomerId defaults to 0 and is limited to the range -999 to 999.
            .DefaultValue = 0
            .MinValue = -999
            .MaxValue = 999
        End With
        sch.Add(nameSubCustomerId)

        Dim nameReferenceMasterCustomerId As New StringValuePropertyInfo

        With nameReferenceMasterCustomerId
            .Name = "ReferenceMasterCustomerId"
            .ColumnName = "REFERENCE_MAST_CUST_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Reference Master Customer Id"
            .IsValueType = True
            ' Unlike MasterCustomerId, the reference ids are not marked required but are read-only
            ' on update, so they can be set when a row is created but not changed afterwards.
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' Reads the same parameter as MasterCustomerId, so both customer-id columns always
            ' share one length limit.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        sch.Add(nameReferenceMasterCustomerId)

        Dim nameReferenceSubCustomerId As New IntegerValuePropertyInfo

        With nameReferenceSubCustomerId
            .Name = "ReferenceSubCustomerId"
            .ColumnName = "REFERENCE_SUB_CUST_ID"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Reference Sub Customer Id"
            .IsValueType = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -999
            .MaxValue = 999
        End With
        sch.Add(nameReferenceSubCustomerId)

        Dim nameReferenceLabelName As New StringValuePropertyInfo

        With nameReferenceLabelName
            .Name = "ReferenceLabelName"
            .ColumnName = "REFERENCE_LABEL_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Reference Label Name"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FULL_NAME"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' The label name is required and limited to 80 characters, while the phone, email and
            ' comment fields below are optional with limits of 25, 100 and 255.
            .MaxLength = 80
        End With
        sch.Add(nameReferenceLabelName)

        Dim nameReferencePrimaryPhone As New StringValuePropertyInfo

        With nameReferencePrimaryPhone
            .Name = "ReferencePrimaryPhone"
            .ColumnName = "REFERENCE_PRIMARY_PHONE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Primary Phone"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PHONE_NUMBER"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 25
        End With
        sch.Add(nameReferencePrimaryPhone)

        Dim nameReferencePrimaryEmailAddress As New StringValuePropertyInfo

        With nameReferencePrimaryEmailAddress
            .Name = "ReferencePrimaryEmailAddress"
            .ColumnName = "REFERENCE_PRIMARY_EMAIL_ADDRESS"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Primary Email"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "EMAIL_ADDRESS"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 100
        End With
        sch.Add(nameReferencePrimaryEmailAddress)

        Dim nameComments As New StringValuePropertyInfo

        With nameComments
            .Name = "Comments"
            .ColumnName = "COMMENTS"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Comments"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_MEDIUM"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 255
        End With
        sch.Add(nameComments)

        Dim nameAddedBy As New StringValuePropertyInfo

        With nameAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        sch.Add(nameAddedBy)

        Dim nameAddedOn As New DateValuePropertyInfo

        With nameAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The default is read from App.ServerDateTime once, at the moment this schema is
            ' built.
            .DefaultValue = App.ServerDateTime
        End With
        sch.Add(nameAddedOn)

        Dim nameChangedBy As New StringValuePropertyInfo

        With nameChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            ' ChangedBy is required, while ChangedOn below is not marked required and has no
            ' default value.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        sch.Add(nameChangedBy)

        Dim nameChangedOn As New DateValuePropertyInfo

        With nameChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        sch.Add(nameChangedOn)

        Dim nameConcurrencyId As New LongValuePropertyInfo

        With nameConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' ConcurrencyId is required and defaults to 0.
            .DefaultValue = 0
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        sch.Add(nameConcurrencyId)

        Dim nameReferenceReceivedDate As New DateValuePropertyInfo

        With nameReferenceReceivedDate
            .Name = "ReferenceReceivedDate"
            .ColumnName = "REFERENCE_RECEIVED_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Reference Received Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        sch.Add(nameReferenceReceivedDate)

        Dim nameReferenceContactDate As New DateValuePropertyInfo

        With nameReferenceContactDate
            .Name = "ReferenceContactDate"
            .ColumnName = "REFERENCE_CONTACT_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Reference Contact Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        sch.Add(nameReferenceContactDate)

        Dim nameReferenceStatusDate As New DateValuePropertyInfo

        With nameReferenceStatusDate
            .Name = "ReferenceStatusDate"
            .ColumnName = "REFERENCE_STATUS_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Reference Status Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        sch.Add(nameReferenceStatusDate)

        Dim nameAssignedToUserId As New StringValuePropertyInfo

        With nameAssignedToUserId
            .Name = "AssignedToUserId"
            .ColumnName = "ASSIGNED_TO_USER_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Assigned To:"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Only a maximum length is set here; no MinLength is given, unlike the other string
            ' properties.
            .MaxLength = 20
        End With
        sch.Add(nameAssignedToUserId)

        ' Code properties are resolved through the AppCodeLookup lookup; this one passes no
        ' parameters, while ReferenceStatusCode below narrows its lookup with two.
        Dim nameContactMethodCode As New CodePropertyInfo

        With nameContactMethodCode
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "ContactMethodCode"
            .ColumnName = "CONTACT_METHOD_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Contact Method"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        sch.Add(nameContactMethodCode)

        Dim nameReferenceStatusCode As New CodePropertyInfo

        With nameReferenceStatusCode
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "ReferenceStatusCode"
            .ColumnName = "REFERENCE_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Reference Status"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The SubSystem and Type parameters limit valid status codes to the VOL subsystem's
            ' REFERENCE_STATUS type.
            .Parameters.Add(New CodeParameter("SubSystem", "VOL", False))
            .Parameters.Add(New CodeParameter("Type", "REFERENCE_STATUS", False))
        End With
        sch.Add(nameReferenceStatusCode)

        ' A related list rather than a column: it links this row to at most one
        ' PersonaSecurityUsers entry and has no ColumnName of its own.
        Dim nameAssignedUserInfo As New ListPropertyInfo

        With nameAssignedUserInfo
            .Name = "AssignedUserInfo"
            .Type = GetType(API.Generated.PersonaSecurityInfo.PersonaSecurityUser)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Assigned User Info"
            .IsValueType = False
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(API.Generated.PersonaSecurityInfo.PersonaSecurityUsers)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
            ' The relationship pairs AssignedToUserId on this row with UserId on the target, with
            ' values propagated by copying.
            .Relationship.Add(New RelationshipPair("AssignedToUserId", "UserId", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(nameAssignedUserInfo)

        ' Links to at most one Customer; the match uses two key columns, so both reference ids are
        ' needed to find the customer.
        Dim nameReferenceCustomerInfo As New ListPropertyInfo

        With nameReferenceCustomerInfo
            .Name = "ReferenceCustomerInfo"
            .Type = GetType(Customer)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "ReferenceCustomer"
            .IsValueType = False
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(Customers)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
            ' The sub id pair is added before the master id pair; both carry the same flag and
            ' copy propagation.
            .Relationship.Add(New RelationshipPair("ReferenceSubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("ReferenceMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
        End With
        sch.Add(nameReferenceCustomerInfo)

        ' Until this call nothing built above is visible to the base class, so every sch.Add must
        ' happen before it.
        Schemas.Add(sch)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Returns property descriptors for the concrete item type, letting a shared
    ''' PropertyDescriptors function on that type replace the default list.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim objType As Type = App.GetAPITypeForInterface(GetType(CustomerVolunteerReference))

        ' -- First determine whether the PropertyDescriptors shared function has been overridden
        '    in this class.
        Dim infoMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' FlattenHierarchy lets a public shared function inherited from a base type count as well;
        ' GetMethod by name alone throws AmbiguousMatchException if more than one such overload
        ' exists. When none is found, TypeDescriptor.GetProperties builds the descriptors from the
        ' type's public properties.
        If Not infoMethod Is Nothing Then
            ' -- OK, we need to use the overridden function, so call it.
            Return DirectCast(infoMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        Else
            ' -- Just call the default.
            Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
        End If
    End Function

End Class
End Namespace
