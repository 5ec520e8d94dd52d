' Maps one hotel reservation record onto typed properties. Each backed property passes its own
' name string to the base Getter and casts the result, and each writable one hands the new value
' to Setter under that same name. Two more strings, HotelReservationFor and HotelReservationURL,
' sit in Friend fields outside that Getter/Setter store and start empty. Objects are built from an
' owning collection, a collection plus a DataRow, a Schema, or serialization data. ContainerType
' names OrderDetailHotels as the holding collection, and PropertyDescriptors returns the bindable
' properties in a fixed order for data binding.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports System.Runtime.Serialization


Namespace OrderInfo
	''' <summary>
	''' The Description text is what component-model tools read for this type, and Serializable lets
	''' runtime serialization accept instances.
	''' </summary>
	<Global.System.Serializable(),System.ComponentModel.Description("Order Detail Hotel")>  _
	Public Class	OrderDetailHotel
	Inherits Milerel.API.Core.BusinessObject

'START USER CODE DESCRIPTION OrderDetailHotel
	' Add your class description here, if desired.
'END USER CODE DESCRIPTION OrderDetailHotel

'START USER CODE DEFINITIONS OrderDetailHotel
	' Add any class-level variables and/or properties that you need.

	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

	''' <summary>
	''' Friend, so only code in this assembly can assign it; the public property below only reads
	''' it. Starting at String.Empty means readers get an empty string, not Nothing, until something
	''' assigns it.
	''' </summary>
	Friend _HotelReservationFor As String = String.Empty

	''' <summary>
	''' Bindable like the backed properties, but its name is not in the PropertyDescriptors list, so
	''' if the lookup returns it, Sort places it after the 36 listed names.
	''' </summary>
	<System.ComponentModel.Bindable(true)> _
	Public Overridable ReadOnly Property HotelReservationFor As String
		Get
			Return _HotelReservationFor
		End Get
	End Property

	''' <summary>
	''' Same pattern as _HotelReservationFor: writes come only from inside the assembly, the default
	''' is empty, and the property below reads it.
	''' </summary>
	Friend _HotelReservationURL As String = String.Empty

	<System.ComponentModel.Bindable(true)> _
	Public Overridable ReadOnly Property HotelReservationURL As String
		Get
			Return _HotelReservationURL
		End Get
	End Property

'END USER CODE DEFINITIONS OrderDetailHotel


		Public Sub New() 
		End Sub

		''' <summary>
		''' Passes the owning collection to the base; ContainerType below reports OrderDetailHotels
		''' as the collection type for this class.
		''' </summary>
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection) 
			MyBase.New(Container)
		End Sub


		''' <summary>
		''' Hands both the owning collection and a DataRow to the base; nothing in this class reads
		''' the row directly.
		''' </summary>
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow) 
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Milerel.API.Core.Schema) 
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' This is the signature runtime serialization calls to rebuild an object whose type
		''' implements ISerializable; all restoring is left to the base constructor.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Tells the framework which collection class holds OrderDetailHotel objects, so renaming
		''' OrderDetailHotels means changing this line too.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Global.System.Type
			Get
				Return GetType(OrderDetailHotels)
			End Get
		End Property

		''' <summary>
		''' The user block runs before the MyBase call, so any conversion added here is done before
		''' the base step. Whatever is added here needs a matching restore in
		''' DeserializeTransientProperties.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
'START USER CODE ADDTRANSIENTPROPERTIES OrderDetailHotel
			' Add code here to handle any "transient" (non-serializable) properties that need to be added before serialization.
			' Typically, these will be properties that cannot be serialized directly, and must be converted to something else.
			' See the SDK documentation for more details.  Note that you must also handle deserialization, below.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
'END USER CODE ADDTRANSIENTPROPERTIES OrderDetailHotel

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' Counterpart of the method above; the user block runs before the base restore, so added
		''' code that needs state restored by the base must go after the MyBase call.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
