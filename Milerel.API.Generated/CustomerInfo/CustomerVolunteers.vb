Imports TIMSS.Enumerations
Imports TIMSS.Message
Imports Milerel.API.Core

Namespace CustomerInfo

''' <summary>
''' Typed list of CustomerVolunteer records over the CUS_VOLUNTEER table. It builds the table's
''' schema and wraps the base lookup, fill, add and remove operations with CustomerVolunteer types.
''' </summary>
<Serializable()>
<System.ComponentModel.Description("CustomerVolunteers")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class CustomerVolunteers
Inherits BusinessObjectCollection

#Region "Logger"

''' <summary>
''' One logger is shared by every instance of this class.
''' </summary>
Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructors "

    ''' <summary>
    ''' Adds no setup of its own and leaves Name to the base. The default list name, namespace and
    ''' type fields come from InitializeClass, and the table layout comes from InitializeSchema.
    ''' This constructor calls neither of them directly.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit ids straight to the base without
    ''' checking them, so an empty or Nothing value reaches the base unchanged. No Filter criteria
    ''' are set here. Fill adds its own OrganizationId and OrganizationUnitId criteria separately.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Passes the list name and parent object to the base unchanged. The parent is not checked for
    ''' Nothing here, and no key values are copied in this constructor.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Passes serialized state to the base so that a deserialized list is rebuilt there.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

    ''' <summary>
    ''' Fills in the identity fields that the typed members and InitializeSchema read: Name,
    ''' MilerelNamespace, and the declared and resolved list and item types. Both type lookups go
    ''' through [Global].App, so an exception from GetAPITypeForInterface leaves this method before
    ''' the remaining fields are set.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        ' Entry and exit debug lines bracket the work, so an exception from a type lookup shows an
        ' Entering line with no matching Exiting line in the log.
        _logger.Debug("Entering InitializeClass()")
        ' A name passed in through a constructor is kept. The default "CustomerVolunteers" is
        ' applied only when the name is empty.
        If Name.Length = 0 Then
           ' Name.Length is read directly, so Name must not be Nothing here, or the check throws
           ' NullReferenceException instead of applying the default. Example: a list built with
           ' the name "Volunteers" keeps that name, while a list whose Name is still "" becomes
           ' "CustomerVolunteers".
           Name = "CustomerVolunteers"
        End If

        ' Tags the list with the CustomerInfo namespace value, which matches the CustomerInfo
        ' namespace this class is declared in.
        MilerelNamespace = NamespaceEnum.CustomerInfo
        ' _List and _Item name the types declared here. _ListType and _ItemType hold the types the
        ' app resolves for them through GetAPITypeForInterface.
        _List = GetType(CustomerVolunteers)

        ' The lookup reads _List, so _List must be assigned on the line above first. Reversing the
        ' two lines would pass Nothing or a stale type to GetAPITypeForInterface.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(CustomerVolunteer)
        ' _ItemType holds whatever type the lookup returns for CustomerVolunteer. The indexer,
        ' Find, FindAll and Add() still cast to CustomerVolunteer itself, so elements of that
        ' returned type must be castable to CustomerVolunteer for those members to succeed.
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub


#Region "Default Item Indexer"
    ''' <summary>
    ''' This typed indexer is read-only and has no setter, so the list changes only through Add and
    ''' Remove. Example: on an empty list every index, including 0, returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerVolunteer
        Get
            ' An index below 0, or one at or beyond Count, returns Nothing instead of raising an
            ' out-of-range error, so callers must test the result. With 3 items, indexes 0 to 2
            ' return items and 3 returns Nothing.
            If ((nIndex >= 0) And (nIndex < Count)) Then
                ' And does not short-circuit, so both comparisons always run. Neither has side
                ' effects, so the result is the same as with AndAlso. CType throws
                ' InvalidCastException when the stored element is not a CustomerVolunteer, and
                ' returns Nothing when the stored element is Nothing.
                Return CType(MyBase.Item(nIndex), CustomerVolunteer)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Find & FindAll"
    ''' <summary>
    ''' Each call runs Expand again rather than reusing an earlier result, so repeated Find calls
    ''' repeat that work.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of CustomerVolunteer)) As CustomerVolunteer
        ' The typed members log through the Debug overload that takes BusinessContext, while
        ' InitializeClass and InitializeSchema log with the message alone.
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerVolunteer))")

        ' The null check runs before Expand, so a missing predicate fails with
        ' ArgumentNullException before any list work is done.
        If (Match Is Nothing) Then
            ' The exception carries the parameter name "Match", the same name FindAll reports, so
            ' callers can tell which argument was missing.
            Throw New ArgumentNullException("Match")
        End If
        Dim lst As CustomerVolunteers
        ' The search runs over the list that Expand returns, not directly over the items held by
        ' this instance. Each element is cast to CustomerVolunteer, so an element of any other
        ' type makes CType throw InvalidCastException. When nothing matches, or the list is empty,
        ' FirstOrDefault returns Nothing.
        lst = Me.Expand()
        ' Select and Where are lazy, so FirstOrDefault stops at the first match. With items A, B
        ' and C where only B matches, the cast and the predicate run on A and B only, C is never
        ' touched, and B is returned. A wrong-typed element placed after the first match therefore
        ' raises no cast error.
        Return lst.Select(Function(obj As BusinessObject) CType(obj, CustomerVolunteer)).Where(Function(obj) Match(obj)).FirstOrDefault()

    End Function

    ''' <summary>
    ''' Follows the same path as Find, but every element is cast and tested, so one element of a
    ''' wrong type fails the whole call even if earlier elements match. Matches keep the order that
    ''' Expand returns: with five items where the second and fourth match, the result holds those
    ''' two, in that order.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerVolunteer)) As List(Of CustomerVolunteer)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerVolunteer))")

        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If
        Dim lst As CustomerVolunteers
        ' The returned items come from the Expand result, not from the positions that the indexer
        ' reads on this instance.
        lst = Me.Expand()

        ' ToList always returns a new list, and it is empty when nothing matches, never Nothing.
        ' Adding to or removing from that list does not change this collection.
        Return lst.Select(Function(obj As BusinessObject) CType(obj, CustomerVolunteer)).Where(Function(obj) Match(obj)).ToList()

    End Function
