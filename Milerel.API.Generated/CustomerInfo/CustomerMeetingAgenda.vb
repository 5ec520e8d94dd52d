' Defines a meeting-agenda business object that lives in a CustomerMeetingAgendas collection and
' carries customer, appointment, meeting product and session values. Most properties read and
' write through the base class Getter and Setter, keyed by the property's own name. Five
' appointment date, time and weekday properties are instead backed by plain Friend fields on the
' instance. The serialization hooks only log and defer to the base class. PropertyDescriptors
' gathers the bindable descriptors for this type and orders them with a fixed name list, so key,
' appointment, product, session and audit values appear in a stable sequence.
Imports System.Data
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo

	''' <summary>
	''' <para>Customer Meeting Agenda </para>
	''' </summary>
	<Serializable(), Description("Customer Meeting Agenda")> _
	Public Class CustomerMeetingAgenda
		Inherits BusinessObject

#Region " Private Members "

		''' <summary>
		''' One logger is shared by every instance; the serialization hooks below write their debug
		''' entries to it along with the instance's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


#End Region

#Region " Constructors "

		''' <summary>
		''' <para>Default constructor</para>
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' <para>Constructor which initializes a new instance of this class with the specified BusinessObjectCollection.</para>
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Nothing is passed as the row, so the object joins its container with no DataRow
			' behind it.
			MyBase.New(Container, Nothing)
		End Sub

		''' <summary>
		''' <para>Constructor which initializes a new instance of this class with the specified BusinessObjectCollection and
		''' the specified DataRow as its data source.</para>
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		''' <summary>
		''' <para>Constructor which initializes a new instance of this class with the specified Schema as its data source.</para>
		''' </summary>
		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' <para>Constructor which initializes a new instance of this class from serialized data.</para>
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub


#End Region

#Region " Component Type "

		''' <summary>
		''' Reports CustomerMeetingAgendas as the collection type that holds this kind of object.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(CustomerMeetingAgendas)
			End Get
		End Property

#End Region

#Region " Serialization Support "

		''' <summary>
		''' <para>Declares property persisters to be added in addition to those added by base classes.</para>
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Only logs and defers to the base. No entry is added to TransientPropertyList here,
			' so this class does not register the five field-backed appointment values as
			' transient properties.
			_logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' <para>Performs deserialization of registered transient properties.</para>
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			' Mirrors the hook above: it restores only what the base class registered, because
			' this class adds no entries of its own.
			_logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

#End Region

