' Defines a customer opt-in business object held in a CustomerOptIns collection. It records which
' option a customer chose, when they opted in or out, and how and where they prefer to be
' contacted. Most properties read and write through the base class Getter and Setter keyed by
' property name, and two read-only properties return related CustomerAddress and Customer objects
' from the same storage. DeliveryMethodCode lives in a plain field instead, so the serialization
' hooks copy it into TransientPropertyList and read it back after the base class has restored that
' list. PropertyDescriptors returns the bindable descriptors in a fixed order led by the key
' values.
Imports System.Data
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo

	''' <summary>
	''' <para>Customer Opt In </para>
	''' </summary>
	<Serializable(), Description("Customer Opt In")> _
	Public Class CustomerOptIn
		Inherits BusinessObject

#Region " Private Members "

		''' <summary>
		''' One logger is shared by every instance; both serialization hooks log through it with the
		''' instance's BusinessContext.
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
		''' Reports CustomerOptIns as the collection type that holds this kind of object.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(CustomerOptIns)
			End Get
		End Property

#End Region

#Region " Serialization Support "

		''' <summary>
		''' <para>Declares property persisters to be added in addition to those added by base classes.</para>
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' The base registration runs first. DeliveryMethodCode is then recorded because it
			' sits in a field, outside the base storage that every Getter/Setter property uses.
			_logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
			' Checking for the key first lets repeated calls overwrite the stored value instead of
			' adding the same key a second time.
			If TransientPropertyList.ContainsKey("DeliveryMethodCode") Then
				TransientPropertyList("DeliveryMethodCode") = DeliveryMethodCode
			Else
				TransientPropertyList.Add("DeliveryMethodCode", DeliveryMethodCode)
			End If
		End Sub

		''' <summary>
		''' <para>Performs deserialization of registered transient properties.</para>
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
			' The base call must come first, so the transient list is restored before this method
			' reads from it.
			MyBase.DeserializeTransientProperties()
			' The value goes back through the property setter into the field. CStr turns a stored
			' Nothing into Nothing, so DeliveryMethodCode may end up Nothing instead of the
			' String.Empty it starts with.
			DeliveryMethodCode = CStr(TransientPropertyList("DeliveryMethodCode"))
		End Sub

#End Region

#Region " Properties "


		''' <summary>
		''' This property is Bindable like the stored ones but absent from the PropertyDescriptors
		''' name list, so it sorts into the alphabetical tail after ConcurrencyId.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property DeliveryMethodCode() As String
			Get
				Return _DeliveryMethodCode
			End Get
			Set(ByVal value As String)
				_DeliveryMethodCode = value
			End Set
		End Property
		''' <summary>
		''' The field starts as String.Empty, so a new object reads an empty code rather than
		''' Nothing until a value is set.
		''' </summary>
		Friend _DeliveryMethodCode As String = String.Empty

		''' <summary>
		''' <para>Returns the associated CodeItemList</para>
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property DeliveryMethodCodeList() As ICodeItemList
			Get
				Return Me._DeliveryMethodCodeList
			End Get
		End Property
		''' <summary>
		''' No value is assigned in this class, so the list reads Nothing until code in the same
		''' assembly sets this Friend field.
		''' </summary>
		Friend _DeliveryMethodCodeList As ICodeItemList

		''' <summary>
		''' This is the record's key. CLng rounds any fractional stored value to the nearest even
		''' whole number and throws OverflowException outside the Long range.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property CustomerOptInId() As Long
			Get
				Return CLng(Getter("CustomerOptInId"))
			End Get
			Set(ByVal value As Long)
				Setter("CustomerOptInId", value)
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
		''' This is an Integer here, whereas the meeting agenda class uses Decimal for the same key.
		''' CInt rounds half to even, so a stored 2.5 reads as 2 and 3.5 as 4, and values beyond the
		''' Integer range throw OverflowException.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property SubCustomerId() As Integer
			Get
				Return CInt(Getter("SubCustomerId"))
			End Get
			Set(ByVal value As Integer)
				Setter("SubCustomerId", value)
			End Set
		End Property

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
		Public Overridable Property ProductId() As Long
			Get
				Return CLng(Getter("ProductId"))
			End Get
			Set(ByVal value As Long)
				Setter("ProductId", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OptionDescription() As String
			Get
				Return CStr(Getter("OptionDescription"))
			End Get
			Set(ByVal value As String)
				Setter("OptionDescription", value)
			End Set
		End Property

		''' <summary>
		''' CBool maps a stored numeric 0 to False and any other number to True.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property OptedInFlag() As Boolean
			Get
				Return CBool(Getter("OptedInFlag"))
			End Get
			Set(ByVal value As Boolean)
				Setter("OptedInFlag", value)
			End Set
		End Property

		''' <summary>
		''' The opt-in, expiration and opt-out dates are stored separately; setting one does not
		''' change the others or the flag above.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property OptedInDate() As Date
			Get
				Return CDate(Getter("OptedInDate"))
			End Get
			Set(ByVal value As Date)
				Setter("OptedInDate", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OptInExpirationDate() As Date
			Get
				Return CDate(Getter("OptInExpirationDate"))
			End Get
			Set(ByVal value As Date)
				Setter("OptInExpirationDate", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OptedOutDate() As Date
			Get
				Return CDate(Getter("OptedOutDate"))
			End Get
			Set(ByVal value As Date)
				Setter("OptedOutDate", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property PreferredCommunicationMethodCode() As String
			Get
				Return CStr(Getter("PreferredCommunicationMethodCode"))
			End Get
			Set(ByVal value As String)
				Setter("PreferredCommunicationMethodCode", value)
			End Set
		End Property

		''' <summary>
		''' The property name, the Getter/Setter key and the PropertyDescriptors entry all use this
		''' exact spelling. Renaming one without the others breaks the link between them.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property PreferredCommunicatinSeq() As Long
			Get
				Return CLng(Getter("PreferredCommunicatinSeq"))
			End Get
			Set(ByVal value As Long)
				Setter("PreferredCommunicatinSeq", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property PreferredAddressId() As Long
			Get
				Return CLng(Getter("PreferredAddressId"))
			End Get
			Set(ByVal value As Long)
				Setter("PreferredAddressId", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property PreferredAddressTypeCode() As String
			Get
				Return CStr(Getter("PreferredAddressTypeCode"))
			End Get
			Set(ByVal value As String)
				Setter("PreferredAddressTypeCode", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property Comments() As String
			Get
				Return CStr(Getter("Comments"))
			End Get
			Set(ByVal value As String)
				Setter("Comments", value)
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
		''' CLng throws OverflowException if the stored counter falls outside the Long range.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property

		''' <summary>
		''' Although declared among the later properties, this one is placed sixth by
		''' PropertyDescriptors, straight after OrganizationUnitId.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property OptionTypeCode() As String
			Get
				Return CStr(Getter("OptionTypeCode"))
			End Get
			Set(ByVal value As String)
				Setter("OptionTypeCode", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OptionShortName() As String
			Get
				Return CStr(Getter("OptionShortName"))
			End Get
			Set(ByVal value As String)
				Setter("OptionShortName", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OptionShortSubName() As String
			Get
				Return CStr(Getter("OptionShortSubName"))
			End Get
			Set(ByVal value As String)
				Setter("OptionShortSubName", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OptOutReasonCode() As String
			Get
				Return CStr(Getter("OptOutReasonCode"))
			End Get
			Set(ByVal value As String)
				Setter("OptOutReasonCode", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property CommunicationChoiceCode() As String
			Get
				Return CStr(Getter("CommunicationChoiceCode"))
			End Get
			Set(ByVal value As String)
				Setter("CommunicationChoiceCode", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property EmailFaxUseCode() As String
			Get
				Return CStr(Getter("EmailFaxUseCode"))
			End Get
			Set(ByVal value As String)
				Setter("EmailFaxUseCode", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property AddressUseCode() As String
			Get
				Return CStr(Getter("AddressUseCode"))
			End Get
			Set(ByVal value As String)
				Setter("AddressUseCode", value)
			End Set
		End Property

		''' <summary>
		''' Returns the related address object from base storage. CType passes Nothing through and
		''' throws InvalidCastException if the stored value is some other type.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property CustomerAddress() As CustomerAddress
			Get
				Return CType(Getter("CustomerAddress"), CustomerAddress)
			End Get
		End Property

		''' <summary>
		''' This read-only link to the related Customer is fetched under the key CustomerInfo, the
		''' same string as the property name. CType behaves as it does for CustomerAddress.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property CustomerInfo() As Customer
			Get
				Return CType(Getter("CustomerInfo"), Customer)
			End Get
		End Property
#End Region

#Region " Descriptor "

		''' <summary>
		''' The 28 listed names come first, in array order, and Sort places the rest alphabetically.
		''' So CustomerAddress, CustomerInfo, DeliveryMethodCode and DeliveryMethodCodeList follow
		''' ConcurrencyId in that order.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim sortedProperties(28) As String
			' Each entry must match a property name exactly. A name that matches no descriptor
			' leaves that property in the alphabetical tail.
			sortedProperties(0) = "CustomerOptInId"
			sortedProperties(1) = "MasterCustomerId"
			sortedProperties(2) = "SubCustomerId"
			sortedProperties(3) = "OrganizationId"
			sortedProperties(4) = "OrganizationUnitId"
			sortedProperties(5) = "OptionTypeCode"
			sortedProperties(6) = "OptionShortName"
			sortedProperties(7) = "OptionShortSubName"
			sortedProperties(8) = "ProductId"
			sortedProperties(9) = "OptionDescription"
			sortedProperties(10) = "OptedInFlag"
			sortedProperties(11) = "OptedInDate"
			sortedProperties(12) = "OptInExpirationDate"
			sortedProperties(13) = "OptedOutDate"
			sortedProperties(14) = "OptOutReasonCode"
			sortedProperties(15) = "CommunicationChoiceCode"
			sortedProperties(16) = "PreferredCommunicationMethodCode"
			sortedProperties(17) = "EmailFaxUseCode"
			sortedProperties(18) = "PreferredCommunicatinSeq"
			sortedProperties(19) = "AddressUseCode"
			sortedProperties(20) = "PreferredAddressId"
			sortedProperties(21) = "PreferredAddressTypeCode"
			sortedProperties(22) = "Comments"
			sortedProperties(23) = "AddedBy"
			sortedProperties(24) = "AddedOn"
			sortedProperties(25) = "ChangedBy"
			sortedProperties(26) = "ChangedOn"
			sortedProperties(27) = "ConcurrencyId"
			' A Bindable(True) attribute filter is passed, so only properties marked
			' Bindable(True) are requested for the type that GetAPITypeForInterface resolves for
			' CustomerOptIn.
			Dim propertyCollection As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties(GetAPITypeForInterface(GetType(CustomerOptIn)), {New BindableAttribute(True)})
			' Sort returns a new collection and leaves propertyCollection in its original order,
			' so the sorted result must be the one returned.
			Return propertyCollection.Sort(sortedProperties)
		End Function

#End Region
	End Class

End Namespace
