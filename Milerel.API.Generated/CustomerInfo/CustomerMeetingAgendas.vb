' Gives the base BusinessObjectCollection a typed view over customer meeting agenda records held
' in the CUS_MTG_AGENDA table. InitializeClass and InitializeSchema are overrides the base calls
' to learn the list and item types and the column mapping for every property. Loading works in two
' steps: Fill takes the five key values, rebuilds the shared Filter and hands off to the base
' Fill. Find and FindAll run a predicate over the result of Expand. Item, Add, Remove and the
' Expand overloads forward to the base members and cast the results to CustomerMeetingAgenda or
' CustomerMeetingAgendas.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports TIMSS.Enumerations


Namespace CustomerInfo

    ''' <summary>
    ''' Customer Meeting Agendas
    '''</summary>
    <Serializable(), System.ComponentModel.Description("CustomerMeetingAgendas"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>
    Public Class CustomerMeetingAgendas
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance, since the field is Shared. Each public member
        ''' below writes a Debug entry through it before doing any work.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' New class instance
        ''' </summary>
        Public Sub New()
            ' Nothing is set up here. Every constructor only forwards to the matching base
            ' constructor, so any per-instance setup has to come from the InitializeClass and
            ' InitializeSchema overrides.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Initialize a new class instance
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' Passes the user, organization and organization unit identifiers straight to the
            ' base. They are not stored or checked here.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub


        ''' <summary>
        ''' Initialize a new class instance
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' Passes the collection name and the owning business object to the base. When the name
            ' arrives empty, InitializeClass later replaces it with "CustomerMeetingAgendas".
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Initialize a new class instance
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Deserialization constructor. It hands the serialized state to the base, which goes
            ' with the Serializable attribute on the class.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Initialize the class
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            'Initialize class properties for newly created instance 
            If Name.Length = 0 Then Name = "CustomerMeetingAgendas"
            ' The collection is tagged with the CustomerInfo namespace value, which matches the VB
            ' namespace that encloses this class.
            MilerelNamespace = NamespaceEnum.CustomerInfo
            ' _List and _Item hold the declared collection and item types. _ListType and _ItemType
            ' hold whatever concrete types Global.App maps those to, so the types actually used
            ' may differ from the declared ones.
            _List = GetType(CustomerMeetingAgendas)
            ' The lookup runs on _List, so _List must be assigned first. Moving this line above
            ' the previous one would pass an unset value.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerMeetingAgenda)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Gets the element at the specified index.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerMeetingAgenda
            Get
                ' Only indexes from 0 to Count - 1 reach the base. With Count = 3, index 2 returns
                ' the third item, while 3 or -1 skip the base entirely.
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), CustomerMeetingAgenda)
                Else
                    ' Out-of-range indexes give Nothing instead of an exception, so callers must
                    ' check for Nothing before using the result.
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Finds the first object in the collection
        ''' </summary>
        ''' <param name="Match"></param>
        Public Overloads Function Find(Match As Predicate(Of CustomerMeetingAgenda)) As CustomerMeetingAgenda
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerMeetingAgenda))")

            ' A missing predicate is rejected before Expand runs, so a bad call never causes any
            ' loading.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the collection that Expand() returns with the current filter,
            ' not over this instance directly.
            Dim expandedList = Expand()
            ' Items are tested in enumeration order and testing stops at the first match. When no
            ' item matches, FirstOrDefault returns Nothing.
            Return (From obj As CustomerMeetingAgenda In expandedList Where Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Finds all objects in the collection
        ''' </summary>
        ''' <param name="Match"></param>
        Public Overloads Function FindAll(Match As Predicate(Of CustomerMeetingAgenda)) As List(Of CustomerMeetingAgenda)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerMeetingAgenda))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' As in Find, Expand() comes first and the predicate is applied to what it returns.
            Dim expandedList = Expand()
            ' Unlike Find, every item is tested. The matches come back as a new List in
            ' enumeration order, and an empty List when nothing matches.
            Return (From obj As CustomerMeetingAgenda In expandedList Where Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Expand collections using existing filter
        ''' </summary>
        Public Overloads Function Expand() As CustomerMeetingAgendas
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' CType requires the base to return a CustomerMeetingAgendas instance. Any other type
            ' raises InvalidCastException here.
            Return CType(MyBase.Expand(), CustomerMeetingAgendas)
        End Function

        ''' <summary>
        ''' Expand collections using a new filter
        ''' </summary>
        ''' <param name="newFilter"></param>
        Public Overloads Function Expand(newFilter As Filter) As CustomerMeetingAgendas
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Same as the overload above, but the caller's filter is passed to the base in place
            ' of the existing one.
            Return CType(MyBase.Expand(newFilter), CustomerMeetingAgendas)
        End Function

        ''' <summary>
        ''' Expand collections using a new filter
        ''' </summary>
        ''' <param name="newFilter"></param>
        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As CustomerMeetingAgendas
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed to the base unchanged, and the result is cast the same way
            ' as in the other Expand overloads.
            Return CType(MyBase.Expand(newFilter, append), CustomerMeetingAgendas)
        End Function

        ''' <summary>
        ''' Fill Method for CustomerMeetingAgendas
        ''' </summary>
        ''' <param name="AppointmentId"></param>
        ''' <param name="OrganizationId"></param>
        ''' <param name="OrganizationUnitId"></param>
        ''' <param name="MasterCustomerId"></param>
        ''' <param name="SubCustomerId"></param>
        Public Overridable Overloads Sub Fill(AppointmentId As Decimal,OrganizationId As String,OrganizationUnitId As String,MasterCustomerId As String,SubCustomerId As Decimal)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal AppointmentId As Decimal,ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MasterCustomerId As String,ByVal SubCustomerId As Decimal)")
            ' The filter is cleared first so that criteria from an earlier Fill or caller do not
            ' mix with the five values added next.
            Filter.Reset()
            ' The five filter names match the five properties that InitializeSchema gives
            ' KeyPositions 1 to 5, so one call fills by the complete key. For example,
            ' AppointmentId is position 1 and SubCustomerId is position 5.
            Filter.Add("AppointmentId", AppointmentId)
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("MasterCustomerId", MasterCustomerId)
            Filter.Add("SubCustomerId", SubCustomerId)
            ' The parameterless base Fill reads the Filter built above. It must therefore run
            ' after all five Add calls, or it would load with partial criteria.
            Fill()

        End Sub


        ''' <summary>
        ''' Add a new data item to the collection and returns newly created CustomerMeetingAgenda business object
        ''' </summary>
        Public Overridable Function Add(ByVal Item As CustomerMeetingAgenda) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerMeetingAgenda)")
            ' The item passed in is added as is; no new item is created.
            MyBase.Add(Item)
            ' The return value is Count - 1 read after the base call. If the base appended one
            ' item to a collection of 3, Count becomes 4 and 3 is returned, which is the new
            ' item's zero-based position.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Add a new data item to the collection and returns newly created CustomerMeetingAgenda business object
        ''' </summary>
        Public Overridable Function Add() As CustomerMeetingAgenda
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the item and returns it. The cast gives callers the typed
            ' CustomerMeetingAgenda without a CType of their own.
            Return CType(MyBase.Add(), CustomerMeetingAgenda)
        End Function

        ''' <summary>
        ''' Remove the specified data item from the collection
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As CustomerMeetingAgenda)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerMeetingAgenda)")
            ' Removal is delegated unchanged to the base.
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Initialize the schema
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            'Initialize schema 
            Dim objSchema As New Schema
            ' A caller-supplied schema name takes priority. An empty or Nothing value falls back
            ' to the full name of _List, which InitializeClass sets.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            ' The caption follows the same pattern: the argument wins when non-empty, and
            ' otherwise a fixed caption is used.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Customer Meeting Agenda"
            End If

            ' Every property below that sets a ColumnName maps to a column of this table. The
            ' schema is declared to read a table, not a view or another object type.
            objSchema.TableName = "CUS_MTG_AGENDA"
            ' This schema sets UsePrimarySearchGroup to True.
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Each entry follows the same steps: create a typed PropertyInfo, fill it in inside a
            ' With block, then add it to objSchema. The order of these entries is the order in
            ' which properties enter the schema.
            Dim strPropOrganizationId As New StringValuePropertyInfo
            With strPropOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True                  'DNN
                ' OrganizationId is second of five key columns. AppointmentId is first, and
                ' OrganizationUnitId, MasterCustomerId and SubCustomerId follow as 3, 4 and 5.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,8,True,False	
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8

            End With
            ' OrganizationId and OrganizationUnitId share the same TypeRef and the same length
            ' limits of 0 to 8 characters.
            objSchema.Add(strPropOrganizationId)

            Dim strPropOrganizationUnitId As New StringValuePropertyInfo
            With strPropOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True                  'DNN
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,8,True,False	
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8

            End With
            objSchema.Add(strPropOrganizationUnitId)

            Dim strPropMasterCustomerId As New StringValuePropertyInfo
            With strPropMasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True                  'DNN
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,30,True,False	
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' This is the only limit read from configuration rather than fixed. It comes from
                ' the cached CUS CUSTOMER_ID_LENGTH parameter under a new BusinessContext, at the
                ' time the schema is built. Option Strict Off permits any implicit conversion of
                ' ParameterValue to the MaxLength type.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue

            End With
            objSchema.Add(strPropMasterCustomerId)

            Dim decPropSubCustomerId As New DecimalValuePropertyInfo
            With decPropSubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True                  'DNN
                ' SubCustomerId is the last key column. It is a Decimal limited to 0 through 999.
                .KeyPosition = 5
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.Int32,4,True,False	
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' An upper bound of 999 caps the value at three digits. A value of 1000 would fall
                ' outside this range.
                .MaxValue = 999

            End With
            objSchema.Add(decPropSubCustomerId)

            Dim decPropAppointmentId As New DecimalValuePropertyInfo
            With decPropAppointmentId
                .Name = "AppointmentId"
                .ColumnName = "APPOINTMENT_ID"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Appointment Id"
                ' AppointmentId is the only property in this schema marked IsAutoNumbered.
                ' IsNumberGeneratedUpfront is False, and the property is still IsRequired and key
                ' position 1.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True                  'DNN
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.Int64,8,True,False	
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' The range 0 to 999999999999 allows at most twelve digits and no negative values,
                ' unlike the product ids further down.
                .MaxValue = 999999999999

            End With
            objSchema.Add(decPropAppointmentId)

            ' The start date-time is required, but the end date-time defined next does not set
            ' IsRequired.
            Dim datPropAppointmentStartDateTime As New DateValuePropertyInfo
            With datPropAppointmentStartDateTime
                .Name = "AppointmentStartDateTime"
                .ColumnName = "APPOINTMENT_START_DATE_TIME"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Appointment Start Date Time"
                .IsValueType = True
                .IsRequired = True                  'DNN
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.DateTime,8,True,False	
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.Add(datPropAppointmentStartDateTime)

            Dim datPropAppointmentEndDateTime As New DateValuePropertyInfo
            With datPropAppointmentEndDateTime
                .Name = "AppointmentEndDateTime"
                .ColumnName = "APPOINTMENT_END_DATE_TIME"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Appointment End Date Time"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.DateTime,8,True,False	
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.Add(datPropAppointmentEndDateTime)

            ' The title is required and limited to 500 characters, while the description that
            ' follows is optional and allows up to 2000.
            Dim strPropAppointmentTitle As New StringValuePropertyInfo
            With strPropAppointmentTitle
                .Name = "AppointmentTitle"
                .ColumnName = "APPOINTMENT_TITLE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Appointment Title"
                .IsValueType = True
                .IsRequired = True                  'DNN
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,500,True,False	
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500

            End With
            objSchema.Add(strPropAppointmentTitle)

            Dim strPropAppointmentDescription As New StringValuePropertyInfo
            With strPropAppointmentDescription
                .Name = "AppointmentDescription"
                .ColumnName = "APPOINTMENT_DESCRIPTION"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Appointment Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,2000,True,False	
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000

            End With
            objSchema.Add(strPropAppointmentDescription)

            Dim decPropMeetingProductId As New DecimalValuePropertyInfo
            With decPropMeetingProductId
                .Name = "MeetingProductId"
                .ColumnName = "MEETING_PRODUCT_ID"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Meeting Product Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.Int64,8,True,False	
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The product and session id ranges run from -999999999999 to 999999999999, so
                ' negative ids fit here. AppointmentId's range does not allow them.
                .MinValue = -999999999999
                .MaxValue = 999999999999

            End With
            objSchema.Add(decPropMeetingProductId)

            Dim strPropMeetingProductCode As New StringValuePropertyInfo
            With strPropMeetingProductCode
                .Name = "MeetingProductCode"
                .ColumnName = "MEETING_PRODUCT_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Meeting Product Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,24,True,False	
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24

            End With
            objSchema.Add(strPropMeetingProductCode)

            Dim strPropMeetingParentProductCode As New StringValuePropertyInfo
            With strPropMeetingParentProductCode
                .Name = "MeetingParentProductCode"
                .ColumnName = "MEETING_PARENT_PRODUCT_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Meeting Parent Product Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,24,True,False	
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24

            End With
            objSchema.Add(strPropMeetingParentProductCode)

            ' Meeting and session products each get the same trio of entries: a Decimal id and two
            ' 24-character codes sharing the PRODUCT_CODE TypeRef.
            Dim decPropSessionProductId As New DecimalValuePropertyInfo
            With decPropSessionProductId
                .Name = "SessionProductId"
                .ColumnName = "SESSION_PRODUCT_ID"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Session Product Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.Int64,8,True,False	
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999

            End With
            objSchema.Add(decPropSessionProductId)

            Dim strPropSessionProductCode As New StringValuePropertyInfo
            With strPropSessionProductCode
                .Name = "SessionProductCode"
                .ColumnName = "SESSION_PRODUCT_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Session Product Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,24,True,False	
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24

            End With
            objSchema.Add(strPropSessionProductCode)

            Dim strPropSessionParentProductCode As New StringValuePropertyInfo
            With strPropSessionParentProductCode
                .Name = "SessionParentProductCode"
                .ColumnName = "SESSION_PARENT_PRODUCT_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Session Parent Product Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,24,True,False	
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24

            End With
            objSchema.Add(strPropSessionParentProductCode)

            Dim strPropSpeakerName As New StringValuePropertyInfo
            With strPropSpeakerName
                .Name = "SpeakerName"
                .ColumnName = "SPEAKER_NAME"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Speaker Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,-1,True,False	
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Columns whose existing size note reads -1, which are SpeakerName and
                ' SessionLocation, are limited here to 8000 characters.
                .MaxLength = 8000

            End With
            objSchema.Add(strPropSpeakerName)

            Dim strPropSessionTrackCode As New StringValuePropertyInfo
            With strPropSessionTrackCode
                .Name = "SessionTrackCode"
                .ColumnName = "SESSION_TRACK_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Session Track_Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,24,True,False	
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24

            End With
            objSchema.Add(strPropSessionTrackCode)

            Dim strPropSessionTypeCode As New StringValuePropertyInfo
            With strPropSessionTypeCode
                .Name = "SessionTypeCode"
                .ColumnName = "SESSION_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Session Type Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,24,True,False	
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24

            End With
            objSchema.Add(strPropSessionTypeCode)

            Dim strPropSessionLocation As New StringValuePropertyInfo
            With strPropSessionLocation
                .Name = "SessionLocation"
                .ColumnName = "SESSION_LOCATION"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Session Location"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,-1,True,False	
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000

            End With
            objSchema.Add(strPropSessionLocation)

            Dim decPropSessionFee As New DecimalValuePropertyInfo
            With decPropSessionFee
                .Name = "SessionFee"
                .ColumnName = "SESSION_FEE"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Session Fee"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.Decimal,8,True,False	
                .TypeRef = "PRICE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The D suffix makes these Decimal literals, so the two-decimal bounds are stored
                ' exactly rather than as Double values.
                .MinValue = -9999999999.99D
                .MaxValue = 9999999999.99D

            End With
            objSchema.Add(decPropSessionFee)

            ' This flag is stored in AVAILABLE_TO_ORDERS_FLAG but exposed as a Boolean property.
            Dim blPropAvailableToOrders As New BooleanValuePropertyInfo
            With blPropAvailableToOrders
                .Name = "AvailableToOrders"
                .ColumnName = "AVAILABLE_TO_ORDERS_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available to Orders"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.Boolean,1,True,False	
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.Add(blPropAvailableToOrders)

            ' Of the four audit entries, AddedBy and AddedOn are required, while ChangedBy and
            ' ChangedOn are not.
            Dim strPropAddedBy As New StringValuePropertyInfo
            With strPropAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True                  'DNN
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,20,True,False	
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20

            End With
            objSchema.Add(strPropAddedBy)

            Dim datPropAddedOn As New DateValuePropertyInfo
            With datPropAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True                  'DNN
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.DateTime,8,True,False	
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.Add(datPropAddedOn)

            Dim strPropChangedBy As New StringValuePropertyInfo
            With strPropChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.String,20,True,False	
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20

            End With
            objSchema.Add(strPropChangedBy)

            Dim datPropChangedOn As New DateValuePropertyInfo
            With datPropChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.DateTime,8,True,False	
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.Add(datPropChangedOn)

            ' ConcurrencyId is the only Int64 property in the schema, and it is required.
            Dim lngPropConcurrencyId As New LongValuePropertyInfo
            With lngPropConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True                  'DNN
                .IsNumberGeneratedUpfront = False
                .Unicode = False