#End Region

#Region "Expand"
    ''' <summary>
    ''' This typed wrapper forwards to the base Expand. The three overloads differ only in which
    ''' base overload they call. Each one logs first and then casts, and none of them inspects or
    ''' changes its arguments.
    ''' </summary>
    Public Overloads Function Expand() As CustomerVolunteers
        _logger.Debug(BusinessContext, "Executing Expand()")
        ' The base result is cast back to CustomerVolunteers, so a base result of any other type
        ' makes CType throw InvalidCastException.
        Return CType(MyBase.Expand(), CustomerVolunteers)
    End Function

    ''' <summary>
    ''' newFilter is forwarded without a null check. This list's own Filter property, the one Fill
    ''' resets and rebuilds, is not touched here.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerVolunteers
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), CustomerVolunteers)
    End Function

    ''' <summary>
    ''' The append flag is forwarded unchanged to the base Expand.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerVolunteers
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' Whatever append changes in the base result, the cast still requires that result to be a
        ' CustomerVolunteers, the same rule as the other two overloads.
        Return CType(MyBase.Expand(newFilter, append), CustomerVolunteers)
    End Function
#End Region

    ''' <summary>
    ''' Loads the records for one volunteer key by rewriting this list's Filter and then calling the
    ''' parameterless Fill. Example: Fill("ORG1", "UNIT1", "000123", 0) adds four criteria after the
    ''' reset: OrganizationId "ORG1", OrganizationUnitId "UNIT1", MasterCustomerId "000123" and
    ''' SubCustomerId "0". The string arguments go to Filter.Add unchecked, so empty or Nothing
    ''' values are passed as given.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
        ' Reset comes first so that criteria left from an earlier fill are not combined with these
        ' four. Without it, a second Fill could narrow to the intersection of the old and new
        ' keys.
        Filter.Reset()
        ' The filter names are the schema property names, not the column names. OrganizationId
        ' maps to the ORG_ID column through the property info built in InitializeSchema.
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        ' MasterCustomerId is passed as given. It is not padded, trimmed or checked against the
        ' CUSTOMER_ID_LENGTH limit that the schema reads for this property.
        Filter.Add("MasterCustomerId", MasterCustomerId)
        ' Filter values are strings, so the integer is converted first; a SubCustomerId of 3 is
        ' added as "3".
        Filter.Add("SubCustomerId", CStr(SubCustomerId))
        ' The parameterless Fill loads whatever the Filter holds at this point. That is why the
        ' four key filters above must be in place before this call.
        Fill()
    End Sub

#Region " Collection Manipulation Methods "