#Region " Properties "


		''' <summary>
		''' The value is held in a plain field rather than through Getter, so it lives only on this
		''' instance. The public property is read-only, but the Friend field can be assigned from
		''' anywhere in the same assembly.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AppointmentEndDate() As Date
			Get
				Return _AppointmentEndDate
			End Get
		End Property
		Friend _AppointmentEndDate As Date

		''' <summary>
		''' The time-of-day part is a TimeSpan kept apart from the end date field. Like the rest of
		''' this field-backed group, it is missing from the PropertyDescriptors name list.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AppointmentEndTime() As TimeSpan
			Get
				Return _AppointmentEndTime
			End Get
		End Property
		Friend _AppointmentEndTime As TimeSpan

		<Bindable(True)>
		Public Overridable ReadOnly Property AppointmentStartDate() As Date
			Get
				Return _AppointmentStartDate
			End Get
		End Property
		Friend _AppointmentStartDate As Date

		''' <summary>
		''' The weekday is its own field, separate from AppointmentStartDate, and nothing here keeps
		''' the two consistent. Whoever sets the fields must make the weekday match the start date.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AppointmentStartDayOfTheWeek() As DayOfWeek
			Get
				Return _AppointmentStartDayOfTheWeek
			End Get
		End Property
		Friend _AppointmentStartDayOfTheWeek As DayOfWeek

		<Bindable(True)>
		Public Overridable ReadOnly Property AppointmentStartTime() As TimeSpan
			Get
				Return _AppointmentStartTime
			End Get
		End Property
		Friend _AppointmentStartTime As TimeSpan


		''' <summary>
		''' The key string passed to Getter and Setter must equal the property name that
		''' PropertyDescriptors sorts by. CStr passes a Nothing value through as Nothing.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property OrganizationId() As String
			Get
				Return CStr(Getter("OrganizationId"))
			End Get
			Set(ByVal value As String)
				Setter("OrganizationId", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CStr(Getter("OrganizationUnitId"))
			End Get
			Set(ByVal value As String)
				Setter("OrganizationUnitId", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property MasterCustomerId() As String
			Get
				Return CStr(Getter("MasterCustomerId"))
			End Get
			Set(ByVal value As String)
				Setter("MasterCustomerId", value)
			End Set
		End Property

		''' <summary>
		''' CDec converts whatever the base Getter returns, so a stored value that cannot become a
		''' Decimal throws InvalidCastException on read.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property SubCustomerId() As Decimal
			Get
				Return CDec(Getter("SubCustomerId"))
			End Get
			Set(ByVal value As Decimal)
				Setter("SubCustomerId", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property AppointmentId() As Decimal
			Get
				Return CDec(Getter("AppointmentId"))
			End Get
			Set(ByVal value As Decimal)
				Setter("AppointmentId", value)
			End Set
		End Property

		''' <summary>
		''' The full start date and time is held in base storage. The split date, time and weekday
		''' properties above are separate fields and are not derived from this value here.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property AppointmentStartDateTime() As Date
			Get
				Return CDate(Getter("AppointmentStartDateTime"))
			End Get
			Set(ByVal value As Date)
				Setter("AppointmentStartDateTime", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property AppointmentEndDateTime() As Date
			Get
				Return CDate(Getter("AppointmentEndDateTime"))
			End Get
			Set(ByVal value As Date)
				Setter("AppointmentEndDateTime", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property AppointmentTitle() As String
			Get
				Return CStr(Getter("AppointmentTitle"))
			End Get
			Set(ByVal value As String)
				Setter("AppointmentTitle", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property AppointmentDescription() As String
			Get
				Return CStr(Getter("AppointmentDescription"))
			End Get
			Set(ByVal value As String)
				Setter("AppointmentDescription", value)
			End Set
		End Property

		''' <summary>
		''' The product id and the product code below are independent stored values; setting one
		''' does not update the other.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property MeetingProductId() As Decimal
			Get
				Return CDec(Getter("MeetingProductId"))
			End Get
			Set(ByVal value As Decimal)
				Setter("MeetingProductId", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property MeetingProductCode() As String
			Get
				Return CStr(Getter("MeetingProductCode"))
			End Get
			Set(ByVal value As String)
				Setter("MeetingProductCode", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property MeetingParentProductCode() As String
			Get
				Return CStr(Getter("MeetingParentProductCode"))
			End Get
			Set(ByVal value As String)
				Setter("MeetingParentProductCode", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property SessionProductId() As Decimal
			Get
				Return CDec(Getter("SessionProductId"))
			End Get
			Set(ByVal value As Decimal)
				Setter("SessionProductId", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property SessionProductCode() As String
			Get
				Return CStr(Getter("SessionProductCode"))
			End Get
			Set(ByVal value As String)
				Setter("SessionProductCode", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property SessionParentProductCode() As String
			Get
				Return CStr(Getter("SessionParentProductCode"))
			End Get
			Set(ByVal value As String)
				Setter("SessionParentProductCode", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property SpeakerName() As String
			Get
				Return CStr(Getter("SpeakerName"))
			End Get
			Set(ByVal value As String)
				Setter("SpeakerName", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property SessionTrackCode() As String
			Get
				Return CStr(Getter("SessionTrackCode"))
			End Get
			Set(ByVal value As String)
				Setter("SessionTrackCode", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property SessionTypeCode() As String
			Get
				Return CStr(Getter("SessionTypeCode"))
			End Get
			Set(ByVal value As String)
				Setter("SessionTypeCode", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property SessionLocation() As String
			Get
				Return CStr(Getter("SessionLocation"))
			End Get
			Set(ByVal value As String)
				Setter("SessionLocation", value)
			End Set
		End Property

		''' <summary>
		''' A Decimal keeps the fee exact, with no binary floating-point rounding. CDec throws if
		''' the stored value cannot be converted.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property SessionFee() As Decimal
			Get
				Return CDec(Getter("SessionFee"))
			End Get
			Set(ByVal value As Decimal)
				Setter("SessionFee", value)
			End Set
		End Property

		''' <summary>
		''' CBool maps a stored numeric 0 to False and any other number to True.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property AvailableToOrders() As Boolean
			Get
				Return CBool(Getter("AvailableToOrders"))
			End Get
			Set(ByVal value As Boolean)
				Setter("AvailableToOrders", value)
			End Set
		End Property

		''' <summary>
		''' The audit values have no setter, so callers can only read what the base storage already
		''' holds.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Getter("AddedBy"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CDate(Getter("AddedOn"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(Getter("ChangedBy"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CDate(Getter("ChangedOn"))
			End Get
		End Property

		''' <summary>
		''' This is a read-only counter kept in base storage. CLng throws OverflowException if the
		''' stored value falls outside the Long range.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property

		''' <summary>
		''' Although declared last, this property is listed sixth by PropertyDescriptors, straight
		''' after AppointmentId, so descriptor order does not follow declaration order.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property AppointmentTypeCode() As String
			Get
				Return CStr(Getter("AppointmentTypeCode"))
			End Get
			Set(ByVal value As String)
				Setter("AppointmentTypeCode", value)
			End Set
		End Property
#End Region

#Region " Descriptor "

		''' <summary>
		''' Returns the bindable descriptors in display order. PropertyDescriptorCollection.Sort
		''' puts the listed names first, in array order, then sorts the rest alphabetically. The
		''' five field-backed properties therefore follow ConcurrencyId as AppointmentEndDate,
		''' AppointmentEndTime, AppointmentStartDate, AppointmentStartDayOfTheWeek,
		''' AppointmentStartTime.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim sortedProperties(27) As String
			' Each entry must match a property name exactly. A misspelled entry matches no
			' descriptor, and that property drops into the alphabetical tail.
			sortedProperties(0) = "OrganizationId"
			sortedProperties(1) = "OrganizationUnitId"
			sortedProperties(2) = "MasterCustomerId"
			sortedProperties(3) = "SubCustomerId"
			sortedProperties(4) = "AppointmentId"
			sortedProperties(5) = "AppointmentTypeCode"
			sortedProperties(6) = "AppointmentStartDateTime"
			sortedProperties(7) = "AppointmentEndDateTime"
			sortedProperties(8) = "AppointmentTitle"
			sortedProperties(9) = "AppointmentDescription"
			sortedProperties(10) = "MeetingProductId"
			sortedProperties(11) = "MeetingProductCode"
			sortedProperties(12) = "MeetingParentProductCode"
			sortedProperties(13) = "SessionProductId"
			sortedProperties(14) = "SessionProductCode"
			sortedProperties(15) = "SessionParentProductCode"
			sortedProperties(16) = "SpeakerName"
			sortedProperties(17) = "SessionTrackCode"
			sortedProperties(18) = "SessionTypeCode"
			sortedProperties(19) = "SessionLocation"
			sortedProperties(20) = "SessionFee"
			sortedProperties(21) = "AvailableToOrders"
			sortedProperties(22) = "AddedBy"
			sortedProperties(23) = "AddedOn"
			sortedProperties(24) = "ChangedBy"
			sortedProperties(25) = "ChangedOn"
			sortedProperties(26) = "ConcurrencyId"
			' A Bindable(True) attribute filter is passed, so only properties marked
			' Bindable(True) are requested for the type that GetAPITypeForInterface resolves for
			' CustomerMeetingAgenda.
			Dim propertyCollection As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties(GetAPITypeForInterface(GetType(CustomerMeetingAgenda)), {New BindableAttribute(True)})
			' Sort returns a new collection and leaves propertyCollection in its original order,
			' so the sorted result must be the one returned.
			Return propertyCollection.Sort(sortedProperties)
		End Function

#End Region
	End Class

End Namespace
