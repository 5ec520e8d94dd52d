' Holds a facility customer: facility and contact master and sub customer ids, conference and
' hotel room counts, a facility type code, scheduling and rental flags, effective dates, read-only
' audit fields, and references to a contact Customer and to address details. Those values live in
' the BusinessObject base store and are reached by name through Getter and Setter. Four schedule
' values (two fetch dates, a start-date filter and a list of room strings) live in Friend fields
' instead, and the two transient-property overrides copy them into TransientPropertyList and back
' again. PropertyDescriptors returns the store-backed bindable properties in a fixed order.
Option Strict On
Option Explicit On
Option Compare Binary
Imports System.ComponentModel
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging


Namespace CustomerInfo
	<System.Serializable(), _
	Description("Customer Facility")> _
	Public Class CustomerFacility
		Inherits BusinessObject
		
		'local variables generated from class attributes
		'local variables generated for references
		Friend _ScheduleDataFetchedFromDate As Date
		''' <summary>
		''' These fields back the schedule properties directly; the dates start at Date.MinValue and
		''' the rooms list starts as Nothing until assigned.
		''' </summary>
		Friend _ScheduleDataFetchedTillDate As Date
		Friend _ScheduleRoomsList As System.Collections.Generic.List(Of String)
		Friend _ScheduleStartDateFilter As Date

		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		#Region "Constructors"
		''' <summary>
		''' Constructors only forward to BusinessObject; none of them sets the schedule fields, so
		''' those keep their defaults until assigned.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub
		
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub
		
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		#End Region
	
		#Region "Type"
		Public Overrides ReadOnly Property ContainerType () As System.Type
		Get
			' Reports CustomerFacilities as the collection type for this object.
			Return GetType(CustomerFacilities)
		End Get
		End Property
		#End Region
	
		#Region "Serialization code will be moved to Framework"
		'add fields to be serialized to both versions of this method
		Protected Overrides Sub  AddTransientPropertiesForSerialization()
			_logger.Debug (BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' The base class runs first, so its entries are in the list before these four are
			' added.
			MyBase.AddTransientPropertiesForSerialization()
			' ContainsKey is checked first so that a repeated call overwrites the entry instead of
			' adding the same key again. The rooms list travels through this list as well, as JSON text.
			If TransientPropertyList.ContainsKey("ScheduleDataFetchedFromDate") Then
				' The dates go in as Date values, and DeserializeTransientProperties reads them
				' back with CType to Date, so the entry must still hold a Date or something
				' convertible to one.
				TransientPropertyList("ScheduleDataFetchedFromDate") = ScheduleDataFetchedFromDate
			Else
				TransientPropertyList.Add("ScheduleDataFetchedFromDate", ScheduleDataFetchedFromDate)
			End If

			If TransientPropertyList.ContainsKey("ScheduleDataFetchedTillDate") Then
				TransientPropertyList("ScheduleDataFetchedTillDate") = ScheduleDataFetchedTillDate
			Else
				TransientPropertyList.Add("ScheduleDataFetchedTillDate", ScheduleDataFetchedTillDate)
			End If
			If TransientPropertyList.ContainsKey("ScheduleStartDateFilter") Then
				TransientPropertyList("ScheduleStartDateFilter") = ScheduleStartDateFilter
			Else
				TransientPropertyList.Add("ScheduleStartDateFilter", ScheduleStartDateFilter)
			End If
			If TransientPropertyList.ContainsKey("ScheduleRoomsList") Then
				' DeserializeTransientProperties reads this entry with CStr before
				' JsonDeserialize, so it must stay a string.
				TransientPropertyList("ScheduleRoomsList") = JsonHelper.JsonSerialize(ScheduleRoomsList)
			Else
				TransientPropertyList.Add("ScheduleRoomsList", JsonHelper.JsonSerialize(ScheduleRoomsList))
			End If

		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug (BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
			' The three dates are read without a ContainsKey check, so they rely on
			' AddTransientPropertiesForSerialization having written all three keys.
			ScheduleDataFetchedFromDate = CType(TransientPropertyList("ScheduleDataFetchedFromDate"), Date)
			ScheduleDataFetchedTillDate = CType(TransientPropertyList("ScheduleDataFetchedTillDate"), Date)
			ScheduleStartDateFilter = CType(TransientPropertyList("ScheduleStartDateFilter"), Date)
			' Only the rooms list is guarded; when its key is absent, ScheduleRoomsList keeps
			' whatever value it already had.
			If TransientPropertyList.ContainsKey("ScheduleRoomsList") Then
				' For example, a list holding "A" and "B" was stored as JSON array text and comes
				' back here as a new two-item List(Of String), not the original instance.
				ScheduleRoomsList = JsonHelper.JsonDeserialize(Of System.Collections.Generic.List(Of String))(CStr(TransientPropertyList("ScheduleRoomsList")))
			End If

		End Sub
		#End Region
		
		<Bindable(True)> _
		Public Overridable Property ScheduleDataFetchedFromDate () As Date
		Get
			' Reads and writes the field, bypassing Getter and Setter; the overrides above are
			' what place its value in TransientPropertyList.
			Return _ScheduleDataFetchedFromDate
		End Get
		Set(Value As Date)
  			_ScheduleDataFetchedFromDate = Value
  		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property ScheduleDataFetchedTillDate () As Date
		Get
			Return _ScheduleDataFetchedTillDate
		End Get
		Set(Value As Date)
  			_ScheduleDataFetchedTillDate = Value
  		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property ScheduleRoomsList () As System.Collections.Generic.List(Of String)
		Get
			' Returns the list itself, not a copy, so changes a caller makes to it show up here
			' and are included by the next AddTransientPropertiesForSerialization.
			Return _ScheduleRoomsList
		End Get
		Set(Value As System.Collections.Generic.List(Of String))
  			_ScheduleRoomsList = Value
  		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property ScheduleStartDateFilter () As Date
		Get
			Return _ScheduleStartDateFilter
		End Get
		Set(Value As Date)
  			_ScheduleStartDateFilter = Value
  		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property FacilityMasterCustomer () As String
		Get
			Return CType(Getter("FacilityMasterCustomer"), String)
		End Get

		Set (Value As String)
			Setter("FacilityMasterCustomer", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property FacilitySubCustomer () As Integer
		Get
			' CType turns a Nothing from Getter into 0, so an unset FacilitySubCustomer reads the
			' same as a stored 0; the room counts behave alike.
			Return CType(Getter("FacilitySubCustomer"), Integer)
		End Get

		Set (Value As Integer)
			Setter("FacilitySubCustomer", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property ContactMasterCustomer () As String
		Get
			Return CType(Getter("ContactMasterCustomer"), String)
		End Get

		Set (Value As String)
			Setter("ContactMasterCustomer", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property ContactSubCustomer () As Integer
		Get
			Return CType(Getter("ContactSubCustomer"), Integer)
		End Get

		Set (Value As Integer)
			Setter("ContactSubCustomer", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property ConferenceRooms () As Integer
		Get
			Return CType(Getter("ConferenceRooms"), Integer)
		End Get

		Set (Value As Integer)
			Setter("ConferenceRooms", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property HotelRooms () As Integer
		Get
			Return CType(Getter("HotelRooms"), Integer)
		End Get

		Set (Value As Integer)
			Setter("HotelRooms", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy () As String
		Get
			Return CType(Getter("AddedBy"), String)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn () As Date
		Get
			Return CType(Getter("AddedOn"), Date)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy () As String
		Get
			Return CType(Getter("ChangedBy"), String)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn () As Date
		Get
			Return CType(Getter("ChangedOn"), Date)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId () As Long
		Get
			Return CType(Getter("ConcurrencyId"), Long)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable Property InternalSchedulingFlag () As Boolean
		Get
			' Boolean flags read False when the store holds Nothing.
			Return CType(Getter("InternalSchedulingFlag"), Boolean)
		End Get

		Set (Value As Boolean)
			Setter("InternalSchedulingFlag", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property EffectiveBeginDate () As Date
		Get
			' EffectiveBeginDate and EffectiveEndDate read back as Date.MinValue when the store
			' holds Nothing.
			Return CType(Getter("EffectiveBeginDate"), Date)
		End Get

		Set (Value As Date)
			Setter("EffectiveBeginDate", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property EffectiveEndDate () As Date
		Get
			Return CType(Getter("EffectiveEndDate"), Date)
		End Get

		Set (Value As Date)
			Setter("EffectiveEndDate", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property RentalFacilityFlag () As Boolean
		Get
			Return CType(Getter("RentalFacilityFlag"), Boolean)
		End Get

		Set (Value As Boolean)
			Setter("RentalFacilityFlag", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ActiveFlag () As Boolean
		Get
			' ActiveFlag has no setter, so it can only be read from the base store.
			Return CType(Getter("ActiveFlag"), Boolean)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable Property FacilityTypeCode () As String
		Get
			Return CType(Getter("FacilityTypeCode"), String)
		End Get

		Set (Value As String)
			Setter("FacilityTypeCode", Value)
		End Set

		End Property

		''' <summary>
		''' Customer whose account is acting as a contact for the facility
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ContactInfo () As Milerel.API.Generated.CustomerInfo.Customer
		Get
			' No setter; the cast converts whatever the base store holds under "ContactInfo" and
			' throws InvalidCastException if that object is not a Customer.
			Return CType(Getter("ContactInfo"), Milerel.API.Generated.CustomerInfo.Customer)
		End Get

		End Property

		''' <summary>
		''' Address Detail of the Facility
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property FacilityAddressDetail () As Milerel.API.Generated.CustomerInfo.CustomerAddressDetails
		Get
			' Likewise read-only; the stored object must be a CustomerAddressDetails for the cast
			' to succeed.
			Return CType(Getter("FacilityAddressDetail"), Milerel.API.Generated.CustomerInfo.CustomerAddressDetails)
		End Get

		End Property

		''' <summary>
		''' This method simply adds different property names to the collection so that they may be sorted using your own
		''' custom sort order. 
		''' - this is optional.  Otherwise the properties will be returned based upon the
		''' order they appear in the XML configuration file.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' The four schedule properties, ContactInfo and FacilityAddressDetail carry
			' Bindable(True) but are not named here, so they follow these seventeen in the
			' collection's default order.
			Dim sortOrder(17) As String
			Dim attributes(0) As Attribute

			sortOrder(0) = "FacilityMasterCustomer"
			sortOrder(1) = "FacilitySubCustomer"
			sortOrder(2) = "FacilityTypeCode"
			sortOrder(3) = "ContactMasterCustomer"
			sortOrder(4) = "ContactSubCustomer"
			sortOrder(5) = "ConferenceRooms"
			sortOrder(6) = "HotelRooms"
			sortOrder(7) = "AddedBy"
			sortOrder(8) = "AddedOn"
			sortOrder(9) = "ChangedBy"
			sortOrder(10) = "ChangedOn"
			sortOrder(11) = "ConcurrencyId"
			sortOrder(12) = "InternalSchedulingFlag"
			sortOrder(13) = "EffectiveBeginDate"
			sortOrder(14) = "EffectiveEndDate"
			sortOrder(15) = "RentalFacilityFlag"
			sortOrder(16) = "ActiveFlag"

			attributes(0) = New BindableAttribute(True)

			' Descriptors come from the type App.GetAPITypeForInterface returns for
			' CustomerFacility, filtered to Bindable(True) and then reordered by sortOrder.
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerFacility)), attributes).Sort(sortOrder)
		End Function

	End Class

End Namespace
