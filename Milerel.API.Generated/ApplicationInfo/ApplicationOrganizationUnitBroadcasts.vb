' Defines a typed collection of application organization unit broadcast records on top of a shared
' business-object collection base. InitializeClass records the collection and item types and the
' API types resolved for them. InitializeSchema reads the collection type recorded there and maps
' each property to a column of one table, with its key, length, range and default rules. Fill
' narrows the shared Filter to one organization and organization unit before loading, while Find
' and FindAll run a caller's predicate over the result of the parameterless Expand. The remaining
' members wrap base calls, add debug logging and cast results to the typed forms.
#Region "Imports"

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

#End Region

Namespace ApplicationInfo

    ''' <summary>
    ''' Represents application organization unit broadcasts 
    ''' </summary>
    <Serializable(), Description("ApplicationOrganizationUnitBroadcasts"), Bindable(True), ListBindable(True)> _
    Public Class ApplicationOrganizationUnitBroadcasts
        Inherits BusinessObjectCollection

#Region "Business Object Collection Specific Attributes and Methods"

#Region "Logging"

        'Initialize logger for current class type
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Adds nothing beyond the base constructor; the class-specific setup lives in the
        ''' InitializeClass and InitializeSchema overrides, which this class never calls itself.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates new instance of the collection object 
        ''' </summary>
        ''' <param name="UserId">Id of the user who creates the object</param>
        ''' <param name="OrgId">Master org</param>
        ''' <param name="OrgUnitId">Sub org</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' Hands the user, organization and organization unit ids to the base unchanged, with
            ' no check here for empty or missing values.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' This constructor is used by ObjectFactory to create list of related objects. Do not use directly.
        ''' </summary>
        ''' <param name="Name">Name of the property that holds this collection</param>
        ''' <param name="ParentObject">Reference to the object that holds this collection</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' Links the collection to its owning object under the given property name;
            ' InitializeClass later keeps a non-empty Name rather than replacing it with the class
            ' name.
            MyBase.New(Name, ParentObject)
        End Sub

#End Region

        ''' <exclude/>
        ''' <summary>
        ''' Used by serialization
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Lets serialized data be restored through the base; the runtime finds this
            ' constructor by its exact parameter list, so its signature must not change.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets up the type information the rest of the class depends on; InitializeSchema reads
        ''' _List, so this must run before the schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")

            ' Only an empty name is replaced, so a collection built with the Name and ParentObject
            ' constructor keeps its property name; an empty Name becomes
            ' "ApplicationOrganizationUnitBroadcasts", while a name given by a parent stays as it
            ' was.
            If Me.Name.Length = 0 Then
                Me.Name = "ApplicationOrganizationUnitBroadcasts"
            End If

            ' The namespace value is assigned on every initialization, whichever constructor
            ' created the collection.
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo

            ' _List keeps the declared class itself, and _ListType holds whatever API type the
            ' application resolves for it, which may be a different class; the item pair below
            ' follows the same pattern.
            _List = GetType(ApplicationOrganizationUnitBroadcasts)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            ' The item type recorded here is the class that the indexer, Find and FindAll cast
            ' elements to, so those casts depend on the elements really being of this type.
            _Item = GetType(ApplicationOrganizationUnitBroadcast)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

#Region "Properties and Methods"

        ''' <summary>
        ''' Organization Unit Broadcast object collection
        ''' </summary>
        ''' <value>The collection of type Organization Unit Broadcast object</value>
        ''' <remarks></remarks>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationOrganizationUnitBroadcast
            Get
                ' Out-of-range indexes return Nothing instead of throwing, so callers must check
                ' the result; with three items, indexes 0 to 2 return items, while 3 or -1 return
                ' Nothing.
                If nIndex >= 0 And nIndex < Me.Count() Then
                    ' The base element is cast to the typed class; an element of any other type
                    ' raises InvalidCastException.
                    Return CType(MyBase.Item(nIndex), ApplicationOrganizationUnitBroadcast)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Finds the first application Application Organization Unit Broadcast  that matches the condition defined by the specified predicate.
        ''' </summary>
        ''' <param name="Match">Function used to define the matching condition.</param>
        ''' <returns>Application Organization Unit Broadcast object that matches the specified condition.</returns>
        ''' <remarks></remarks>
        Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationOrganizationUnitBroadcast)) As ApplicationOrganizationUnitBroadcast
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationOrganizationUnitBroadcast))")

            ' The null check comes before Expand, so a missing predicate fails at once without
            ' expanding the collection.
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If
            ' The predicate runs over what the parameterless Expand returns, which is the typed
            ' overload declared below, not over the items as they stood before the call; every
            ' Find repeats the expansion.
            Dim returnObjectList = Expand()

            ' FirstOrDefault stops at the first match in collection order and returns Nothing when
            ' nothing matches or the expanded collection is empty.
            Return (From d In returnObjectList Where Match(CType(d, ApplicationOrganizationUnitBroadcast)) Select CType(d, ApplicationOrganizationUnitBroadcast)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Finds the objects that matches the condition defined by the specified predicate.
        ''' </summary>
        ''' <param name="Match">Function used to define the matching condition.</param>
        ''' <returns>List of Application Organization Unit Broadcast objects that matches the specified condition.</returns>
        ''' <remarks></remarks>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ApplicationOrganizationUnitBroadcast)) As List(Of ApplicationOrganizationUnitBroadcast)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationOrganizationUnitBroadcast))")

            ' Same fail-fast rule as Find: a null predicate throws before any expansion happens.
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If
            Dim returnObjectList = Expand()
            ' Unlike Find, the result is a new List that is empty, not Nothing, when nothing
            ' matches; adding to or removing from that list does not change this collection.
            Return (From d In returnObjectList Where Match(CType(d, ApplicationOrganizationUnitBroadcast)) Select CType(d, ApplicationOrganizationUnitBroadcast)).ToList()
        End Function

        ''' <summary>
        ''' This enables the business object to query the database and include the related 
        ''' objects into the final output.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shadows Function Expand() As ApplicationOrganizationUnitBroadcasts
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' Shadows hides the base Expand by name, so only calls made through a variable typed
            ' as this class reach this logging and cast, while calls through a
            ' BusinessObjectCollection reference go straight to the base; the cast throws if the
            ' base returns another type.
            Return CType(MyBase.Expand(), ApplicationOrganizationUnitBroadcasts)
        End Function

        ''' <summary>
        ''' This enables the business object to query the database and include the related 
        ''' objects into the final output, based on the filter that was passed in.
        ''' </summary>
        ''' <param name="newFilter"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationOrganizationUnitBroadcasts
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Uses the same shadowing and cast as the parameterless overload, and passes the
            ' filter on unchanged.
            Return CType(MyBase.Expand(newFilter), ApplicationOrganizationUnitBroadcasts)
        End Function

        ''' <summary>
        ''' This allows you to first expand all the objects and clear the filter 
        ''' which would otherwise make the current objects disappear and add new 
        ''' objects.
        ''' </summary>
        ''' <param name="newFilter"></param>
        ''' <param name="append">When this is false, Expand first clears all the previous 
        ''' instance of this object.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationOrganizationUnitBroadcasts

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The base alone decides what append does; this overload only adds the log entry and
            ' the typed cast.
            Return CType(MyBase.Expand(newFilter, append), ApplicationOrganizationUnitBroadcasts)

        End Function

        ''' <summary>
        ''' Gets the organization unit broadcasts from the database
        ''' </summary>
        ''' <param name="OrganizationId">Organization</param>
        ''' <param name="OrganizationUnitId">Organization unit</param>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")

            ' Reset comes first so that conditions from earlier Fill calls, or from a filter a
            ' caller built, do not carry over into this load.
            Filter.Reset()
            ' These names must match the schema property names OrganizationId and
            ' OrganizationUnitId, the two key columns ORG_ID and ORG_UNIT_ID; the values are not
            ' checked here, so Nothing or an empty string reaches the filter as given.
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            ' The parameterless Fill runs only after both conditions are set, and the Filter keeps
            ' them afterwards, so a later Fill() with no arguments uses the same organization and
            ' unit unless the filter is reset.
            Fill()

        End Sub

        ''' <summary>
        '''   Adds a OrganizationUnitBroadcast object to the collection.
        ''' </summary>
        ''' <param name="Item">OrganizationUnitBroadcast object to be added</param>
        ''' <returns>Integer specifying the index in the collection where the item is added.</returns>
        ''' <remarks></remarks>
        Public Overridable Overloads Function Add(ByVal [Item] As ApplicationOrganizationUnitBroadcast) As Integer

            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationOrganizationUnitBroadcast)")

            MyBase.Add([Item])
            ' The returned index is Count minus one after the base Add, which is the new item's
            ' position only if the base appends at the end; with two existing items the count
            ' becomes 3 and the method returns 2.
            Return MyBase.Count() - 1

        End Function

        ''' <summary>
        ''' Creates a new Organization Unit Broadcast object which is then added to the object collection.
        ''' </summary>
        ''' <returns>Newly created Organization Unit Broadcast object.</returns>
        Public Overridable Overloads Function Add() As ApplicationOrganizationUnitBroadcast
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new element and adds it, and the cast turns it into the typed
            ' item; the cast fails if the base produces another type.
            Return CType(MyBase.Add(), ApplicationOrganizationUnitBroadcast)
        End Function

        ''' <summary>
        ''' Removes an ApplicationOrganizationUnitBroadcast object from the collection 
        ''' </summary>
        ''' <param name="Item">ApplicationOrganizationUnitBroadcast object to be removed</param>
        Public Overridable Overloads Sub Remove(ByVal [Item] As ApplicationOrganizationUnitBroadcast)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationOrganizationUnitBroadcast)")
            ' The item is passed on unchanged; whether an item that is not in the collection is
            ' ignored or raises an error is decided by the base Remove.
            MyBase.Remove([Item])

        End Sub

#End Region

#Region "Schema"

        ''' <summary>
        ''' Builds the one schema describing how each property maps to a column of
        ''' APP_ORG_UNIT_BROADCAST, then registers it in Schemas; it reads _List, so InitializeClass
        ''' must have run first.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim mySchema As New Schema

            ' A null or empty argument falls back to a default: the collection class's full name
            ' here, and a fixed caption below; each argument overrides its own default
            ' independently.
            If Not String.IsNullOrEmpty(strFullName) Then
                mySchema.Name = strFullName
            Else
                mySchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                mySchema.ItemCaption = strItemCaption
            Else
                mySchema.ItemCaption = "Application Organization Unit Broadcast"
            End If

            mySchema.TableName = "APP_ORG_UNIT_BROADCAST"
            ' These table-wide settings are made once for the whole schema, while each property
            ' below carries its own column, type reference, required flag and limits.
            mySchema.UsePrimarySearchGroup = True
            mySchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' AddedBy and ChangedBy share the USER_ID type reference and a 0 to 20 length, but
            ' only AddedBy is marked required.
            Dim pAddedBy As New StringValuePropertyInfo
            With pAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            mySchema.Add(pAddedBy)

            ' The date properties carry no length, range or default; AddedOn is required and
            ' ChangedOn is not.
            Dim pAddedOn As New DateValuePropertyInfo
            With pAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            mySchema.Add(pAddedOn)

            ' The free-text fields, this one included, allow 0 to 8000 characters of non-Unicode
            ' text and are not required.
            Dim pBroadcastBillingCode As New StringValuePropertyInfo
            With pBroadcastBillingCode
                .Name = "BroadcastBillingCode"
                .ColumnName = "BROADCAST_BILLING_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Broadcast Billing"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            mySchema.Add(pBroadcastBillingCode)

            ' Every flag with the YES_NO type reference defaults to False, so a new record starts
            ' with all of these flags off until they are set.
            Dim pBroadcastEmailFlag As New BooleanValuePropertyInfo
            With pBroadcastEmailFlag
                .Name = "BroadcastEmailFlag"
                .ColumnName = "BROADCAST_EMAIL_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Broadcast Email"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            mySchema.Add(pBroadcastEmailFlag)

            Dim pBroadcastFaxFlag As New BooleanValuePropertyInfo
            With pBroadcastFaxFlag
                .Name = "BroadcastFaxFlag"
                .ColumnName = "BROADCAST_FAX_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Broadcast Fax"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            mySchema.Add(pBroadcastFaxFlag)

            Dim pBroadcastForNotifyFlag As New BooleanValuePropertyInfo
            With pBroadcastForNotifyFlag
                .Name = "BroadcastForNotifyFlag"
                .ColumnName = "BROADCAST_FOR_NOTIFY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Broadcast for Notify"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            mySchema.Add(pBroadcastForNotifyFlag)

            Dim pBroadcastForOnlineFlag As New BooleanValuePropertyInfo
            With pBroadcastForOnlineFlag
                .Name = "BroadcastForOnlineFlag"
                .ColumnName = "BROADCAST_FOR_ONLINE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Broadcast for Online"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            mySchema.Add(pBroadcastForOnlineFlag)

            Dim pBroadcastForProcessFlag As New BooleanValuePropertyInfo
            With pBroadcastForProcessFlag
                .Name = "BroadcastForProcessFlag"
                .ColumnName = "BROADCAST_FOR_PROCESS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Broadcast for Process"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            mySchema.Add(pBroadcastForProcessFlag)

            ' Follows the same varchar rules as the other text fields: 0 to 8000 non-Unicode
            ' characters, not required.
            Dim pBroadcastPassword As New StringValuePropertyInfo
            With pBroadcastPassword
                .Name = "BroadcastPassword"
                .ColumnName = "BROADCAST_PASSWORD"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Broadcast Password"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            mySchema.Add(pBroadcastPassword)

            Dim pBroadcastUserId As New StringValuePropertyInfo
            With pBroadcastUserId
                .Name = "BroadcastUserId"
                .ColumnName = "BROADCAST_USER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Broadcast User ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            mySchema.Add(pBroadcastUserId)

            Dim pBroadcastVoiceFlag As New BooleanValuePropertyInfo
            With pBroadcastVoiceFlag
                .Name = "BroadcastVoiceFlag"
                .ColumnName = "BROADCAST_VOICE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Broadcast Voice"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            mySchema.Add(pBroadcastVoiceFlag)

            Dim pChangedBy As New StringValuePropertyInfo
            With pChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            mySchema.Add(pChangedBy)

            Dim pChangedOn As New DateValuePropertyInfo
            With pChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            mySchema.Add(pChangedOn)

            ' ConcurrencyId is required, defaults to 0 and is limited to 0 through 999999999999, a
            ' 12-digit range that fits within a Long.
            Dim pConcurrencyId As New LongValuePropertyInfo
            With pConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            mySchema.Add(pConcurrencyId)

            Dim pFaxCoverSheet As New StringValuePropertyInfo
            With pFaxCoverSheet
                .Name = "FaxCoverSheet"
                .ColumnName = "FAX_COVER_SHEET"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fax Cover Sheet"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            mySchema.Add(pFaxCoverSheet)

            ' This field and the two key fields are the only properties marked read-only on
            ' update.
            Dim pFaxCoverSheetFields As New StringValuePropertyInfo
            With pFaxCoverSheetFields
                .Name = "FaxCoverSheetFields"
                .ColumnName = "FAX_COVER_SHEET_FIELDS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fax Cover Sheet Fields"
                .IsValueType = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            mySchema.Add(pFaxCoverSheetFields)

            Dim pFaxCoverSheetFlag As New BooleanValuePropertyInfo
            With pFaxCoverSheetFlag
                .Name = "FaxCoverSheetFlag"
                .ColumnName = "FAX_COVER_SHEET_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fax Cover Sheet"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            mySchema.Add(pFaxCoverSheetFlag)

            Dim pFaxGlobalHeader As New StringValuePropertyInfo
            With pFaxGlobalHeader
                .Name = "FaxGlobalHeader"
                .ColumnName = "FAX_GLOBAL_HEADER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fax Global Header"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            mySchema.Add(pFaxGlobalHeader)

            ' OrganizationId and OrganizationUnitId form the composite key in positions 1 and 2;
            ' both are required, at most 8 characters long and read-only on update, and they are
            ' the two names Fill filters on.
            Dim pOrganizationId As New StringValuePropertyInfo
            With pOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            mySchema.Add(pOrganizationId)

            Dim pOrganizationUnitId As New StringValuePropertyInfo
            With pOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            mySchema.Add(pOrganizationUnitId)

            ' This is the only property typed as a code rather than a value; its lookup is
            ' narrowed by two parameters, Subsystem "MKT" and Type "FAX_COVER_SHEET_CODE", and it
            ' sets no length limits.
            Dim pFaxCoverSheetCode As New CodePropertyInfo
            With pFaxCoverSheetCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "FaxCoverSheetCode"
                .ColumnName = "FAX_COVER_SHEET_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Fax Cover Sheet Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "MKT", False))
                .Parameters.Add(New CodeParameter("Type", "FAX_COVER_SHEET_CODE", False))
            End With
            mySchema.Add(pFaxCoverSheetCode)

            ' Nothing is registered until every property has been added, so an exception partway
            ' through leaves Schemas without this schema.
            Schemas.Add(mySchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

#Region "Verb Hooks"

        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Resolves the concrete item type registered for the item class, the same lookup
            ' InitializeClass uses to set _ItemType.
            Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationOrganizationUnitBroadcast))
            ' FlattenHierarchy lets the search also find a public static PropertyDescriptors
            ' declared on a base class of the resolved type.
            Dim mi As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' When no such method exists, the descriptors come from standard component-model
            ' reflection over the resolved type.
            If mi Is Nothing Then Return System.ComponentModel.TypeDescriptor.GetProperties(type)
            ' The method found is static, so it is invoked with no target and no arguments, and
            ' its result is cast to a descriptor collection.
            Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function

#End Region

#End Region

    End Class

End Namespace
