' Exposes one meeting room schedule record as a bindable business object whose values all live in
' the inherited field store. Each property getter reads a named value through Getter and converts
' it with a Visual Basic cast, and each setter passes the value to Setter under the same name. The
' scalar fields cover dates, billing, shipping, contact, order and reservation data. Read-only
' properties return related objects such as capacities, schedule details, product and room.
' PropertyDescriptors gives data binding the Bindable properties in the order of a fixed name
' list, and the three public methods throw unless a derived class overrides them.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Generated.ProductInfo
Imports System.ComponentModel
Imports System.Data
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace MeetingInfo
''' <summary>
''' Serializable lets the runtime formatter copy instances of this type, and the Description text is
''' the label that component-model tools show for the type.
''' </summary>
<Serializable, Description("Meeting Room Schedule Master")> _
Public Class MeetingRoomScheduleMaster
    Inherits BusinessObject

    ''' <summary>
    ''' A single logger is shared by every instance; in this class it is used only by the two
    ''' serialization hooks to trace their calls.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Passes the owning collection straight to the base constructor and sets no state of its own.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Forwards both the container and the DataRow to the base constructor; this class keeps no
    ''' fields, so it depends entirely on the base for storage.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Core.Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' The .NET formatter calls a constructor with this signature when it rebuilds an ISerializable
    ''' object. If the base type implements ISerializable, removing this constructor breaks
    ''' deserialization of the record.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Names the collection type that holds instances of this class, so it must be kept in step if
    ''' MeetingRoomScheduleMasters is renamed or replaced.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(MeetingRoomScheduleMasters)
        End Get
    End Property

    ''' <summary>
    ''' Adds no transient properties of its own: it logs the call and then lets the base do all the
    ''' work, so removing the override would change only the debug trace.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Mirrors the serialization hook above: it logs and then defers entirely to the base, with
    ''' nothing restored here.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub

#Region "Properties"
    ''' <summary>
    ''' There is no setter, so this audit value and the other read-only fields cannot be changed
    ''' through this class.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            ' CStr turns a Nothing value into Nothing rather than an empty string, so callers of
            ' any String property here should test for Nothing.
            AddedBy = CStr(Me.Getter("AddedBy"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            ' CDate of Nothing yields DateTime.MinValue, so an unset date reads back as that value
            ' instead of failing.
            AddedOn = CDate(Me.Getter("AddedOn"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property BillMasterCustomerId() As String
        Get
            BillMasterCustomerId = CStr(Me.Getter("BillMasterCustomerId"))
        End Get
        Set(ByVal value As String)
            ' Setter receives the same name string that Getter reads; a typo in either one would
            ' send reads and writes to two different fields without any error at compile time.
            Me.Setter("BillMasterCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property BillSubCustomerId() As Integer
        Get
            ' CInt of Nothing gives 0, and a stored value outside the Int32 range makes CInt throw
            ' OverflowException.
            BillSubCustomerId = CInt(Me.Getter("BillSubCustomerId"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("BillSubCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property BreakdownTime() As Integer
        Get
            BreakdownTime = CInt(Me.Getter("BreakdownTime"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("BreakdownTime", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            ChangedBy = CStr(Me.Getter("ChangedBy"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            ChangedOn = CDate(Me.Getter("ChangedOn"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property Comments() As String
        Get
            Comments = CStr(Me.Getter("Comments"))
        End Get
        Set(ByVal value As String)
            Me.Setter("Comments", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            ' CLng of Nothing gives 0, so a record whose value was never set reads back as 0 here.
            ConcurrencyId = CLng(Me.Getter("ConcurrencyId"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property ContactEmail() As String
        Get
            ContactEmail = CStr(Me.Getter("ContactEmail"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ContactEmail", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ContactPhone() As String
        Get
            ContactPhone = CStr(Me.Getter("ContactPhone"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ContactPhone", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Description() As String
        Get
            Description = CStr(Me.Getter("Description"))
        End Get
        Set(ByVal value As String)
            Me.Setter("Description", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property EndDate() As DateTime
        Get
            EndDate = CDate(Me.Getter("EndDate"))
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("EndDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ExpectedAttendance() As Decimal
        Get
            ' The value is held as Decimal, so the type allows fractional values, and nothing in
            ' this class rounds or checks them.
            ExpectedAttendance = CDec(Me.Getter("ExpectedAttendance"))
        End Get
        Set(ByVal value As Decimal)
            Me.Setter("ExpectedAttendance", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property FacilityMasterCustomer() As String
        Get
            FacilityMasterCustomer = CStr(Me.Getter("FacilityMasterCustomer"))
        End Get
        Set(ByVal value As String)
            Me.Setter("FacilityMasterCustomer", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property FacilitySubCustomer() As Integer
        Get
            FacilitySubCustomer = CInt(Me.Getter("FacilitySubCustomer"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("FacilitySubCustomer", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MeetingRoomScheduleMasterId() As Long
        Get
            MeetingRoomScheduleMasterId = CLng(Me.Getter("MeetingRoomScheduleMasterId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("MeetingRoomScheduleMasterId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MeetingScheduleParameterId() As Long
        Get
            MeetingScheduleParameterId = CLng(Me.Getter("MeetingScheduleParameterId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("MeetingScheduleParameterId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MultiDayEventFlag() As Boolean
        Get
            ' CBool of Nothing gives False, so an unset flag reads back as False rather than
            ' raising an error.
            MultiDayEventFlag = CBool(Me.Getter("MultiDayEventFlag"))
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("MultiDayEventFlag", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrderLineNumber() As Integer
        Get
            OrderLineNumber = CInt(Me.Getter("OrderLineNumber"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("OrderLineNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrderNumber() As String
        Get
            OrderNumber = CStr(Me.Getter("OrderNumber"))
        End Get
        Set(ByVal value As String)
            Me.Setter("OrderNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            OrganizationId = CStr(Me.Getter("OrganizationId"))
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            OrganizationUnitId = CStr(Me.Getter("OrganizationUnitId"))
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationUnitId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property PrimaryContact() As String
        Get
            PrimaryContact = CStr(Me.Getter("PrimaryContact"))
        End Get
        Set(ByVal value As String)
            Me.Setter("PrimaryContact", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property PrimaryContactCustomerID() As String
        Get
            PrimaryContactCustomerID = CStr(Me.Getter("PrimaryContactCustomerID"))
        End Get
        Set(ByVal value As String)
            Me.Setter("PrimaryContactCustomerID", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property PrimaryContactSubCustomer() As Integer
        Get
            PrimaryContactSubCustomer = CInt(Me.Getter("PrimaryContactSubCustomer"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("PrimaryContactSubCustomer", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ProductId() As Long
        Get
            ProductId = CLng(Me.Getter("ProductId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("ProductId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RequirementsText() As String
        Get
            RequirementsText = CStr(Me.Getter("RequirementsText"))
        End Get
        Set(ByVal value As String)
            Me.Setter("RequirementsText", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ReservationId() As Long
        Get
            ReservationId = CLng(Me.Getter("ReservationId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("ReservationId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ScheduleSourceCode() As String
        Get
            ScheduleSourceCode = CStr(Me.Getter("ScheduleSourceCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ScheduleSourceCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property SetupTime() As Integer
        Get
            SetupTime = CInt(Me.Getter("SetupTime"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("SetupTime", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ShipMasterCustomerId() As String
        Get
            ShipMasterCustomerId = CStr(Me.Getter("ShipMasterCustomerId"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ShipMasterCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ShipSubCustomerId() As Integer
        Get
            ShipSubCustomerId = CInt(Me.Getter("ShipSubCustomerId"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("ShipSubCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property StartDate() As DateTime
        Get
            StartDate = CDate(Me.Getter("StartDate"))
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("StartDate", value)
        End Set
    End Property


    ''' <summary>
    ''' Declaration order has no effect on binding. PropertyDescriptors places this property by its
    ''' position in the AddedFirst list, between ConcurrencyId and ContactEmail.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ConfigurationCode() As String
        Get
            ConfigurationCode = CStr(Me.Getter("ConfigurationCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ConfigurationCode", value)
        End Set
    End Property


    <Bindable(True)> _
    Public Overridable Property FacilityRoomID() As String
        Get
            FacilityRoomID = CStr(Me.Getter("FacilityRoomID"))
        End Get
        Set(ByVal value As String)
            Me.Setter("FacilityRoomID", value)
        End Set
    End Property


    <Bindable(True)> _
    Public Overridable Property ReservationStatusCode() As String
        Get
            ReservationStatusCode = CStr(Me.Getter("ReservationStatusCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ReservationStatusCode", value)
        End Set
    End Property


    ''' <summary>
    ''' Related objects are fetched by name in the same way as scalars. CType throws
    ''' InvalidCastException if the stored value has another type, and passes Nothing through
    ''' unchanged.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property CapacityInfo() As MeetingRoomCapacity
        Get
            CapacityInfo = CType(Me.Getter("CapacityInfo"), MeetingRoomCapacity)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property CapacityList() As MeetingRoomCapacities
        Get
            CapacityList = CType(Me.Getter("CapacityList"), MeetingRoomCapacities)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property FacilityScheduleDetails() As MeetingRoomScheduleDetails
        Get
            FacilityScheduleDetails = CType(Me.Getter("FacilityScheduleDetails"), MeetingRoomScheduleDetails)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property MeetingProduct() As MeetingProduct
        Get
            MeetingProduct = CType(Me.Getter("MeetingProduct"), MeetingProduct)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductInfo() As Product
        Get
            ProductInfo = CType(Me.Getter("ProductInfo"), Product)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property Room() As MeetingFacilityRoom
        Get
            Room = CType(Me.Getter("Room"), MeetingFacilityRoom)
        End Get
    End Property

#End Region

#Region "Property Descriptors"
    ''' <summary>
    ''' Builds the descriptor set for data binding. The lookup runs on the type that [Global].App
    ''' resolves for this class, which need not be this class itself, and the attribute filter keeps
    ''' only properties marked Bindable(True).
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' Names in this list come first, in this order; the other descriptors, such as
        ' CapacityInfo, Room and ProductInfo, follow in the collection's default order. A new
        ' scalar property left out of this list still appears, but after the listed names.
        Dim AddedFirst() As String = {"AddedBy", _
         "AddedOn", _
         "BillMasterCustomerId", _
         "BillSubCustomerId", _
         "BreakdownTime", _
         "ChangedBy", _
         "ChangedOn", _
         "Comments", _
         "ConcurrencyId", _
         "ConfigurationCode", _
         "ContactEmail", _
         "ContactPhone", _
         "Description", _
         "EndDate", _
         "ExpectedAttendance", _
         "FacilityMasterCustomer", _
         "FacilityRoomID", _
         "FacilitySubCustomer", _
         "MeetingRoomScheduleMasterId", _
         "MeetingScheduleParameterId", _
         "MultiDayEventFlag", _
         "OrderLineNumber", _
         "OrderNumber", _
         "OrganizationId", _
         "OrganizationUnitId", _
         "PrimaryContact", _
         "PrimaryContactCustomerID", _
         "PrimaryContactSubCustomer", _
         "ProductId", _
         "RequirementsText", _
         "ReservationId", _
         "ReservationStatusCode", _
         "ScheduleSourceCode", _
         "SetupTime", _
         "ShipMasterCustomerId", _
         "ShipSubCustomerId", _
         "StartDate", _
         Nothing
        }

        ' Every property in this class carries BindableAttribute(True), so this filter drops none
        ' of them; a property added without the attribute would be left out of binding.
        Dim Attributes() As Attribute = {New BindableAttribute(True)}
        Dim props As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MeetingRoomScheduleMaster)), Attributes)
        ' Sort returns a new ordered collection and leaves props unchanged, so the sorted result,
        ' not props, is what callers receive.
        Return props.Sort(AddedFirst)
    End Function
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Throws NotImplementedException in this class. It is Overridable so that a derived class can
    ''' supply the work, and any caller holding a plain instance of this class gets the exception.
    ''' </summary>
    Public Overridable Function AddScheduleDetail(ByVal ProductId As Long) As MeetingRoomScheduleDetail
        Throw New System.NotImplementedException(" AddScheduleDetail is not implemeted in the generated layer.  Please use the base layer method.")
    End Function

    ''' <summary>
    ''' Unlike the FacilityRoomID property setter, which writes through Setter, this method throws
    ''' unless a derived class overrides it.
    ''' </summary>
    Public Overridable Sub SetFacilityRoomID(ByVal value As String)
        Throw New System.NotImplementedException(" SetFacilityRoomID is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

    ''' <summary>
    ''' Like SetFacilityRoomID, this method throws; the ProductId property setter is the path in
    ''' this class that actually stores a value.
    ''' </summary>
    Public Overridable Sub SetProductId(ByVal value As Long)
        Throw New System.NotImplementedException(" SetProductId is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

#End Region

End Class
End Namespace
