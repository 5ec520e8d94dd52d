' Defines a typed collection of ReportingUserSetup items on top of BusinessObjectCollection, and
' describes how those items map to rows of the TRS_USER_SETUP table. InitializeClass sets the
' entity name, the namespace, and the interface and concrete types for the list and its items.
' InitializeSchema then uses the list type name as the default schema name and registers one
' Schema that maps each property to its column. Fill turns the four key values into filter
' criteria before loading. Find and FindAll run their predicates over the collection that Expand()
' returns. The Add, Remove, Item and Expand members cast base results to the typed item or list.
Option Explicit On
Option Infer Off
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Reflection

Namespace ReportingInfo
''' <summary>
''' This is a wrapper class for the ReportingInfo.ReportingUserSetupList Business Object. Please update code in the override class and not this one.
''' </summary>
<Serializable(), Description("ReportingUserSetupList")> _
<Bindable(True), ListBindable(True)> _
Public Class ReportingUserSetupList
    Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by all instances of this class, and each member below traces its entry
    ''' through it at Debug level. Most calls also pass BusinessContext, but InitializeClass and
    ''' InitializeSchema log without it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Hands the user, organization and organization unit identifiers to the base collection
    ''' unchanged; this class keeps no copy of them.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Lets a parent business object create this list under a chosen name. InitializeClass keeps
    ''' that name and only fills in the default when the name is empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor, needed because the class is marked Serializable; all state
    ''' restoration is left to the base class.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    '''   Initialize class variables.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        
        ' Only an empty name is replaced, so a name supplied through the (Name, ParentObject)
        ' constructor survives initialization.
        If Me.Name.Length = 0 Then
            Me.Name = "ReportingUserSetupList"    'Use default entity name if not provided
        End If
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ReportingInfo
        ' _List and _Item hold the interface types, while _ListType and _ItemType hold the
        ' concrete API types that App resolves for them. InitializeSchema reads _List.FullName for
        ' its default schema name, so _List must be set before the schema is built.
        Me._List = GetType(ReportingUserSetupList)
        Me._ListType = App.GetAPITypeForInterface(Me._List)
        Me._Item = GetType(ReportingUserSetup)
        Me._ItemType = App.GetAPITypeForInterface(Me._Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As ReportingUserSetup
        Get
            ' Out-of-range indexes return Nothing instead of throwing. For example, with three
            ' items, both index 3 and index -1 give Nothing, while indexes 0 through 2 return the
            ' stored items.
            If (nIndex >= 0 And nIndex < MyBase.Count) Then
                ' DirectCast throws InvalidCastException if the base collection holds an object
                ' that is not a ReportingUserSetup.
                Return DirectCast(MyBase.Item(nIndex), ReportingUserSetup)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' A null predicate throws ArgumentNullException before Expand() is called. Otherwise the
    ''' predicate runs over the items of the collection returned by Expand(), and the first match is
    ''' returned, or Nothing when no item matches.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of ReportingUserSetup)) As ReportingUserSetup
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ReportingUserSetup))")

        If Not Match Is Nothing Then
            Dim retVal As ReportingUserSetup
            ' Items are visited in collection order, so when several items satisfy Match, the one
            ' that comes earliest is the one returned.
            retVal = (From obj As ReportingUserSetup In Expand() Where Match.Invoke(obj)).FirstOrDefault
            Return retVal
        Else
            Throw New ArgumentNullException("Match")
        End If
    End Function

    ''' <summary>
    ''' Works like Find but gathers every match into a new List, so no matches gives an empty list
    ''' rather than Nothing. A null predicate throws ArgumentNullException before Expand() is
    ''' called.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of ReportingUserSetup)) As List(Of ReportingUserSetup)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ReportingUserSetup))")

        If Match IsNot Nothing Then
            Dim retVal As List(Of ReportingUserSetup)
            retVal = (From obj As ReportingUserSetup In Expand() Where Match.Invoke(obj)).ToList
            Return retVal
        Else
            Throw New ArgumentNullException("Match")
        End If
    End Function

    ''' <summary>
    '''   This function returns a clone of the original collection. Any changes to the cloned collection by way
    '''   of Add, Modify and Delete are copied to the original collection when the original collection is
    '''   checked back in (See Overrides/Expand for a more in-depth explanation).
    ''' </summary>
    Public Shadows Function Expand() As ReportingUserSetupList
        _logger.Debug(BusinessContext, "Executing Expand()")

        ' The base Expand result is cast to this list type; the cast throws InvalidCastException
        ' if the base returns a different collection type.
        Return DirectCast(MyBase.Expand(), ReportingUserSetupList)
    End Function

    ''' <param name="newFilter">The Filter is used to reload the collection with the specified filter values.
    ''' The returning filtered collection fills the local collection.
    ''' Once Expand(newFilter As Filter) is called any other method that attempts to reload
    ''' or re-expand the collection, the subsequent Fill() or Expand() call
    ''' will attempt to load the collection with this filter criteria.</param>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As ReportingUserSetupList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

        ' Passes the filter straight to the base class, which stores it for later reloads as
        ' described above; only the cast to the typed list is added here.
        Return DirectCast(MyBase.Expand(newFilter), ReportingUserSetupList)
    End Function

    ''' <param name="newFilter">The Filter is used to reload the collection with the specified filter values.
    ''' The returning filtered collection fills the local collection.
    ''' Once Expand(newFilter As Filter) is called any other method that attempts to reload
    ''' or re-expand the collection, the subsequent Fill() or Expand() call
    ''' will attempt to load the collection with this filter criteria.</param>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As ReportingUserSetupList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        ' The append flag is passed through unchanged, and what it does to items already in the
        ' list is decided by the base Expand.
        Return DirectCast(MyBase.Expand(newFilter, append), ReportingUserSetupList)
    End Function

    ''' <summary>
    '''   This method queries the database and fills the collection. If a collection of the same type
    '''   is currently expanded and checked out for edit, the values in the collection will be upated
    '''   with values in the database.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal Application As String,
                                ByVal OrganizationId As String,
                                ByVal OrganizationUnitId As String,
                                ByVal SetupCode As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal Application As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal SetupCode As String)")

        ' Resetting first clears criteria left behind by an earlier Fill or Expand(newFilter).
        ' Without it, those stale conditions would be added to the four below and could narrow the
        ' query.
        Filter.Reset()
        ' The four criteria are the properties given key positions 1 through 4 in
        ' InitializeSchema. A call such as Fill("A", "O1", "U1", "S1") therefore filters on
        ' Application = "A", OrganizationId = "O1", OrganizationUnitId = "U1" and SetupCode =
        ' "S1".
        Filter.Add("Application", Application)
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("SetupCode", SetupCode)
        ' The parameterless Fill runs the query with the filter just built. The filter stays set
        ' afterwards, so later reloads reuse these values.
        Fill()
    End Sub

    ''' <summary>
    ''' This method adds a new supplied item to the list, returns the index of the new item.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As ReportingUserSetup) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ReportingInfo.ReportingUserSetup)") 

        ' Casting Me to the underlying List(Of BusinessObject) appends the supplied object
        ' directly. This avoids the Add overloads on this class and its base, which create a new
        ' item instead.
        DirectCast(Me, List(Of Milerel.API.Core.BusinessObject)).Add(Item)
        ' List.Add always appends at the end, so Count - 1 is the new item's index. If the list
        ' held 4 items, it now holds 5 and this returns 4.
        Return MyBase.Count - 1
    End Function

	''' <summary>
    ''' This method adds a new Item to the list, returns the newly created object.
    ''' </summary>
    ''' <returns>ReportingUserSetup</returns>
    Public Overridable Shadows Function Add() As ReportingUserSetup
        _logger.Debug(BusinessContext, "Executing Add()")

        ' The base Add creates and inserts a fresh item itself; here it is only cast to the typed
        ' item.
        Return DirectCast(MyBase.Add, ReportingUserSetup)
    End Function

    ''' <summary>
    ''' This method removes the supplied item from the list
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As ReportingUserSetup)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ReportingInfo.ReportingUserSetup)") 

        ' Removal is left entirely to the base collection; this overload only narrows the
        ' parameter type.
        MyBase.Remove(Item)
    End Sub
    
    ''' <summary>
    ''' Builds one Schema describing the table, its columns, lookups and related list, then
    ''' registers it with the base collection. The optional arguments override the schema name and
    ''' the item caption; empty or missing values fall back to the defaults below.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim objSchema As Milerel.API.Core.Schema
        objSchema = New Milerel.API.Core.Schema

        If (Not String.IsNullOrEmpty(strFullName)) Then
            objSchema.Name = strFullName
        Else
            ' With no name supplied, the full name of the list interface type set in
            ' InitializeClass is used.
            objSchema.Name = Me._List.FullName
        End If
        If (Not String.IsNullOrEmpty(strItemCaption)) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Reporting User Setup"
        End If
        
        ' Every property registered below maps to a column of this table by its ColumnName.
        objSchema.TableName = "TRS_USER_SETUP" 
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

        ' Application, OrganizationId, OrganizationUnitId and SetupCode carry KeyPositions 1 to 4,
        ' which together form the composite key. They are the same four values that Fill filters
        ' on. All four are uppercase strings with MinLength 0; this one allows up to 120
        ' characters.
        Dim piApplication As Milerel.API.Core.StringValuePropertyInfo
        piApplication = New Milerel.API.Core.StringValuePropertyInfo
        With piApplication
            .Name = "Application"
            .ColumnName = "APPLICATION"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Application"
            .IsValueType = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "APPLICATION_CODE_MEDIUM"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 120
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        Call objSchema.Add(piApplication)

        ' Organization Id is key position 2 and allows at most 8 uppercase characters.
        Dim piOrganizationId As Milerel.API.Core.StringValuePropertyInfo
        piOrganizationId = New Milerel.API.Core.StringValuePropertyInfo
        With piOrganizationId
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        Call objSchema.Add(piOrganizationId)

        ' Organization Unit Id is key position 3, uses the same ORG type reference and 8-character
        ' limit as Organization Id.
        Dim piOrganizationUnitId As Milerel.API.Core.StringValuePropertyInfo
        piOrganizationUnitId = New Milerel.API.Core.StringValuePropertyInfo
        With piOrganizationUnitId
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        Call objSchema.Add(piOrganizationUnitId)

        ' SetupCode is the only key property marked IsRequired, and IsReadOnly.OnUpdate locks it
        ' once the row exists. Its maximum length is 24 characters.
        Dim piSetupCode As Milerel.API.Core.StringValuePropertyInfo
        piSetupCode = New Milerel.API.Core.StringValuePropertyInfo
        With piSetupCode
            .Name = "SetupCode"
            .ColumnName = "SETUP_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Setup Code"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        Call objSchema.Add(piSetupCode)

        ' Description and HelpText are free-text columns with no capitalization rule, limited to
        ' 255 and 2000 characters respectively.
        Dim piDescription As Milerel.API.Core.StringValuePropertyInfo
        piDescription = New Milerel.API.Core.StringValuePropertyInfo
        With piDescription
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 255
        End With
        Call objSchema.Add(piDescription)

        Dim piHelpText As Milerel.API.Core.StringValuePropertyInfo
        piHelpText = New Milerel.API.Core.StringValuePropertyInfo
        With piHelpText
            .Name = "HelpText"
            .ColumnName = "HELP_TEXT"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Help Text"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_LONG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 2000
        End With
        Call objSchema.Add(piHelpText)

        ' The priority is a decimal bounded to plus or minus 999999999999999999, which is eighteen
        ' nines on each side.
        Dim piJobPriority As Milerel.API.Core.DecimalValuePropertyInfo
        piJobPriority = New Milerel.API.Core.DecimalValuePropertyInfo
        With piJobPriority
            .Name = "JobPriority"
            .ColumnName = "JOB_PRIORITY"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Job Priority"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999999999999999D
            .MaxValue = 999999999999999999D
        End With
        Call objSchema.Add(piJobPriority)

        ' The five Boolean flags in this schema do not share one default. LinkActiveFlag,
        ' DefaultFlag and OnFailureAllowNextJobFlag start False, while PublicFlag and PurgeJobFlag
        ' start True.
        Dim piLinkActiveFlag As Milerel.API.Core.BooleanValuePropertyInfo
        piLinkActiveFlag = New Milerel.API.Core.BooleanValuePropertyInfo
        With piLinkActiveFlag
            .Name = "LinkActiveFlag"
            .ColumnName = "LINK_ACTIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Link Active Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        Call objSchema.Add(piLinkActiveFlag)

        Dim piPublicFlag As Milerel.API.Core.BooleanValuePropertyInfo
        piPublicFlag = New Milerel.API.Core.BooleanValuePropertyInfo
        With piPublicFlag
            .Name = "PublicFlag"
            .ColumnName = "PUBLIC_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Public Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = True
        End With
        Call objSchema.Add(piPublicFlag)

        Dim piPurgeJobFlag As Milerel.API.Core.BooleanValuePropertyInfo
        piPurgeJobFlag = New Milerel.API.Core.BooleanValuePropertyInfo
        With piPurgeJobFlag
            .Name = "PurgeJobFlag"
            .ColumnName = "PURGE_JOB_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Purge Job Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = True
        End With
        Call objSchema.Add(piPurgeJobFlag)

        Dim piDefaultFlag As Milerel.API.Core.BooleanValuePropertyInfo
        piDefaultFlag = New Milerel.API.Core.BooleanValuePropertyInfo
        With piDefaultFlag
            .Name = "DefaultFlag"
            .ColumnName = "DEFAULT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Default Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        Call objSchema.Add(piDefaultFlag)

        ' AddedBy and ChangedBy map to the ADDOPER and MODOPER columns as uppercase user ids of up
        ' to 20 characters.
        Dim piAddedBy As Milerel.API.Core.StringValuePropertyInfo
        piAddedBy = New Milerel.API.Core.StringValuePropertyInfo
        With piAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        Call objSchema.Add(piAddedBy)

        Dim piAddedOn As Milerel.API.Core.DateValuePropertyInfo
        piAddedOn = New Milerel.API.Core.DateValuePropertyInfo
        With piAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The default is read from the server clock once, when this method runs, not when each
            ' row is created. Taking .Date drops the time of day.
            .DefaultValue = [Global].App.ServerDateTime.Date
        End With
        Call objSchema.Add(piAddedOn)

        Dim piChangedBy As Milerel.API.Core.StringValuePropertyInfo
        piChangedBy = New Milerel.API.Core.StringValuePropertyInfo
        With piChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        Call objSchema.Add(piChangedBy)

        ' Unlike AddedOn, ChangedOn is given no default value here.
        Dim piChangedOn As Milerel.API.Core.DateValuePropertyInfo
        piChangedOn = New Milerel.API.Core.DateValuePropertyInfo
        With piChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        Call objSchema.Add(piChangedOn)

        ' The concurrency id starts at 0 and is bounded to the range 0 to 999999999999.
        Dim piConcurrencyId As Milerel.API.Core.LongValuePropertyInfo
        piConcurrencyId = New Milerel.API.Core.LongValuePropertyInfo
        With piConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = 0L
            .MaxValue = 999999999999L
        End With
        Call objSchema.Add(piConcurrencyId)

        Dim piOnFailureAllowNextJobFlag As Milerel.API.Core.BooleanValuePropertyInfo
        piOnFailureAllowNextJobFlag = New Milerel.API.Core.BooleanValuePropertyInfo
        With piOnFailureAllowNextJobFlag
            .Name = "OnFailureAllowNextJobFlag"
            .ColumnName = "ON_FAILURE_ALLOW_NEXT_JOB_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "On Failure Allow Next Job Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        Call objSchema.Add(piOnFailureAllowNextJobFlag)

        ' PrinterName, JobQueue, ParentApplication and ParentSetupCode are Code properties whose
        ' allowed values come from the named form lookups. No length limits are set on them here.
        Dim piPrinterName As Milerel.API.Core.CodePropertyInfo
        piPrinterName = New Milerel.API.Core.CodePropertyInfo()
        With piPrinterName
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Form
            .LookupName = "ReportingJobPrintersLookup"
            .Name = "PrinterName"
            .ColumnName = "PRINTER_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Printer Name"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "TABLE_VIEW_NAME"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        Call objSchema.Add(piPrinterName)

        Dim piJobQueue As Milerel.API.Core.CodePropertyInfo
        piJobQueue = New Milerel.API.Core.CodePropertyInfo()
        With piJobQueue
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Form
            .LookupName = "ReportingJobQueueListLookup"
            .Name = "JobQueue"
            .ColumnName = "JOB_QUEUE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Job Queue"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        Call objSchema.Add(piJobQueue)

        Dim piParentApplication As Milerel.API.Core.CodePropertyInfo
        piParentApplication = New Milerel.API.Core.CodePropertyInfo()
        With piParentApplication
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Form
            .LookupName = "ReportingApplicationListLookup"
            .Name = "ParentApplication"
            .ColumnName = "PARENT_APPLICATION"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Parent Application"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "APPLICATION_CODE_MEDIUM"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        Call objSchema.Add(piParentApplication)

        Dim piParentSetupCode As Milerel.API.Core.CodePropertyInfo
        piParentSetupCode = New Milerel.API.Core.CodePropertyInfo()
        With piParentSetupCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Form
            .LookupName = "ParentSetupCodeListLookup"
            .Name = "ParentSetupCode"
            .ColumnName = "PARENT_SETUP_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Parent Setup Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The lookup receives five parameters. Each pairs a column name with the property of
            ' the current item that supplies its value, so the parent setup codes offered depend
            ' on this row's key values and on its ParentApplication.
            .Parameters.Add(New Milerel.API.Core.CodeParameter("APPLICATION", "Application", True))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("PARENT_APPLICATION", "ParentApplication", True))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("SETUP_CODE", "SetupCode", True))
        End With
        Call objSchema.Add(piParentSetupCode)

        ' ApplicationInfo has no column of its own. It exposes related ReportingApplication items
        ' from ReportingApplications, matched on Application equal to Application with values
        ' copied across. MaxOccurs 1 allows at most one related item, even though the relationship
        ' type is OneToMany.
        Dim piApplicationInfo As Milerel.API.Core.ListPropertyInfo
        piApplicationInfo = New Milerel.API.Core.ListPropertyInfo
        With piApplicationInfo
            .Name = "ApplicationInfo"
            .Type = GetType(ReportingApplication)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(ReportingApplications)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
            .Relationship.Add(New Milerel.API.Core.RelationshipPair("Application", "Application", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
        End With
        Call objSchema.Add(piApplicationInfo)

        ' The finished schema is added to the base collection's Schemas; until this line none of
        ' the property definitions above are registered.
        MyBase.Schemas.Add(objSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Resolves the concrete item type and looks for a public static PropertyDescriptors method on
    ''' it, including inherited ones through FlattenHierarchy. If one exists, it is invoked with no
    ''' target because it is static, and its result is returned.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(ReportingUserSetup))
        Dim m As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
        If m Is Nothing Then
            ' If no such method exists, the descriptors come from the standard TypeDescriptor
            ' reflection over the concrete item type.
            Return TypeDescriptor.GetProperties(t)
        Else
            Return DirectCast(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If
    End Function

End Class
End Namespace
