' Defines a serializable business object for one contact record that carries an AdvertisementId
' value, a type code, a name, phone, fax, email and comments, plus read-only audit fields. Every
' property reads and writes through the base Getter and Setter, keyed by its own name. The
' constructors only forward to BusinessObject, and ContainerType names AdvertisementContacts as
' the holding collection. PropertyDescriptors returns the bindable properties in a fixed order.
Namespace AdvertisingInfo

	<System.Serializable(), System.ComponentModel.Description("Advertisement Contact")> _
	Public Class AdvertisementContact
		Inherits Milerel.API.Core.BusinessObject

		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub
		''' <summary>
		''' Passes Nothing as the row, so the object is attached to the collection without any
		''' backing DataRow.
		''' </summary>
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub
		Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Returns AdvertisementContacts, so the collection class and this return value must be
		''' renamed together.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType As System.Type
			Get
				Return GetType(AdvertisementContacts)
			End Get
		End Property

		''' <summary>
		''' Only logs, then defers to the base; no contact-specific transient values are added on
		''' either the writing or the reading side.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' The key string passed to Getter and Setter equals the property name, so keep them in
		''' step when renaming.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdvertisingAdvertisementContactId() As Long
			Get
				Return Getter("AdvertisingAdvertisementContactId")
			End Get
			Set(ByVal value As Long)
				Setter("AdvertisingAdvertisementContactId", value)
			End Set
		End Property
		''' <summary>
		''' Shares its property name and Long type with Advertisement.AdvertisementId. This class
		''' stores whatever Long it is given.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AdvertisementId() As Long
			Get
				Return Getter("AdvertisementId")
			End Get
			Set(ByVal value As Long)
				Setter("AdvertisementId", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ContactName() As String
			Get
				Return Getter("ContactName")
			End Get
			Set(ByVal value As String)
				Setter("ContactName", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ContactPhone() As String
			Get
				Return Getter("ContactPhone")
			End Get
			Set(ByVal value As String)
				Setter("ContactPhone", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ContactFax() As String
			Get
				Return Getter("ContactFax")
			End Get
			Set(ByVal value As String)
				Setter("ContactFax", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ContactEmailAddress() As String
			Get
				Return Getter("ContactEmailAddress")
			End Get
			Set(ByVal value As String)
				Setter("ContactEmailAddress", value)
			End Set
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ContactComments() As String
			Get
				Return Getter("ContactComments")
			End Get
			Set(ByVal value As String)
				Setter("ContactComments", value)
			End Set
		End Property
		''' <summary>
		''' AddedBy through ConcurrencyId expose only a Get, so they cannot be assigned through this
		''' class. Bindable(True) still keeps them in PropertyDescriptors.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return Getter("AddedBy")
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return Getter("AddedOn")
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return Getter("ChangedBy")
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return Getter("ChangedOn")
			End Get
		End Property
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return Getter("ConcurrencyId")
			End Get
		End Property
		''' <summary>
		''' ContactTypeCode is declared last but is third in the sort list, right after
		''' AdvertisementId.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ContactTypeCode() As String
			Get
				Return Getter("ContactTypeCode")
			End Get
			Set(ByVal value As String)
				Setter("ContactTypeCode", value)
			End Set
		End Property
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim props As System.ComponentModel.PropertyDescriptorCollection
			Dim attrArray As System.Attribute() = {New System.ComponentModel.BindableAttribute(True)}
			props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.AdvertisingInfo.AdvertisementContact)), attrArray)
			' Listed names come first, in this order. Any bindable property absent from the list
			' is placed after them by the sort's default ordering.
			Dim sortOrder As String() = {"AdvertisingAdvertisementContactId", "AdvertisementId", "ContactTypeCode", "ContactName", "ContactPhone", "ContactFax", "ContactEmailAddress", "ContactComments", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", Nothing}
			Return props.Sort(sortOrder)
		End Function
	End Class
End Namespace
