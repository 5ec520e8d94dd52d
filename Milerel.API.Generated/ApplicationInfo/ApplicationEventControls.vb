' Defines a typed collection of ApplicationEventControl business objects mapped to the
' APP_EVENT_CONTROL table. InitializeClass records the collection and item types, and
' InitializeSchema builds one Schema describing every column, including captions, lengths, ranges,
' lookups and the four-part key. The Fill overload loads rows for one key: it clears the shared
' Filter, adds the organization, unit, subsystem and event code conditions, and then runs the
' inherited Fill. Find and FindAll first call Expand and then run the caller's predicate over the
' result. The Add, Remove and Item members wrap the base collection and cast results to
' ApplicationEventControl.
Imports System.Linq
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.API.Core.KeyTypeEnum
Imports Milerel.API.Core.DatabaseObjectTypeEnum
Imports Milerel.API.Core.CacheSettingTypeEnum
Imports TIMSS.Enumerations

Namespace ApplicationInfo

    <Serializable()> _
    <Description("ApplicationEventControls")> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Partial Class ApplicationEventControls : Inherits BusinessObjectCollection

        ''' <summary>
        ''' One shared logger serves every instance; each member below writes a debug entry through
        ''' it, and most entries carry the instance's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()


#Region "New"
        ''' <summary>
        ''' Initializes a new instance of the <see cref="ApplicationEventControls" /> class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="ApplicationEventControls" /> class.
        ''' </summary>
        ''' <param name="UserId">The user id.</param>
        ''' <param name="OrgId">The org id.</param>
        ''' <param name="OrgUnitId">The org unit id.</param>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' The user, organization and unit identifiers are passed to the base constructor
            ' exactly as given. No checks happen at this level.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="ApplicationEventControls" /> class.
        ''' </summary>
        ''' <param name="Name">The name.</param>
        ''' <param name="ParentObject">The parent object.</param>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' A non-empty Name given here survives InitializeClass, which only assigns the default
            ' collection name when the current name is empty.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="ApplicationEventControls" /> class.
        ''' </summary>
        ''' <param name="info">The info.</param>
        ''' <param name="context">The context.</param>
        Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, context As Runtime.Serialization.StreamingContext)
            ' This signature has the shape the .NET runtime serializer uses to rebuild an
            ' ISerializable object. Both arguments are forwarded unchanged.
            MyBase.New(info, context)
        End Sub

#End Region

        ''' <summary>
        ''' Initializes the class.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name already set, for example through the (Name, ParentObject) constructor, is
            ' kept. Only an empty name is replaced by the class name.
            If (MyBase.Name.Length = 0) Then
                MyBase.Name = "ApplicationEventControls"
            End If
            MyBase.MilerelNamespace = NamespaceEnum.ApplicationInfo
            ' _List must be set before InitializeSchema runs with an empty strFullName, because
            ' that method falls back to _List.FullName for the schema name.
            _List = GetType(ApplicationEventControls)
            ' The list and item types are each paired with the API type that App resolves for
            ' them, so the inherited code holds both the declared type and its resolved
            ' counterpart.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationEventControl)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#Region "Hedgehog Generated"

        ''' <summary>
        ''' Default Indexer.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationEventControl
            Get
                ' An out-of-range index returns Nothing rather than throwing. With Count = 3,
                ' Item(2) returns the last element, while Item(3) and Item(-1) both return
                ' Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' DirectCast raises InvalidCastException if the stored element is not an
                    ' ApplicationEventControl, so callers only ever see the typed item or Nothing.
                    Return DirectCast(MyBase.Item(nIndex), ApplicationEventControl)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Searches for the first element within the entire <see cref="ApplicationEventControls" /> that matches the conditions defined by the specified predicate.
        ''' </summary>
        ''' <param name="Match">The delegate that defines the conditions of the element to search for.</param>
        ''' <returns>The first element that matches the conditions, if found; otherwise, Nothing.</returns>
        Public Function Find(ByVal Match As Predicate(Of ApplicationEventControl)) As ApplicationEventControl
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationEventControl))")
            ' A null predicate is rejected before Expand runs, so a bad argument causes no
            ' expansion work.
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection that Expand() returns, not over Me directly.
            ' Whatever Expand does therefore happens on every Find call.
            Dim obj As ApplicationEventControls = Expand()
            ' The typed range variable casts each element. FirstOrDefault stops at the first match
            ' and returns Nothing when nothing matches or the collection is empty.
            Return (From itm As ApplicationEventControl In obj
              Where Match(itm)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Retrieves all the elements that match the conditions defined by the specified search predicate.
        ''' </summary>
        ''' <param name="Match">The delegate that defines the conditions of the elements to search for.</param>
        ''' <returns>Returns all the elements that match the conditions defined by the specified search predicate.</returns>
        Public Function FindAll(ByVal Match As Predicate(Of ApplicationEventControl)) As List(Of ApplicationEventControl)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationEventControl))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            ' As in Find, the predicate is applied to the Expand() result, and a null predicate
            ' throws before that call is made.
            Dim obj As ApplicationEventControls = Expand()
            ' ToList builds a new List on each call, so adding to or removing from the returned
            ' list does not change this collection. If nothing matches, the list is empty, not
            ' Nothing.
            Return (From itm As ApplicationEventControl In obj
              Where Match(itm)).ToList()
        End Function

        ''' <summary>
        ''' Shadows hides the base Expand so that callers get an ApplicationEventControls-typed
        ''' result. The base result is converted on return.
        ''' </summary>
        Public Shadows Function Expand() As ApplicationEventControls
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationEventControls
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The filter is passed through untouched. Its meaning, and any change to this
            ' collection's own Filter, depend on the base Expand.
            Return MyBase.Expand(newFilter)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationEventControls
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag goes to the base unchanged, together with the filter, and the result
            ' is returned with the same typed conversion as the other overloads.
            Return MyBase.Expand(newFilter, append)
        End Function

#Region "Filters"
#Region "ByParentContainer"
        ''' <summary>
        ''' The four arguments match the four schema properties that have KeyPosition 1 to 4
        ''' (organization, unit, subsystem, event code), so this overload fills by the complete key.
        ''' </summary>
        Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal Subsystem As String, ByVal EventCode As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Subsystem As String,ByVal EventCode As String)")
            ' Resetting first discards any conditions left from an earlier Fill or filter setup.
            ' Without it, the old conditions would be combined with the four added below.
            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("Subsystem", Subsystem)
            Me.Filter.Add("EventCode", EventCode)
            ' The parameterless Fill runs with the Filter just built. Because Filter is shared
            ' instance state, it keeps these four conditions after the call.
            Me.Fill()
        End Sub

#End Region
#End Region

        ''' <summary>
        ''' Adds the specified item.
        ''' </summary>
        ''' <param name="Item">The item.</param>
        ''' <returns>System.Int32.</returns>
        Overridable Shadows Function Add(ByVal Item As ApplicationEventControl) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationEventControl)")
            ' The return value of the base Add is discarded. The index is computed afterwards from
            ' Count.
            MyBase.Add(Item)
            ' Count - 1 is the new item's position when the base Add appends at the end. For
            ' example, a collection holding 2 items has Count 3 after the add, so 2 is returned.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Adds this instance.
        ''' </summary>
        ''' <returns>ApplicationEventControl.</returns>
        Overridable Shadows Function Add() As ApplicationEventControl
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base class creates the new item itself. The cast fails with InvalidCastException
            ' if it creates anything other than an ApplicationEventControl.
            Return DirectCast(MyBase.Add(), ApplicationEventControl)
        End Function

        ''' <summary>
        ''' Removes the specified item.
        ''' </summary>
        ''' <param name="Item">The item.</param>
        Overridable Shadows Sub Remove(ByVal Item As ApplicationEventControl)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationEventControl)")
            ' Removal is delegated entirely to the base collection. This overload only narrows the
            ' parameter type and adds a log entry.
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Initializes the schema.
        ''' </summary>
        ''' <param name="strFullName">Full name of the string.</param>
        ''' <param name="strItemCaption">The string item caption.</param>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema
            ' Every property below is added through objInfoList, but only objSchema is registered
            ' at the end, so the code relies on both variables referring to the same schema
            ' object.
            Dim objInfoList As PropertyInfoList = objSchema
            ' Both optional parameters default to an empty string, and Nothing is treated the same
            ' way. Either one falls back to _List.FullName, which InitializeClass must already
            ' have set.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If

            ' An empty or missing caption falls back to the fixed singular caption for one item.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Application Event Control"
            End If
            ' The schema is bound directly to the APP_EVENT_CONTROL table, and DatabaseObjectType
            ' below marks it as a table.
            objSchema.TableName = "APP_EVENT_CONTROL"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Required text limited to 2000 characters. Unicode = False marks it as non-Unicode,
            ' as it is for every column here.
            Dim objActivityText As New StringValuePropertyInfo
            With objActivityText
                .Name = "ActivityText"
                .ColumnName = "ACTIVITY_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Activity Text"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 2000
            End With
            objInfoList.Add(objActivityText)

            ' The audit columns ADDOPER and MODOPER share the USER_ID type and a 20-character
            ' limit, but only AddedBy is marked required.
            Dim objAddedBy As New StringValuePropertyInfo
            With objAddedBy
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
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objInfoList.Add(objAddedBy)

            ' The date columns set no MaxLength or range. Only the datetime TypeRef and the Date
            ' type constrain them.
            Dim objAddedOn As New DateValuePropertyInfo
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objInfoList.Add(objAddedOn)

            Dim objChangedBy As New StringValuePropertyInfo
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objInfoList.Add(objChangedBy)

            Dim objChangedOn As New DateValuePropertyInfo
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objInfoList.Add(objChangedOn)

            ' The concurrency value is a Long limited to the range 0 to 999999999999, which is
            ' twelve digits. A negative value or a thirteen-digit value falls outside the declared
            ' range.
            Dim objConcurrencyId As New LongValuePropertyInfo
            With objConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objInfoList.Add(objConcurrencyId)

            ' Flag columns are typed Boolean in the API and carry the YES_NO TypeRef. None of the
            ' flags in this schema is marked required.
            Dim objCreateActivityFlag As New BooleanValuePropertyInfo
            With objCreateActivityFlag
                .Name = "CreateActivityFlag"
                .ColumnName = "CREATE_ACTIVITY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Create Activity"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objInfoList.Add(objCreateActivityFlag)

            Dim objCreateContactTrackingFlag As New BooleanValuePropertyInfo
            With objCreateContactTrackingFlag
                .Name = "CreateContactTrackingFlag"
                .ColumnName = "CREATE_CONTACT_TRACKING_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Create Contact Tracking"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objInfoList.Add(objCreateContactTrackingFlag)

            ' Description is required and limited to 50 characters, which is much shorter than the
            ' 2000-character ActivityText.
            Dim objDescription As New StringValuePropertyInfo
            With objDescription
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
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 50
            End With
            objInfoList.Add(objDescription)

            Dim objDetailDisplayFlag As New BooleanValuePropertyInfo
            With objDetailDisplayFlag
                .Name = "DetailDisplayFlag"
                .ColumnName = "DETAIL_DISPLAY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Detail"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objInfoList.Add(objDetailDisplayFlag)

            ' The external email body allows 5000 characters, while InternalEmailBody below allows
            ' 2000, although both use the COMMENTS_LONG TypeRef.
            Dim objEmailBody As New StringValuePropertyInfo
            With objEmailBody
                .Name = "EmailBody"
                .ColumnName = "EMAIL_BODY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Body"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 5000
            End With
            objInfoList.Add(objEmailBody)

            ' A sender address is required on every row, even when SendEmailFlag is false, because
            ' IsRequired does not depend on any other column.
            Dim objEmailFromAddress As New StringValuePropertyInfo
            With objEmailFromAddress
                .Name = "EmailFromAddress"
                .ColumnName = "EMAIL_FROM_ADDRESS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "From"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 100
            End With
            objInfoList.Add(objEmailFromAddress)

            Dim objEmailJobSubmitter As New BooleanValuePropertyInfo
            With objEmailJobSubmitter
                .Name = "EmailJobSubmitter"
                .ColumnName = "EMAIL_JOB_SUBMITTER_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Send Email to Job Submitter"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objInfoList.Add(objEmailJobSubmitter)

            Dim objEmailSubject As New StringValuePropertyInfo
            With objEmailSubject
                .Name = "EmailSubject"
                .ColumnName = "EMAIL_SUBJECT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Subject"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_SUBJECT"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 200
            End With
            objInfoList.Add(objEmailSubject)

            ' Signed day offset limited to the range -99 to 99. For example, 100 or -100 falls
            ' outside the range, while 0 and negative values inside it are allowed.
            Dim objFollowupDays As New IntegerValuePropertyInfo
            With objFollowupDays
                .Name = "FollowupDays"
                .ColumnName = "FOLLOWUP_DAYS"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Follow-up Days"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -99
                .MaxValue = 99
            End With
            objInfoList.Add(objFollowupDays)

            ' The internal body and subject reuse the captions "Body" and "Subject" of the
            ' external email fields, so captions alone do not tell them apart; the property names
            ' do.
            Dim objInternalEmailBody As New StringValuePropertyInfo
            With objInternalEmailBody
                .Name = "InternalEmailBody"
                .ColumnName = "INTERNAL_EMAIL_BODY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Body"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 2000
            End With
            objInfoList.Add(objInternalEmailBody)

            Dim objInternalEmailSubject As New StringValuePropertyInfo
            With objInternalEmailSubject
                .Name = "InternalEmailSubject"
                .ColumnName = "INTERNAL_EMAIL_SUBJECT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Subject"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_SUBJECT"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 200
            End With
            objInfoList.Add(objInternalEmailSubject)

            Dim objInternalOnlyFlag As New BooleanValuePropertyInfo
            With objInternalOnlyFlag
                .Name = "InternalOnlyFlag"
                .ColumnName = "INTERNAL_ONLY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Internal Only"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objInfoList.Add(objInternalOnlyFlag)

            ' KeyPosition 1 starts the four-part key. Properties are added in roughly alphabetical
            ' order, so the key order comes from KeyPosition, not from the order of addition.
            Dim objOrganizationId As New StringValuePropertyInfo
            With objOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            objInfoList.Add(objOrganizationId)

            ' Key position 2. It shares the ORG TypeRef and the 8-character limit with
            ' OrganizationId.
            Dim objOrganizationUnitId As New StringValuePropertyInfo
            With objOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            objInfoList.Add(objOrganizationUnitId)

            Dim objSendEmailFlag As New BooleanValuePropertyInfo
            With objSendEmailFlag
                .Name = "SendEmailFlag"
                .ColumnName = "SEND_EMAIL_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Send Email"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objInfoList.Add(objSendEmailFlag)

            ' Lookup CallTopicCode
            Dim objCallTopicCode As New CodePropertyInfo
            ' The code-table lookup uses fixed parameter values. The False third argument
            ' accompanies literal codes here, unlike the True parameters of StaffUserId, which
            ' name properties. CallTopicCode is optional and is not part of the key.
            With objCallTopicCode
                .LookupType = LookupEnums.LookupConfigType.CodeTable
                .LookupName = "AppCodeLookup"
                .Name = "CallTopicCode"
                .ColumnName = "CALL_TOPIC_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Call Topic"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "MRM", False))
                .Parameters.Add(New CodeParameter("Type", "CALL_TOPIC", False))
            End With
            objInfoList.Add(objCallTopicCode)

            ' Key position 4, required. The lookup is limited to the APP subsystem and the EVENT
            ' code type.
            Dim objEventCode As New CodePropertyInfo
            With objEventCode
                .LookupType = LookupEnums.LookupConfigType.CodeTable
                .LookupName = "AppCodeLookup"
                .Name = "EventCode"
                .ColumnName = "EVENT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Event"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 4
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
                .Parameters.Add(New CodeParameter("Type", "EVENT", False))
            End With
            objInfoList.Add(objEventCode)

            ' The lookup class gets three parameters marked True. The first two are named after
            ' OrganizationId and OrganizationUnitId defined in this schema, and the third is
            ' DRATATIXStaffBranchCode as it stands. The field is optional.
            Dim objStaffUserId As New CodePropertyInfo
            With objStaffUserId
                .LookupType = LookupEnums.LookupConfigType.LookupClass
                .LookupName = "DRATATIXSecUserLookup"
                .Name = "StaffUserId"
                .ColumnName = "STAFF_USER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Staff Assigned"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
                .Parameters.Add(New CodeParameter("USR_BRANCH", "DRATATIXStaffBranchCode", True))
            End With
            objInfoList.Add(objStaffUserId)

            ' Key position 3. The AppSubsystemLookup class is given no parameters, unlike the
            ' other lookups.
            Dim objSubsystem As New CodePropertyInfo
            With objSubsystem
                .LookupType = LookupEnums.LookupConfigType.LookupClass
                .LookupName = "AppSubsystemLookup"
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            objInfoList.Add(objSubsystem)

            ' The schema is registered only after all of its properties have been added, so the
            ' Schemas collection never holds a partly built definition from this method.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


#End Region

    End Class

End Namespace
