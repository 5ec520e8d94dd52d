' Defines a typed, bindable collection of CustomerAbstractStaffRole records mapped to the
' CUS_ABS_STAFF_ROLE table, built on the generic BusinessObjectCollection base. InitializeClass
' records the list and item interface types and resolves their concrete API types.
' InitializeSchema relies on the _List value set there to build a schema describing each column's
' limits and code lookups, plus a link to Customer on master and sub customer id. Find and FindAll
' search the result of Expand() with a caller's predicate, and Fill narrows the filter to one role
' id before loading. The indexer, Add and Remove cast between the item type and the base
' BusinessObject.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.DataAccess
Imports Milerel.DataAccess.Utility
Imports TIMSS.Data.Utility
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Business
Imports Milerel.API.BusinessBase

Namespace CustomerInfo

''' <summary>
''' Serializable pairs with the (SerializationInfo, StreamingContext) constructor below, and
''' Bindable and ListBindable expose the collection to component-model data binding.
''' </summary>
<Serializable(), Description("CustomerAbstractStaffRoles"), Bindable(True), ListBindable(True)> _
Public Class CustomerAbstractStaffRoles
    Inherits Milerel.API.Core.BusinessObjectCollection

    'Initialize this static so that we don't keep instantiating it.
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Parameterless construction leaves all setup to the base collection.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The user, organization and organization unit are passed unchanged to the base constructor.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Builds the collection under a given name with an owning parent business object; both go
    ''' straight to the base.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Matches the constructor signature .NET serialization uses to rebuild a Serializable object,
    ''' and hands the stored data to the base.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' The default name is applied only when the name is empty, so a name that is already set
        ' is kept.
        If (Me.Name.Length = 0) Then Me.Name = "CustomerAbstractStaffRoles"
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
        ' _List and _Item hold the interface types, while _ListType and _ItemType hold whatever
        ' concrete types [Global].App maps them to. InitializeSchema reads _List.FullName, so
        ' these must be set before the schema is built.
        _List = GetType(CustomerAbstractStaffRoles)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(CustomerAbstractStaffRole)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub 'InitializeClass

    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerAbstractStaffRole
        Get
            ' An out-of-range index returns Nothing instead of throwing. With Count = 3, indexes 0
            ' to 2 return items, while 3 or -1 return Nothing. The cast throws
            ' InvalidCastException if a stored element is not a CustomerAbstractStaffRole.
            If (nIndex >= 0) And (nIndex < Me.Count) Then Return CType(MyBase.Item(nIndex), CustomerAbstractStaffRole) Else Return Nothing
        End Get

    End Property

    ''' <summary>
    ''' Searches the collection returned by Expand() rather than this instance directly. A Nothing
    ''' predicate is rejected before any expansion happens.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of CustomerAbstractStaffRole)) As CustomerAbstractStaffRole
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerAbstractStaffRole))")
        If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
        Dim ExpandedCollection = Expand()
        ' Each element is cast to the item type before the predicate runs. FirstOrDefault gives
        ' Nothing when the expanded collection is empty or nothing matches.
        Return ExpandedCollection.Select(Function(obj) CType(obj, CustomerAbstractStaffRole)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function 'Find

    Public Shadows Function FindAll(ByVal Match As Predicate(Of CustomerAbstractStaffRole)) As System.Collections.Generic.List(Of CustomerAbstractStaffRole)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerAbstractStaffRole))")
        If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
        Dim ExpandedCollection = Expand()
        ' Returns a new List, so adding to or removing from the result does not change this
        ' collection. It is empty, not Nothing, when nothing matches.
        Return ExpandedCollection.Select(Function(obj) CType(obj, CustomerAbstractStaffRole)).Where(Function(obj) Match(obj)).ToList()
    End Function 'FindAll

    ''' <summary>
    ''' Shadows the base Expand so callers get this collection type back. The base result is
    ''' converted to CustomerAbstractStaffRoles on return.
    ''' </summary>
    Public Shadows Function Expand() As CustomerAbstractStaffRoles
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function 'Expand

    ''' <summary>
    ''' Same as Expand() but passes a filter through to the base.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As CustomerAbstractStaffRoles
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function 'Expand

    ''' <summary>
    ''' Passes both the filter and the append flag unchanged to the base Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As CustomerAbstractStaffRoles
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function 'Expand

    ''' <summary>
    ''' Resets the shared Filter and then adds only the CustomerAbstractRoleId condition before
    ''' calling the base Fill. Conditions set earlier on this collection's Filter are cleared by
    ''' this call.
    ''' </summary>
    Public Overridable Sub Fill(ByVal CustomerAbstractRoleId As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerAbstractRoleId As Long)")
        Filter.Reset()
        Filter.Add("CustomerAbstractRoleId", CustomerAbstractRoleId)
        MyBase.Fill()
    End Sub

    ''' <summary>
    ''' Adds the item through the generic List(Of BusinessObject).Add instead of the base
    ''' collection's Add. The returned index is the new last position: with 2 items already present,
    ''' the result is 2.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As CustomerAbstractStaffRole) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerAbstractStaffRole)")
        CType(Me, System.Collections.Generic.List(Of BusinessObject)).Add(CType(Item, BusinessObject))
        Return Me.Count - 1
    End Function 'Add

    ''' <summary>
    ''' The base Add supplies the new item, and it is returned as CustomerAbstractStaffRole.
    ''' </summary>
    Public Overridable Shadows Function Add() As CustomerAbstractStaffRole
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return MyBase.Add()
    End Function 'Add

    ''' <summary>
    ''' The item is widened to BusinessObject so the base Remove handles it.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As CustomerAbstractStaffRole)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerAbstractStaffRole)")
        MyBase.Remove(CType(Item, BusinessObject))
    End Sub

    ''' <summary>
    ''' Builds the one schema for this collection. A non-empty strFullName or strItemCaption
    ''' overrides the defaults. Nothing or "" falls back to _List.FullName and "Customer Abstract
    ''' Staff Role".
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim S As New Schema
        If (Not String.IsNullOrEmpty(strFullName)) Then
            S.Name = strFullName
        Else
            S.Name = _List.FullName
        End If
        If (Not String.IsNullOrEmpty(strItemCaption)) Then
            S.ItemCaption = strItemCaption
        Else
            S.ItemCaption = "Customer Abstract Staff Role"
        End If
        ' Binds the schema to the database table; the search-group and object-type settings are
        ' read by the base data layer.
        S.TableName = "CUS_ABS_STAFF_ROLE"
        S.UsePrimarySearchGroup = True
        S.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        '
        ' CustomerAbstractRoleId
        '
        Dim prop_CustomerAbstractRoleId As New LongValuePropertyInfo
        With prop_CustomerAbstractRoleId
            .Name = "CustomerAbstractRoleId"
            .ColumnName = "CUS_ABS_ROLE_ID"
            .Type = GetType(System.Int64)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Customer Abstract Role Id"
            ' CustomerAbstractRoleId is the only key (position 1). It is auto-numbered, generated
            ' before insert, required, and read-only once the record exists.
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            ' The allowed range is 0 to 999999999999, which is twelve digits.
            .MaxValue = 999999999999
        End With
        S.Add(prop_CustomerAbstractRoleId)

        '
        ' OrganizationId
        '
        Dim prop_OrganizationId As New StringValuePropertyInfo
        With prop_OrganizationId
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .IsRequired = True
            ' OrganizationId, like the other identifying columns, is read-only on update, so it
            ' can be set only before the record is first saved.
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Organization ids are limited to 8 characters; OrganizationUnitId below uses the same
            ' limit.
            .MaxLength = 8
        End With
        S.Add(prop_OrganizationId)

        '
        ' OrganizationUnitId
        '
        Dim prop_OrganizationUnitId As New StringValuePropertyInfo
        With prop_OrganizationUnitId
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        S.Add(prop_OrganizationUnitId)

        '
        ' MasterCustomerId
        '
        Dim prop_MasterCustomerId As New StringValuePropertyInfo
        With prop_MasterCustomerId
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' The maximum length is not fixed here. It is read from the cached CUS /
            ' CUSTOMER_ID_LENGTH application parameter with a new BusinessContext and converted
            ' with CInt. A value of "10" gives MaxLength 10, but a non-numeric value makes CInt
            ' throw while the schema is being built.
            .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        S.Add(prop_MasterCustomerId)

        '
        ' SubCustomerId
        '
        Dim prop_SubCustomerId As New IntegerValuePropertyInfo
        With prop_SubCustomerId
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(System.Int32)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub Customer Id"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            ' SubCustomerId defaults to 0 and is limited to 0 through 999.
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999
        End With
        S.Add(prop_SubCustomerId)

        '
        ' AdministratorFlag
        '
        Dim prop_AdministratorFlag As New BooleanValuePropertyInfo
        With prop_AdministratorFlag
            .Name = "AdministratorFlag"
            .ColumnName = "ADMINISTRATOR_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Administrator Privileges"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            ' AdministratorFlag is not required and defaults to True, so a new row has
            ' administrator privileges unless it is cleared.
            .DefaultValue = True
        End With
        S.Add(prop_AdministratorFlag)

        '
        ' BeginDate
        '
        Dim prop_BeginDate As New DateValuePropertyInfo
        With prop_BeginDate
            .Name = "BeginDate"
            .ColumnName = "BEGIN_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Begin Date"
            .IsValueType = True
            ' BeginDate is required, while EndDate below is optional and so can stay unset for an
            ' open-ended role.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        S.Add(prop_BeginDate)

        '
        ' EndDate
        '
        Dim prop_EndDate As New DateValuePropertyInfo
        With prop_EndDate
            .Name = "EndDate"
            .ColumnName = "END_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "End Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        S.Add(prop_EndDate)

        '
        ' ActiveFlag
        '
        Dim prop_ActiveFlag As New BooleanValuePropertyInfo
        With prop_ActiveFlag
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Active"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
        End With
        S.Add(prop_ActiveFlag)

        '
        ' AddedOn
        '
        Dim prop_AddedOn As New DateValuePropertyInfo
        With prop_AddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            ' AddedOn and AddedBy are required audit columns. ChangedOn and ChangedBy below are
            ' optional because a row that has never been edited has no change data.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        S.Add(prop_AddedOn)

        '
        ' AddedBy
        '
        Dim prop_AddedBy As New StringValuePropertyInfo
        With prop_AddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' User ids in the audit columns are limited to 20 characters.
            .MaxLength = 20
        End With
        S.Add(prop_AddedBy)

        '
        ' ChangedOn
        '
        Dim prop_ChangedOn As New DateValuePropertyInfo
        With prop_ChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        S.Add(prop_ChangedOn)

        '
        ' ChangedBy
        '
        Dim prop_ChangedBy As New StringValuePropertyInfo
        With prop_ChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        S.Add(prop_ChangedBy)

        '
        ' ConcurrencyId
        '
        Dim prop_ConcurrencyId As New LongValuePropertyInfo
        With prop_ConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.Int64)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            ' ConcurrencyId is required and defaults to 0. Its range runs from -999999999999 to
            ' 999999999999, so it allows negatives, unlike the key.
            .DefaultValue = 0
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        S.Add(prop_ConcurrencyId)

        '
        ' DefaultCallCode
        '
        Dim prop_DefaultCallCode As New StringValuePropertyInfo
        ' No MinLength or MaxLength is set for this column or for
        ' DefaultAbstractSubmissionTypeCode, so this schema places no length limit on them.
        With prop_DefaultCallCode
            .Name = "DefaultCallCode"
            .ColumnName = "DEFAULT_ABS_CALL_CODE"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Default Call Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
        End With
        S.Add(prop_DefaultCallCode)

        '
        ' DefaultAbstractSubmissionTypeCode
        '
        Dim prop_DefaultAbstractSubmissionTypeCode As New StringValuePropertyInfo
        With prop_DefaultAbstractSubmissionTypeCode
            .Name = "DefaultAbstractSubmissionTypeCode"
            .ColumnName = "DEFAULT_ABS_SUBMISSION_TYPE_CODE"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Default Abstract Submission Type Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = AccessModifiers.Public
        End With
        S.Add(prop_DefaultAbstractSubmissionTypeCode)

        '
        ' StaffRoleCode
        '
        Dim prop_StaffRoleCode As New CodePropertyInfo
        With prop_StaffRoleCode
            ' StaffRoleCode is a required code value checked against the app code lookup, filtered
            ' to Subsystem ABS and Type STAFF_ROLE.
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "StaffRoleCode"
            .ColumnName = "STAFF_ROLE_CODE"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Staff Role Code"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ABS", False))
            .Parameters.Add(New CodeParameter("Type", "STAFF_ROLE", False))
        End With
        S.Add(prop_StaffRoleCode)

        '
        ' DefaultSubmissionTypeCode
        '
        Dim prop_DefaultSubmissionTypeCode As New CodePropertyInfo
        With prop_DefaultSubmissionTypeCode
            ' Uses the same lookup as StaffRoleCode but with Type SUBMISSION_TYPE. This code is
            ' optional.
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "DefaultSubmissionTypeCode"
            .ColumnName = "DEFAULT_SUBMISSION_TYPE_CODE"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Default Submission Type Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ABS", False))
            .Parameters.Add(New CodeParameter("Type", "SUBMISSION_TYPE", False))
        End With
        S.Add(prop_DefaultSubmissionTypeCode)

        '
        ' Related Collection CustomerInfo
        '
        Dim rel_CustomerInfo As New ListPropertyInfo
        ' Declares a related Customer list of zero or one entries, reached through the Customers
        ' collection interface.
        With rel_CustomerInfo
            .Name = "CustomerInfo"
            .Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
            .PropertyType = PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = RelationshipTypeEnum.OneToOne
            ' The link matches on both SubCustomerId and MasterCustomerId, because a customer is
            ' identified only by the pair. DoNotCopy is set on both pairs.
            .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.DoNotCopy))
            .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.DoNotCopy))
        End With
        S.Add(rel_CustomerInfo)

        ' The schema is registered only after every property and relationship has been added to
        ' it.
        Me.Schemas.Add(S)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Resolves the concrete item type and looks for a public static PropertyDescriptors method on
    ''' it, including inherited statics via FlattenHierarchy. If one exists, it is invoked with no
    ''' instance and no arguments. Otherwise TypeDescriptor.GetProperties on that type supplies the
    ''' descriptors. GetMethod throws AmbiguousMatchException if more than one matching overload is
    ''' found.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim ItemType = [Global].App.GetAPITypeForInterface(GetType(CustomerAbstractStaffRole))
        Dim GetPropertyDescriptorsMethod = ItemType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
        If GetPropertyDescriptorsMethod Is Nothing Then
            Return TypeDescriptor.GetProperties(ItemType)
        Else
            Return DirectCast(GetPropertyDescriptorsMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

End Class

End Namespace
