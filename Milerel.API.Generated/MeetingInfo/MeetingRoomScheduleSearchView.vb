' Exposes one row of a meeting room schedule search result as a read-only bindable business
' object. Every property reads a named value through the inherited Getter, converts it with a
' Visual Basic cast, and has no setter. The values cover customer and facility names, the room,
' the order line, reservation dates and status codes. PropertyDescriptors gives data binding the
' Bindable properties in the order of a fixed name list, and the serialization hooks only log
' before deferring to the base.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Data

Namespace MeetingInfo
<Serializable, Description("Meeting Room Schedule Search View")> _
Public Class MeetingRoomScheduleSearchView
    Inherits BusinessObject

    ''' <summary>
    ''' A single logger is shared by every instance and is used only by the two serialization hooks
    ''' below.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Forwards the container and the DataRow to the base constructor, which holds every value this
    ''' class reads.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Core.Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' The .NET formatter calls a constructor with this signature to rebuild an ISerializable
    ''' object, so it must stay for deserialization to work.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            ' Names the collection type that holds these rows, so it must match
            ' MeetingRoomScheduleSearchViewList.
            Return GetType(MeetingRoomScheduleSearchViewList)
        End Get
    End Property

    ''' <summary>
    ''' Logs and then defers to the base without adding any transient properties of its own.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub

#Region "Properties"
    <Bindable(True)> _
    Public Overridable ReadOnly Property CustomerLastFirstName() As String
        Get
            ' Every property here is read-only, so search results cannot be edited through this
            ' class. CStr of Nothing returns Nothing, not an empty string.
            CustomerLastFirstName = CStr(Me.Getter("CustomerLastFirstName"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property CustomerName() As String
        Get
            CustomerName = CStr(Me.Getter("CustomerName"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property EndDatetime() As DateTime
        Get
            ' CDate of Nothing gives DateTime.MinValue, so a missing end time reads back as that
            ' value.
            EndDatetime = CDate(Me.Getter("EndDatetime"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property FacilityLastFirstName() As String
        Get
            FacilityLastFirstName = CStr(Me.Getter("FacilityLastFirstName"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property FacilityMasterCustomer() As String
        Get
            FacilityMasterCustomer = CStr(Me.Getter("FacilityMasterCustomer"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property FacilityName() As String
        Get
            FacilityName = CStr(Me.Getter("FacilityName"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property FacilityRoomId() As String
        Get
            FacilityRoomId = CStr(Me.Getter("FacilityRoomId"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property FacilitySubCustomer() As Integer
        Get
            ' CInt of Nothing gives 0, and a value outside the Int32 range makes CInt throw
            ' OverflowException.
            FacilitySubCustomer = CInt(Me.Getter("FacilitySubCustomer"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property MeetingRoomScheduleMasterId() As Long
        Get
            MeetingRoomScheduleMasterId = CLng(Me.Getter("MeetingRoomScheduleMasterId"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property OrderLineNumber() As Decimal
        Get
            ' OrderLineNumber is read as Decimal here through CDec, while the schedule master
            ' exposes it as Integer; code that copies it between the two types must convert it.
            OrderLineNumber = CDec(Me.Getter("OrderLineNumber"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property OrderNumber() As String
        Get
            OrderNumber = CStr(Me.Getter("OrderNumber"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property PrimaryContact() As String
        Get
            PrimaryContact = CStr(Me.Getter("PrimaryContact"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ReservationEndDate() As DateTime
        Get
            ReservationEndDate = CDate(Me.Getter("ReservationEndDate"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ReservationStartDate() As DateTime
        Get
            ReservationStartDate = CDate(Me.Getter("ReservationStartDate"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property RoomName() As String
        Get
            RoomName = CStr(Me.Getter("RoomName"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ShipMasterCustomerId() As String
        Get
            ShipMasterCustomerId = CStr(Me.Getter("ShipMasterCustomerId"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ShipSubCustomerId() As Integer
        Get
            ShipSubCustomerId = CInt(Me.Getter("ShipSubCustomerId"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property StartDatetime() As DateTime
        Get
            StartDatetime = CDate(Me.Getter("StartDatetime"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property LineStatusCode() As String
        Get
            ' This property is declared last but sorts between FacilitySubCustomer and
            ' MeetingRoomScheduleMasterId, because PropertyDescriptors orders by the AddedFirst
            ' list.
            LineStatusCode = CStr(Me.Getter("LineStatusCode"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property RoomReservationStatusCode() As String
        Get
            RoomReservationStatusCode = CStr(Me.Getter("RoomReservationStatusCode"))
        End Get
    End Property

#End Region

#Region "Property Descriptors"
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' Listed names come first in this order, and any Bindable property left out of the list
        ' follows them in the collection's default order.
        Dim AddedFirst() As String = {"CustomerLastFirstName", _
         "CustomerName", _
         "EndDatetime", _
         "FacilityLastFirstName", _
         "FacilityMasterCustomer", _
         "FacilityName", _
         "FacilityRoomId", _
         "FacilitySubCustomer", _
         "LineStatusCode", _
         "MeetingRoomScheduleMasterId", _
         "OrderLineNumber", _
         "OrderNumber", _
         "PrimaryContact", _
         "ReservationEndDate", _
         "ReservationStartDate", _
         "RoomName", _
         "RoomReservationStatusCode", _
         "ShipMasterCustomerId", _
         "ShipSubCustomerId", _
         "StartDatetime", _
         Nothing
        }

        Dim Attributes() As Attribute = {New BindableAttribute(True)}
        ' The filter keeps only properties marked Bindable(True), and the lookup runs on the type
        ' that [Global].App resolves for this class.
        Dim props As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MeetingRoomScheduleSearchView)), Attributes)
        ' Sort returns a new ordered collection and leaves props unchanged; the sorted result is
        ' what callers receive.
        Return props.Sort(AddedFirst)
    End Function
#End Region

End Class
End Namespace
