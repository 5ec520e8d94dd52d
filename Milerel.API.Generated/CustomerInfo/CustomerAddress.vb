' Exposes one customer address as a business object that reads and writes most of its values
' through the base class by string key. Each row-backed property passes its own name to Getter or
' Setter and casts the returned Object to its declared type. Six values live only in plain Friend
' fields, outside that keyed store. Three of those flags are carried across serialization by
' copying them into TransientPropertyList and back. The behaviour methods at the end throw
' NotImplementedException here, so a derived type has to override them before they can be called.
#Region "Usings"

Option Strict On

Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Contract
Imports System.Data


#End Region

Namespace CustomerInfo
	''' <summary>
	''' Serializable lets instances go through runtime serialization. The Description attribute
	''' gives component-model tools a readable label for the type.
	''' </summary>
	<Serializable(), System.ComponentModel.Description("Customer Address")>
	Public Class CustomerAddress
		Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' Shared, so every CustomerAddress instance writes through this one logger. Both
		''' serialization hooks pass it the BusinessContext of the instance.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		''' <summary>
		''' These fields are not routed through Getter/Setter, so the keyed store and the descriptor
		''' list in PropertyDescriptors never see them. They are Friend so code in the same assembly
		''' can fill in the values that are read-only from outside.
		''' </summary>
		Friend _AddressChangeDate As Date
		''' <summary>
		''' Starts as String.Empty rather than Nothing, so DPVFootnote returns an empty string until
		''' something in the assembly assigns it.
		''' </summary>
		Friend _DPVFootnote As String = String.Empty
		Friend _CanEdit As Boolean
		''' <summary>
		''' This flag and the next two are the values copied through TransientPropertyList during
		''' serialization. _AddressChangeDate, _DPVFootnote and _CanEdit are not added by this
		''' class's override.
		''' </summary>
		Friend _IsAddressValidationAutoRespond As Boolean
		Friend _IsAddressValidated As Boolean
		Friend _CanAddressFieldsBeMarkedRequired As Boolean


#Region  "Constructors"
		''' <summary>
		''' Each constructor only forwards to the matching BusinessObject constructor; this class
		''' adds no setup of its own. The Container overloads attach the object to a collection, and
		''' the Row overload also supplies a DataRow.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' The (SerializationInfo, StreamingContext) signature is the one runtime deserialization
		''' calls for types with custom serialization. The three transient flags are restored later,
		''' in DeserializeTransientProperties.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

#End Region
#Region "Overridables/Not Overridables (MustOverride?)"
		''' <summary>
		''' Reports CustomerAddresses as the collection type that owns this object, for the base
		''' class to use.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(Milerel.API.Generated.CustomerInfo.CustomerAddresses)
			End Get
		End Property

		''' <summary>
		''' Upserts the three settable flags into TransientPropertyList so they travel with the
		''' serialized object, even though they are not part of the keyed store.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' The base implementation runs before this class adds its own entries.
			MyBase.AddTransientPropertiesForSerialization()

			' Each key is checked before it is added, so a repeated call overwrites the earlier
			' value instead of adding the same key twice. The literal keys here must match those
			' read back in DeserializeTransientProperties.
			If TransientPropertyList.ContainsKey("CanAddressFieldsBeMarkedRequired") Then
				TransientPropertyList("CanAddressFieldsBeMarkedRequired") = Me.CanAddressFieldsBeMarkedRequired
			Else
				TransientPropertyList.Add("CanAddressFieldsBeMarkedRequired", Me.CanAddressFieldsBeMarkedRequired)
			End If
			If TransientPropertyList.ContainsKey("IsAddressValidated") Then
				TransientPropertyList("IsAddressValidated") = Me.IsAddressValidated
			Else
				TransientPropertyList.Add("IsAddressValidated", Me.IsAddressValidated)
			End If
			If TransientPropertyList.ContainsKey("IsAddressValidationAutoRespond") Then
				TransientPropertyList("IsAddressValidationAutoRespond") = Me.IsAddressValidationAutoRespond
			Else
				TransientPropertyList.Add("IsAddressValidationAutoRespond", Me.IsAddressValidationAutoRespond)
			End If
		End Sub

		''' <summary>
		''' Mirror of AddTransientPropertiesForSerialization: after the base class finishes, each
		''' flag is read back from TransientPropertyList by the same key it was stored under.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
			' Each entry is stored as Object, and Option Strict On requires the explicit CType to
			' Boolean. Renaming a key on only one side breaks this lookup.
			Me.CanAddressFieldsBeMarkedRequired = CType(TransientPropertyList("CanAddressFieldsBeMarkedRequired"), Boolean)
			Me.IsAddressValidated = CType(TransientPropertyList("IsAddressValidated"), Boolean)
			Me.IsAddressValidationAutoRespond = CType(TransientPropertyList("IsAddressValidationAutoRespond"), Boolean)
		End Sub

