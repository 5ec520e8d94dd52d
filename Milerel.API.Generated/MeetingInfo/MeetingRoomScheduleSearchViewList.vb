' Holds the rows of a meeting room schedule search as a typed collection on top of
' BusinessObjectCollection, and describes the database view they come from. InitializeClass
' records the declared list and item types and the implementation types that [Global].App resolves
' for them. InitializeSchema builds one Schema that maps each item property to a column of
' MTG_ROOM_SCHEDULE_SEARCH_VW, with its CLR type, caption, length or value bounds and code-table
' lookups, and registers it in Schemas. The collection members delegate to the base class and cast
' results to MeetingRoomScheduleSearchView, logging most calls. Find and FindAll call Expand()
' before they apply their predicates, so they search the expanded contents.
Imports System.ComponentModel
Imports System.Reflection

Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS.Shared
Imports TIMSS.Enumerations
Imports Milerel.API.Core.LookupEnums

Imports System.Runtime.Serialization

Namespace MeetingInfo
''' <summary>
''' Collection to hold list of MeetingRoomScheduleSearchView objects.
''' </summary>  
<Serializable(), _
    Description("MeetingRoomScheduleSearchViewList"), _
    Bindable(True), _
    ListBindable(True)> _
Public Class MeetingRoomScheduleSearchViewList : Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by every instance of this list, because it is Shared. It writes the
    ''' Debug trace lines that mark entry into and exit from the members below.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    #Region "Constructors"

    ''' <summary>
    ''' The constructors add no logic of their own and pass their arguments straight to the matching
    ''' base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.new
    End Sub

    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' The name given here is passed to the base class. InitializeClass replaces the name only when
    ''' it is still empty.
    ''' </summary>
    Public Sub New(name As String, ParentObject As BusinessObject)
        MyBase.new(name, ParentObject)
    End Sub

    ''' <summary>
    ''' This constructor matches the (SerializationInfo, StreamingContext) pattern used with the
    ''' Serializable attribute. It hands both arguments to the base, so the state restored is
    ''' whatever the base constructor reads.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    #End Region

    #Region "Schema Metadata"

    ''' <summary>
    ''' Sets up the type identity the base collection works with. _List and _Item are the declared
    ''' types, and _ListType and _ItemType are the types resolved for them at run time.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' A name that is already set is kept. Only an empty name is replaced by the class name.
        If Me.Name.Length = 0 Then
            Me.Name = "MeetingRoomScheduleSearchViewList"
        End If

        MilerelNamespace = NamespaceEnum.MeetingInfo
        _List = GetType(MeetingRoomScheduleSearchViewList)
        ' GetAPITypeForInterface maps the declared type to the type the application uses for it,
        ' so _ListType is not assumed to be _List itself. The same applies to _ItemType below.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(MeetingRoomScheduleSearchView)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Both optional arguments default to empty strings, and then the schema name falls back to the
    ''' list type's full name and the caption to a fixed text. For example, a call with no arguments
    ''' gives a Schema.Name ending in "MeetingInfo.MeetingRoomScheduleSearchViewList" and the
    ''' caption "Meeting Room Schedule Search View".
    ''' </summary>
    Protected Overrides Sub InitializeSchema( Optional strFullName As String = "", Optional strItemCaption As String = "" )
        _logger.Debug("Entering InitializeSchema")

        ' initialize schema
        Dim Schema As Schema = New Schema()

        ' IsNullOrEmpty sends both Nothing and "" to the default, so a caller cannot set an empty
        ' schema name on purpose.
        If Not String.isNullOrEmpty(strFullName) Then
            ' Use the value passed in for custom properties
            Schema.Name = strFullName
        Else
            Schema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            Schema.ItemCaption = strItemCaption
        Else
            Schema.ItemCaption = "Meeting Room Schedule Search View"
        End If

        Schema.TableName = "MTG_ROOM_SCHEDULE_SEARCH_VW"
        Schema.UsePrimarySearchGroup = TRUE
        ' The schema points at a database view rather than a table, and each property below maps
        ' to one of its columns by ColumnName.
        Schema.DatabaseObjectType = DatabaseObjectTypeEnum.View

        ' Every property follows the same pattern: create the info object, set its name, column,
        ' CLR type, caption, TypeRef and bounds, then Schema.Add it. Inside the With block, the
        ' lines that spell out the variable name set the same object as the lines that start with
        ' a dot.
        Dim CustomerLastFirstName As StringValuePropertyInfo = New StringValuePropertyInfo()
        With CustomerLastFirstName
            .Name = "CustomerLastFirstName"
            CustomerLastFirstName.ColumnName = "CUSTOMER_LAST_FIRST_NAME"
            CustomerLastFirstName.Type = GetType(String)
            CustomerLastFirstName.PropertyType = PropertyTypeEnum.Value
            ' CustomerLastFirstName and CustomerName share the caption "Customer Name". Captions
            ' are therefore not unique in this schema and cannot identify a property; use Name or
            ' ColumnName instead.
            CustomerLastFirstName.Caption = "Customer Name"
            CustomerLastFirstName.IsValueType = True
            CustomerLastFirstName.IsNumberGeneratedUpfront = False
            CustomerLastFirstName.Unicode = False
            CustomerLastFirstName.TypeRef = "varchar"
            CustomerLastFirstName.AccessModifier = AccessModifiers.Public
            CustomerLastFirstName.MinLength = 0
            ' Free-text varchar columns get a 0 to 8000 length range. MinLength 0 accepts an empty
            ' string.
            CustomerLastFirstName.MaxLength = 8000
        End With
        Schema.Add(CustomerLastFirstName)

        Dim CustomerName As StringValuePropertyInfo = New StringValuePropertyInfo()
        With CustomerName
            .Name = "CustomerName"
            CustomerName.ColumnName = "CUSTOMER_NAME"
            CustomerName.Type = GetType(String)
            CustomerName.PropertyType = PropertyTypeEnum.Value
            CustomerName.Caption = "Customer Name"
            CustomerName.IsValueType = True
            CustomerName.IsNumberGeneratedUpfront = False
            CustomerName.Unicode = False
            CustomerName.TypeRef = "varchar"
            CustomerName.AccessModifier = AccessModifiers.Public
            CustomerName.MinLength = 0
            CustomerName.MaxLength = 8000
        End With
        Schema.Add(CustomerName)

        ' Date properties set no minimum or maximum. EndDatetime reuses the caption "Reservation
        ' End Date" of ReservationEndDate, just as StartDatetime later reuses "Reservation Start
        ' Date".
        Dim EndDatetime As DateValuePropertyInfo = New DateValuePropertyInfo()
        With EndDatetime
            .Name = "EndDatetime"
            EndDatetime.ColumnName = "END_DATETIME"
            EndDatetime.Type = GetType(DateTime)
            EndDatetime.PropertyType = PropertyTypeEnum.Value
            EndDatetime.Caption = "Reservation End Date"
            EndDatetime.IsValueType = True
            EndDatetime.IsNumberGeneratedUpfront = False
            EndDatetime.Unicode = False
            EndDatetime.TypeRef = "datetime"
            EndDatetime.AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(EndDatetime)

        Dim FacilityLastFirstName As StringValuePropertyInfo = New StringValuePropertyInfo()
        With FacilityLastFirstName
            .Name = "FacilityLastFirstName"
            FacilityLastFirstName.ColumnName = "FACILITY_LAST_FIRST_NAME"
            FacilityLastFirstName.Type = GetType(String)
            FacilityLastFirstName.PropertyType = PropertyTypeEnum.Value
            ' FacilityLastFirstName and FacilityName both use the caption "Facility Name".
            FacilityLastFirstName.Caption = "Facility Name"
            FacilityLastFirstName.IsValueType = True
            FacilityLastFirstName.IsNumberGeneratedUpfront = False
            FacilityLastFirstName.Unicode = False
            FacilityLastFirstName.TypeRef = "varchar"
            FacilityLastFirstName.AccessModifier = AccessModifiers.Public
            FacilityLastFirstName.MinLength = 0
            FacilityLastFirstName.MaxLength = 8000
        End With
        Schema.Add(FacilityLastFirstName)

        Dim FacilityMasterCustomer As StringValuePropertyInfo = New StringValuePropertyInfo()
        With FacilityMasterCustomer
            .Name = "FacilityMasterCustomer"
            FacilityMasterCustomer.ColumnName = "FACILITY_MAST_CUST"
            FacilityMasterCustomer.Type = GetType(String)
            FacilityMasterCustomer.PropertyType = PropertyTypeEnum.Value
            FacilityMasterCustomer.Caption = "Facility Master Customer"
            FacilityMasterCustomer.IsValueType = True
            ' IsRequired is set on five properties only: FacilityMasterCustomer, FacilityRoomId,
            ' FacilitySubCustomer, MeetingRoomScheduleMasterId and LineStatusCode. The others
            ' leave it at its default.
            FacilityMasterCustomer.IsRequired = True
            FacilityMasterCustomer.IsNumberGeneratedUpfront = False
            FacilityMasterCustomer.Unicode = False
            FacilityMasterCustomer.TypeRef = "CUSTOMER_ID"
            FacilityMasterCustomer.AccessModifier = AccessModifiers.Public
            FacilityMasterCustomer.MinLength = 0
            ' This length is not a constant. It is read when the schema is built, from the cached
            ' application parameter CUSTOMER_ID_LENGTH under CUS, through a new BusinessContext.
            ' CInt converts ParameterValue, so a value such as "12" gives a MaxLength of 12, while
            ' a non-numeric value makes CInt throw. In that case InitializeSchema fails before the
            ' schema is registered.
            FacilityMasterCustomer.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        Schema.Add(FacilityMasterCustomer)

        Dim FacilityName As StringValuePropertyInfo = New StringValuePropertyInfo()
        With FacilityName
            .Name = "FacilityName"
            FacilityName.ColumnName = "FACILITY_NAME"
            FacilityName.Type = GetType(String)
            FacilityName.PropertyType = PropertyTypeEnum.Value
            FacilityName.Caption = "Facility Name"
            FacilityName.IsValueType = True
            FacilityName.IsNumberGeneratedUpfront = False
            FacilityName.Unicode = False
            FacilityName.TypeRef = "varchar"
            FacilityName.AccessModifier = AccessModifiers.Public
            FacilityName.MinLength = 0
            FacilityName.MaxLength = 8000
        End With
        Schema.Add(FacilityName)

        Dim FacilityRoomId As StringValuePropertyInfo = New StringValuePropertyInfo()
        With FacilityRoomId
            .Name = "FacilityRoomId"
            FacilityRoomId.ColumnName = "FACILITY_ROOM_ID"
            FacilityRoomId.Type = GetType(String)
            FacilityRoomId.PropertyType = PropertyTypeEnum.Value
            FacilityRoomId.Caption = "Facility Room Id"
            FacilityRoomId.IsValueType = True
            FacilityRoomId.IsRequired = True
            FacilityRoomId.IsNumberGeneratedUpfront = False
            FacilityRoomId.Unicode = False
            FacilityRoomId.TypeRef = "CODE_CODE"
            FacilityRoomId.AccessModifier = AccessModifiers.Public
            FacilityRoomId.MinLength = 0
            ' CODE_CODE values are limited to 24 characters. LineStatusCode and
            ' RoomReservationStatusCode also use this TypeRef but set no length.
            FacilityRoomId.MaxLength = 24
        End With
        Schema.Add(FacilityRoomId)

        ' Sub-customer numbers are bounded from -999 to 999, so 999 is accepted and 1000 is
        ' outside the range. ShipSubCustomerId uses the same SUB_SEQUENCE bounds.
        Dim FacilitySubCustomer As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
        With FacilitySubCustomer
            .Name = "FacilitySubCustomer"
            FacilitySubCustomer.ColumnName = "FACILITY_SUB_CUST"
            FacilitySubCustomer.Type = GetType(Integer)
            FacilitySubCustomer.PropertyType = PropertyTypeEnum.Value
            FacilitySubCustomer.Caption = "Facility Sub Customer"
            FacilitySubCustomer.IsValueType = True
            FacilitySubCustomer.IsRequired = True
            FacilitySubCustomer.IsNumberGeneratedUpfront = False
            FacilitySubCustomer.Unicode = False
            FacilitySubCustomer.TypeRef = "SUB_SEQUENCE"
            FacilitySubCustomer.AccessModifier = AccessModifiers.Public
            FacilitySubCustomer.minValue = -999
            FacilitySubCustomer.maxValue = 999
        End With
        Schema.Add(FacilitySubCustomer)

        Dim MeetingRoomScheduleMasterId As LongValuePropertyInfo = New LongValuePropertyInfo()
        With MeetingRoomScheduleMasterId
            .Name = "MeetingRoomScheduleMasterId"
            MeetingRoomScheduleMasterId.ColumnName = "MTG_ROOM_SCHEDULE_MASTER_ID"
            MeetingRoomScheduleMasterId.Type = GetType(Long)
            MeetingRoomScheduleMasterId.PropertyType = PropertyTypeEnum.Value
            MeetingRoomScheduleMasterId.Caption = "Meeting Room Schedule Master Id"
            MeetingRoomScheduleMasterId.IsValueType = True
            MeetingRoomScheduleMasterId.IsRequired = True
            MeetingRoomScheduleMasterId.IsNumberGeneratedUpfront = False
            MeetingRoomScheduleMasterId.Unicode = False
            MeetingRoomScheduleMasterId.TypeRef = "NUMERIC_ID"
            MeetingRoomScheduleMasterId.AccessModifier = AccessModifiers.Public
            ' The Long bounds are twelve nines on each side, so the range allows at most twelve
            ' digits, well inside the range of Long.
            MeetingRoomScheduleMasterId.minValue = -999999999999L
            MeetingRoomScheduleMasterId.maxValue = 999999999999L
        End With
        Schema.Add(MeetingRoomScheduleMasterId)

        ' The order line number is a Decimal with TypeRef "numeric", bounded from -999 to 999 like
        ' the sub-customer integers. It is not marked as required.
        Dim OrderLineNumber As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
        With OrderLineNumber
            .Name = "OrderLineNumber"
            OrderLineNumber.ColumnName = "ORDER_LINE_NO"
            OrderLineNumber.Type = GetType(Decimal)
            OrderLineNumber.PropertyType = PropertyTypeEnum.Value
            OrderLineNumber.Caption = "Order Line Number"
            OrderLineNumber.IsValueType = True
            OrderLineNumber.IsNumberGeneratedUpfront = False
            OrderLineNumber.Unicode = False
            OrderLineNumber.TypeRef = "numeric"
            OrderLineNumber.AccessModifier = AccessModifiers.Public
            OrderLineNumber.minValue = -999D
            OrderLineNumber.maxValue = 999D
        End With
        Schema.Add(OrderLineNumber)

        Dim OrderNumber As StringValuePropertyInfo = New StringValuePropertyInfo()
        With OrderNumber
            .Name = "OrderNumber"
            OrderNumber.ColumnName = "ORDER_NO"
            OrderNumber.Type = GetType(String)
            OrderNumber.PropertyType = PropertyTypeEnum.Value
            OrderNumber.Caption = "Order Number"
            OrderNumber.IsValueType = True
            OrderNumber.IsNumberGeneratedUpfront = False
            OrderNumber.Unicode = False
            OrderNumber.TypeRef = "ORDER_NO"
            OrderNumber.AccessModifier = AccessModifiers.Public
            OrderNumber.MinLength = 0
            ' Order numbers are capped at 10 characters, and PrimaryContact below at 50.
            OrderNumber.MaxLength = 10
        End With
        Schema.Add(OrderNumber)

        Dim PrimaryContact As StringValuePropertyInfo = New StringValuePropertyInfo()
        With PrimaryContact
            .Name = "PrimaryContact"
            PrimaryContact.ColumnName = "PRIMARY_CONTACT"
            PrimaryContact.Type = GetType(String)
            PrimaryContact.PropertyType = PropertyTypeEnum.Value
            PrimaryContact.Caption = "Primary Contact"
            PrimaryContact.IsValueType = True
            PrimaryContact.IsNumberGeneratedUpfront = False
            PrimaryContact.Unicode = False
            PrimaryContact.TypeRef = "MEDIUM_DESCRIPTION"
            PrimaryContact.AccessModifier = AccessModifiers.Public
            PrimaryContact.MinLength = 0
            PrimaryContact.MaxLength = 50
        End With
        Schema.Add(PrimaryContact)

        Dim ReservationEndDate As DateValuePropertyInfo = New DateValuePropertyInfo()
        With ReservationEndDate
            .Name = "ReservationEndDate"
            ReservationEndDate.ColumnName = "RESERVATION_END_DATE"
            ReservationEndDate.Type = GetType(DateTime)
            ReservationEndDate.PropertyType = PropertyTypeEnum.Value
            ReservationEndDate.Caption = "Reservation End Date"
            ReservationEndDate.IsValueType = True
            ReservationEndDate.IsNumberGeneratedUpfront = False
            ReservationEndDate.Unicode = False
            ReservationEndDate.TypeRef = "datetime"
            ReservationEndDate.AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(ReservationEndDate)

        Dim ReservationStartDate As DateValuePropertyInfo = New DateValuePropertyInfo()
        With ReservationStartDate
            .Name = "ReservationStartDate"
            ReservationStartDate.ColumnName = "RESERVATION_START_DATE"
            ReservationStartDate.Type = GetType(DateTime)
            ReservationStartDate.PropertyType = PropertyTypeEnum.Value
            ReservationStartDate.Caption = "Reservation Start Date"
            ReservationStartDate.IsValueType = True
            ReservationStartDate.IsNumberGeneratedUpfront = False
            ReservationStartDate.Unicode = False
            ReservationStartDate.TypeRef = "datetime"
            ReservationStartDate.AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(ReservationStartDate)

        Dim RoomName As StringValuePropertyInfo = New StringValuePropertyInfo()
        With RoomName
            .Name = "RoomName"
            RoomName.ColumnName = "ROOM_NAME"
            RoomName.Type = GetType(String)
            RoomName.PropertyType = PropertyTypeEnum.Value
            RoomName.Caption = "Room"
            RoomName.IsValueType = True
            RoomName.IsNumberGeneratedUpfront = False
            RoomName.Unicode = False
            RoomName.TypeRef = "varchar"
            RoomName.AccessModifier = AccessModifiers.Public
            RoomName.MinLength = 0
            RoomName.MaxLength = 8000
        End With
        Schema.Add(RoomName)

        Dim ShipMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
        With ShipMasterCustomerId
            .Name = "ShipMasterCustomerId"
            ShipMasterCustomerId.ColumnName = "SHIP_MASTER_CUSTOMER_ID"
            ShipMasterCustomerId.Type = GetType(String)
            ShipMasterCustomerId.PropertyType = PropertyTypeEnum.Value
            ShipMasterCustomerId.Caption = "Ship Master Customer Id"
            ShipMasterCustomerId.IsValueType = True
            ShipMasterCustomerId.IsNumberGeneratedUpfront = False
            ShipMasterCustomerId.Unicode = False
            ShipMasterCustomerId.TypeRef = "CUSTOMER_ID"
            ShipMasterCustomerId.AccessModifier = AccessModifiers.Public
            ShipMasterCustomerId.MinLength = 0
            ' The ship customer id takes its length from the same cached CUSTOMER_ID_LENGTH
            ' parameter as FacilityMasterCustomer, so the two limits always match and a bad
            ' parameter value breaks both.
            ShipMasterCustomerId.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        Schema.Add(ShipMasterCustomerId)

        Dim ShipSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
        With ShipSubCustomerId
            .Name = "ShipSubCustomerId"
            ShipSubCustomerId.ColumnName = "SHIP_SUB_CUSTOMER_ID"
            ShipSubCustomerId.Type = GetType(Integer)
            ShipSubCustomerId.PropertyType = PropertyTypeEnum.Value
            ShipSubCustomerId.Caption = "Ship Sub Customer Id"
            ShipSubCustomerId.IsValueType = True
            ShipSubCustomerId.IsNumberGeneratedUpfront = False
            ShipSubCustomerId.Unicode = False
            ShipSubCustomerId.TypeRef = "SUB_SEQUENCE"
            ShipSubCustomerId.AccessModifier = AccessModifiers.Public
            ShipSubCustomerId.minValue = -999
            ShipSubCustomerId.maxValue = 999
        End With
        Schema.Add(ShipSubCustomerId)

        Dim StartDatetime As DateValuePropertyInfo = New DateValuePropertyInfo()
        With StartDatetime
            .Name = "StartDatetime"
            StartDatetime.ColumnName = "START_DATETIME"
            StartDatetime.Type = GetType(DateTime)
            StartDatetime.PropertyType = PropertyTypeEnum.Value
            StartDatetime.Caption = "Reservation Start Date"
            StartDatetime.IsValueType = True
            StartDatetime.IsNumberGeneratedUpfront = False
            StartDatetime.Unicode = False
            StartDatetime.TypeRef = "datetime"
            StartDatetime.AccessModifier = AccessModifiers.Public
        End With
        Schema.Add(StartDatetime)

        ' Code properties differ from the value properties above. They use PropertyTypeEnum.Code,
        ' a CodeTable lookup named "AppCodeLookup", and parameters that pick the code set. No
        ' length bounds or IsNumberGeneratedUpfront are set on them.
        Dim LineStatusCode As CodePropertyInfo = New CodePropertyInfo()
        With LineStatusCode
            .LookupType = LookupConfigType.CodeTable
            .LookupName = "AppCodeLookup"

            .Name = "LineStatusCode"
            LineStatusCode.ColumnName = "LINE_STATUS_CODE"
            LineStatusCode.Type = GetType(String)
            LineStatusCode.PropertyType = PropertyTypeEnum.Code
            LineStatusCode.Caption = "Order Line Status"
            LineStatusCode.IsValueType = True
            LineStatusCode.IsRequired = True
            LineStatusCode.Unicode = False
            LineStatusCode.TypeRef = "CODE_CODE"
            LineStatusCode.AccessModifier = AccessModifiers.Public
            ' Subsystem MTG and Type LINE_STATUS select the code set for the line status. The
            ' reservation status below uses subsystem FAC instead, so the two codes come from
            ' different subsystems.
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "LINE_STATUS", False))
        End With
        Schema.Add(LineStatusCode)

        Dim RoomReservationStatusCode As CodePropertyInfo = New CodePropertyInfo()
        With RoomReservationStatusCode
            .LookupType = LookupConfigType.CodeTable
            .LookupName = "AppCodeLookup"

            .Name = "RoomReservationStatusCode"
            RoomReservationStatusCode.ColumnName = "ROOM_RESERVATION_STATUS_CODE"
            RoomReservationStatusCode.Type = GetType(String)
            RoomReservationStatusCode.PropertyType = PropertyTypeEnum.Code
            RoomReservationStatusCode.Caption = "Room Reservation Status"
            RoomReservationStatusCode.IsValueType = True
            RoomReservationStatusCode.Unicode = False
            RoomReservationStatusCode.TypeRef = "CODE_CODE"
            RoomReservationStatusCode.AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "FAC", False))
            .Parameters.Add(New CodeParameter("Type", "ROOM_RESERVATION_STATUS", False))
        End With
        Schema.Add(RoomReservationStatusCode)

        ' The schema is added to Schemas only after every property has been built. If any earlier
        ' step throws, such as the CInt conversion, nothing is registered.
        Schemas.Add(Schema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Returns the property descriptors of the resolved item type. It first looks for a public
    ''' static method named PropertyDescriptors on that type or its bases (FlattenHierarchy) and
    ''' invokes it with no target and no arguments. If no such method exists, it falls back to
    ''' TypeDescriptor.GetProperties. Because GetMethod is given only a name, overloads with that
    ''' name would make it throw AmbiguousMatchException.
    ''' </summary>
    Public shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim classType As Type = [Global].App.GetAPITypeForInterface(GetType(MeetingRoomScheduleSearchView))
        Dim methodInfo As MethodInfo = classType.GetMethod("PropertyDescriptors", BindingFlags.FlattenHierarchy Or BindingFlags.Static Or BindingFlags.Public)
        If methodInfo Is Nothing Then
            return TypeDescriptor.GetProperties(classType)
        Else
            ' The method found must take no parameters and return a PropertyDescriptorCollection.
            ' Otherwise Invoke or the CType conversion throws.
            Return CType(methodInfo.Invoke(Nothing, Nothing),PropertyDescriptorCollection)
        End If
    End Function

    #End Region

    #Region "Collection Implementation"

    ''' <summary>
    ''' Get the Item object in a collection via its index.
    ''' </summary>
    Public Shadows Default ReadOnly Property Item(nIndex As Integer) As MeetingRoomScheduleSearchView 
        Get
            ' An out-of-range index returns Nothing instead of throwing. For example, with Count =
            ' 3, the indexes 0 to 2 return items, while 3 or -1 return Nothing.
            If (nIndex >= 0 And nIndex < Me.Count) Then
                Return CType(MyBase.Item(nIndex),MeetingRoomScheduleSearchView)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Get an element of the list by using a predicate.
    ''' </summary>
    Public Shadows Function Find(Match As Predicate(Of MeetingRoomScheduleSearchView)) As MeetingRoomScheduleSearchView
        ' The Nothing check runs before Expand, so a missing predicate throws without loading
        ' anything.
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MeetingRoomScheduleSearchView))")

        If (Match Is Nothing) Then
            Throw New System.ArgumentNullException("Match")
        End If
        ' Find always searches the list returned by Expand(), never the current contents without
        ' expanding first.
        Dim mlist As MeetingRoomScheduleSearchViewList = Me.Expand()

        ' Each element is cast to the item type, and an element of another type makes CType throw.
        ' FirstOrDefault stops at the first match and returns Nothing when nothing matches.
        Return mlist.Select(Function(obj) CType(obj,MeetingRoomScheduleSearchView)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Get all the elements that satisfy the given predicate
    ''' </summary>
    Public Shadows Function FindAll(Match As Predicate(Of MeetingRoomScheduleSearchView)) As List(Of MeetingRoomScheduleSearchView)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingRoomScheduleSearchView))")

        If (Match Is Nothing) Then
            Throw New System.ArgumentNullException("Match")
        End If
        ' Like Find, FindAll expands the list first and then applies the predicate to the expanded
        ' contents.
        Dim mlist As MeetingRoomScheduleSearchViewList = Me.Expand()

        ' ToList builds a new List, so an empty result is an empty list, never Nothing. Adding to
        ' or removing from that list does not change this collection.
        Return mlist.Select(Function(obj) CType(obj,MeetingRoomScheduleSearchView)).Where(Function(obj) Match(obj)).toList()
    End Function

    ''' <summary>
    ''' Expand the list i.e. fill in its contents.
    ''' </summary>
    Public Overloads Function Expand() As MeetingRoomScheduleSearchViewList
        _logger.Debug(BusinessContext, "Executing Expand()")

        ' Only narrows the base result to this list type. If the base returns Nothing, CType
        ' passes Nothing through.
        Return CType(MyBase.Expand(), MeetingRoomScheduleSearchViewList)
    End Function

    ''' <summary>
    ''' Expand the list i.e. fill in its contents based on the criteria mentioned in the newFilter parameter.
    ''' </summary>
    Public Overloads Function Expand(newFilter As Filter) As MeetingRoomScheduleSearchViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        ' The filter is passed to the base unchanged, and the result is cast back to this list
        ' type.
        Return CType(MyBase.Expand(newFilter), MeetingRoomScheduleSearchViewList)
    End Function

    ''' <summary>
    ''' Expand the list i.e. fill in its contents based on the criteria mentioned in the newFilter parameter.
    ''' </summary>
    ''' <param name="newFilter"> filter </param>
    ''' <param name="append"> if true, the expanded list is appended to the existing list.</param>
    ''' <returns>List of MeetingRoomScheduleSearchView objects</returns>
    Public Overloads Function Expand(newFilter As Filter, append As Boolean) As MeetingRoomScheduleSearchViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag is forwarded as given, so whether existing items are kept depends on the
        ' value the caller passes.
        Return CType(MyBase.Expand(newFilter, append), MeetingRoomScheduleSearchViewList)
    End Function

    ''' <summary>
    ''' Fill the list i.e. get the results into the filter. This method is useful for getting the result counts in the filter for the given criteria.
    ''' </summary>
    Public Overridable Sub Fill()
        _logger.Debug(BusinessContext, "Executing Fill()")
        ' Me.Filter is reset before the base Fill runs, so Fill always works on a reset filter and
        ' not on its earlier state.
        Me.Filter.Reset()
        MyBase.Fill()
    End Sub

    ''' <summary>
    ''' Overload to force adds to the collection to be of a particular item type
    ''' </summary>
    Public Overridable Overloads Function Add(item As MeetingRoomScheduleSearchView) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingRoomScheduleSearchView)")
        ' The base call's own result is ignored, and the index is taken from Count after the add.
        MyBase.Add(item)

        ' The new item is assumed to sit last, so its index is Count - 1. For example, adding to a
        ' list of 2 items makes Count 3 and returns 2.
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Overload to force adds to the collection to be of a particular item type
    ''' </summary>
    Public Overridable Overloads Function Add() As MeetingRoomScheduleSearchView
        _logger.Debug(BusinessContext, "Executing Add()")
        ' The base Add creates the new item, and here it is cast to MeetingRoomScheduleSearchView.
        ' An item of another type would make CType throw.
        Return  CType(MyBase.Add(),MeetingRoomScheduleSearchView)
    End Function

    ''' <summary>
    ''' Overload to force removes from the collection to be of a particular item type
    ''' </summary>
    Public Overridable Overloads Sub Remove(Item As MeetingRoomScheduleSearchView)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingRoomScheduleSearchView)")
        ' Only narrows the parameter type. The removal itself is left entirely to the base class.
        MyBase.Remove(Item)
    End Sub

    #End Region

End Class
End Namespace
