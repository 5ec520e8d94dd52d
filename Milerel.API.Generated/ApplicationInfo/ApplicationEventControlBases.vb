' Holds a typed collection of ApplicationEventControlBase items on top of
' BusinessObjectCollection, described by a schema for the APP_EVENT_CONTROL_BASE table.
' InitializeClass records the list and item types. InitializeSchema falls back to the recorded
' list type for its schema name, so it needs InitializeClass to have run first. Fill(Subsystem,
' EventCode) resets the filter to the two key columns and then runs the base Fill. Items are read
' through a bounds-checked indexer or through predicate searches over Expand(). Most public
' members log, delegate to the base class and cast its untyped result to this collection's item or
' list type.
Imports System
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace ApplicationInfo
''' <summary>
''' Serializable pairs with the SerializationInfo constructor below, and the Bindable and
''' ListBindable attributes expose the collection to component-model data binding.
''' </summary>
<Serializable()>
<System.ComponentModel.Description("ApplicationEventControlBases")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class ApplicationEventControlBases
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger serves every instance of this collection, so each log line comes from this
    ''' class's logger no matter which instance wrote it.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Passes through to the base parameterless constructor with no further setup of its own.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers straight to the base
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Passes the name and parent object straight through. InitializeClass only sets Name when it
    ''' is still empty, so a name given here is kept.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor, needed with the Serializable attribute so the base class can
    ''' rebuild its state from the stream.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Sets the default name only when none is set yet, so an explicit name is not overwritten.
        If Name.Length = 0 Then Name = "ApplicationEventControlBases"
        MilerelNamespace = NamespaceEnum.ApplicationInfo
        _List = GetType(ApplicationEventControlBases)
        ' The concrete list type is looked up through [Global].App from the declared type, so the
        ' type actually used may differ from ApplicationEventControlBases.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ApplicationEventControlBase)
        ' The item type is resolved the same way. PropertyDescriptors repeats this lookup for
        ' ApplicationEventControlBase rather than reading this field.
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes 0 to 2
    ''' return items, while 3 or -1 return Nothing, so callers must check the result. The
    ''' non-short-circuit And evaluates both comparisons, which does not change the outcome here.
    ''' </summary>
    Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationEventControlBase
        Get
            If nIndex >= 0 And nIndex < Count Then
                Return DirectCast(MyBase.Item(nIndex), ApplicationEventControlBase)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the first item, in enumeration order, that satisfies the predicate, or Nothing when
    ''' no item matches. A null predicate throws ArgumentNullException before Expand() is called.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of ApplicationEventControlBase)) As ApplicationEventControlBase
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationEventControlBase))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' The search runs over the collection returned by Expand(), not over this instance's own
        ' list, and each element is cast to ApplicationEventControlBase before the predicate sees
        ' it.
        Return (From cast In Expand() Select item = DirectCast(cast, ApplicationEventControlBase) Where Match(item)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Same search as Find, but it returns every match as a new List, which is empty rather than
    ''' Nothing when no item matches.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of ApplicationEventControlBase)) As List(Of ApplicationEventControlBase)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationEventControlBase))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Return (From cast In Expand() Select item = DirectCast(cast, ApplicationEventControlBase) Where Match(item)).ToList
    End Function

    ''' <summary>
    ''' Casts the base Expand result to this collection type. The DirectCast succeeds only if the
    ''' base returns an ApplicationEventControlBases or a subclass of it.
    ''' </summary>
    Public Shadows Function Expand() As ApplicationEventControlBases
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), ApplicationEventControlBases)
    End Function

    ''' <summary>
    ''' Expands with the given filter and applies the same typed cast as the parameterless overload.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationEventControlBases
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), ApplicationEventControlBases)
    End Function

    ''' <summary>
    ''' Passes both the filter and the append flag to the base Expand and casts the result.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationEventControlBases
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), ApplicationEventControlBases)
    End Function

    ''' <summary>
    ''' Loads the rows for one Subsystem and EventCode pair. These are the columns at key positions
    ''' 1 and 2 in the schema, so both values together pick out a single row.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal Subsystem As String, ByVal EventCode As String)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal Subsystem As String,ByVal EventCode As String)")
        ' The reset must come first. Without it, criteria left from an earlier Fill would be
        ' combined with the two below.
        Filter.Reset()
        Filter.Add("Subsystem", Subsystem)
        Filter.Add("EventCode", EventCode)
        ' The base parameterless Fill runs with the filter that was just built.
        Fill()
    End Sub

    ''' <summary>
    ''' Adds the item and returns Count - 1, the index of the last element. If Count was 4 before
    ''' the call, it returns 4.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As ApplicationEventControlBase) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationEventControlBase)")
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' Asks the base class to create and add a new item, then returns it cast to the item type.
    ''' </summary>
    Public Overridable Shadows Function Add() As ApplicationEventControlBase
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add(), ApplicationEventControlBase)
    End Function

    ''' <summary>
    ''' Passes straight through to the base Remove.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As ApplicationEventControlBase)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationEventControlBase)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Builds the single schema for this collection. A non-empty strFullName or strItemCaption
    ''' overrides the defaults, and an empty string counts as not supplied.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim schema As New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            schema.Name = strFullName
        Else
            ' The default schema name comes from _List, so InitializeClass must have set it before
            ' this runs.
            schema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = strItemCaption
        Else
            ' Default caption used for an item when the caller supplies none.
            schema.ItemCaption = "Application Event Control Base"
        End If

        ' All ColumnName values below belong to this table. UsePrimarySearchGroup is turned on for
        ' it.
        schema.TableName = "APP_EVENT_CONTROL_BASE"
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.BaseOrChildTable
            ' Each property block sets up one info object and adds it to the schema. Name is the
            ' API property and ColumnName is the database column. MaxLength, MinValue and MaxValue
            ' set the allowed size or range.
            Dim propInfoActivityText As New StringValuePropertyInfo
                With propInfoActivityText
                    .Name = "ActivityText"
                    .ColumnName = "ACTIVITY_TEXT"
                    .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Activity Text"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COMMENTS_LONG"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 2000
                End With
                schema.Add(propInfoActivityText)

            ' AddedBy, Description, Subsystem and EventCode are the only properties marked
            ' IsRequired in this schema.
            Dim propInfoAddedBy As New StringValuePropertyInfo
                With propInfoAddedBy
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
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 20
                End With
                schema.Add(propInfoAddedBy)

            Dim propInfoAddedOn As New DateValuePropertyInfo
                With propInfoAddedOn
                    .Name = "AddedOn"
                    .ColumnName = "ADDDATE"
                    .Type = GetType(Date)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Added on"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                schema.Add(propInfoAddedOn)

            Dim propInfoChangedBy As New StringValuePropertyInfo
                With propInfoChangedBy
                    .Name = "ChangedBy"
                    .ColumnName = "MODOPER"
                    .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Modified by"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 20
                End With
                schema.Add(propInfoChangedBy)

            Dim propInfoChangedOn As New DateValuePropertyInfo
                With propInfoChangedOn
                    .Name = "ChangedOn"
                    .ColumnName = "MODDATE"
                    .Type = GetType(Date)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Modified on"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                schema.Add(propInfoChangedOn)

            ' The range allows 0 through 999999999999, that is twelve nines.
            Dim propInfoConcurrencyId As New LongValuePropertyInfo
                With propInfoConcurrencyId
                    .Name = "ConcurrencyId"
                    .ColumnName = "CONCURRENCY_ID"
                    .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Concurrency ID"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CONCURRENCY_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinValue = 0
                    .MaxValue = 999999999999
                End With
                schema.Add(propInfoConcurrencyId)

            Dim propInfoCreateActivityFlag As New BooleanValuePropertyInfo
                With propInfoCreateActivityFlag
                    .Name = "CreateActivityFlag"
                    .ColumnName = "CREATE_ACTIVITY_FLAG"
                    .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Create Activity"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                schema.Add(propInfoCreateActivityFlag)

            Dim propInfoCreateContactTrackingFlag As New BooleanValuePropertyInfo
                With propInfoCreateContactTrackingFlag
                    .Name = "CreateContactTrackingFlag"
                    .ColumnName = "CREATE_CONTACT_TRACKING_FLAG"
                    .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Create Contact Tracking"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                schema.Add(propInfoCreateContactTrackingFlag)

            Dim propInfoDescription As New StringValuePropertyInfo
                With propInfoDescription
                    .Name = "Description"
                    .ColumnName = "DESCRIPTION"
                    .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Description"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "MEDIUM_DESCRIPTION"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 50
                End With
                schema.Add(propInfoDescription)

            Dim propInfoDetailDisplayFlag As New BooleanValuePropertyInfo
                With propInfoDetailDisplayFlag
                    .Name = "DetailDisplayFlag"
                    .ColumnName = "DETAIL_DISPLAY_FLAG"
                    .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Display Detail"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                schema.Add(propInfoDetailDisplayFlag)

            Dim propInfoEmailBody As New StringValuePropertyInfo
                With propInfoEmailBody
                    .Name = "EmailBody"
                    .ColumnName = "EMAIL_BODY"
                    .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Body"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COMMENTS_LONG"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 2000
                End With
                schema.Add(propInfoEmailBody)

            Dim propInfoEmailFromAddress As New StringValuePropertyInfo
                With propInfoEmailFromAddress
                    .Name = "EmailFromAddress"
                    .ColumnName = "EMAIL_FROM_ADDRESS"
                    .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "From"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "EMAIL_ADDRESS"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 100
                End With
                schema.Add(propInfoEmailFromAddress)

            Dim propInfoEmailSubject As New StringValuePropertyInfo
                With propInfoEmailSubject
                    .Name = "EmailSubject"
                    .ColumnName = "EMAIL_SUBJECT"
                    .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Subject"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "EMAIL_SUBJECT"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 200
                End With
                schema.Add(propInfoEmailSubject)

            ' FollowupDays is an integer limited to -99 through 99, so negative offsets are
            ' allowed.
            Dim propInfoFollowupDays As New IntegerValuePropertyInfo
                With propInfoFollowupDays
                    .Name = "FollowupDays"
                    .ColumnName = "FOLLOWUP_DAYS"
                    .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Follow-up Days"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "numeric"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinValue = -99
                    .MaxValue = 99
                End With
                schema.Add(propInfoFollowupDays)

            Dim propInfoInternalEmailBody As New StringValuePropertyInfo
                With propInfoInternalEmailBody
                    .Name = "InternalEmailBody"
                    .ColumnName = "INTERNAL_EMAIL_BODY"
                    .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        ' This caption, "Body", is the same as EmailBody's, and InternalEmailSubject shares
        ' "Subject" with EmailSubject. Captions alone therefore do not identify a property; Name
        ' and ColumnName do.
        .Caption = "Body"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COMMENTS_LONG"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 2000
                End With
                schema.Add(propInfoInternalEmailBody)

            Dim propInfoInternalEmailSubject As New StringValuePropertyInfo
                With propInfoInternalEmailSubject
                    .Name = "InternalEmailSubject"
                    .ColumnName = "INTERNAL_EMAIL_SUBJECT"
                    .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Subject"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "EMAIL_SUBJECT"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 200
                End With
                schema.Add(propInfoInternalEmailSubject)

            Dim propInfoInternalOnlyFlag As New BooleanValuePropertyInfo
                With propInfoInternalOnlyFlag
                    .Name = "InternalOnlyFlag"
                    .ColumnName = "INTERNAL_ONLY_FLAG"
                    .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Internal Only"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                schema.Add(propInfoInternalOnlyFlag)

            Dim propInfoSendEmailFlag As New BooleanValuePropertyInfo
                With propInfoSendEmailFlag
                    .Name = "SendEmailFlag"
                    .ColumnName = "SEND_EMAIL_FLAG"
                    .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Send Email"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                schema.Add(propInfoSendEmailFlag)

            Dim propInfoStaffUserId As New StringValuePropertyInfo
                With propInfoStaffUserId
                    .Name = "StaffUserId"
                    .ColumnName = "STAFF_USER_ID"
                    .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Staff Assigned"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 20
                End With
                schema.Add(propInfoStaffUserId)

            ' Subsystem is key position 1 and holds at most 4 characters. It pairs with EventCode
            ' at key position 2, and Fill filters on exactly these two.
            Dim propInfoSubsystem As New StringValuePropertyInfo
                With propInfoSubsystem
                    .Name = "Subsystem"
                    .ColumnName = "SUBSYSTEM"
                    .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Subsystem"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 1
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUBSYSTEM_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 4
                End With
                schema.Add(propInfoSubsystem)

            ' The call topic is looked up through AppCodeLookup with no parameters, so its lookup
            ' is not narrowed the way EventCode's is.
            Dim propInfoCallTopicCode As New CodePropertyInfo
                With propInfoCallTopicCode
                    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
                    .LookupName = "AppCodeLookup"
                    .Name = "CallTopicCode"
                    .ColumnName = "CALL_TOPIC_CODE"
                    .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Call Topic"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                schema.Add(propInfoCallTopicCode)

            ' The event code is key position 2 and is looked up through AppCodeLookup. The two
            ' CodeParameters below narrow that lookup to Subsystem "APP" and Type "EVENT".
            Dim propInfoEventCode As New CodePropertyInfo
                With propInfoEventCode
                    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
                    .LookupName = "AppCodeLookup"
                    .Name = "EventCode"
                    .ColumnName = "EVENT_CODE"
                    .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Event"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 2
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "EVENT", False))
                End With
                schema.Add(propInfoEventCode)

        ' The schema is registered only after every property has been added, so it is never
        ' visible half-built.
        Schemas.Add(schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' A shared function, so it needs no instance. It resolves the concrete item type through
    ''' [Global].App and returns that type's property descriptors.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
    Dim propertyInfoType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationEventControlBase))
    ' FlattenHierarchy lets the lookup find a public static PropertyDescriptors method declared on
    ' a base class of the resolved type, not only on the type itself.
    Dim mi As System.Reflection.MethodInfo = propertyInfoType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
    ' When no such method exists, it falls back to the standard TypeDescriptor properties of the
    ' resolved type.
    If mi Is Nothing Then Return System.ComponentModel.TypeDescriptor.GetProperties(propertyInfoType)
    ' The static method is invoked with no target and no arguments. Its result must be a
    ' PropertyDescriptorCollection or the cast throws.
    Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
    End Function

End Class
End Namespace