#Region "Add"

    ''' <summary>
    ''' This typed add takes an item built elsewhere. The Integer it returns is computed here from
    ''' Count rather than taken from the base Add.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As CustomerVolunteer) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerVolunteer)")
        ' Item goes to the base with no Nothing or duplicate check here, and any value the base
        ' Add returns is discarded. If Count does not grow, the value returned next is the index
        ' of the item that was already last, or -1 for a list that stays empty.
        MyBase.Add(Item)
        ' This returns the last index after the add. It equals the new item's position when the
        ' base Add appends at the end; an empty list that gains one item returns 0.
        Return Count - 1

    End Function

    ''' <summary>
    ''' Asks the base to create and add a new item, and returns that item typed. Use this overload
    ''' to obtain a fresh record from the list; Add(Item) takes one the caller built.
    ''' </summary>
    Public Overridable Overloads Function Add() As CustomerVolunteer
       _logger.Debug(BusinessContext, "Executing Add()")
       ' The base creates the new item, and the result is cast to CustomerVolunteer. A base item
       ' of any other type makes CType throw.
       Return CType(MyBase.Add(), CustomerVolunteer)
    End Function

#End Region

#Region "Remove"

    ''' <summary>
    ''' Forwards the item to the base unchanged. This Sub does not check that the item is in this
    ''' list or is not Nothing, and reports no result, so the caller cannot tell from it whether
    ''' anything was removed.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As CustomerVolunteer)
       _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerVolunteer)")
       MyBase.Remove(Item)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' When either argument is empty or Nothing, the list type's full name and the caption
    ''' "Customer Volunteer" are used.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        ' Builds one Schema for CUS_VOLUNTEER and registers it at the end, in this order: key and
        ' value columns, then code lookups, then unmapped properties, then links to related lists.
        ' Each call creates a new Schema object rather than editing one that is already
        ' registered.
        _logger.Debug("Entering InitializeSchema")

        Dim newSchema As New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            newSchema.Name = strFullName
        Else
            ' The schema name falls back to _List.FullName. _List must therefore already be set,
            ' as InitializeClass does, before this method runs without a name argument.
            newSchema.Name = _List.FullName
        End If
        ' The caption fallback is the fixed text "Customer Volunteer", independent of the Name
        ' chosen in InitializeClass.
        If Not String.IsNullOrEmpty(strItemCaption) Then
            newSchema.ItemCaption = strItemCaption
        Else
            newSchema.ItemCaption = "Customer Volunteer"
        End If
        ' The table name and DatabaseObjectType Table tell the base that the ColumnName values
        ' below are columns of this one table.
        newSchema.TableName = "CUS_VOLUNTEER"
        newSchema.UsePrimarySearchGroup = True
        newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

		' KeyPosition 1 to 4 on OrganizationId, OrganizationUnitId, MasterCustomerId and
		' SubCustomerId form the composite key of CUS_VOLUNTEER. These are the same four values
		' Fill filters on and that the composition links below pair with their child lists.
		Dim prpOrganizationId  = New StringValuePropertyInfo With
            {
                .Name = "OrganizationId",
                .ColumnName = "ORG_ID",
                .Type = GetType (String),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Organization Id",
                .IsValueType = True,
                .IsRequired = True,
				.KeyPosition  = 1,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "ORG",
                .AccessModifier = AccessModifiers.Public ,
				.MinLength = 0,
				.MaxLength = 8
            }
			
            ' Each property info is added right after it is built, so properties enter the schema
            ' in the order this method lists them.
            newSchema.Add(prpOrganizationId)
        ' Has the same shape as OrganizationId: required, key position 2, at most 8 characters,
        ' and TypeRef "ORG". MinLength is 0, so the length rule alone accepts an empty value;
        ' IsRequired is a separate flag.
        Dim prpOrganizationUnitId  = New StringValuePropertyInfo With
            {
                .Name = "OrganizationUnitId",
                .ColumnName = "ORG_UNIT_ID",
                .Type = GetType (String),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Organization Unit Id",
                .IsValueType = True,
                .IsRequired = True,
				.KeyPosition  = 2,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "ORG",
                .AccessModifier = AccessModifiers.Public ,
				.MinLength = 0,
				.MaxLength = 8
            }
			
            newSchema.Add(prpOrganizationUnitId)
        ' MaxLength is read from the cached "CUS" / "CUSTOMER_ID_LENGTH" application parameter,
        ' with a new BusinessContext, at the moment the schema is built. CInt converts the
        ' ParameterValue, so a value of "12" gives a limit of 12. A value that is not numeric
        ' makes CInt throw InvalidCastException and stops the schema build.
        Dim prpMasterCustomerId  = New StringValuePropertyInfo With
            {
                .Name = "MasterCustomerId",
                .ColumnName = "MASTER_CUSTOMER_ID",
                .Type = GetType (String),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Master Customer Id",
                .IsValueType = True,
                .IsRequired = True,
				.KeyPosition  = 3,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CUSTOMER_ID",
                .AccessModifier = AccessModifiers.Public ,
				.MinLength = 0,
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            }
			
            newSchema.Add(prpMasterCustomerId)
        ' The key field is an Integer bounded from -999 to 999, so 1000 or -1000 falls outside the
        ' range. Unlike RecruitedBySubCustomerId, it has no DefaultValue.
        Dim prpSubCustomerId  = New IntegerValuePropertyInfo With
            {
                .Name = "SubCustomerId",
                .ColumnName = "SUB_CUSTOMER_ID",
                .Type = GetType (Integer),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Sub Customer Id",
                .IsValueType = True,
                .IsRequired = True,
				.KeyPosition  = 4,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "SUB_SEQUENCE",
                .AccessModifier = AccessModifiers.Public ,
				.MinValue = -999,
				.MaxValue = 999
            }
			
            ' SubCustomerId is the last key property. No property added after this one sets
            ' KeyPosition.
            newSchema.Add(prpSubCustomerId)
        ' Among the Date properties in this schema, only VolunteerStatusDate and AddedOn are given
        ' a DefaultValue. InterviewDate and the other dates have none.
        Dim prpInterviewDate  = New DateValuePropertyInfo With
            {
                .Name = "InterviewDate",
                .ColumnName = "INTERVIEW_DATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Interview Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public 
            }
			
            newSchema.Add(prpInterviewDate)
        Dim prpApplicationDate  = New DateValuePropertyInfo With
            {
                .Name = "ApplicationDate",
                .ColumnName = "APPLICATION_DATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Application Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public 
            }
			
            newSchema.Add(prpApplicationDate)
        Dim prpVolunteerLevelDate  = New DateValuePropertyInfo With
            {
                .Name = "VolunteerLevelDate",
                .ColumnName = "VOLUNTEER_LEVEL_DATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Volunteer Level Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public 
            }
			
            newSchema.Add(prpVolunteerLevelDate)
        ' DefaultValue is evaluated once, when this initializer runs, and .Date drops the time: a
        ' server time of 14:30 gives that same day at midnight. The value then stays fixed in this
        ' schema object, so a schema built before midnight still holds the earlier day afterwards.
        ' The caption is the bare word "Date".
        Dim prpVolunteerStatusDate  = New DateValuePropertyInfo With
            {
                .Name = "VolunteerStatusDate",
                .ColumnName = "VOLUNTEER_STATUS_DATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = App.ServerDateTime.Date 
            }
			
            newSchema.Add(prpVolunteerStatusDate)
        Dim prpExperienceUpdateDate  = New DateValuePropertyInfo With
            {
                .Name = "ExperienceUpdateDate",
                .ColumnName = "EXPERIENCE_UPDATE_DATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Experience Update Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public 
            }
			
            newSchema.Add(prpExperienceUpdateDate)
        ' Each of the fourteen AM and PM availability flags, one pair per weekday, defaults to
        ' False.
        Dim prpAvailableMondayAmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableMondayAmFlag",
                .ColumnName = "AVAILABLE_MONDAY_AM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Monday AM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            ' For each day the AM flag is added before the PM flag, Monday through Sunday. Every
            ' flag uses TypeRef "YES_NO" over a Boolean column.
            newSchema.Add(prpAvailableMondayAmFlag)
        Dim prpAvailableMondayPmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableMondayPmFlag",
                .ColumnName = "AVAILABLE_MONDAY_PM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Monday PM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableMondayPmFlag)
        Dim prpAvailableTuesdayAmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableTuesdayAmFlag",
                .ColumnName = "AVAILABLE_TUESDAY_AM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Tuesday AM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableTuesdayAmFlag)
        Dim prpAvailableTuesdayPmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableTuesdayPmFlag",
                .ColumnName = "AVAILABLE_TUESDAY_PM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Tuesday PM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableTuesdayPmFlag)
        Dim prpAvailableWednesdayAmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableWednesdayAmFlag",
                .ColumnName = "AVAILABLE_WEDNESDAY_AM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Wednesday AM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableWednesdayAmFlag)
        Dim prpAvailableWednesdayPmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableWednesdayPmFlag",
                .ColumnName = "AVAILABLE_WEDNESDAY_PM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Wednesday PM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableWednesdayPmFlag)
        Dim prpAvailableThursdayAmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableThursdayAmFlag",
                .ColumnName = "AVAILABLE_THURSDAY_AM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Thursday AM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableThursdayAmFlag)
        Dim prpAvailableThursdayPmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableThursdayPmFlag",
                .ColumnName = "AVAILABLE_THURSDAY_PM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Thursday PM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableThursdayPmFlag)
        Dim prpAvailableFridayAmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableFridayAmFlag",
                .ColumnName = "AVAILABLE_FRIDAY_AM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Friday AM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableFridayAmFlag)
        Dim prpAvailableFridayPmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableFridayPmFlag",
                .ColumnName = "AVAILABLE_FRIDAY_PM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Friday PM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableFridayPmFlag)
        Dim prpAvailableSaturdayAmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableSaturdayAmFlag",
                .ColumnName = "AVAILABLE_SATURDAY_AM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Saturday AM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableSaturdayAmFlag)
        Dim prpAvailableSaturdayPmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableSaturdayPmFlag",
                .ColumnName = "AVAILABLE_SATURDAY_PM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Saturday PM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableSaturdayPmFlag)
        Dim prpAvailableSundayAmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableSundayAmFlag",
                .ColumnName = "AVAILABLE_SUNDAY_AM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Sunday AM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableSundayAmFlag)
        Dim prpAvailableSundayPmFlag  = New BooleanValuePropertyInfo With
            {
                .Name = "AvailableSundayPmFlag",
                .ColumnName = "AVAILABLE_SUNDAY_PM_FLAG",
                .Type = GetType (Boolean),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Sunday PM",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = False
            }
			
            newSchema.Add(prpAvailableSundayPmFlag)
        ' The recruiter's master id follows the customer id rules: the same CUSTOMER_ID_LENGTH
        ' parameter is read a second time for this limit. This field and RecruitedBySubCustomerId
        ' are the keys of the RecruitedBy link further down, and neither of them is required.
        Dim prpRecruitedByMasterCustomerId  = New StringValuePropertyInfo With
            {
                .Name = "RecruitedByMasterCustomerId",
                .ColumnName = "RECRUITED_BY_MAST_CUST_ID",
                .Type = GetType (String),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Recruited By Master Customer Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CUSTOMER_ID",
                .AccessModifier = AccessModifiers.Public ,
				.MinLength = 0,
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            }
			
            newSchema.Add(prpRecruitedByMasterCustomerId)
        ' Shares the -999 to 999 range of SubCustomerId. Its schema default is 0, which is set
        ' independently of whether a recruiter master id has any value.
        Dim prpRecruitedBySubCustomerId  = New IntegerValuePropertyInfo With
            {
                .Name = "RecruitedBySubCustomerId",
                .ColumnName = "RECRUITED_BY_SUB_CUST_ID",
                .Type = GetType (Integer),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Recruited By Sub Customer Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "SUB_SEQUENCE",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = 0,
				.MinValue = -999,
				.MaxValue = 999
            }
			
            newSchema.Add(prpRecruitedBySubCustomerId)
        Dim prpDriversLicenseExpirationDate  = New DateValuePropertyInfo With
            {
                .Name = "DriversLicenseExpirationDate",
                .ColumnName = "DRIVERS_LICENSE_EXPIRATION_DATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Drivers License Expiration Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public 
            }
			
            newSchema.Add(prpDriversLicenseExpirationDate)
        ' This text field allows up to 8000 characters with TypeRef "varchar", far more than the
        ' 255 allowed for the comment-style fields.
        Dim prpDriversLicenseNumber  = New StringValuePropertyInfo With
            {
                .Name = "DriversLicenseNumber",
                .ColumnName = "DRIVERS_LICENSE_NO",
                .Type = GetType (String),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Driver's License No",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public ,
				.MinLength = 0,
				.MaxLength = 8000
            }
			
            newSchema.Add(prpDriversLicenseNumber)
        ' PreferredVolunteerLocation, LocationNotPreferred and Comments all use TypeRef
        ' "COMMENTS_MEDIUM" with a 255-character limit.
        Dim prpPreferredVolunteerLocation  = New StringValuePropertyInfo With
            {
                .Name = "PreferredVolunteerLocation",
                .ColumnName = "PREFERRED_VOLUNTEER_LOCATION",
                .Type = GetType (String),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Preferred Location",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "COMMENTS_MEDIUM",
                .AccessModifier = AccessModifiers.Public ,
				.MinLength = 0,
				.MaxLength = 255
            }
			
            newSchema.Add(prpPreferredVolunteerLocation)
        Dim prpLocationNotPreferred  = New StringValuePropertyInfo With
            {
                .Name = "LocationNotPreferred",
                .ColumnName = "LOCATION_NOT_PREFERRED",
                .Type = GetType (String),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Location Not Preferred",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "COMMENTS_MEDIUM",
                .AccessModifier = AccessModifiers.Public ,
				.MinLength = 0,
				.MaxLength = 255
            }
			
            newSchema.Add(prpLocationNotPreferred)
        Dim prpVolunteerInitialBeginDate  = New DateValuePropertyInfo With
            {
                .Name = "VolunteerInitialBeginDate",
                .ColumnName = "VOLUNTEER_INITIAL_BEGIN_DATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Volunteer Since",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public 
            }
			
            newSchema.Add(prpVolunteerInitialBeginDate)
        ' The range runs from -99999.999 to 99999.999 with a default of 0. For example, 12345.5 is
        ' inside the range, and 100000 is above MaxValue.
        Dim prpLifetimeVolunteerHours  = New DecimalValuePropertyInfo With
            {
                .Name = "LifetimeVolunteerHours",
                .ColumnName = "LIFETIME_VOLUNTEER_HOURS",
                .Type = GetType (Decimal),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Lifetime Volunteer Hours",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "numeric",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = 0,
				.MinValue = -99999.999D,
				.MaxValue = 99999.999D
            }
			
            newSchema.Add(prpLifetimeVolunteerHours)
        ' Has the same range and default as the lifetime total. Nothing in this schema ties the
        ' two figures together, so an annual value above the lifetime value is not bounded by it.
        Dim prpAnnualVolunteerHours  = New DecimalValuePropertyInfo With
            {
                .Name = "AnnualVolunteerHours",
                .ColumnName = "ANNUAL_VOLUNTEER_HOURS",
                .Type = GetType (Decimal),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Volunteer Hours This Year",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "numeric",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = 0,
				.MinValue = -99999.999D,
				.MaxValue = 99999.999D
            }
			
            newSchema.Add(prpAnnualVolunteerHours)
        Dim prpVolunteerHoursUpdateDate  = New DateValuePropertyInfo With
            {
                .Name = "VolunteerHoursUpdateDate",
                .ColumnName = "VOLUNTEER_HOURS_UPDATE_DATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Date Hours Last Updated",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public 
            }
			
            newSchema.Add(prpVolunteerHoursUpdateDate)
        Dim prpLastVolunteerDate  = New DateValuePropertyInfo With
            {
                .Name = "LastVolunteerDate",
                .ColumnName = "LAST_VOLUNTEER_DATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Last Volunteer Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public 
            }
			
            newSchema.Add(prpLastVolunteerDate)
        Dim prpAnnualRecognitionAwardDate  = New DateValuePropertyInfo With
            {
                .Name = "AnnualRecognitionAwardDate",
                .ColumnName = "ANNUAL_RECOGNITION_AWARD_DATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Annual Recognition Award Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public 
            }
			
            newSchema.Add(prpAnnualRecognitionAwardDate)
        Dim prpLifetimeRecognitionAwardDate  = New DateValuePropertyInfo With
            {
                .Name = "LifetimeRecognitionAwardDate",
                .ColumnName = "LIFETIME_RECOGNITION_AWARD_DATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Lifetime Recognition Award Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public 
            }
			
            newSchema.Add(prpLifetimeRecognitionAwardDate)
        Dim prpComments  = New StringValuePropertyInfo With
            {
                .Name = "Comments",
                .ColumnName = "COMMENTS",
                .Type = GetType (String),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Comments",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "COMMENTS_MEDIUM",
                .AccessModifier = AccessModifiers.Public ,
				.MinLength = 0,
				.MaxLength = 255
            }
			
            newSchema.Add(prpComments)
        ' Required, at most 20 characters, and given no DefaultValue here, unlike AddedOn on the
        ' next property. The user id therefore has to come from outside this schema.
        Dim prpAddedBy  = New StringValuePropertyInfo With
            {
                .Name = "AddedBy",
                .ColumnName = "ADDOPER",
                .Type = GetType (String),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Added By",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = AccessModifiers.Public ,
				.MinLength = 0,
				.MaxLength = 20
            }
			
            newSchema.Add(prpAddedBy)
        ' Unlike VolunteerStatusDate, this default keeps the time of day. It is also read once at
        ' build time, so any item given this default gets that same moment, not the time the item
        ' is created.
        Dim prpAddedOn  = New DateValuePropertyInfo With
            {
                .Name = "AddedOn",
                .ColumnName = "ADDDATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Added On",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue =App.ServerDateTime
            }
			
            newSchema.Add(prpAddedOn)
        ' ChangedBy and ChangedOn mirror AddedBy and AddedOn, but neither is required and neither
        ' has a default.
        Dim prpChangedBy  = New StringValuePropertyInfo With
            {
                .Name = "ChangedBy",
                .ColumnName = "MODOPER",
                .Type = GetType (String),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Changed By",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = AccessModifiers.Public ,
				.MinLength = 0,
				.MaxLength = 20
            }
			
            newSchema.Add(prpChangedBy)
        Dim prpChangedOn  = New DateValuePropertyInfo With
            {
                .Name = "ChangedOn",
                .ColumnName = "MODDATE",
                .Type = GetType (Date),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Changed On",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public 
            }
			
            newSchema.Add(prpChangedOn)
        ' The concurrency id is a Long bounded to twelve digits either way, from -999999999999 to
        ' 999999999999. It is required and defaults to 0.
        Dim prpConcurrencyId  = New LongValuePropertyInfo With
            {
                .Name = "ConcurrencyId",
                .ColumnName = "CONCURRENCY_ID",
                .Type = GetType (Long),
                .PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Concurrency Id",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CONCURRENCY_ID",
                .AccessModifier = AccessModifiers.Public ,
				.DefaultValue = 0,
				.MinValue = -999999999999,
				.MaxValue = 999999999999
            }
			
            newSchema.Add(prpConcurrencyId)
        ' Each AppCodeLookup code below is narrowed by lookup parameters: "Subsystem" set to "VOL"
        ' where one is given, and "Type" naming the code list. Of these code fields, only
        ' VolunteerTypeCode and VolunteerStatusCode are marked required.
        Dim prpVolunteerType  = New CodePropertyInfo With
            {
                .Name = "VolunteerTypeCode",
                .ColumnName = "VOLUNTEER_TYPE_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Volunteer Type",
                .IsValueType = True,
                .IsRequired = true,
                .IsAvailableforAdvancedSearch = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        ' Every CodeParameter in this schema passes False as its third argument.
        prpVolunteerType.Parameters.Add(New CodeParameter("Subsystem", "VOL", False))
        prpVolunteerType.Parameters.Add(New CodeParameter("Type", "VOLUNTEER_TYPE", False))
        ' Among the code properties, VolunteerTypeCode, VolunteerLevelCode, VolunteerStatusCode
        ' and DriversLicenseStateCode are the only ones marked IsAvailableforAdvancedSearch.
        newSchema.Add(prpVolunteerType)
        ' VolunteerClassCode is one of the four codes that the ServiceHistories link pairs with
        ' its child list, together with VolunteerTypeCode, SecurityLevelCode and
        ' VolunteerLevelCode.
        Dim prpVolunteerClass  = New CodePropertyInfo With
            {
                .Name = "VolunteerClassCode",
                .ColumnName = "VOLUNTEER_CLASS_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Volunteer Class",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        prpVolunteerClass.Parameters.Add(New CodeParameter("Subsystem", "VOL", False))
        prpVolunteerClass.Parameters.Add(New CodeParameter("Type", "VOLUNTEER_CLASS", False))
        newSchema.Add(prpVolunteerClass)
        Dim prpVolunteerReason  = New CodePropertyInfo With
            {
                .Name = "VolunteerReasonCode",
                .ColumnName = "VOLUNTEER_REASON_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Volunteer Reason",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        ' This code lookup passes only a Type parameter and no "Subsystem", "VOL" pair.
        ' HighestAnnualRecognition, HighestLifetimeRecognition, CreationSource and PermissionLevel
        ' do the same.
        prpVolunteerReason.Parameters.Add(New CodeParameter("Type", "VOLUNTEER_REASON", False))
        newSchema.Add(prpVolunteerReason)
        ' SecurityLevelCode is optional here, yet the ServiceHistories link pairs it with the
        ' same-named child property.
        Dim prpSecurityLevel  = New CodePropertyInfo With
            {
                .Name = "SecurityLevelCode",
                .ColumnName = "SECURITY_LEVEL_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Security Level",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        prpSecurityLevel.Parameters.Add(New CodeParameter("Subsystem", "VOL", False))
        prpSecurityLevel.Parameters.Add(New CodeParameter("Type", "SECURITY_LEVEL", False))
        newSchema.Add(prpSecurityLevel)
        Dim prpVolunteerLevel  = New CodePropertyInfo With
            {
                .Name = "VolunteerLevelCode",
                .ColumnName = "VOLUNTEER_LEVEL_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Volunteer Level",
                .IsValueType = True,
                .IsAvailableforAdvancedSearch = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        prpVolunteerLevel.Parameters.Add(New CodeParameter("Subsystem", "VOL", False))
        prpVolunteerLevel.Parameters.Add(New CodeParameter("Type", "VOLUNTEER_LEVEL", False))
        newSchema.Add(prpVolunteerLevel)
        ' VolunteerTypeCode and VolunteerStatusCode are the only two code properties that are both
        ' required and open to advanced search.
        Dim prpVolunteerStatus  = New CodePropertyInfo With
            {
                .Name = "VolunteerStatusCode",
                .ColumnName = "VOLUNTEER_STATUS_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Volunteer Status",
                .IsValueType = True,
                .IsRequired = True,
                .IsAvailableforAdvancedSearch = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        prpVolunteerStatus.Parameters.Add(New CodeParameter("Subsystem", "VOL", False))
        prpVolunteerStatus.Parameters.Add(New CodeParameter("Type", "VOLUNTEER_STATUS", False))
        newSchema.Add(prpVolunteerStatus)
        ' This caption keeps the word "Code", as do the two recognition captions and the creation
        ' source and permission level captions. The other code captions leave it out.
        Dim prpTerminationReason  = New CodePropertyInfo With
            {
                .Name = "TerminationReasonCode",
                .ColumnName = "TERMINATION_REASON_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Termination Reason Code",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        prpTerminationReason.Parameters.Add(New CodeParameter("Subsystem", "VOL", False))
        prpTerminationReason.Parameters.Add(New CodeParameter("Type", "TERMINATION_REASON", False))
        newSchema.Add(prpTerminationReason)
        Dim prpBestCallTime  = New CodePropertyInfo With
            {
                .Name = "BestCallTimeCode",
                .ColumnName = "BEST_CALL_TIME_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Best Call Time",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        prpBestCallTime.Parameters.Add(New CodeParameter("Subsystem", "VOL", False))
        prpBestCallTime.Parameters.Add(New CodeParameter("Type", "BEST_CALL_TIME", False))
        newSchema.Add(prpBestCallTime)
        Dim prpVolunteerExperience  = New CodePropertyInfo With
            {
                .Name = "VolunteerExperienceCode",
                .ColumnName = "VOLUNTEER_EXPERIENCE_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Experience Level",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        prpVolunteerExperience.Parameters.Add(New CodeParameter("Subsystem", "VOL", False))
        prpVolunteerExperience.Parameters.Add(New CodeParameter("Type", "VOLUNTEER_EXPERIENCE", False))
        newSchema.Add(prpVolunteerExperience)
        ' This code is separate from the fourteen Boolean availability flags above, and the schema
        ' defines no link between the code and the flags.
        Dim prpVolunteerAvailability  = New CodePropertyInfo With
            {
                .Name = "VolunteerAvailabilityCode",
                .ColumnName = "VOLUNTEER_AVAILABILITY_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Availability",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        prpVolunteerAvailability.Parameters.Add(New CodeParameter("Subsystem", "VOL", False))
        prpVolunteerAvailability.Parameters.Add(New CodeParameter("Type", "VOLUNTEER_AVAILABILITY", False))
        newSchema.Add(prpVolunteerAvailability)
        ' The state code uses the AppStateLookup lookup and adds no code parameters, unlike the
        ' AppCodeLookup properties around it.
        Dim prpDriversLicenseState  = New CodePropertyInfo With
            {
                .Name = "DriversLicenseStateCode",
                .ColumnName = "DRIVERS_LICENSE_STATE_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppStateLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Driver License State",
                .IsValueType = True,
                .IsAvailableforAdvancedSearch = True,
                .Unicode = False,
                .TypeRef = "ADDRESS_CITY",
                .AccessModifier = AccessModifiers.Public
            }
        ' Its TypeRef is "ADDRESS_CITY" rather than the "CODE_CODE" that the other code properties
        ' use, while its LookupType is still LookupConfigType.AppCode.
        newSchema.Add(prpDriversLicenseState)
        Dim prpHighestAnnualRecognition  = New CodePropertyInfo With
            {
                .Name = "HighestAnnualRecognitionCode",
                .ColumnName = "HIGHEST_ANNUAL_RECOGNITION_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Highest Annual Recognition Code",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        prpHighestAnnualRecognition.Parameters.Add(New CodeParameter("Type", "HIGHEST_ANNUAL_RECOGNITION", False))
        newSchema.Add(prpHighestAnnualRecognition)
        Dim prpHighestLifetimeRecognition  = New CodePropertyInfo With
            {
                .Name = "HighestLifetimeRecognitionCode",
                .ColumnName = "HIGHEST_LIFETIME_RECOGNITION_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Highest Lifetime Recognition Code",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        prpHighestLifetimeRecognition.Parameters.Add(New CodeParameter("Type", "HIGHEST_LIFETIME_RECOGNITION", False))
        newSchema.Add(prpHighestLifetimeRecognition)
        Dim prpCreationSource  = New CodePropertyInfo With
            {
                .Name = "CreationSourceCode",
                .ColumnName = "CREATION_SOURCE_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Creation Source Code",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        prpCreationSource.Parameters.Add(New CodeParameter("Type", "CREATION_SOURCE", False))
        newSchema.Add(prpCreationSource)
        Dim prpPermissionLevel  = New CodePropertyInfo With
            {
                .Name = "PermissionLevelCode",
                .ColumnName = "PERMISSION_LEVEL_CODE",
                .Type = GetType(String),
                .LookupType = LookupEnums.LookupConfigType.AppCode,
                .LookupName = "AppCodeLookup",
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Permission Level Code",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
        prpPermissionLevel.Parameters.Add(New CodeParameter("Type", "PERMISSION_LEVEL", False))
        newSchema.Add(prpPermissionLevel)
		
		' ManagerName, TerminationComments and TerminationDate set no ColumnName, length or range,
		' unlike every property above them.
		Dim prpManagerName  = New StringValuePropertyInfo With
            {
				.Name = "ManagerName",
				.Type = GetType (String),
				.PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Manager",
				.IsValueType = True,
                .AccessModifier = AccessModifiers.Public 
            }
			
		newSchema.Add(prpManagerName)
		
		Dim prpTerminationComments  = New StringValuePropertyInfo With
            {
				.Name = "TerminationComments",
				.Type = GetType (String),
				.PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Comments",
				.IsValueType = True,
                .AccessModifier = AccessModifiers.Public 
            }
			
		' TerminationComments reuses the caption "Comments", the same caption as the Comments
		' property, so only Name tells the two apart.
		newSchema.Add(prpTerminationComments)
		
		' TerminationDate is built as an ObjectValuePropertyInfo with Type Date, while every other
		' date in this schema uses DateValuePropertyInfo.
		Dim prpTerminationDate = New ObjectValuePropertyInfo With
            {
				.Name = "TerminationDate",
				.Type = GetType (Date),
				.PropertyType = PropertyTypeEnum.Value,
				.Caption  = "Termination Date",
				.IsValueType = True,
                .AccessModifier = AccessModifiers.Public 
            }
			
		newSchema.Add(prpTerminationDate)
			
		' In every list property below, .Type and TargetCollectionInterface name the same
		' collection, except in the two Customer links. Those set .Type to the single Customer and
		' target the Customers collection.
		Dim prpEvaluations  = New ListPropertyInfo with
            {
                .Name  = "Evaluations",
                .Type  = GetType(CustomerVolunteerEvaluations),
                .PropertyType  = PropertyTypeEnum.List,
				.Caption  = "Evaluations",
                .IsValueType  = False,
                .AccessModifier = AccessModifiers.Public 
            }
				
			' The child list is a Composition paired on the full four-part key. Every pair passes
			' True and propagates values with ValuePropogationFlags.Copy.
			With prpEvaluations
                .Relationship.TargetCollectionInterface = GetType(CustomerVolunteerEvaluations)
                .Relationship.MinOccurs = 0
                ' MinOccurs 0 and MaxOccurs 0 are set on the five Cascading links and on
                ' VolunteerJobAssignments. The two Customers links set MaxOccurs 1.
                .Relationship.MaxOccurs = 0
                ' RelationshipType is Cascading for Evaluations, JobAssignments, QualifActivities,
                ' References and ServiceHistories. The other three links are Prerequisite.
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                ' The pair order changes from link to link, but each of the five Cascading links
                ' pairs the same four key names, each parent property with the same-named child
                ' property.
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
			End With
			
		newSchema.Add(prpEvaluations)
			
		' JobAssignments sets no Caption, and neither do QualifActivities, References or
		' ServiceHistories.
		Dim prpJobAssignments  = New ListPropertyInfo with
            {
                .Name  = "JobAssignments",
                .Type  = GetType(CustomerVolunteerJobAssignments),
                .PropertyType  = PropertyTypeEnum.List,
                .IsValueType  = False,
                .AccessModifier = AccessModifiers.Public 
            }
				
			With prpJobAssignments
                .Relationship.TargetCollectionInterface = GetType(CustomerVolunteerJobAssignments)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
			End With
			
		newSchema.Add(prpJobAssignments)
			
		Dim prpQualifActivities  = New ListPropertyInfo with
            {
                .Name  = "QualifActivities",
                .Type  = GetType(CustomerVolunteerQualifActivities),
                .PropertyType  = PropertyTypeEnum.List,
                .IsValueType  = False,
                .AccessModifier = AccessModifiers.Public 
            }
				
			With prpQualifActivities
                .Relationship.TargetCollectionInterface = GetType(CustomerVolunteerQualifActivities)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
			End With
			
		newSchema.Add(prpQualifActivities)
			
		Dim prpRecruitedBy  = New ListPropertyInfo with
            {
                .Name  = "RecruitedBy",
                .Type  = GetType(Customer),
                .PropertyType  = PropertyTypeEnum.List,
				.Caption  = "Recruited By",
                .IsValueType  = False,
                .AccessModifier = AccessModifiers.Public 
            }
				
			With prpRecruitedBy
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                ' Only the two RecruitedBy fields are paired with the customer's SubCustomerId and
                ' MasterCustomerId. No organization fields take part, and MaxOccurs is 1.
                .Relationship.Add(New RelationshipPair("RecruitedBySubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
                ' These recruiter pairs pass ValuePropogationFlags.Copy, the same flag that the
                ' Cascading child links use.
                .Relationship.Add(New RelationshipPair("RecruitedByMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
			End With
			
		newSchema.Add(prpRecruitedBy)
			
		Dim prpReferences  = New ListPropertyInfo with
            {
                .Name  = "References",
                .Type  = GetType(CustomerVolunteerReferences),
                .PropertyType  = PropertyTypeEnum.List,
                .IsValueType  = False,
                .AccessModifier = AccessModifiers.Public 
            }
				
			With prpReferences
                .Relationship.TargetCollectionInterface = GetType(CustomerVolunteerReferences)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
			End With
			
		newSchema.Add(prpReferences)
			
		Dim prpServiceHistories  = New ListPropertyInfo with
            {
                .Name  = "ServiceHistories",
                .Type  = GetType(CustomerVolunteerServiceHistories),
                .PropertyType  = PropertyTypeEnum.List,
                .IsValueType  = False,
                .AccessModifier = AccessModifiers.Public 
            }
				
			With prpServiceHistories
                .Relationship.TargetCollectionInterface = GetType(CustomerVolunteerServiceHistories)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                ' ServiceHistories lists its key pairs in KeyPosition order: OrganizationId,
                ' OrganizationUnitId, MasterCustomerId, then SubCustomerId.
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
                ' Beyond the four key fields, service histories also pair four code fields. These
                ' pairs pass False as the third argument, where the key pairs pass True.
                .Relationship.Add(New RelationshipPair("VolunteerTypeCode", "VolunteerTypeCode", False, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("VolunteerClassCode", "VolunteerClassCode", False, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("SecurityLevelCode", "SecurityLevelCode", False, ValuePropogationFlags.Copy))
                ' No other link in this schema pairs non-key fields. This link adds eight pairs in
                ' all, four for the key and four for codes.
                .Relationship.Add(New RelationshipPair("VolunteerLevelCode", "VolunteerLevelCode", False, ValuePropogationFlags.Copy))
			End With
			
		newSchema.Add(prpServiceHistories)
			
		Dim prpVolunteerCustomerInfo  = New ListPropertyInfo with
            {
                .Name  = "VolunteerCustomerInfo",
                .Type  = GetType(Customer),
                .PropertyType  = PropertyTypeEnum.List,
				.Caption  = "Volunteer Customer Info",
                .IsValueType  = False,
                .AccessModifier = AccessModifiers.Public 
            }
				
			With prpVolunteerCustomerInfo
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                ' This link targets the same Customers collection as RecruitedBy, but it is keyed
                ' on the volunteer's own master and sub customer ids, not the recruiter's. It uses
                ' ValuePropogationFlags.DoNotCopy where RecruitedBy uses Both.
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.DoNotCopy))
                ' These two pairs pass ValuePropogationFlags.DoNotCopy, as do all four pairs of
                ' VolunteerJobAssignments. Every other pair in this schema uses Copy.
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.DoNotCopy))
			End With
			
		newSchema.Add(prpVolunteerCustomerInfo)
			
		Dim prpVolunteerJobAssignments  = New ListPropertyInfo with
            {
                .Name  = "VolunteerJobAssignments",
                .Type  = GetType(CustomerJobAssignmentViewList),
                .PropertyType  = PropertyTypeEnum.List,
				.Caption  = "VolunteerJobAssignments",
                .IsValueType  = False,
                .AccessModifier = AccessModifiers.Public 
            }
				
			' This second link to job assignment data is an Aggregation over
			' CustomerJobAssignmentViewList with ValuePropogationFlags.DoNotCopy. JobAssignments, by
			' contrast, is a Composition that uses Both.
			With prpVolunteerJobAssignments
                .Relationship.TargetCollectionInterface = GetType(CustomerJobAssignmentViewList)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                ' This link is Prerequisite with MaxOccurs 0. The only other Prerequisite links,
                ' the two to Customers, use MaxOccurs 1.
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.DoNotCopy))
			End With
			
		newSchema.Add(prpVolunteerJobAssignments)
		
' The schema is registered only after every property and relationship has been added to it.
MyBase.Schemas.Add(newSchema)
' The exit line is written only after registration, so its presence in the log shows that the
' Schemas.Add call returned.
_logger.Debug("Exiting InitializeSchema")

    End Sub


  ''' <summary>
  ''' This resolves the type the app uses for CustomerVolunteer and calls its public static
  ''' PropertyDescriptors method if one exists. FlattenHierarchy lets an inherited static method be
  ''' found as well. GetMethod matches by name only, so more than one public static overload with
  ''' this name makes it throw AmbiguousMatchException.
  ''' </summary>
  Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
                ' The type lookup runs on every call, because this Shared method caches nothing.
                ' If the lookup returned Nothing, the GetMethod call on the next line would throw
                ' NullReferenceException.
                Dim sysType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerVolunteer))
                Dim mi = sysType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
		
                ' Invoke with Nothing as the target works only for a static method. The result is
                ' cast, so a Nothing result comes back as Nothing, and a result of any other type
                ' makes CType throw InvalidCastException.
                If Not mi Is Nothing Then
                    ' The method is invoked with no arguments, so the one found must take no
                    ' parameters.
                    Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
                Else
                ' Without such a method, the descriptors come from TypeDescriptor.GetProperties on
                ' the resolved type.
                Return System.ComponentModel.TypeDescriptor.GetProperties(sysType)
                End If
  End Function
End Class
End Namespace