#End Region


		''' <summary>
		''' Comes from the Friend field, not from Getter. Only assembly code that writes
		''' _AddressChangeDate changes it.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddressChangeDate() As Date
			Get
				Return Me._AddressChangeDate
			End Get
		End Property
		''' <summary>
		''' Writable, but stored only in the field. The value survives serialization through the
		''' transient list rather than through the keyed store.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CanAddressFieldsBeMarkedRequired() As Boolean
			Get
				Return Me._CanAddressFieldsBeMarkedRequired
			End Get
			Set(ByVal value As Boolean)
				Me._CanAddressFieldsBeMarkedRequired = value
			End Set
		End Property
		''' <summary>
		''' Read-only to callers; the value comes only from whatever assembly code sets _CanEdit.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property CanEdit() As Boolean
			Get
				Return Me._CanEdit
			End Get
		End Property
		''' <summary>
		''' Separate from DPVFootnoteCode, which is read and written through Getter/Setter.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property DPVFootnote() As String
			Get
				Return Me._DPVFootnote
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property IsAddressValidated() As Boolean
			Get
				Return Me._IsAddressValidated
			End Get
			Set(ByVal value As Boolean)
				Me._IsAddressValidated = value
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property IsAddressValidationAutoRespond() As Boolean
			Get
				Return Me._IsAddressValidationAutoRespond
			End Get
			Set(ByVal value As Boolean)
				Me._IsAddressValidationAutoRespond = value
			End Set
		End Property
		''' <summary>
		''' From here on, each property passes its own name as the key to Getter and Setter. The
		''' string must match the key the base class holds, and it should match the entry in
		''' PropertyDescriptors so the property keeps its place in the sorted list.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CustomerAddressId() As Long
			Get
				Return CType(Getter("CustomerAddressId"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("CustomerAddressId", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return CType(Getter("MasterCustomerId"), String)
			End Get
			Set(ByVal value As String)
				Setter("MasterCustomerId", value)
			End Set
		End Property
		''' <summary>
		''' SubCustomerId is Int32, while CustomerAddressId is Long. Each getter's CType must match
		''' the type the base class holds under that key.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property SubCustomerId() As Int32
			Get
				Return CType(Getter("SubCustomerId"), Int32)
			End Get
			Set(ByVal value As Int32)
				Setter("SubCustomerId", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property Address1() As String
			Get
				Return CType(Getter("Address1"), String)
			End Get
			Set(ByVal value As String)
				Setter("Address1", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property Address2() As String
			Get
				Return CType(Getter("Address2"), String)
			End Get
			Set(ByVal value As String)
				Setter("Address2", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property Address3() As String
			Get
				Return CType(Getter("Address3"), String)
			End Get
			Set(ByVal value As String)
				Setter("Address3", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property Address4() As String
			Get
				Return CType(Getter("Address4"), String)
			End Get
			Set(ByVal value As String)
				Setter("Address4", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property City() As String
			Get
				Return CType(Getter("City"), String)
			End Get
			Set(ByVal value As String)
				Setter("City", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property State() As String
			Get
				Return CType(Getter("State"), String)
			End Get
			Set(ByVal value As String)
				Setter("State", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property PostalCode() As String
			Get
				Return CType(Getter("PostalCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("PostalCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CountryDescription() As String
			Get
				Return CType(Getter("CountryDescription"), String)
			End Get
			Set(ByVal value As String)
				Setter("CountryDescription", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property County() As String
			Get
				Return CType(Getter("County"), String)
			End Get
			Set(ByVal value As String)
				Setter("County", value)
			End Set
		End Property
		''' <summary>
		''' FormattedAddress is stored like any other key, so a caller can set it directly.
		''' BuildFormattedAddress, declared below, is the overridable hook for producing it.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property FormattedAddress() As String
			Get
				Return CType(Getter("FormattedAddress"), String)
			End Get
			Set(ByVal value As String)
				Setter("FormattedAddress", value)
			End Set
		End Property
		''' <summary>
		''' Like the other Boolean properties here, this one relies on CType to turn the Object from
		''' Getter into a Boolean under Option Strict.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property OneTimeUseFlag() As Boolean
			Get
				Return CType(Getter("OneTimeUseFlag"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("OneTimeUseFlag", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property PostalCarrierRoute() As String
			Get
				Return CType(Getter("PostalCarrierRoute"), String)
			End Get
			Set(ByVal value As String)
				Setter("PostalCarrierRoute", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property PostalDeliveryPoint() As String
			Get
				Return CType(Getter("PostalDeliveryPoint"), String)
			End Get
			Set(ByVal value As String)
				Setter("PostalDeliveryPoint", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CongressionalDistrict() As String
			Get
				Return CType(Getter("CongressionalDistrict"), String)
			End Get
			Set(ByVal value As String)
				Setter("CongressionalDistrict", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property SchoolDistrict() As String
			Get
				Return CType(Getter("SchoolDistrict"), String)
			End Get
			Set(ByVal value As String)
				Setter("SchoolDistrict", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CommissionDistrict() As String
			Get
				Return CType(Getter("CommissionDistrict"), String)
			End Get
			Set(ByVal value As String)
				Setter("CommissionDistrict", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property WardDistrict() As String
			Get
				Return CType(Getter("WardDistrict"), String)
			End Get
			Set(ByVal value As String)
				Setter("WardDistrict", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AssemblyDistrict() As String
			Get
				Return CType(Getter("AssemblyDistrict"), String)
			End Get
			Set(ByVal value As String)
				Setter("AssemblyDistrict", value)
			End Set
		End Property
		''' <summary>
		''' The audit values AddedBy, AddedOn, ChangedBy and ChangedOn have getters only. Nothing in
		''' this class writes them.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CType(Getter("AddedBy"), String)
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CType(Getter("AddedOn"), Date)
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(Getter("ChangedBy"), String)
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CType(Getter("ChangedOn"), Date)
			End Get
		End Property
		''' <summary>
		''' Read-only like the audit fields; this class only reads ConcurrencyId through Getter.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property
		''' <summary>
		''' ValidatedBy and ValidatedOn are settable, unlike the audit fields above. They are
		''' separate from the IsAddressValidated flag, which lives in a field.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ValidatedBy() As String
			Get
				Return CType(Getter("ValidatedBy"), String)
			End Get
			Set(ByVal value As String)
				Setter("ValidatedBy", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ValidatedOn() As Date
			Get
				Return CType(Getter("ValidatedOn"), Date)
			End Get
			Set(ByVal value As Date)
				Setter("ValidatedOn", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property FIPSCountyNumber() As String
			Get
				Return CType(Getter("FIPSCountyNumber"), String)
			End Get
			Set(ByVal value As String)
				Setter("FIPSCountyNumber", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property USLotCode() As String
			Get
				Return CType(Getter("USLotCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("USLotCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property USLotSequence() As String
			Get
				Return CType(Getter("USLotSequence"), String)
			End Get
			Set(ByVal value As String)
				Setter("USLotSequence", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property USLotHex() As String
			Get
				Return CType(Getter("USLotHex"), String)
			End Get
			Set(ByVal value As String)
				Setter("USLotHex", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property DPVFootnoteCode() As String
			Get
				Return CType(Getter("DPVFootnoteCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("DPVFootnoteCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property IsDefaultCountryCode() As Boolean
			Get
				Return CType(Getter("IsDefaultCountryCode"), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Setter("IsDefaultCountryCode", value)
			End Set
		End Property
		''' <summary>
		''' Latitude and Longitude are Decimal, so the value from Getter must convert to Decimal or
		''' CType fails.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property Latitude() As Decimal
			Get
				Return CType(Getter("Latitude"), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Setter("Latitude", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property Longitude() As Decimal
			Get
				Return CType(Getter("Longitude"), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Setter("Longitude", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property DPVMailCanBeDeliveredFlag() As String
			Get
				Return CType(Getter("DPVMailCanBeDeliveredFlag"), String)
			End Get
			Set(ByVal value As String)
				Setter("DPVMailCanBeDeliveredFlag", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property DPVVacantFlag() As String
			Get
				Return CType(Getter("DPVVacantFlag"), String)
			End Get
			Set(ByVal value As String)
				Setter("DPVVacantFlag", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property FormattedCityStatePostal() As String
			Get
				Return CType(Getter("FormattedCityStatePostal"), String)
			End Get
			Set(ByVal value As String)
				Setter("FormattedCityStatePostal", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property CountryCode() As String
			Get
				Return CType(Getter("CountryCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("CountryCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AddressStatusCode() As String
			Get
				Return CType(Getter("AddressStatusCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("AddressStatusCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property PostalOverrideCode() As String
			Get
				Return CType(Getter("PostalOverrideCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("PostalOverrideCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property PostalErrorCode() As String
			Get
				Return CType(Getter("PostalErrorCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("PostalErrorCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property RDICode() As String
			Get
				Return CType(Getter("RDICode"), String)
			End Get
			Set(ByVal value As String)
				Setter("RDICode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property DPVStatusCode() As String
			Get
				Return CType(Getter("DPVStatusCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("DPVStatusCode", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property DPVCMRACode() As String
			Get
				Return CType(Getter("DPVCMRACode"), String)
			End Get
			Set(ByVal value As String)
				Setter("DPVCMRACode", value)
			End Set
		End Property
		''' <summary>
		''' The related collections and objects use the same keyed Getter as the scalar values and
		''' are cast to their generated types. These two are Protected Friend, so only derived types
		''' and this assembly can reach them.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Protected Friend Overridable ReadOnly Property CustomerAddressStructures() As Milerel.API.Generated.CustomerInfo.CustomerAddressStructures
			Get
				Return CType(Getter("CustomerAddressStructures"), Milerel.API.Generated.CustomerInfo.CustomerAddressStructures)
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Protected Friend Overridable ReadOnly Property CustomerAddressStructuresAll() As Milerel.API.Generated.CustomerInfo.CustomerAddressStructures
			Get
				Return CType(Getter("CustomerAddressStructuresAll"), Milerel.API.Generated.CustomerInfo.CustomerAddressStructures)
			End Get
		End Property
		''' <summary>
		''' Public read-only link to the owning Customer object, fetched by key like the other
		''' related objects.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property CustomerInformation() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return CType(Getter("CustomerInformation"), Milerel.API.Generated.CustomerInfo.Customer)
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property Details() As Milerel.API.Generated.CustomerInfo.CustomerAddressDetails
			Get
				Return CType(Getter("Details"), Milerel.API.Generated.CustomerInfo.CustomerAddressDetails)
			End Get
		End Property

#Region "Methods"
		''' <summary>
		''' Metadata support for Typed Property Descriptors
		''' </summary>
		Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' Builds the bindable property list for CustomerAddress and returns it in a fixed
			' display order.
			Dim c As System.ComponentModel.PropertyDescriptorCollection
			' A VB bound of 46 gives 47 slots. Indices 0 through 45 are assigned below.
			Dim f(46) As String
			' The single filter attribute, so only properties marked Bindable(True) are returned.
			Dim o(0) As System.Attribute
			' The sequence of names in f sets the sort order. Each name must match a property
			' exactly to be placed by position.
			f(0) = "CustomerAddressId"
			f(1) = "MasterCustomerId"
			f(2) = "SubCustomerId"
			f(3) = "Address1"
			f(4) = "Address2"
			f(5) = "Address3"
			f(6) = "Address4"
			f(7) = "City"
			f(8) = "State"
			f(9) = "PostalCode"
			f(10) = "CountryCode"
			f(11) = "CountryDescription"
			f(12) = "County"
			f(13) = "FormattedAddress"
			f(14) = "AddressStatusCode"
			f(15) = "OneTimeUseFlag"
			f(16) = "PostalCarrierRoute"
			f(17) = "PostalDeliveryPoint"
			f(18) = "PostalOverrideCode"
			f(19) = "PostalErrorCode"
			f(20) = "CongressionalDistrict"
			f(21) = "SchoolDistrict"
			f(22) = "CommissionDistrict"
			f(23) = "WardDistrict"
			f(24) = "AssemblyDistrict"
			f(25) = "AddedBy"
			f(26) = "AddedOn"
			f(27) = "ChangedBy"
			f(28) = "ChangedOn"
			f(29) = "ConcurrencyId"
			f(30) = "ValidatedBy"
			f(31) = "ValidatedOn"
			f(32) = "RDICode"
			f(33) = "FIPSCountyNumber"
			f(34) = "USLotCode"
			f(35) = "USLotSequence"
			f(36) = "USLotHex"
			f(37) = "DPVStatusCode"
			f(38) = "DPVFootnoteCode"
			f(39) = "DPVCMRACode"
			f(40) = "IsDefaultCountryCode"
			f(41) = "Latitude"
			f(42) = "Longitude"
			f(43) = "DPVMailCanBeDeliveredFlag"
			f(44) = "DPVVacantFlag"
			f(45) = "FormattedCityStatePostal"
			' Every property in this class carries Bindable(True), and this filter requires that
			' mark.
			o(0) = New System.ComponentModel.BindableAttribute(True)
			' Descriptors are read through the TypeCache for the type that GetAPITypeForInterface
			' returns for CustomerAddress, filtered by o.
			c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerAddress)), o)
			' PropertyDescriptorCollection.Sort with a name array puts the listed properties
			' first, in array order, and the rest after them in the default order. For example,
			' CanEdit and DPVFootnote are not in f, so they come after FormattedCityStatePostal.
			Return c.Sort(f)
		End Function

		''' <summary>
		''' Each method from here to the end of the class is Overridable and only throws
		''' NotImplementedException. A derived type must supply the real behaviour; calling it on an
		''' instance of this class fails.
		''' </summary>
		Protected Overridable Sub BuildFormattedAddress()
			Throw New NotImplementedException(" BuildFormattedAddress is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub

		''' <summary>
		''' Throws unless a derived type overrides it; the message names the method.
		''' </summary>
		Public Overridable Function CanUpdateAddress() As Boolean
			Throw New NotImplementedException(" CanUpdateAddress is not implemeted in the generated layer.  Please use the base layer method.")
		End Function

		''' <summary>
		''' Declared to return GeoCodeAddressResponse, but it always throws here.
		''' </summary>
		Public Overridable Function GeoCodeAdddress() As GeoCodeAddressResponse
			Throw New NotImplementedException(" GeoCodeAdddress is not implemeted in the generated layer.  Please use the base layer method.")
		End Function

		''' <summary>
		''' Declared to return a string, but it always throws here.
		''' </summary>
		Public Overridable Function GetFormattedCityStateAndCountry() As String
			Throw New NotImplementedException(" GetFormattedCityStateAndCountry is not implemeted in the generated layer.  Please use the base layer method.")
		End Function

		''' <summary>
		''' IsCityValid and IsPostalCodeValid below return Boolean in their signatures; in this
		''' class both always throw.
		''' </summary>
		Public Overridable Function IsCityValid() As Boolean
			Throw New NotImplementedException(" IsCityValid is not implemeted in the generated layer.  Please use the base layer method.")
		End Function

		Public Overridable Function IsPostalCodeValid() As Boolean
			Throw New NotImplementedException(" IsPostalCodeValid is not implemeted in the generated layer.  Please use the base layer method.")
		End Function

		''' <summary>
		''' Both ValidateAddress overloads throw here. Overriding only one of them leaves the other
		''' throwing when called on the derived type.
		''' </summary>
		Public Overridable Function ValidateAddress() As ValidateAddressResponse
			Throw New NotImplementedException(" ValidateAddress is not implemeted in the generated layer.  Please use the base layer method.")
		End Function

		''' <summary>
		''' The ForceValidate overload shares the parameterless version's return type and behaviour
		''' in this class: it always throws.
		''' </summary>
		Public Overridable Function ValidateAddress(ByVal ForceValidate As Boolean) As ValidateAddressResponse
			Throw New NotImplementedException(" ValidateAddress is not implemeted in the generated layer.  Please use the base layer method.")
		End Function

#End Region

	End Class


End Namespace
