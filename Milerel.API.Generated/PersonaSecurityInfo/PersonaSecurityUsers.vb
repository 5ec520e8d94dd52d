' Defines a bindable, serializable collection of persona security user records, with a schema that
' maps each item property to a column of the PSM_USER table. InitializeClass sets the default
' name, the namespace, and the list and item types. InitializeSchema then reads _List from that
' step to build and register the one schema. Fill sets a single UserId criterion on the shared
' Filter before calling the base Fill, while Find and FindAll run a caller's predicate over the
' result of Expand. The indexer, Add, Remove and Expand members log and hand off to the base
' class, returning results typed for this collection, and the shared PropertyDescriptors function
' describes the item type for binding code that has no instance.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Imports Milerel.API.Generated.ApplicationParameterInfo.ApplicationParameter
Imports Milerel.API.Generated.Enums

Namespace PersonaSecurityInfo
''' <summary>
''' Serializable pairs with the SerializationInfo constructor below. Bindable and ListBindable mark
''' the type for System.ComponentModel data binding, which the shared PropertyDescriptors function
''' also serves.
''' </summary>
<Serializable()> _
<Description("PersonaSecurityUsers")> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class PersonaSecurityUsers
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by every instance. Most methods below log with the instance's
    ''' BusinessContext, while InitializeClass and InitializeSchema log without it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Each constructor only forwards to the matching BusinessObjectCollection constructor. This
    ''' class declares no instance fields, so its setup lives in the base and in the InitializeClass
    ''' and InitializeSchema overrides.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor that the Serializable attribute relies on; all restoring of
    ''' state is left to the base constructor.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' InitializeSchema reads _List, so this must have run before the schema is built. Otherwise
    ''' the FullName lookup there has no type to read.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        
        ' Only an empty name is replaced. A collection already named "Users" keeps that name,
        ' while one whose Name is still empty ends up as "PersonaSecurityUsers".
        If Me.Name.Length = 0 Then Me.Name = "PersonaSecurityUsers"
        
        Me.MilerelNamespace = NamespaceEnum.PersonaSecurityInfo
        
        ' _List and _Item hold the types as declared here. _ListType and _ItemType hold the
        ' concrete types that App.GetAPITypeForInterface maps them to, which is the same mapping
        ' PropertyDescriptors uses for the item type.
        _List = GetType(PersonaSecurityUsers)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(PersonaSecurityUser)
        _ItemType = App.GetAPITypeForInterface(_Item)
        
        _logger.Debug("Exiting InitializeClass()")
    End Sub
    
    ''' <summary>
    ''' Shadows the base indexer so that callers get a typed PersonaSecurityUser instead of a base
    ''' element.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityUser
        Get
            ' An index outside 0 to Count - 1 yields Nothing instead of an exception. With three
            ' items, indexes 0, 1 and 2 return elements, while 3 or -1 return Nothing, so callers
            ' must check the result.
            If nIndex >= 0 And nIndex < Count Then
                Return MyBase.Item(nIndex)
            Else
                Return Nothing
            End If
        End Get 
    End Property

    ''' <summary>
    ''' Returns the first element for which Match is True, or Nothing when no element matches or the
    ''' expanded set is empty. It searches the result of Me.Expand() rather than indexing this
    ''' collection directly.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of PersonaSecurityUser)) As PersonaSecurityUser
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityUser))")
        
        ' A null predicate is rejected up front. Without this check, an empty expanded set would
        ' never call Match and would quietly return Nothing, hiding the bad argument.
        If Match Is Nothing Then
            Throw (New ArgumentNullException("Match"))
        End If

        ' Each element is cast with DirectCast, so one that is not a PersonaSecurityUser throws
        ' InvalidCastException instead of being skipped. FirstOrDefault stops at the first match,
        ' so Match is not called on the elements after it.
        Return Me.Expand().Select(Function(obj As BusinessObject) DirectCast(obj, PersonaSecurityUser)).Where(Function(ByVal obj As PersonaSecurityUser) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Applies the same filtering as Find, but ToList runs the whole query and returns every match
    ''' in enumeration order. When nothing matches, the result is an empty list, not Nothing.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of PersonaSecurityUser)) As List(Of PersonaSecurityUser)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityUser))")
        
        If Match Is Nothing Then
            Throw (New ArgumentNullException("Match"))
        End If

        Return Me.Expand().Select(Function(obj As BusinessObject) DirectCast(obj, PersonaSecurityUser)).Where(Function(ByVal obj As PersonaSecurityUser) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' The three Expand overloads shadow the base ones to add logging and to narrow the return type
    ''' to PersonaSecurityUsers. Because they shadow rather than override, a call made through a
    ''' BusinessObjectCollection reference goes straight to the base method and skips this logging.
    ''' </summary>
    Public Shadows Function Expand() As PersonaSecurityUsers
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter) As PersonaSecurityUsers
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        ' The filter and the append flag pass through unchanged; the base Expand decides how they
        ' combine with the current contents.
        Return MyBase.Expand(newFilter)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As PersonaSecurityUsers
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function

    ''' <summary>
    ''' Loads the collection for one user id: the filter is rebuilt with a single criterion, UserId,
    ''' and the base Fill then runs with it. UserId is the only property below given a KeyPosition,
    ''' so this filters on the schema's USER_ID column.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal UserId As String)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal UserId As String)")
        ' Reset comes before Add so that the Fill below runs on the filter as rebuilt here, with
        ' UserId as its only criterion, and not on criteria left from earlier use.
        Filter.Reset()
        Filter.Add("UserId", UserId)
        MyBase.Fill()
    End Sub

    ''' <summary>
    ''' Returns Count - 1 as read after the base Add. If the add brings Count from 3 to 4, the
    ''' result is 3, which is the new item's index when the base appends at the end.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As PersonaSecurityUser) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityUser)")
        MyBase.Add(Item)
        Return Count - 1
    End Function

    ''' <summary>
    ''' Returns the new element that the base Add creates, converted to PersonaSecurityUser on
    ''' return. The base decides how that element is built and where it is placed.
    ''' </summary>
    Public Overridable Shadows Function Add() As PersonaSecurityUser
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return MyBase.Add()
    End Function

    ''' <summary>
    ''' Typed entry point that logs and then passes the item to the base Remove.
    ''' </summary>
    Public Overridable Sub Remove(ByVal Item As PersonaSecurityUser)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityUser)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds the schema that maps this collection's item properties to PSM_USER columns and
    ''' registers it in Schemas at the end. Both arguments are optional: an empty or Nothing value
    ''' falls back to _List.FullName for the name and to "Persona Security User" for the item
    ''' caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim objSchema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            ' _List comes from InitializeClass. If that step has not run, _List is Nothing and
            ' reading FullName throws.
            objSchema.Name = Me._List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Persona Security User"
        End If

        objSchema.TableName = "PSM_USER"

        ' This flag is set together with the PrimarySearchGroup property added further down, which
        ' maps to the PRIMARY_SEARCH_GROUP column.
        objSchema.UsePrimarySearchGroup = True

        objSchema.DatabaseObjectType = 0

        ' Every property below follows one pattern: a PropertyInfo subclass that matches its .NET
        ' type, a Name exposed on the item, a ColumnName in PSM_USER, and length or value limits.
        ' Fields that share a TypeRef also share limits; for example, each USER_ID field here has
        ' MaxLength 20.
        Dim objPropertyInfoUserId As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoUserId
            .Name = "UserId"
            .ColumnName = "USER_ID"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "User Id"
            .IsValueType = True
            ' UserId is the only property in this schema with a KeyPosition, and it is the column
            ' that Fill(UserId) filters on.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = false
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoUserId)

        Dim objPropertyInfoUserName As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoUserName
            .Name = "UserName"
            .ColumnName = "USER_NAME"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "User Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            ' UserName and FaxName share the FULL_NAME TypeRef and the same MaxLength of 80.
            .TypeRef = "FULL_NAME"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoUserName)

        Dim objPropertyInfoDescription As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoDescription
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "LONG_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 255
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoDescription)

        ' Boolean properties carry a DefaultValue instead of length limits. ActiveFlag starts as
        ' True, while SuperUserFlag and LockedFlag start as False.
        Dim objPropertyInfoActiveFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With objPropertyInfoActiveFlag
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(Boolean)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Active Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = True 
        End With
        objSchema.Add(objPropertyInfoActiveFlag)

        Dim objPropertyInfoSegmentControlFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With objPropertyInfoSegmentControlFlag
            .Name = "SegmentControlFlag"
            .ColumnName = "SEGMENT_CONTROL_FLAG"
            .Type = GetType(Boolean)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Segment Control Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False 
        End With
        objSchema.Add(objPropertyInfoSegmentControlFlag)

        Dim objPropertyInfoLanguageCode As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoLanguageCode
            .Name = "LanguageCode"
            .ColumnName = "LANGUAGE_CODE"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Language Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "LANGUAGE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 6
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoLanguageCode)

        Dim objPropertyInfoSuperUserFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With objPropertyInfoSuperUserFlag
            .Name = "SuperUserFlag"
            .ColumnName = "SUPER_USER_FLAG"
            .Type = GetType(Boolean)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Super User Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False 
        End With
        objSchema.Add(objPropertyInfoSuperUserFlag)

        Dim objPropertyInfoBroadcastUserId As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoBroadcastUserId
            .Name = "BroadcastUserId"
            .ColumnName = "BROADCAST_USER_ID"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Broadcast User Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoBroadcastUserId)

        Dim objPropertyInfoBroadcastPassword As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoBroadcastPassword
            .Name = "BroadcastPassword"
            .ColumnName = "BROADCAST_PASSWORD"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Broadcast Password"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            ' BroadcastPassword is the only property here with Unicode set to True, paired with
            ' the nvarchar TypeRef. Its MaxLength of 8000 matches the varchar fields
            ' PrimarySearchGroup and NetworkId.
            .Unicode = True

            .TypeRef = "nvarchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoBroadcastPassword)

        Dim objPropertyInfoEmailAddress As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoEmailAddress
            .Name = "EmailAddress"
            .ColumnName = "EMAIL_ADDRESS"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Email Address"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            ' EmailAddress, ReplyToEmailAddress and FaxEmailAddress share the EMAIL_ADDRESS
            ' TypeRef and the same MaxLength of 100.
            .TypeRef = "EMAIL_ADDRESS"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 100
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoEmailAddress)

        Dim objPropertyInfoReplyToEmailAddress As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoReplyToEmailAddress
            .Name = "ReplyToEmailAddress"
            .ColumnName = "REPLY_TO_EMAIL_ADDRESS"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Reply To Email Address"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "EMAIL_ADDRESS"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 100
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoReplyToEmailAddress)

        Dim objPropertyInfoFaxEmailAddress As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoFaxEmailAddress
            .Name = "FaxEmailAddress"
            .ColumnName = "FAX_EMAIL_ADDRESS"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fax Email Address"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "EMAIL_ADDRESS"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 100
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoFaxEmailAddress)

        Dim objPropertyInfoFaxName As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoFaxName
            .Name = "FaxName"
            .ColumnName = "FAX_NAME"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fax Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "FULL_NAME"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 80
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoFaxName)

        Dim objPropertyInfoPasswordChangeReqFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With objPropertyInfoPasswordChangeReqFlag
            .Name = "PasswordChangeReqFlag"
            .ColumnName = "PASSWORD_CHANGE_REQ_FLAG"
            .Type = GetType(Boolean)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Password Change Req Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = True 
        End With
        objSchema.Add(objPropertyInfoPasswordChangeReqFlag)

        ' Date properties here set no DefaultValue, except AddedOn below.
        Dim objPropertyInfoLastPasswordChangeDate As New Milerel.API.Core.DateValuePropertyInfo
        With objPropertyInfoLastPasswordChangeDate
            .Name = "LastPasswordChangeDate"
            .ColumnName = "LAST_PASSWORD_CHANGE_DATE"
            .Type = GetType(Date)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Last Password Change Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objPropertyInfoLastPasswordChangeDate)

        Dim objPropertyInfoAddedBy As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoAddedBy
            .Name = "AddedBy"
            ' AddedBy, AddedOn, ChangedBy and ChangedOn map to the short columns ADDOPER, ADDDATE,
            ' MODOPER and MODDATE rather than to names built from the property name.
            .ColumnName = "ADDOPER"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoAddedBy)

        Dim objPropertyInfoAddedOn As New Milerel.API.Core.DateValuePropertyInfo
        With objPropertyInfoAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' App.ServerDateTime is read once, while the schema is being built, and DefaultValue
            ' holds the value read at that moment.
            .DefaultValue = App.ServerDateTime 
        End With
        objSchema.Add(objPropertyInfoAddedOn)

        Dim objPropertyInfoChangedBy As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoChangedBy)

        Dim objPropertyInfoChangedOn As New Milerel.API.Core.DateValuePropertyInfo
        With objPropertyInfoChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objPropertyInfoChangedOn)

        ' ConcurrencyId uses a LongValuePropertyInfo because its upper bound, 999999999999, is
        ' larger than an Integer can hold. It starts at 0, the same as its MinValue.
        Dim objPropertyInfoConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo
        With objPropertyInfoConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0 
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        objSchema.Add(objPropertyInfoConcurrencyId)

        Dim objPropertyInfoNetworkAccountFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With objPropertyInfoNetworkAccountFlag
            .Name = "NetworkAccountFlag"
            .ColumnName = "NETWORK_ACCOUNT_FLAG"
            .Type = GetType(Boolean)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Network Account Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False 
        End With
        objSchema.Add(objPropertyInfoNetworkAccountFlag)

        Dim objPropertyInfoAccountExpirationDate As New Milerel.API.Core.DateValuePropertyInfo
        With objPropertyInfoAccountExpirationDate
            .Name = "AccountExpirationDate"
            .ColumnName = "ACCOUNT_EXPIRATION_DATE"
            .Type = GetType(Date)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Account Expiration Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objPropertyInfoAccountExpirationDate)

        Dim objPropertyInfoLockedFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With objPropertyInfoLockedFlag
            .Name = "LockedFlag"
            .ColumnName = "LOCKED_FLAG"
            .Type = GetType(Boolean)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Locked Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False 
        End With
        objSchema.Add(objPropertyInfoLockedFlag)

        Dim objPropertyInfoLockedoutTime As New Milerel.API.Core.DateValuePropertyInfo
        With objPropertyInfoLockedoutTime
            .Name = "LockedoutTime"
            .ColumnName = "LOCKEDOUT_TIME"
            .Type = GetType(Date)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Lockedout Time"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objPropertyInfoLockedoutTime)

        Dim objPropertyInfoMasterCustomerId As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoMasterCustomerId
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' The customer id length is read from a cached application parameter using a new
            ' BusinessContext, then converted with CType. A parameter value of "8" gives a
            ' MaxLength of 8, while a value that cannot convert to Integer makes CType throw and
            ' stops the whole schema build.
            .MaxLength = CType(Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoMasterCustomerId)

        ' SubcustomerId is limited to 0 through 999 and, unlike ConcurrencyId, has no default
        ' value.
        Dim objPropertyInfoSubcustomerId As New Milerel.API.Core.IntegerValuePropertyInfo
        With objPropertyInfoSubcustomerId
            .Name = "SubcustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(Integer)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Subcustomer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With
        objSchema.Add(objPropertyInfoSubcustomerId)

        Dim objPropertyInfoPrimarySearchGroup As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoPrimarySearchGroup
            .Name = "PrimarySearchGroup"
            .ColumnName = "PRIMARY_SEARCH_GROUP"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Primary Search Group"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoPrimarySearchGroup)

        Dim objPropertyInfoNetworkId As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoNetworkId
            .Name = "NetworkId"
            .ColumnName = "NETWORK_ID"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Network Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoNetworkId)

        Dim objPropertyInfoAllowEmailAlertFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With objPropertyInfoAllowEmailAlertFlag
            .Name = "AllowEmailAlertFlag"
            .ColumnName = "ALLOW_EMAIL_ALERT_FLAG"
            .Type = GetType(Boolean)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Allow Email Alert Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = True 
        End With
        objSchema.Add(objPropertyInfoAllowEmailAlertFlag)

        Dim objPropertyInfoManagedByUserId As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoManagedByUserId
            .Name = "ManagedByUserId"
            .ColumnName = "MANAGED_BY_USER_ID"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Managed By User Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange 
        End With
        objSchema.Add(objPropertyInfoManagedByUserId)

        Dim objPropertyInfoContactTrackingStaffFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With objPropertyInfoContactTrackingStaffFlag
            .Name = "ContactTrackingStaffFlag"
            .ColumnName = "CONTACT_TRACKING_STAFF_FLAG"
            .Type = GetType(Boolean)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Contact Tracking Staff Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = True 
        End With
        objSchema.Add(objPropertyInfoContactTrackingStaffFlag)

        Dim objPropertyInfoAutoCreateBatchFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With objPropertyInfoAutoCreateBatchFlag
            .Name = "AutoCreateBatchFlag"
            .ColumnName = "AUTO_CREATE_BATCH_FLAG"
            .Type = GetType(Boolean)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Auto Create Batch Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = False

            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False 
        End With
        objSchema.Add(objPropertyInfoAutoCreateBatchFlag)

        ' The branch code is the only CodePropertyInfo in this schema. Its values come from the
        ' BranchLookup code lookup, and its PropertyType is Code rather than Value.
        Dim objPropertyInfoDRATATIXBranchCode As New Milerel.API.Core.CodePropertyInfo
        
        With objPropertyInfoDRATATIXBranchCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
            .LookupName = "BranchLookup"

            .Name = "DRATATIXBranchCode"
            .ColumnName = "USR_BRANCH"
            .Type = GetType(String)

            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "User Defined Branch"
            .IsValueType = True
            .Unicode = False
                    
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "DRATATIXOrgId", True))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "DRATATIXOrgUnitId", True))
        End With
        objSchema.Add(objPropertyInfoDRATATIXBranchCode)
        
        
        ' This property and the next have no ColumnName or TypeRef, unlike the fields above. They
        ' supply the DRATATIXOrgId and DRATATIXOrgUnitId values that the branch lookup's ORG_ID and
        ' ORG_UNIT_ID parameters name. Renaming either one means changing both CodeParameter lines
        ' as well.
        Dim objPropertyInfoChildObjectDRATATIXOrgId As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoChildObjectDRATATIXOrgId
            .Name = "DRATATIXOrgId"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objPropertyInfoChildObjectDRATATIXOrgId)

        Dim objPropertyInfoChildObjectDRATATIXOrgUnitId As New Milerel.API.Core.StringValuePropertyInfo
        With objPropertyInfoChildObjectDRATATIXOrgUnitId
            .Name = "DRATATIXOrgUnitId"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objPropertyInfoChildObjectDRATATIXOrgUnitId)


        ' The schema is added only after every property has been attached, so an exception partway
        ' through, such as from the customer id length conversion, leaves nothing added by this
        ' method.
        Me.Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
    
    ''' <summary>
    ''' Returns property descriptors for the concrete item type. If that type or one of its base
    ''' types has a public static PropertyDescriptors method, that method's result is returned;
    ''' otherwise TypeDescriptor.GetProperties describes the type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim itemType As Type
        itemType = App.GetAPITypeForInterface(GetType(PersonaSecurityUser))
        ' FlattenHierarchy lets GetMethod find a public static method declared on a base type.
        ' Invoke passes no target and no arguments, so the method found must be static and take no
        ' parameters.
        Dim mi = itemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
        If mi Is Nothing Then Return TypeDescriptor.GetProperties(itemType)
        Return DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
    End Function

End Class

End Namespace