'START USER CODE DESERIALIZETRANSIENTPROPERTIES OrderDetailHotel
			' Add code here to handle any "transient" (non-serializable) properties that need to be restored after deserialization.
			' See the SDK documentation for more details.  Note that you must also handle serialization, above.
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
'END USER CODE DESERIALIZETRANSIENTPROPERTIES OrderDetailHotel
			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' Read-only: there is no Setter call for AddedBy, so callers of this class cannot change
		''' it. CType converts the Object that Getter returns, and a value that cannot convert to
		''' String raises InvalidCastException.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	AddedBy() As System.String
			Get
				 Return CType(Getter("AddedBy"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	AddedOn() As System.DateTime
			Get
				 Return CType(Getter("AddedOn"), Date)
			End Get
		End Property

		''' <summary>
		''' Get and Set use the same name string, so renaming it means changing both places and the
		''' matching entry in PropertyDescriptors.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	Address1() As System.String
			Get
				 Return CType(Getter("Address1"), String)
			End Get
			Set
				 Setter("Address1", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	Address2() As System.String
			Get
				 Return CType(Getter("Address2"), String)
			End Get
			Set
				 Setter("Address2", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	ChangedBy() As System.String
			Get
				 Return CType(Getter("ChangedBy"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	ChangedOn() As System.DateTime
			Get
				 Return CType(Getter("ChangedOn"), Date)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	City() As System.String
			Get
				 Return CType(Getter("City"), String)
			End Get
			Set
				 Setter("City", Value)
			End Set
		End Property

		''' <summary>
		''' Only read here; with no setter, any change to ConcurrencyId comes from the base store,
		''' not from callers of this class.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	ConcurrencyId() As System.Int64
			Get
				 Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	CountryCode() As System.String
			Get
				 Return CType(Getter("CountryCode"), String)
			End Get
			Set
				 Setter("CountryCode", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	CurrencyCode() As System.String
			Get
				 Return CType(Getter("CurrencyCode"), String)
			End Get
			Set
				 Setter("CurrencyCode", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	EmailAddress() As System.String
			Get
				 Return CType(Getter("EmailAddress"), String)
			End Get
			Set
				 Setter("EmailAddress", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	Employer() As System.String
			Get
				 Return CType(Getter("Employer"), String)
			End Get
			Set
				 Setter("Employer", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	ErrorDescription() As System.String
			Get
				 Return CType(Getter("ErrorDescription"), String)
			End Get
			Set
				 Setter("ErrorDescription", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	Fax() As System.String
			Get
				 Return CType(Getter("Fax"), String)
			End Get
			Set
				 Setter("Fax", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	FirstName() As System.String
			Get
				 Return CType(Getter("FirstName"), String)
			End Get
			Set
				 Setter("FirstName", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	HotelName() As System.String
			Get
				 Return CType(Getter("HotelName"), String)
			End Get
			Set
				 Setter("HotelName", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	HotelReservationBridgeId() As System.String
			Get
				 Return CType(Getter("HotelReservationBridgeId"), String)
			End Get
			Set
				 Setter("HotelReservationBridgeId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	HotelReservationId() As System.String
			Get
				 Return CType(Getter("HotelReservationId"), String)
			End Get
			Set
				 Setter("HotelReservationId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	HotelReservationStatus() As System.String
			Get
				 Return CType(Getter("HotelReservationStatus"), String)
			End Get
			Set
				 Setter("HotelReservationStatus", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	JobTitle() As System.String
			Get
				 Return CType(Getter("JobTitle"), String)
			End Get
			Set
				 Setter("JobTitle", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	LastName() As System.String
			Get
				 Return CType(Getter("LastName"), String)
			End Get
			Set
				 Setter("LastName", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	MiddleName() As System.String
			Get
				 Return CType(Getter("MiddleName"), String)
			End Get
			Set
				 Setter("MiddleName", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	NamePrefix() As System.String
			Get
				 Return CType(Getter("NamePrefix"), String)
			End Get
			Set
				 Setter("NamePrefix", Value)
			End Set
		End Property

		''' <summary>
		''' If Getter returns Nothing, CType to Integer gives 0. A boxed Decimal is converted with
		''' rounding instead of being rejected, so 2.5 becomes 2.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	NumberOfGuests() As System.Int32
			Get
				 Return CType(Getter("NumberOfGuests"), Integer)
			End Get
			Set
				 Setter("NumberOfGuests", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	OrderLineNumber() As System.Decimal
			Get
				 Return CType(Getter("OrderLineNumber"), Decimal)
			End Get
			Set
				 Setter("OrderLineNumber", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	OrderNumber() As System.String
			Get
				 Return CType(Getter("OrderNumber"), String)
			End Get
			Set
				 Setter("OrderNumber", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	Phone() As System.String
			Get
				 Return CType(Getter("Phone"), String)
			End Get
			Set
				 Setter("Phone", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	PostalCode() As System.String
			Get
				 Return CType(Getter("PostalCode"), String)
			End Get
			Set
				 Setter("PostalCode", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	RegistrantType() As System.String
			Get
				 Return CType(Getter("RegistrantType"), String)
			End Get
			Set
				 Setter("RegistrantType", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	RegistrantTypeCode() As System.String
			Get
				 Return CType(Getter("RegistrantTypeCode"), String)
			End Get
			Set
				 Setter("RegistrantTypeCode", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	ReservationEndDate() As System.DateTime
			Get
				 Return CType(Getter("ReservationEndDate"), Date)
			End Get
			Set
				 Setter("ReservationEndDate", Value)
			End Set
		End Property

		''' <summary>
		''' If Getter returns Nothing, CType to Date gives the default Date value instead of raising
		''' an error.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	ReservationStartDate() As System.DateTime
			Get
				 Return CType(Getter("ReservationStartDate"), Date)
			End Get
			Set
				 Setter("ReservationStartDate", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	RoomBlockId() As System.Decimal
			Get
				 Return CType(Getter("RoomBlockId"), Decimal)
			End Get
			Set
				 Setter("RoomBlockId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	RoomDescription() As System.String
			Get
				 Return CType(Getter("RoomDescription"), String)
			End Get
			Set
				 Setter("RoomDescription", Value)
			End Set
		End Property

		''' <summary>
		''' Decimal keeps the rate exact: 129.95 stays 129.95 with no binary rounding.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	RoomRate() As System.Decimal
			Get
				 Return CType(Getter("RoomRate"), Decimal)
			End Get
			Set
				 Setter("RoomRate", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	State() As System.String
			Get
				 Return CType(Getter("State"), String)
			End Get
			Set
				 Setter("State", Value)
			End Set
		End Property

		''' <summary>
		''' DirectCast does no conversion, so Getter must return an OrderDetail instance or Nothing,
		''' or InvalidCastException is raised. OrderDetail is also absent from the
		''' PropertyDescriptors name list.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	OrderDetail() As Milerel.API.Generated.OrderInfo.OrderDetail
			Get
				 Return DirectCast(Getter("OrderDetail"), Milerel.API.Generated.OrderInfo.OrderDetail)
			End Get
		End Property

		''' <summary>
		''' Returns the binding descriptors ordered by the name array.
		''' PropertyDescriptorCollection.Sort(String()) puts the named properties first in array
		''' order and sorts the rest alphabetically after them. If the lookup also returns the three
		''' unlisted properties, the tail reads HotelReservationFor, HotelReservationURL,
		''' OrderDetail.
		''' </summary>
		Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
			' In VB the bound is the top index, so _list(36) has 37 slots, 0 through 36. The
			' assignments fill 0 through 35, leaving index 36 unassigned; one more name fits there
			' before the bound must grow.
			Dim _list(36) As String
			Dim _atts(0) As System.Attribute

			_list(0) = "AddedBy"
			_list(1) = "AddedOn"
			_list(2) = "Address1"
			_list(3) = "Address2"
			_list(4) = "ChangedBy"
			_list(5) = "ChangedOn"
			_list(6) = "City"
			_list(7) = "ConcurrencyId"
			_list(8) = "CountryCode"
			_list(9) = "CurrencyCode"
			_list(10) = "EmailAddress"
			_list(11) = "Employer"
			_list(12) = "ErrorDescription"
			_list(13) = "Fax"
			_list(14) = "FirstName"
			_list(15) = "HotelName"
			_list(16) = "HotelReservationBridgeId"
			_list(17) = "HotelReservationId"
			_list(18) = "HotelReservationStatus"
			_list(19) = "JobTitle"
			_list(20) = "LastName"
			_list(21) = "MiddleName"
			_list(22) = "NamePrefix"
			_list(23) = "NumberOfGuests"
			_list(24) = "OrderLineNumber"
			_list(25) = "OrderNumber"
			_list(26) = "Phone"
			_list(27) = "PostalCode"
			_list(28) = "RegistrantType"
			_list(29) = "RegistrantTypeCode"
			_list(30) = "ReservationEndDate"
			_list(31) = "ReservationStartDate"
			_list(32) = "RoomBlockId"
			_list(33) = "RoomDescription"
			_list(34) = "RoomRate"
			_list(35) = "State"
			' A one-element attribute array holding Bindable(true), the attribute every property
			' in this class carries.
			_atts(0) = New System.ComponentModel.BindableAttribute(true)
			Dim _props As System.ComponentModel.PropertyDescriptorCollection
			' Looks up properties on the type that App.GetAPITypeForInterface returns for
			' OrderDetailHotel, passing the Bindable(true) array with it.
			_props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderDetailHotel)), _atts)
			' Sort returns a new collection, and _props itself keeps the order the lookup gave it.
			Return _props.Sort(_list)
		End Function

	End Class
End Namespace
