' Provides a typed collection of meeting room schedule master records on top of
' BusinessObjectCollection, together with the schema that maps each record to the
' MTG_ROOM_SCHEDULE_MASTER table. InitializeClass sets the collection name, the namespace tag and
' the list and item types, and InitializeSchema builds the column, code-lookup and related-list
' definitions and appends them to Schemas. InitializeSchema reads _List, so InitializeClass must
' have run first. Fill(id) replaces the shared Filter with a key condition and reloads. Find and
' FindAll run a caller's predicate over what Expand() returns. The typed Add, Remove, Item and
' Expand members forward to the base and cast the results, and the shared PropertyDescriptors
' resolves the item type the same way InitializeClass does.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace MeetingInfo
    ''' <summary>
    ''' Serializable is why the serialization constructor below exists, and Bindable/ListBindable
    ''' expose the collection to designer and list data binding.
    ''' </summary>
    <ComponentModel.Description("MeetingRoomScheduleMasters")> _
    <System.Serializable(), _
        Bindable(True), ListBindable(True) > _
    Public Class MeetingRoomScheduleMasters
        Inherits Milerel.API.Core.BusinessObjectCollection
#Region "Logging"

        ''' <summary>
        ''' One logger is shared by every instance of this class. Most members log an entry message
        ''' through it, and the member-level ones also pass the collection's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#End Region

#Region "Constructors"

        ''' -----------------------------------------------------------------------------
        ''' <summary>Default constructor</summary>
        ''' -----------------------------------------------------------------------------
        Public Sub New()

            ' Adds nothing beyond the base call, so Name starts however the base leaves it, and
            ' InitializeClass supplies the default name when it is empty.
            MyBase.New()

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>Constructor that passes userid, orgid, orgunitid</summary>
        ''' -----------------------------------------------------------------------------
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

            ' The user, organization and organization unit IDs go straight to the base unchanged;
            ' this class keeps no copy of its own.
            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>Constructor that passes collection name and parent object</summary>
        ''' -----------------------------------------------------------------------------
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

            ' A non-empty Name passed here survives InitializeClass, which replaces Name only when
            ' its length is zero; ParentObject goes to the base untouched.
            MyBase.New(Name, ParentObject)

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>Constructor that passes Serialization information</summary>
        ''' -----------------------------------------------------------------------------
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Serialization-constructor signature that matches the Serializable attribute; every
            ' part of restoring state from info and context is left to the base.
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Initialization"

        ''' -----------------------------------------------------------------------------
        ''' <summary>Initialize name and collection lookup information</summary>
        ''' ----------------------------------------------------------------------------- 
        Protected Overrides Sub InitializeClass()
            ' The debug messages bracket the type resolution below, so an exception thrown by
            ' GetAPITypeForInterface shows up in the log between entry and exit.
            _logger.Debug("Entering InitializeClass()")

            ' Inside this block the dotted members _List, _ListType, _Item and _ItemType are
            ' fields inherited from the base collection; Me.Name and Me.MilerelNamespace are
            ' written out in full.
            With Me
                'If me.name is nonwhitespace then it came from the constructor
                If Me.Name.Length = 0 Then
                    Me.Name = "MeetingRoomScheduleMasters"
                End If

                ' Tags the collection with the MeetingInfo namespace value, matching the VB
                ' namespace this class is declared in.
                Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MeetingInfo

                ' _List records this collection's own declared type; InitializeSchema later reads
                ' its FullName as the default schema name.
                ._List = GetType(MeetingRoomScheduleMasters)
                ' The concrete list type comes from the application's type registry rather than
                ' from _List directly, so the two fields can hold different types.
                ._ListType = [Global].App.GetAPITypeForInterface(._List)

                ' The item type that this collection's typed members cast to; it must stay in step
                ' with the casts in Item, Find, FindAll and Add.
                ._Item = GetType(MeetingRoomScheduleMaster)
                ' Resolved the same way as _ListType. The shared PropertyDescriptors below makes
                ' the identical call for the item type, so both places agree on the concrete item
                ' class.
                ._ItemType = [Global].App.GetAPITypeForInterface(._Item)

            End With

            ' Reached only if both type lookups succeeded without throwing.
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region "Methods"

        ''' -----------------------------------------------------------------------------
        ''' <summary>Accesses Item at zero-based index of collection</summary>
        ''' -----------------------------------------------------------------------------
        Public Default ReadOnly Property Item(ByVal nIndex As Integer) As MeetingRoomScheduleMaster
            Get

                ' An out-of-range index returns Nothing instead of throwing. With Count = 3, index
                ' 0 through 2 return items, while -1 or 3 return Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' DirectCast succeeds only when the stored object really is a
                    ' MeetingRoomScheduleMaster; any other BusinessObject placed in the collection
                    ' would raise InvalidCastException here.
                    Return DirectCast(MyBase.Item(nIndex), MeetingRoomScheduleMaster)
                Else
                    ' Callers must test the result for Nothing, because a bad index is reported
                    ' this way and not by an exception.
                    Return Nothing
                End If
            End Get

        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary> Finds the first item of collection to match predicate argument</summary>
        ''' -----------------------------------------------------------------------------
        Public Function Find(ByVal Match As Predicate(Of MeetingRoomScheduleMaster)) As MeetingRoomScheduleMaster

            ' Uses the context overload of Debug, so the message carries this collection's
            ' BusinessContext.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MeetingRoomScheduleMaster))")

            ' A null predicate is rejected before Expand runs, so no load or expansion work is
            ' done for an invalid call.
            If Match Is Nothing Then
                ' The exception names the parameter "Match" so the caller can see which argument
                ' was missing.
                Throw New ArgumentNullException("Match")
            Else
                ' Searches the collection returned by Expand(), not just the indexer view. Each
                ' element is cast with CType, and because the LINQ query is lazy, Match stops
                ' being called after the first True. The result is Nothing when nothing matches or
                ' the expansion is empty.
                Return (From obj In Me.Expand() Select item = CType(obj, MeetingRoomScheduleMaster) _
                    Where Match(item)).FirstOrDefault()
            End If

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>Finds all items of collection to match predicate argument</summary>
        ''' -----------------------------------------------------------------------------
        Public Function FindAll(ByVal Match As Predicate(Of MeetingRoomScheduleMaster)) As List(Of MeetingRoomScheduleMaster)

            ' Logs with the business context, exactly as Find does.
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingRoomScheduleMaster))")

            ' The same null guard as Find, again applied before Expand is called.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            Else
                ' ToList forces the whole expanded sequence through Match once per element. No
                ' match gives an empty list, never Nothing. The returned List is new, so adding to
                ' it or removing from it does not change this collection, although the items are
                ' the same object references.
                Return (From obj In Me.Expand() Select item = CType(obj, MeetingRoomScheduleMaster) _
                    Where Match(item)).ToList()
            End If
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>Expand using Filter</summary>
        ''' <returns>BusinessObjectCollection of expanded objects</returns>
        ''' -----------------------------------------------------------------------------
        Public Shadows Function Expand() As MeetingRoomScheduleMasters
            ' Shadows hides the base Expand only for callers that hold a
            ' MeetingRoomScheduleMasters reference; a call made through a BusinessObjectCollection
            ' variable reaches the base version directly.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The cast requires the base Expand to return an instance of this collection type; any
            ' other collection type raises InvalidCastException instead of returning Nothing.
            Return DirectCast(MyBase.Expand(), MeetingRoomScheduleMasters)
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>Expand using Filter</summary>
        ''' <param name="newFilter">Filter that selection is based on</param>
        ''' <returns>BusinessObjectCollection of expanded objects</returns>
        ''' -----------------------------------------------------------------------------
        Public Shadows Function Expand(ByVal newFilter As Filter) As MeetingRoomScheduleMasters
            ' Typed wrapper over the filtered expansion, with the same shadowing rule as the
            ' parameterless overload.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' newFilter is passed through untouched, and the result is cast the same way, so the
            ' same InvalidCastException rule applies.
            Return DirectCast(MyBase.Expand(newFilter), MeetingRoomScheduleMasters)
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>Expand using Filter</summary>
        ''' <param name="newFilter">Filter that selection is based on</param>
        ''' <param name="append">Indicates that expanded objects are appended to collection</param>
        ''' <returns>BusinessObjectCollection of expanded objects</returns>
        ''' -----------------------------------------------------------------------------
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MeetingRoomScheduleMasters
            ' Typed wrapper over the variant that takes an append flag; the flag's meaning is left
            ' entirely to the base.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' Both arguments go to the base unchanged, and only the return value is cast back to
            ' this collection type.
            Return DirectCast(MyBase.Expand(newFilter, append), MeetingRoomScheduleMasters)
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>Fills collection for given keys (overloaded)</summary>
        ''' <param name="MeetingRoomScheduleMasterId">Filter parameter for property</param>
        ''' -----------------------------------------------------------------------------
        Public Overridable Overloads Sub Fill(ByVal MeetingRoomScheduleMasterId As Long)
            ' The key value is written into the logged text only as the method signature, not as
            ' the actual ID.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MeetingRoomScheduleMasterId As Long)")

            ' Filter is shared collection state. Resetting it first stops conditions left from
            ' earlier Fill or Expand calls from combining with the new key, and the order Reset
            ' then Add must be kept.
            Filter.Reset()
            ' Filters on the property that the schema marks with KeyPosition 1. For example,
            ' Fill(42) leaves Filter holding MeetingRoomScheduleMasterId = 42.
            Filter.Add("MeetingRoomScheduleMasterId", MeetingRoomScheduleMasterId)
            ' The parameterless base Fill loads using the Filter just built. The filter stays set
            ' afterwards, so later loads that rely on Filter see this key unless they reset it.
            Fill()

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>Adds item to collection</summary>
        ''' <param name="Item">Item to add</param>
        ''' <returns>Index of added item</returns>
        ''' -----------------------------------------------------------------------------        
        Public Overridable Overloads Function Add(ByVal Item As MeetingInfo.MeetingRoomScheduleMaster) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingRoomScheduleMaster)")

            ' The cast to BusinessObject selects the base-typed Add overload. Without it, overload
            ' resolution would pick this same method again and recurse without end.
            Me.Add(DirectCast(Item, BusinessObject))
            ' Assumes the base Add appends at the end. If Count is 4 after the add, the returned
            ' index is 3.
            Return Me.Count - 1
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>Adds new item to collection</summary>
        ''' <returns>Item added</returns>
        ''' -----------------------------------------------------------------------------
        Public Overridable Overloads Function Add() As MeetingRoomScheduleMaster
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base parameterless Add supplies the new item, and the cast requires that item to
            ' be of the MeetingRoomScheduleMaster type, or InvalidCastException is raised.
            Return DirectCast(MyBase.Add(), MeetingRoomScheduleMaster)
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>removes item from collection</summary>
        ''' <param name="Item">Item that needs to be removed</param>
        ''' ----------------------------------------------------------------------------- 
        Public Overridable Sub Remove(ByVal Item As MeetingInfo.MeetingRoomScheduleMaster)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingRoomScheduleMaster)")
            ' Removal is delegated entirely to the base; this overload exists only to give callers
            ' a typed signature.
            MyBase.Remove(Item)
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Initialize schema for each expand depth
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Logged without a business context, matching InitializeClass.
            _logger.Debug("Entering InitializeSchema")

            ' A fresh Schema is built on every call and appended to Schemas at the end, so each
            ' call adds one more schema entry; nothing here replaces an earlier one.
            Dim oSchema As New Schema

            ' A caller-supplied full name takes priority. Otherwise the name comes from _List,
            ' which is Nothing unless InitializeClass has already run, so calling this method
            ' earlier would raise NullReferenceException.
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                ' With no argument the schema name is the full type name of this collection, which
                ' ends in "MeetingInfo.MeetingRoomScheduleMasters".
                oSchema.Name = Me._List.FullName
            End If
            ' An empty or null caption falls back to the fixed human-readable label below.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Meeting Room Schedule Master"
            End If

            ' Every ColumnName defined below refers to a column of this table.
            oSchema.TableName = "MTG_ROOM_SCHEDULE_MASTER"
            ' Marks the schema to use its primary search group; search behaviour itself is decided
            ' by the base framework.
            oSchema.UsePrimarySearchGroup = True
            ' Declares the database object to be a user table rather than any other object type.
            oSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.UserTable
            'Property Definitions
            Dim oAddedBy As New StringValuePropertyInfo
            ' Audit column for the creating user. It is required and limited to 20 characters, the
            ' same limit as ChangedBy.
            With oAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20

            End With
            oSchema.Add(oAddedBy)
            ' Unlike AddedBy, the creation timestamp is not marked required.
            Dim oAddedOn As New DateValuePropertyInfo
            With oAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            oSchema.Add(oAddedOn)
            ' Billing customer reference. Its length limit is not fixed in code but comes from the
            ' cached application parameter below.
            Dim oBillMasterCustomerId As New StringValuePropertyInfo
            With oBillMasterCustomerId
                .Name = "BillMasterCustomerId"
                .ColumnName = "BILL_MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' MaxLength is read from the cached "CUS"/"CUSTOMER_ID_LENGTH" parameter when this
                ' line runs, using a new BusinessContext rather than this collection's context;
                ' the other three customer-ID columns repeat the same lookup.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue

            End With
            oSchema.Add(oBillMasterCustomerId)
            ' Sub-customer number defaulting to 0, with no Min/Max set, unlike
            ' FacilitySubCustomer, which is limited to 0–999.
            Dim oBillSubCustomerId As New IntegerValuePropertyInfo
            With oBillSubCustomerId
                .Name = "BillSubCustomerId"
                .ColumnName = "BILL_SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub Customer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0

            End With
            oSchema.Add(oBillSubCustomerId)
            ' Required whole-number value limited to 0–999 with a default of 0. SetupTime below
            ' carries exactly the same limits.
            Dim oBreakdownTime As New IntegerValuePropertyInfo
            With oBreakdownTime
                .Name = "BreakdownTime"
                .ColumnName = "BREAKDOWN_TIME"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Breakdown Time"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999

            End With
            oSchema.Add(oBreakdownTime)
            ' Modification audit user, limited to 20 characters. Unlike AddedBy it is not
            ' required.
            Dim oChangedBy As New StringValuePropertyInfo
            With oChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20

            End With
            oSchema.Add(oChangedBy)
            ' Modification timestamp; like AddedOn, it carries no required flag.
            Dim oChangedOn As New DateValuePropertyInfo
            With oChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            oSchema.Add(oChangedOn)
            ' Free text allowed from 0 to 255 characters, so an empty comment passes the length
            ' rule.
            Dim oComments As New StringValuePropertyInfo
            With oComments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255

            End With
            oSchema.Add(oComments)
            ' Row version counter limited to 0 through 999999999999. The literal is larger than
            ' Integer.MaxValue and so is typed Long, which fits the Int64 property type.
            Dim oConcurrencyId As New LongValuePropertyInfo
            With oConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999

            End With
            oSchema.Add(oConcurrencyId)
            ' Optional email text of 0–100 characters. Its TypeRef names an email type, but no
            ' format rule is set here.
            Dim oContactEmail As New StringValuePropertyInfo
            With oContactEmail
                .Name = "ContactEmail"
                .ColumnName = "CONTACT_EMAIL"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Contact Email"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100

            End With
            oSchema.Add(oContactEmail)
            ' Optional phone text of 0–25 characters.
            Dim oContactPhone As New StringValuePropertyInfo
            With oContactPhone
                .Name = "ContactPhone"
                .ColumnName = "CONTACT_PHONE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Phone"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 25

            End With
            oSchema.Add(oContactPhone)
            ' Optional description of up to 100 characters, using the short-comment type
            ' reference.
            Dim oDescription As New StringValuePropertyInfo
            With oDescription
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_SHORT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100

            End With
            oSchema.Add(oDescription)
            ' Required end of the booking. No rule in this schema ties it to StartDate, and it is
            ' paired with the detail rows' EndDate without copying.
            Dim oEndDate As New DateValuePropertyInfo
            With oEndDate
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            oSchema.Add(oEndDate)
            ' Stored as Decimal even though it is a count. It ranges from -99999 to 99999 and
            ' defaults to 0.
            Dim oExpectedAttendance As New DecimalValuePropertyInfo
            With oExpectedAttendance
                .Name = "ExpectedAttendance"
                .ColumnName = "EXPECTED_ATTENDANCE"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Expected Attendance"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = -99999
                .MaxValue = 99999

            End With
            oSchema.Add(oExpectedAttendance)
            ' The facility customer is required and read-only on update, so it can be set when a
            ' row is inserted but not changed later. The room and configuration lookups and three
            ' related lists key on it.
            Dim oFacilityMasterCustomer As New StringValuePropertyInfo
            With oFacilityMasterCustomer
                .Name = "FacilityMasterCustomer"
                .ColumnName = "FACILITY_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Facility ID"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue

            End With
            oSchema.Add(oFacilityMasterCustomer)
            ' Facility sub-ID, limited to 0–999, and also read-only after insert; it is paired
            ' with FacilityMasterCustomer in every facility relationship below.
            Dim oFacilitySubCustomer As New IntegerValuePropertyInfo
            With oFacilitySubCustomer
                .Name = "FacilitySubCustomer"
                .ColumnName = "FACILITY_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999

            End With
            oSchema.Add(oFacilitySubCustomer)
            ' The primary key (KeyPosition 1). It is auto-numbered and is the only property here
            ' with IsNumberGeneratedUpfront = True. It is read-only on update and offered in
            ' advanced search, and Fill(Long) filters on it.
            Dim oMeetingRoomScheduleMasterId As New LongValuePropertyInfo
            With oMeetingRoomScheduleMasterId
                .Name = "MeetingRoomScheduleMasterId"
                .ColumnName = "MTG_ROOM_SCHEDULE_MASTER_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Meeting Room Schedule Master"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            oSchema.Add(oMeetingRoomScheduleMasterId)
            ' Optional link to a schedule parameter, with a signed range of ±999999999999.
            Dim oMeetingScheduleParameterId As New LongValuePropertyInfo
            With oMeetingScheduleParameterId
                .Name = "MeetingScheduleParameterId"
                .ColumnName = "MTG_SCHEDULE_PARAMETER_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Meeting Schedule"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999

            End With
            oSchema.Add(oMeetingScheduleParameterId)
            ' YES_NO flag stored as a Boolean, defaulting to False, so new rows are single-day
            ' unless set.
            Dim oMultiDayEventFlag As New BooleanValuePropertyInfo
            With oMultiDayEventFlag
                .Name = "MultiDayEventFlag"
                .ColumnName = "MULTI_DAY_EVENT_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Multi-Day Event"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False

            End With
            oSchema.Add(oMultiDayEventFlag)
            ' Optional order line number that accepts -999 to 999; it pairs with OrderNumber
            ' below.
            Dim oOrderLineNumber As New IntegerValuePropertyInfo
            With oOrderLineNumber
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Line"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999

            End With
            oSchema.Add(oOrderLineNumber)
            ' Optional order number of at most 10 characters.
            Dim oOrderNumber As New StringValuePropertyInfo
            With oOrderNumber
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 10

            End With
            oSchema.Add(oOrderNumber)
            ' Organization and organization unit IDs both use the ORG type reference and set no
            ' MaxLength here.
            Dim oOrganizationId As New StringValuePropertyInfo
            With oOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            oSchema.Add(oOrganizationId)
            ' Its Caption is the raw property name, unlike the spaced captions elsewhere.
            Dim oOrganizationUnitId As New StringValuePropertyInfo
            With oOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "OrganizationUnitId"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            oSchema.Add(oOrganizationUnitId)
            ' Free-text contact name of up to 50 characters. The structured customer reference for
            ' the contact is PrimaryContactCustomerID below.
            Dim oPrimaryContact As New StringValuePropertyInfo
            With oPrimaryContact
                .Name = "PrimaryContact"
                .ColumnName = "PRIMARY_CONTACT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Contact"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50

            End With
            oSchema.Add(oPrimaryContact)
            ' Contact customer ID, with its length taken from the same cached parameter as the
            ' other customer IDs.
            Dim oPrimaryContactCustomerID As New StringValuePropertyInfo
            With oPrimaryContactCustomerID
                .Name = "PrimaryContactCustomerID"
                .ColumnName = "PRIMARY_CONTACT_MAST_CUST_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Contact Customer ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue

            End With
            oSchema.Add(oPrimaryContactCustomerID)
            ' The contact's sub-customer number defaults to 0, like the billing and shipping
            ' sub-customer fields.
            Dim oPrimaryContactSubCustomer As New IntegerValuePropertyInfo
            With oPrimaryContactSubCustomer
                .Name = "PrimaryContactSubCustomer"
                .ColumnName = "PRIMARY_CONTACT_SUB_CUST_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Contact Sub Customer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0

            End With
            oSchema.Add(oPrimaryContactSubCustomer)
            ' Required product reference of 0–999999999999. MeetingProduct and ProductInfo match
            ' on it, and it is copied into the detail rows as ParentProductID.
            Dim oProductId As New LongValuePropertyInfo
            With oProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999

            End With
            oSchema.Add(oProductId)
            ' The longest text column here, allowing 0–2000 characters.
            Dim oRequirementsText As New StringValuePropertyInfo
            With oRequirementsText
                .Name = "RequirementsText"
                .ColumnName = "REQUIREMENTS_TEXT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Requirements"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000

            End With
            oSchema.Add(oRequirementsText)
            ' Optional reservation number with the same signed ±999999999999 range as
            ' MeetingScheduleParameterId.
            Dim oReservationId As New LongValuePropertyInfo
            With oReservationId
                .Name = "ReservationId"
                .ColumnName = "RESERVATION_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Reservation Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999

            End With
            oSchema.Add(oReservationId)
            ' Required code that defaults to "MTG", so new rows already satisfy the required rule;
            ' it allows up to 24 characters.
            Dim oScheduleSourceCode As New StringValuePropertyInfo
            With oScheduleSourceCode
                .Name = "ScheduleSourceCode"
                .ColumnName = "SCHEDULE_SOURCE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Schedule Source"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "MTG"
                .MinLength = 0
                .MaxLength = 24

            End With
            oSchema.Add(oScheduleSourceCode)
            ' Same limits as BreakdownTime: required, 0–999, default 0.
            Dim oSetupTime As New IntegerValuePropertyInfo
            With oSetupTime
                .Name = "SetupTime"
                .ColumnName = "SETUP_TIME"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Setup Time"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999

            End With
            oSchema.Add(oSetupTime)
            ' Shipping customer, with its length taken from the shared customer-ID parameter.
            Dim oShipMasterCustomerId As New StringValuePropertyInfo
            With oShipMasterCustomerId
                .Name = "ShipMasterCustomerId"
                .ColumnName = "SHIP_MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ship Master Custome rId"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue

            End With
            oSchema.Add(oShipMasterCustomerId)
            ' Shipping sub-customer, defaulting to 0 with no range set.
            Dim oShipSubCustomerId As New IntegerValuePropertyInfo
            With oShipSubCustomerId
                .Name = "ShipSubCustomerId"
                .ColumnName = "SHIP_SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ship Sub Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0

            End With
            oSchema.Add(oShipSubCustomerId)
            ' Required start of the booking; its caption reads "Begin Date" although the property
            ' is StartDate.
            Dim oStartDate As New DateValuePropertyInfo
            With oStartDate
                .Name = "StartDate"
                .ColumnName = "START_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            oSchema.Add(oStartDate)
            'Code Property Definitions
            Dim oConfigurationCode As New CodePropertyInfo
            ' Valid configuration codes come from a client/server lookup that depends on three
            ' other properties of the same item, so changing the facility or the room changes
            ' which configurations are valid.
            With oConfigurationCode
                .LookupType = LookupEnums.LookupConfigType.ClientServer
                .LookupName = "FacilityRoomConfigurationLookup"
                .Name = "ConfigurationCode"
                .ColumnName = "CONFIGURATION_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Configuration"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' With True, the second argument here names a property of this item.
                ' ReservationStatusCode below instead passes fixed values with False.
                .Parameters.Add(New CodeParameter("FACILITY_MAST_CUST", "FacilityMasterCustomer", True))
                .Parameters.Add(New CodeParameter("FACILITY_ROOM_ID", "FacilityRoomID", True))
                .Parameters.Add(New CodeParameter("FACILITY_SUB_CUST", "FacilitySubCustomer", True))

            End With
            oSchema.Add(oConfigurationCode)
            Dim oFacilityRoomID As New CodePropertyInfo
            ' Required room code, looked up within the selected facility only. ConfigurationCode
            ' and the capacity relationships use it as an input.
            With oFacilityRoomID
                .LookupType = LookupEnums.LookupConfigType.ClientServer
                .LookupName = "FacilityRoomLookup"
                .Name = "FacilityRoomID"
                .ColumnName = "FACILITY_ROOM_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Room Type"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' Only the two facility keys filter the room list; the room itself is what this
                ' lookup returns.
                .Parameters.Add(New CodeParameter("FACILITY_MAST_CUST", "FacilityMasterCustomer", True))
                .Parameters.Add(New CodeParameter("FACILITY_SUB_CUST", "FacilitySubCustomer", True))

            End With
            oSchema.Add(oFacilityRoomID)
            Dim oReservationStatusCode As New CodePropertyInfo
            ' Status code taken from static application data; it is not required, so rows may
            ' carry no status.
            With oReservationStatusCode
                .LookupType = LookupEnums.LookupConfigType.StaticData
                .LookupName = "AppCodeLookup"
                .Name = "ReservationStatusCode"
                .ColumnName = "ROOM_RESERVATION_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Reservation Status Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' Fixed lookup arguments (subsystem "MTG", type "ROOM_RESERVATION_STATUS") rather
                ' than item properties, matching the False flag.
                .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
                .Parameters.Add(New CodeParameter("Type", "ROOM_RESERVATION_STATUS", False))

            End With
            oSchema.Add(oReservationStatusCode)
            'List Property Definitions
            Dim oCapacityInfo As New ListPropertyInfo
            ' Single related capacity row (MinOccurs 0, MaxOccurs 1), matched on facility, sub-ID,
            ' room and configuration. DoNotCopy means no values are pushed into it.
            With oCapacityInfo
                .Name = "CapacityInfo"
                .Type = GetType(MeetingInfo.MeetingRoomCapacity)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Capacity Info"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                'Define the Relationship
                .Relationship.TargetCollectionInterface = GetType(MeetingInfo.MeetingRoomCapacities)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite

                ' The right-hand names follow the target's spelling, hence "FacilityRoomID" pairs
                ' with "FacilityRoomId" in the relationships below.
                .Relationship.Add(New RelationshipPair("FacilityMasterCustomer", "FacilityMasterCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("FacilitySubCustomer", "FacilitySubCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("FacilityRoomID", "FacilityRoomId", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("ConfigurationCode", "ConfigurationCode", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))

            End With
            oSchema.Add(oCapacityInfo)
            Dim oCapacityList As New ListPropertyInfo
            ' Collection of capacities matched on facility, sub-ID and room only. Without
            ' ConfigurationCode it spans every configuration of the room, unlike CapacityInfo.
            With oCapacityList
                .Name = "CapacityList"
                .Type = GetType(MeetingInfo.MeetingRoomCapacities)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Capacity List"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                'Define the Relationship
                .Relationship.TargetCollectionInterface = GetType(MeetingInfo.MeetingRoomCapacities)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite

                .Relationship.Add(New RelationshipPair("FacilityMasterCustomer", "FacilityMasterCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("FacilitySubCustomer", "FacilitySubCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("FacilityRoomID", "FacilityRoomId", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))

            End With
            oSchema.Add(oCapacityList)
            Dim oFacilityScheduleDetails As New ListPropertyInfo
            ' Cascading child rows. The four key pairs use Copy plus ObjectToObject, so the
            ' master's facility, sub-ID, room and product values are propagated to the details.
            With oFacilityScheduleDetails
                .Name = "FacilityScheduleDetails"
                .Type = GetType(MeetingInfo.MeetingRoomScheduleDetails)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Facility Schedule Details"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                'Define the Relationship
                .Relationship.TargetCollectionInterface = GetType(MeetingInfo.MeetingRoomScheduleDetails)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading

                .Relationship.Add(New RelationshipPair("FacilityMasterCustomer", "FacilityMasterCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                .Relationship.Add(New RelationshipPair("FacilitySubCustomer", "FacilitySubCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                .Relationship.Add(New RelationshipPair("FacilityRoomID", "FacilityRoomId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                ' The master's ProductId maps to the detail's ParentProductID, not to a same-named
                ' property.
                .Relationship.Add(New RelationshipPair("ProductId", "ParentProductID", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                ' The start and end dates are paired with the third argument False and DoNotCopy,
                ' so unlike the key pairs they are not copied into the details.
                .Relationship.Add(New RelationshipPair("StartDate", "StartDate", False, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("EndDate", "EndDate", False, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))

            End With
            oSchema.Add(oFacilityScheduleDetails)
            Dim oMeetingProduct As New ListPropertyInfo
            ' Single meeting product row, matched by ProductId only, with no values copied.
            With oMeetingProduct
                .Name = "MeetingProduct"
                .Type = GetType(MeetingInfo.MeetingProduct)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Meeting Product"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                'Define the Relationship
                .Relationship.TargetCollectionInterface = GetType(MeetingInfo.MeetingProducts)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite

                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))

            End With
            oSchema.Add(oMeetingProduct)
            Dim oProductInfo As New ListPropertyInfo
            ' The same ProductId match as MeetingProduct, but against the general product type in
            ' the ProductInfo namespace.
            With oProductInfo
                .Name = "ProductInfo"
                .Type = GetType(ProductInfo.Product)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Product Info"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                'Define the Relationship
                .Relationship.TargetCollectionInterface = GetType(ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite

                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy))

            End With
            oSchema.Add(oProductInfo)
            Dim oRoom As New ListPropertyInfo
            ' A single room row with Copy flags on its pairs. Only the FacilityMasterCustomer pair
            ' passes True as the third argument; the sub-ID and room pairs pass False.
            With oRoom
                .Name = "Room"
                .Type = GetType(MeetingInfo.MeetingFacilityRoom)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Room"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                'Define the Relationship
                .Relationship.TargetCollectionInterface = GetType(MeetingInfo.MeetingFacilityRooms)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite

                .Relationship.Add(New RelationshipPair("FacilityMasterCustomer", "FacilityMasterCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                .Relationship.Add(New RelationshipPair("FacilitySubCustomer", "FacilitySubCustomer", False, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                .Relationship.Add(New RelationshipPair("FacilityRoomID", "FacilityRoomId", False, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))

            End With
            oSchema.Add(oRoom)

            ' Appends the finished schema. Every property defined above takes effect only through
            ' this single Add.
            Me.Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

#Region "Shared Methods"
        ''' <summary>
        ''' Returns property descriptors for the item type, usable without an instance; for example,
        ''' a list binding can read them to build its columns.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim pPropertyDescriptorCollection As PropertyDescriptorCollection
            Dim pMethodinfoPropertyDescriptors As System.Reflection.MethodInfo

            ' Resolves the concrete item type the same way InitializeClass sets _ItemType, so the
            ' descriptors describe the runtime class rather than the declared one.
            Dim pType As System.Type = [Global].App.GetAPITypeForInterface(GetType(MeetingRoomScheduleMaster))
            ' Searches for a public static method named PropertyDescriptors, including inherited
            ' ones through FlattenHierarchy. If more than one public static overload has that
            ' name, GetMethod throws AmbiguousMatchException.
            pMethodinfoPropertyDescriptors = pType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)

            ' When the item type defines no such method, descriptors fall back to the standard
            ' component model view of that type.
            If pMethodinfoPropertyDescriptors Is Nothing Then
                pPropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(pType)

            Else
                ' Invoked with no target and no arguments because the method is static. A version
                ' requiring parameters would throw, and a return value that is not a
                ' PropertyDescriptorCollection fails the DirectCast.
                pPropertyDescriptorCollection = DirectCast(pMethodinfoPropertyDescriptors.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
            ' The result comes from exactly one of the two sources above; nothing from the other
            ' source is merged in.
            Return pPropertyDescriptorCollection
        End Function
#End Region

    End Class
End Namespace