' System.Int64,8,True,False	
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999

            End With
            objSchema.Add(lngPropConcurrencyId)

            ' Unlike the value entries above, this is a CodePropertyInfo with PropertyType Code,
            ' and its values come from the AppCodeLookup lookup. This entry does not set
            ' IsNumberGeneratedUpfront.
            Dim strPropAppointmentTypeCode As New CodePropertyInfo
            With strPropAppointmentTypeCode
                .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "AppointmentTypeCode"
                .ColumnName = "APPOINTMENT_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Appointment Type Code"
                .IsValueType = True
                .IsRequired = True                  'DNN
                .Unicode = False
' System.String,12,True,False	
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The lookup gets one parameter named Type with the value APPOINTMENT_TYPE, and
                ' the third argument is False.
                .Parameters.Add(New CodeParameter("Type", "APPOINTMENT_TYPE", False))
            End With
            objSchema.Add(strPropAppointmentTypeCode)

            ' This entry and the four after it set no ColumnName, IsRequired, TypeRef or length or
            ' range limits. Each carries only a name, type, caption and access level.
            Dim datPropAppointmentEndDate As New DateValuePropertyInfo
            With datPropAppointmentEndDate
                .Name = "AppointmentEndDate"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "AppointmentEndDate"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.Add(datPropAppointmentEndDate)

            ' TimeSpan and DayOfWeek values are described with the generic
            ' ObjectValuePropertyInfo, not one of the typed info classes used above.
            Dim objPropAppointmentEndTime As New ObjectValuePropertyInfo
            With objPropAppointmentEndTime
                .Name = "AppointmentEndTime"
                .Type = GetType(System.TimeSpan)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "AppointmentEndTime"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.Add(objPropAppointmentEndTime)

            Dim datPropAppointmentStartDate As New DateValuePropertyInfo
            With datPropAppointmentStartDate
                .Name = "AppointmentStartDate"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Appointment Start Date"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.Add(datPropAppointmentStartDate)

            ' The type is System.DayOfWeek, so the property's values are that enumeration.
            Dim objPropAppointmentStartDayOfTheWeek As New ObjectValuePropertyInfo
            With objPropAppointmentStartDayOfTheWeek
                .Name = "AppointmentStartDayOfTheWeek"
                .Type = GetType(System.DayOfWeek)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "AppointmentStartDayOfTheWeek"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.Add(objPropAppointmentStartDayOfTheWeek)

            Dim objPropAppointmentStartTime As New ObjectValuePropertyInfo
            With objPropAppointmentStartTime
                .Name = "AppointmentStartTime"
                .Type = GetType(System.TimeSpan)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "AppointmentStartTime"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.Add(objPropAppointmentStartTime)

            ' The schema is registered only after all properties have been added. Any entry
            ' created after this line would not be part of it.
            Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Used for data binding
        ''' </summary>
        Public Shared Overloads Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            'Enables property browsing support in the designer
            '(e.g. Windows and Web Forms) 
            Dim myType = [Global].App.GetAPITypeForInterface(GetType(CustomerMeetingAgenda))
            ' Public and Static look only for shared methods. FlattenHierarchy also finds a public
            ' shared PropertyDescriptors declared on a base of the resolved item type.
            Dim mi = myType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

            ' When the resolved type has no such method, the standard TypeDescriptor lookup on
            ' that type supplies the descriptors.
            If mi Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(myType)
            Else
                ' Because the method is shared, it is invoked with no target and no arguments, and
                ' its result is cast to PropertyDescriptorCollection.
                Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace
