' Defines two serializable business objects, a meeting product and one of its locations, each a
' typed view over fields kept by the BusinessObject base class. Every scalar property passes an
' exact field-name string to the base Getter, converts the result with a VB conversion function,
' and writes back through Setter under the same name. Read-only properties cover audit data, the
' concurrency value and child objects or collections, which are only cast from what Getter
' returns. Each class reports its collection type through ContainerType and builds an ordered,
' bindable PropertyDescriptorCollection for data binding. The serialization hooks log, then
' delegate to the base class.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Generated.ProductInfo

Namespace MeetingInfo

    ''' <summary>
    ''' A meeting product record. It holds no fields of its own: all state is reached by name
    ''' through the inherited Getter and Setter. The Description attribute supplies the display text
    ''' that component-model tools read for this type.
    ''' </summary>
    <Serializable(), _
    System.ComponentModel.Description("Meeting Product")> _
    Public Class MeetingProduct
        Inherits BusinessObject

        ''' <summary>
        ''' Shared and ReadOnly, so the logger is created once, when the class is first used, and
        ''' every MeetingProduct instance writes through it.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Parameterless form, which relies entirely on the base class defaults.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object is attached to the container without any
        ''' backing DataRow.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Binds the object to an existing DataRow inside its owning collection, so the row is the
        ''' source of the values Getter reads.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a Schema instead of a container or row.
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ' Deserialization Constructor
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Because the class is Serializable with custom serialization in its base, the runtime
            ' calls this (info, context) constructor when deserializing; removing it would make
            ' deserialization fail.
            MyBase.New(info, context)
        End Sub


        ''' <summary>
        ''' Overrides the base member so it reports MeetingProducts, the plural collection type that
        ''' holds these objects.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(MeetingProducts)
            End Get
        End Property

        ''' <summary>
        ''' Logs first, then delegates, so the entry is recorded even if the base call throws.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirror of the hook above for the deserialization side; the base class does all the work.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Audit field with no setter here, so callers can read but not assign it through this
        ''' class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' CDate(Nothing) yields Date.MinValue rather than throwing, while a DBNull value
                ' would raise InvalidCastException; the same holds for every Date property below.
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Typical read/write pattern: the string passed to Setter must match the one passed to
        ''' Getter exactly, or the value written is not the one read back.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AllowCapacityOverride() As Boolean
            Get
                ' CBool(Nothing) gives False, so an unset flag reads as False instead of failing.
                Return CBool(Me.Getter("AllowCapacityOverride"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("AllowCapacityOverride", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AllowRegistrationOfOthersFlag() As Boolean
            Get
                Return CBool(Me.Getter("AllowRegistrationOfOthersFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("AllowRegistrationOfOthersFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AllowSessionConflictFlag() As Boolean
            Get
                Return CBool(Me.Getter("AllowSessionConflictFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("AllowSessionConflictFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AttendanceDefaultFlag() As Boolean
            Get
                Return CBool(Me.Getter("AttendanceDefaultFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("AttendanceDefaultFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AvailableForDailyRatesFlag() As Boolean
            Get
                Return CBool(Me.Getter("AvailableForDailyRatesFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("AvailableForDailyRatesFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' CInt(Nothing) gives 0; if Getter returned a Double, CInt would round half to even, so
        ''' 12.5 becomes 12 and 13.5 becomes 14.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Capacity() As Integer
            Get
                Return CInt(Me.Getter("Capacity"))
            End Get
            Set(ByVal value As Integer)
                ' No range check is made here, so negative capacities reach Setter unchanged.
                Me.Setter("Capacity", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXBillingEligibleFlag() As Boolean
            Get
                Return CBool(Me.Getter("DRATATIXBillingEligibleFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DRATATIXBillingEligibleFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXCccFlag() As Boolean
            Get
                Return CBool(Me.Getter("DRATATIXCccFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DRATATIXCccFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Read-only string; CStr(Nothing) returns Nothing rather than an empty string.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Committee() As String
            Get
                Return CStr(Me.Getter("Committee"))
            End Get
        End Property

        ''' <summary>
        ''' Read-only Long with no setter, so it cannot be changed through this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' Another read-only string, with the same Nothing behaviour as Committee.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Coordinator() As String
            Get
                Return CStr(Me.Getter("Coordinator"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CreateSessionDetailPage() As Boolean
            Get
                Return CBool(Me.Getter("CreateSessionDetailPage"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("CreateSessionDetailPage", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DailyFlag() As Boolean
            Get
                Return CBool(Me.Getter("DailyFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DailyFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' DefaultRegistrantTypeSource and RegistrantTypeSource are separate field names and are
        ''' read and written independently.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DefaultRegistrantTypeSource() As String
            Get
                Return CStr(Me.Getter("DefaultRegistrantTypeSource"))
            End Get
            Set(ByVal value As String)
                Me.Setter("DefaultRegistrantTypeSource", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DisplayEmergencyContact() As Boolean
            Get
                Return CBool(Me.Getter("DisplayEmergencyContact"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DisplayEmergencyContact", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DisplaySpecialNeedsControl() As Boolean
            Get
                Return CBool(Me.Getter("DisplaySpecialNeedsControl"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DisplaySpecialNeedsControl", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EnableHotelReservationFlag() As Boolean
            Get
                Return CBool(Me.Getter("EnableHotelReservationFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("EnableHotelReservationFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' No ordering between StartDate and EndDate is enforced in this class; each setter stores
        ''' its value as given.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EndDate() As Date
            Get
                Return CDate(Me.Getter("EndDate"))
            End Get
            Set(ByVal value As Date)
                Me.Setter("EndDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EnforceInventoryFlag() As Boolean
            Get
                Return CBool(Me.Getter("EnforceInventoryFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("EnforceInventoryFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EnforceMasterBlockFlag() As Boolean
            Get
                Return CBool(Me.Getter("EnforceMasterBlockFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("EnforceMasterBlockFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' String here while FacilitySubCustomer is Integer; MeetingProductLocation uses the same
        ''' pair of types for MasterCustomerId and SubCustomerId.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FacilityMasterCustomer() As String
            Get
                Return CStr(Me.Getter("FacilityMasterCustomer"))
            End Get
            Set(ByVal value As String)
                Me.Setter("FacilityMasterCustomer", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FacilitySubCustomer() As Integer
            Get
                Return CInt(Me.Getter("FacilitySubCustomer"))
            End Get
            Set(ByVal value As Integer)
                Me.Setter("FacilitySubCustomer", value)
            End Set
        End Property

        ''' <summary>
        ''' Date field like the others; unset values read as Date.MinValue through CDate.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FillDate() As Date
            Get
                Return CDate(Me.Getter("FillDate"))
            End Get
            Set(ByVal value As Date)
                Me.Setter("FillDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property HotelReservationEventID() As String
            Get
                Return CStr(Me.Getter("HotelReservationEventID"))
            End Get
            Set(ByVal value As String)
                Me.Setter("HotelReservationEventID", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property IncludeInProgramFlag() As Boolean
            Get
                Return CBool(Me.Getter("IncludeInProgramFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("IncludeInProgramFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' LastRefundDate and LastRegistrationDate are independent fields, and neither is checked
        ''' against StartDate or EndDate here.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LastRefundDate() As Date
            Get
                Return CDate(Me.Getter("LastRefundDate"))
            End Get
            Set(ByVal value As Date)
                Me.Setter("LastRefundDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LastRegistrationDate() As Date
            Get
                Return CDate(Me.Getter("LastRegistrationDate"))
            End Get
            Set(ByVal value As Date)
                Me.Setter("LastRegistrationDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LimitedSeatsThreshold() As Integer
            Get
                Return CInt(Me.Getter("LimitedSeatsThreshold"))
            End Get
            Set(ByVal value As Integer)
                Me.Setter("LimitedSeatsThreshold", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Location() As String
            Get
                Return CStr(Me.Getter("Location"))
            End Get
            Set(ByVal value As String)
                Me.Setter("Location", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MaxRegistrantRegistrations() As Integer
            Get
                Return CInt(Me.Getter("MaxRegistrantRegistrations"))
            End Get
            Set(ByVal value As Integer)
                Me.Setter("MaxRegistrantRegistrations", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MaxTickets() As Integer
            Get
                Return CInt(Me.Getter("MaxTickets"))
            End Get
            Set(ByVal value As Integer)
                Me.Setter("MaxTickets", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MeetingLength() As Integer
            Get
                Return CInt(Me.Getter("MeetingLength"))
            End Get
            Set(ByVal value As Integer)
                Me.Setter("MeetingLength", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MinRequiredRegistrations() As Integer
            Get
                Return CInt(Me.Getter("MinRequiredRegistrations"))
            End Get
            Set(ByVal value As Integer)
                Me.Setter("MinRequiredRegistrations", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MultiDayFlag() As Boolean
            Get
                Return CBool(Me.Getter("MultiDayFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("MultiDayFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Read-only, unlike MultiDayFlag, which callers may set.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property MultiDayId() As String
            Get
                Return CStr(Me.Getter("MultiDayId"))
            End Get
        End Property

        ''' <summary>
        ''' The key is "ParentProductID" with upper-case ID, unlike "ProductId"; the strings are
        ''' used exactly as written, so casing must be kept when editing.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ParentProductID() As Long
            Get
                Return CLng(Me.Getter("ParentProductID"))
            End Get
            Set(ByVal value As Long)
                Me.Setter("ParentProductID", value)
            End Set
        End Property

        ''' <summary>
        ''' Long, matching the type of MeetingProductLocation.ProductId.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Me.Getter("ProductId"))
            End Get
            Set(ByVal value As Long)
                Me.Setter("ProductId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RegistrantTypeSource() As String
            Get
                Return CStr(Me.Getter("RegistrantTypeSource"))
            End Get
            Set(ByVal value As String)
                Me.Setter("RegistrantTypeSource", value)
            End Set
        End Property

        ''' <summary>
        ''' Registrations and WaitListRegistrations are plain settable counts, with no check against
        ''' Capacity or WaitListCapacity here.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Registrations() As Integer
            Get
                Return CInt(Me.Getter("Registrations"))
            End Get
            Set(ByVal value As Integer)
                Me.Setter("Registrations", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RepeatedEventId() As String
            Get
                Return CStr(Me.Getter("RepeatedEventId"))
            End Get
            Set(ByVal value As String)
                Me.Setter("RepeatedEventId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RepeatingFlag() As Boolean
            Get
                Return CBool(Me.Getter("RepeatingFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("RepeatingFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Long like ProductId and ParentProductID; no link between these ids is checked here.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RepeatingRootProductId() As Long
            Get
                Return CLng(Me.Getter("RepeatingRootProductId"))
            End Get
            Set(ByVal value As Long)
                Me.Setter("RepeatingRootProductId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property StartDate() As Date
            Get
                Return CDate(Me.Getter("StartDate"))
            End Get
            Set(ByVal value As Date)
                Me.Setter("StartDate", value)
            End Set
        End Property

        ''' <summary>
        ''' ToleranceAfter and ToleranceBefore are stored as given, with no sign or range check.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ToleranceAfter() As Integer
            Get
                Return CInt(Me.Getter("ToleranceAfter"))
            End Get
            Set(ByVal value As Integer)
                Me.Setter("ToleranceAfter", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ToleranceBefore() As Integer
            Get
                Return CInt(Me.Getter("ToleranceBefore"))
            End Get
            Set(ByVal value As Integer)
                Me.Setter("ToleranceBefore", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TwitterHashtag() As String
            Get
                Return CStr(Me.Getter("TwitterHashtag"))
            End Get
            Set(ByVal value As String)
                Me.Setter("TwitterHashtag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property WaitListCapacity() As Integer
            Get
                Return CInt(Me.Getter("WaitListCapacity"))
            End Get
            Set(ByVal value As Integer)
                Me.Setter("WaitListCapacity", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property WaitListRegistrations() As Integer
            Get
                Return CInt(Me.Getter("WaitListRegistrations"))
            End Get
            Set(ByVal value As Integer)
                Me.Setter("WaitListRegistrations", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property WebDisplayRegistrantContactInfoFlag() As Boolean
            Get
                Return CBool(Me.Getter("WebDisplayRegistrantContactInfoFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("WebDisplayRegistrantContactInfoFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared after WebDisplayRegistrantContactInfoFlag, and PropertyDescriptors places it
        ''' last as well.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property InviteOnlyFlag() As Boolean
            Get
                Return CBool(Me.Getter("InviteOnlyFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("InviteOnlyFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared near the end of the class, but PropertyDescriptors lists it among the E names,
        ''' so declaration order does not set binding order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EventFormatCode() As String
            Get
                Return CStr(Me.Getter("EventFormatCode"))
            End Get
            Set(ByVal value As String)
                Me.Setter("EventFormatCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Listed in PropertyDescriptors between RepeatingRootProductId and StartDate, not in its
        ''' declared position.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SessionTrackCode() As String
            Get
                Return CStr(Me.Getter("SessionTrackCode"))
            End Get
            Set(ByVal value As String)
                Me.Setter("SessionTrackCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Placed between StartDate and ToleranceAfter in the descriptor order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TimeZoneCode() As String
            Get
                Return CStr(Me.Getter("TimeZoneCode"))
            End Get
            Set(ByVal value As String)
                Me.Setter("TimeZoneCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Child collection exposed read-only; CType passes Nothing through unchanged and throws
        ''' InvalidCastException if Getter returns another type.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property MeetingParentProductTracks() As Global.Milerel.API.Generated.MeetingInfo.MeetingParentProductTracks
            Get
                ' Returns the collection object itself, so callers change its contents through
                ' that object rather than through a setter.
                Return CType(Me.Getter("MeetingParentProductTracks"), Global.Milerel.API.Generated.MeetingInfo.MeetingParentProductTracks)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property MeetingSessionProductTracks() As Global.Milerel.API.Generated.MeetingInfo.MeetingSessionProductTracks
            Get
                Return CType(Me.Getter("MeetingSessionProductTracks"), Global.Milerel.API.Generated.MeetingInfo.MeetingSessionProductTracks)
            End Get
        End Property

        ''' <summary>
        ''' Locations come back as a MeetingProductLocations collection, the type that
        ''' MeetingProductLocation reports as its ContainerType.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ParentProductLocations() As Global.Milerel.API.Generated.MeetingInfo.MeetingProductLocations
            Get
                Return CType(Me.Getter("ParentProductLocations"), Global.Milerel.API.Generated.MeetingInfo.MeetingProductLocations)
            End Get
        End Property

        ''' <summary>
        ''' A single MeetingProductLocation rather than a collection; the cast rules described above
        ''' still apply.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property PrimaryLocation() As Global.Milerel.API.Generated.MeetingInfo.MeetingProductLocation
            Get
                Return CType(Me.Getter("PrimaryLocation"), Global.Milerel.API.Generated.MeetingInfo.MeetingProductLocation)
            End Get
        End Property

        ''' <summary>
        ''' Product comes from the ProductInfo namespace imported at the top of the file.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Product() As Global.Milerel.API.Generated.ProductInfo.Product
            Get
                Return CType(Me.Getter("Product"), Global.Milerel.API.Generated.ProductInfo.Product)
            End Get
        End Property

        ''' <summary>
        ''' Read-only like the other child collections: Bindable, but not named in
        ''' PropertyDescriptors.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RequirementInventories() As Global.Milerel.API.Generated.MeetingInfo.MeetingRequirementInventories
            Get
                Return CType(Me.Getter("RequirementInventories"), Global.Milerel.API.Generated.MeetingInfo.MeetingRequirementInventories)
            End Get
        End Property

        ''' <summary>
        ''' The same collection types appear again on MeetingProductLocation.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RoomScheduleDetails() As Global.Milerel.API.Generated.MeetingInfo.MeetingRoomScheduleDetails
            Get
                Return CType(Me.Getter("RoomScheduleDetails"), Global.Milerel.API.Generated.MeetingInfo.MeetingRoomScheduleDetails)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RoomScheduleMasters() As Global.Milerel.API.Generated.MeetingInfo.MeetingRoomScheduleMasters
            Get
                Return CType(Me.Getter("RoomScheduleMasters"), Global.Milerel.API.Generated.MeetingInfo.MeetingRoomScheduleMasters)
            End Get
        End Property

        ''' <summary>
        ''' Builds the binding descriptors: it fetches the bindable properties of the mapped API
        ''' type, then orders them by the name array so bound views show scalar fields in a fixed
        ''' sequence.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim c As System.ComponentModel.PropertyDescriptorCollection
            ' VB's Dim f(n) gives indices 0 to n, so a new name needs its own index and a bound at
            ' least that high.
            Dim f(57) As String
            ' One-element filter array holding the Bindable(True) attribute.
            Dim o(0) As Attribute
            ' The order of assignment here is the display order that Sort applies, whatever order
            ' the properties are declared in.
            f(0) = "AddedBy"
            f(1) = "AddedOn"
            f(2) = "AllowCapacityOverride"
            f(3) = "AllowRegistrationOfOthersFlag"
            f(4) = "AllowSessionConflictFlag"
            f(5) = "AttendanceDefaultFlag"
            f(6) = "AvailableForDailyRatesFlag"
            f(7) = "Capacity"
            f(8) = "ChangedBy"
            f(9) = "ChangedOn"
            ' The two DRATATIX flags sit here, before Committee, so this list is not plain
            ' alphabetical order.
            f(10) = "DRATATIXBillingEligibleFlag"
            f(11) = "DRATATIXCccFlag"
            f(12) = "Committee"
            f(13) = "ConcurrencyId"
            f(14) = "Coordinator"
            f(15) = "CreateSessionDetailPage"
            f(16) = "DailyFlag"
            f(17) = "DefaultRegistrantTypeSource"
            f(18) = "DisplayEmergencyContact"
            f(19) = "DisplaySpecialNeedsControl"
            f(20) = "EnableHotelReservationFlag"
            f(21) = "EndDate"
            f(22) = "EnforceInventoryFlag"
            f(23) = "EnforceMasterBlockFlag"
            ' EventFormatCode is slotted here among the E names even though its property is
            ' declared much later.
            f(24) = "EventFormatCode"
            f(25) = "FacilityMasterCustomer"
            f(26) = "FacilitySubCustomer"
            f(27) = "FillDate"
            f(28) = "HotelReservationEventID"
            f(29) = "IncludeInProgramFlag"
            f(30) = "LastRefundDate"
            f(31) = "LastRegistrationDate"
            f(32) = "LimitedSeatsThreshold"
            f(33) = "Location"
            f(34) = "MaxRegistrantRegistrations"
            f(35) = "MaxTickets"
            f(36) = "MeetingLength"
            f(37) = "MinRequiredRegistrations"
            f(38) = "MultiDayFlag"
            f(39) = "MultiDayId"
            f(40) = "ParentProductID"
            f(41) = "ProductId"
            f(42) = "RegistrantTypeSource"
            f(43) = "Registrations"
            f(44) = "RepeatedEventId"
            f(45) = "RepeatingFlag"
            f(46) = "RepeatingRootProductId"
            ' SessionTrackCode and TimeZoneCode are interleaved by name here, unlike their
            ' declaration order.
            f(47) = "SessionTrackCode"
            f(48) = "StartDate"
            f(49) = "TimeZoneCode"
            f(50) = "ToleranceAfter"
            f(51) = "ToleranceBefore"
            f(52) = "TwitterHashtag"
            f(53) = "WaitListCapacity"
            f(54) = "WaitListRegistrations"
            f(55) = "WebDisplayRegistrantContactInfoFlag"
            ' InviteOnlyFlag is appended last, after WebDisplayRegistrantContactInfoFlag, rather
            ' than placed by name.
            f(56) = "InviteOnlyFlag"
            ' Navigation properties also carry Bindable(True), so they are not excluded by this
            ' filter even though f does not name them.
            o(0) = New System.ComponentModel.BindableAttribute(True)
            ' Descriptors come from the type that App maps MeetingProduct to, not from
            ' MeetingProduct directly.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MeetingProduct)), o)
            ' PropertyDescriptorCollection.Sort(String()) returns a new collection with the named
            ' descriptors first, in array order, followed by the remaining ones, such as the child
            ' collections, in default order.
            Return c.Sort(f)
        End Function

    End Class


    ''' <summary>
    ''' A location row belonging to a meeting product. It uses the same Getter/Setter pattern,
    ''' constructors and hooks as MeetingProduct, but has its own logger and descriptor list.
    ''' </summary>
    <Serializable(), _
    System.ComponentModel.Description("Meeting Product Location")> _
    Public Class MeetingProductLocation
        Inherits BusinessObject

        ''' <summary>
        ''' A separate shared logger, so entries from this class are kept apart from
        ''' MeetingProduct's.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' As in MeetingProduct, passing Nothing attaches the object to a container without a
        ''' backing row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ' Deserialization Constructor
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Required for deserialization of this Serializable type, as with the matching
            ' constructor in MeetingProduct.
            MyBase.New(info, context)
        End Sub


        ''' <summary>
        ''' Reports MeetingProductLocations, the same type MeetingProduct.ParentProductLocations
        ''' returns.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(MeetingProductLocations)
            End Get
        End Property

        ''' <summary>
        ''' Logs, then lets the base class add the transient values.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Logs, then lets the base class restore them.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' The four audit fields and ConcurrencyId below are read-only here, as in MeetingProduct.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' CLng(Nothing) gives 0, so an unset concurrency value reads as zero.
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Location() As String
            Get
                Return CStr(Me.Getter("Location"))
            End Get
            Set(ByVal value As String)
                Me.Setter("Location", value)
            End Set
        End Property

        ''' <summary>
        ''' String id, matching MeetingProduct.FacilityMasterCustomer's type; no check ties the two
        ''' together here.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CStr(Me.Getter("MasterCustomerId"))
            End Get
            Set(ByVal value As String)
                Me.Setter("MasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Plain stored flag; nothing in this class stops several locations from having it set.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PrimaryLocationFlag() As Boolean
            Get
                Return CBool(Me.Getter("PrimaryLocationFlag"))
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("PrimaryLocationFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Long, the same type as MeetingProduct.ProductId.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Me.Getter("ProductId"))
            End Get
            Set(ByVal value As Long)
                Me.Setter("ProductId", value)
            End Set
        End Property

        ''' <summary>
        ''' Integer, like FacilitySubCustomer on MeetingProduct.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubCustomerId() As Integer
            Get
                Return CInt(Me.Getter("SubCustomerId"))
            End Get
            Set(ByVal value As Integer)
                Me.Setter("SubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Same collection type as MeetingProduct.RoomScheduleDetails, cast the same way, so
        ''' Nothing passes through.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RoomScheduleDetails() As Global.Milerel.API.Generated.MeetingInfo.MeetingRoomScheduleDetails
            Get
                Return CType(Me.Getter("RoomScheduleDetails"), Global.Milerel.API.Generated.MeetingInfo.MeetingRoomScheduleDetails)
            End Get
        End Property

        ''' <summary>
        ''' Read-only child collection that shares its type with MeetingProduct.RoomScheduleMasters.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RoomScheduleMasters() As Global.Milerel.API.Generated.MeetingInfo.MeetingRoomScheduleMasters
            Get
                Return CType(Me.Getter("RoomScheduleMasters"), Global.Milerel.API.Generated.MeetingInfo.MeetingRoomScheduleMasters)
            End Get
        End Property

        ''' <summary>
        ''' Same procedure as MeetingProduct.PropertyDescriptors, applied to this class's mapped API
        ''' type and its ten scalar names.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim c As System.ComponentModel.PropertyDescriptorCollection
            ' Indices 0 to 10 are available, and the names below use 0 through 9.
            Dim f(10) As String
            Dim o(0) As Attribute
            ' Alphabetical order is kept throughout this list, so it matches the declaration order
            ' of the scalar properties.
            f(0) = "AddedBy"
            f(1) = "AddedOn"
            f(2) = "ChangedBy"
            f(3) = "ChangedOn"
            f(4) = "ConcurrencyId"
            f(5) = "Location"
            f(6) = "MasterCustomerId"
            f(7) = "PrimaryLocationFlag"
            f(8) = "ProductId"
            f(9) = "SubCustomerId"
            ' Uses the same single-attribute filter, so RoomScheduleDetails and
            ' RoomScheduleMasters are still matched.
            o(0) = New System.ComponentModel.BindableAttribute(True)
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MeetingProductLocation)), o)
            ' The named scalars come first in array order, and the two unnamed collections follow
            ' in default order.
            Return c.Sort(f)
        End Function

    End Class

End Namespace
