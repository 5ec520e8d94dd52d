' Holds a typed list of customer volunteer service history records on top of
' BusinessObjectCollection and describes how those records map to database columns.
' InitializeClass records the list and item interface types and looks up their concrete API types
' through [Global].App.GetAPITypeForInterface. InitializeSchema then uses that state, falling back
' to _List for the schema name, to build one Schema for the CUS_VOLUNTEER_SERVICE_HISTORY table
' with one property entry per column. The indexer, Add, Remove, Expand, Find and FindAll members
' pass their work to the base collection and narrow its results to the item or collection type.
' Fill by key resets the shared Filter before it loads.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.TypeConverter
Imports Milerel.API.Core
Imports Milerel.API.Core.ComboxBoxAttribute
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Reflection
Imports Milerel.Logging
Imports TIMSS.Enumerations
Namespace CustomerInfo
''' <summary>
''' Serializable works together with the SerializationInfo constructor below, so the collection can
''' pass through .NET serialization. Bindable and ListBindable let data-binding components treat the
''' collection as a bindable list.
''' </summary>
<Serializable, Description("CustomerVolunteerServiceHistories")> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class CustomerVolunteerServiceHistories
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' A single shared logger serves every instance of this collection. The Debug calls in each
    ''' member trace entry and exit only, and they do not change the outcome.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
      
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Passes the user and organization identifiers to the base unchanged. What the base does with
    ''' them is decided there.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    ''' <summary>
    ''' Gives the collection a name and a parent object in the base. InitializeClass keeps a name
    ''' that is already set rather than replacing it with the default.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' This signature is the one .NET serialization calls when it rebuilds the object, so it must
    ''' stay in place even though nothing here calls it directly.
    ''' </summary>
    Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets up the type metadata the rest of the class relies on. InitializeSchema reads _List as
    ''' its fallback schema name, so this must run before schema building, or _List.FullName has no
    ''' type to read.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' The default name is applied only when the name is empty, so a name set earlier, for
        ' example through the Name/ParentObject constructor, is kept.
        If Me.Name.Length = 0 Then Me.Name = "CustomerVolunteerServiceHistories"
        Me.MilerelNamespace = NamespaceEnum.CustomerInfo
        ' _List and _Item hold the interface types. _ListType and _ItemType hold the concrete
        ' types the application maps them to. PropertyDescriptors resolves the item type again in
        ' the same way.
        _List = GetType(CustomerVolunteerServiceHistories)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(CustomerVolunteerServiceHistory)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
    ''' <summary>
    ''' Hides the base indexer so callers get the item type without casting. An out-of-range index
    ''' returns Nothing instead of throwing. With Count = 3, indexes 0 to 2 return items, and both 3
    ''' and -1 return Nothing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerVolunteerServiceHistory
        Get
            If nIndex >= 0 And nIndex < Count Then
                Return DirectCast(MyBase.Item(nIndex), CustomerVolunteerServiceHistory)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Rejects a null predicate before any query runs. It then walks the elements of Expand() in
    ''' order and returns the first one the predicate accepts, or Nothing if none does.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of CustomerVolunteerServiceHistory)) As CustomerVolunteerServiceHistory
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerVolunteerServiceHistory))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' FirstOrDefault stops at the first match, so later elements are never tested and the
        ' predicate is not called for them.
        Return (From obj As BusinessObject In Expand() Where Match(obj) Select DirectCast(obj, CustomerVolunteerServiceHistory)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Works like Find but collects every match into a new List. When nothing matches, the list is
    ''' empty rather than Nothing. Adding to or removing from the returned list does not change the
    ''' collection's membership.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of CustomerVolunteerServiceHistory)) As List(Of CustomerVolunteerServiceHistory)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerVolunteerServiceHistory))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Return (From obj As BusinessObject In Expand() Where Match(obj) Select DirectCast(obj, CustomerVolunteerServiceHistory)).ToList
    End Function
    ''' <summary>
    ''' Each Expand overload hides the base method only to narrow the returned collection to this
    ''' type. Find and FindAll use this parameterless form as their source of elements.
    ''' </summary>
    Public Shadows Function Expand() As CustomerVolunteerServiceHistories
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function

    ''' <summary>
    ''' Passes the filter to the base unchanged. How the filter is applied is decided in the base
    ''' class.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerVolunteerServiceHistories
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' Passes both the filter and the append flag to the base unchanged and returns the result as
    ''' this collection type.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerVolunteerServiceHistories
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function
    ''' <summary>
    ''' Loads records by primary key. Filter.Reset clears earlier criteria first, so only this key
    ''' applies; without it, conditions from an earlier query would combine with the key. The key is
    ''' turned into text with CStr, so 1234 becomes "1234". The parameterless Fill then runs using
    ''' the Filter set here.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal CustomerVolunteerServiceHistoryId As Long)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerVolunteerServiceHistoryId As Long)")
        Filter.Reset()
        Filter.Add("CustomerVolunteerServiceHistoryId", CStr(CustomerVolunteerServiceHistoryId))
        Fill()
    End Sub

    ''' <summary>
    ''' Returns the index of the added item on the assumption that the base appends it at the end.
    ''' If Count was 2 before the call, it is 3 after, and the method returns 2.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerVolunteerServiceHistory) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerVolunteerServiceHistory)")
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' Returns whatever the base parameterless Add produces, narrowed to the item type.
    ''' </summary>
    Public Overridable Shadows Function Add() As CustomerVolunteerServiceHistory
        _logger.Debug(BusinessContext, "Executing Add()")
        Return MyBase.Add
    End Function

    ''' <summary>
    ''' Removal is left wholly to the base. This overload only fixes the parameter type.
    ''' </summary>
    Public Overridable Sub Remove(ByVal Item As CustomerInfo.CustomerVolunteerServiceHistory)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerVolunteerServiceHistory)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds one Schema that maps the record's properties to columns of the table and appends it
    ''' to Schemas. A non-empty strFullName or strItemCaption overrides the default name or caption.
    ''' An empty string or Nothing falls back to _List.FullName for the name and to the fixed
    ''' caption for the caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim objSchema As New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Customer Volunteer Service History"
        End If
        ' The table name, the primary search group flag and the Table object type together tell
        ' the base how to query this schema.
        objSchema.TableName = "CUS_VOLUNTEER_SERVICE_HISTORY"
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        ' Only this entry sets KeyPosition, so it is the single key column. It is auto-numbered,
        ' and it is the only entry here with IsNumberGeneratedUpfront set to True. Its range is
        ' plus or minus 999,999,999,999, which is 12 digits.
        Dim objCustomerVolunteerServiceHistoryIdPropertyInfo As New LongValuePropertyInfo
            With objCustomerVolunteerServiceHistoryIdPropertyInfo
                .Name = "CustomerVolunteerServiceHistoryId"
                .ColumnName = "CUS_VOLUNTEER_SERVICE_HISTORY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer Volunteer Service History Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(objCustomerVolunteerServiceHistoryIdPropertyInfo)

            ' Organization and organization unit are both required, share the ORG type reference
            ' and allow 0 to 8 characters.
            Dim objOrganizationIdPropertyInfo As New StringValuePropertyInfo
            With objOrganizationIdPropertyInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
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
            objSchema.Add(objOrganizationIdPropertyInfo)

            Dim objOrganizationUnitIdPropertyInfo As New StringValuePropertyInfo
            With objOrganizationUnitIdPropertyInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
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
            objSchema.Add(objOrganizationUnitIdPropertyInfo)

            ' MasterCustomerId is required and takes its maximum length from application settings
            ' instead of a constant.
            Dim objMasterCustomerIdPropertyInfo As New StringValuePropertyInfo
            With objMasterCustomerIdPropertyInfo
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The maximum length is read from the cached CUS / CUSTOMER_ID_LENGTH parameter
                ' and fixed into this schema when the schema is built. If the parameter value
                ' cannot convert to an Integer, CType throws and schema building stops.
                .MaxLength = CType((Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue), Integer)
            End With
            objSchema.Add(objMasterCustomerIdPropertyInfo)

            ' SubCustomerId is required, defaults to 0 and is limited to -999 through 999. The
            ' bounds are widened with CLng to the Long type used for MinValue and MaxValue
            ' elsewhere.
            Dim objSubCustomerIdPropertyInfo As New IntegerValuePropertyInfo
            With objSubCustomerIdPropertyInfo
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
            .MinValue = CLng(-999)
            .MaxValue = CLng(999)
        End With
            objSchema.Add(objSubCustomerIdPropertyInfo)

            ' The start date is required. The end date below sets no IsRequired, so it may be left
            ' empty.
            Dim objServiceStartDatePropertyInfo As New DateValuePropertyInfo
            With objServiceStartDatePropertyInfo
                .Name = "ServiceStartDate"
                .ColumnName = "SERVICE_START_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Start Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objServiceStartDatePropertyInfo)

            Dim objServiceEndDatePropertyInfo As New DateValuePropertyInfo
            With objServiceEndDatePropertyInfo
                .Name = "ServiceEndDate"
                .ColumnName = "SERVICE_END_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objServiceEndDatePropertyInfo)

            ' Comments is optional and limited to 255 characters.
            Dim objCommentsPropertyInfo As New StringValuePropertyInfo
            With objCommentsPropertyInfo
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            objSchema.Add(objCommentsPropertyInfo)

            ' AddedBy and AddedOn are both required. AddedBy allows up to 20 characters, matching
            ' ChangedBy.
            Dim objAddedByPropertyInfo As New StringValuePropertyInfo
            With objAddedByPropertyInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objAddedByPropertyInfo)

            Dim objAddedOnPropertyInfo As New DateValuePropertyInfo
            With objAddedOnPropertyInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' The server time is read once here, when the schema is built, and that fixed
                ' value becomes the default.
                .DefaultValue = [Global].App.ServerDateTime
            End With
            objSchema.Add(objAddedOnPropertyInfo)

            ' ChangedBy and ChangedOn set no IsRequired, so unlike the Added pair they may be
            ' empty.
            Dim objChangedByPropertyInfo As New StringValuePropertyInfo
            With objChangedByPropertyInfo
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
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objChangedByPropertyInfo)

            Dim objChangedOnPropertyInfo As New DateValuePropertyInfo
            With objChangedOnPropertyInfo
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
            objSchema.Add(objChangedOnPropertyInfo)

            ' ConcurrencyId is required, defaults to 0 and uses the same 12-digit range as the
            ' key.
            Dim objConcurrencyIdPropertyInfo As New LongValuePropertyInfo
            With objConcurrencyIdPropertyInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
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
            objSchema.Add(objConcurrencyIdPropertyInfo)

            ' Each code property looks its values up through AppCodeLookup, and its "Type"
            ' parameter names the code set to use. Volunteer type and service source are required.
            ' Class, security level, volunteer level and termination reason are optional.
            Dim objVolunteerTypeCodePropertyInfo As New CodePropertyInfo
            With objVolunteerTypeCodePropertyInfo
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "VolunteerTypeCode"
                .ColumnName = "VOLUNTEER_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Volunteer Type Code"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "VOLUNTEER_TYPE", False))
            End With
            objSchema.Add(objVolunteerTypeCodePropertyInfo)

            Dim objVolunteerClassCodePropertyInfo As New CodePropertyInfo
            With objVolunteerClassCodePropertyInfo
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "VolunteerClassCode"
                .ColumnName = "VOLUNTEER_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Volunteer Class Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "VOLUNTEER_CLASS", False))
            End With
            objSchema.Add(objVolunteerClassCodePropertyInfo)

            Dim objSecurityLevelCodePropertyInfo As New CodePropertyInfo
            With objSecurityLevelCodePropertyInfo
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "SecurityLevelCode"
                .ColumnName = "SECURITY_LEVEL_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Security Level Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "SECURITY_LEVEL", False))
            End With
            objSchema.Add(objSecurityLevelCodePropertyInfo)

            Dim objVolunteerLevelCodePropertyInfo As New CodePropertyInfo
            With objVolunteerLevelCodePropertyInfo
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "VolunteerLevelCode"
                .ColumnName = "VOLUNTEER_LEVEL_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Volunteer Level"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "VOLUNTEER_LEVEL", False))
            End With
            objSchema.Add(objVolunteerLevelCodePropertyInfo)

            Dim objTerminationReasonCodePropertyInfo As New CodePropertyInfo
            With objTerminationReasonCodePropertyInfo
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "TerminationReasonCode"
                .ColumnName = "TERMINATION_REASON_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Termination Reason"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "TERMINATION_REASON", False))
            End With
            objSchema.Add(objTerminationReasonCodePropertyInfo)

            Dim objVolunteerServiceSourceCodePropertyInfo As New CodePropertyInfo
            With objVolunteerServiceSourceCodePropertyInfo
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "VolunteerServiceSourceCode"
                .ColumnName = "VOLUNTEER_SERVICE_SOURCE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Volunteer Service Source"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Service source is the only lookup that also passes a "Subsystem" parameter. Its
                ' lookup is therefore narrowed by two parameters instead of one.
                .Parameters.Add(New CodeParameter("Subsystem", "VOL", False))
                .Parameters.Add(New CodeParameter("Type", "SERVICE_SOURCE", False))
            End With
            objSchema.Add(objVolunteerServiceSourceCodePropertyInfo)

            ' Unlike every other entry, ServiceEndDateString sets no ColumnName, TypeRef or length
            ' limits, so this schema maps it to no table column. It shares the "End Date" caption
            ' with ServiceEndDate.
            Dim objServiceEndDateStringPropertyInfo As New StringValuePropertyInfo
            With objServiceEndDateStringPropertyInfo
                .Name = "ServiceEndDateString"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objServiceEndDateStringPropertyInfo)

        ' Each call appends another schema to Schemas and does not replace an earlier one.
        Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
    
    ''' <summary>
    ''' Gets property descriptors for the concrete item type. It first looks for a public static
    ''' PropertyDescriptors method, including inherited ones through FlattenHierarchy, and calls it
    ''' with no target and no arguments. If there is no such method, it falls back to
    ''' TypeDescriptor.GetProperties on the same type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerVolunteerServiceHistory))
        Dim objMethod As MethodInfo = objType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        If objMethod Is Nothing Then
            Return TypeDescriptor.GetProperties(objType)
        End If
        ' Invoke passes no arguments, so this path works only with a parameterless static method,
        ' and its result must be a PropertyDescriptorCollection for the CType conversion to
        ' succeed.
        Return CType(objMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
    End Function
    
End Class
End Namespace
