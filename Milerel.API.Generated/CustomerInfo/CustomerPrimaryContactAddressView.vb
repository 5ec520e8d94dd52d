' Gathers a customer's key, primary contact details, address fields and class and status codes
' into one bindable business object. Each property forwards to the inherited Getter or Setter
' under its own name, so those string literals are the only link to the stored values. Although
' the class is called a view, every scalar property has a setter; only the related CustomerInfo
' record is get-only. PropertyDescriptors sets the order in which binding shows the fields.
Imports System
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging

Namespace CustomerInfo
	<Serializable()>
	<Description("Customer Primary Contact Address View")>
	Partial Public Class CustomerPrimaryContactAddressView
		Inherits BusinessObject

		''' <summary>
		''' One logger for the class, used only by the serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' No row is available, so Nothing goes to the base for it.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub
		
		''' <summary>
		''' This matches the constructor .NET serialization invokes to rebuild an instance; both
		''' values pass unchanged to the base.
		''' </summary>
		Public Sub New(info as SerializationInfo, context as StreamingContext)
				Call MyBase.New(info, context)
		End Sub
		
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				' Unlike the plural names used by the other classes here, the collection type is
				' CustomerPrimaryContactAddressViewList.
				Return GetType(CustomerPrimaryContactAddressViewList)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
        	' Logs at debug level with the business context, then defers to the base; this class
        	' adds no transient properties.
        	_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		
		Protected Overrides Sub DeserializeTransientProperties()
        	' Only logs, then lets the base restore whatever transient state it saved.
        	_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
	
		<Bindable(True)> _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return Getter("MasterCustomerId")
			End Get
			Set 
				Setter("MasterCustomerId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property SubCustomerId() As Integer
			Get
				Return Getter("SubCustomerId")
			End Get
			Set 
				Setter("SubCustomerId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ImageId() As Long
			Get
				Return Getter("ImageId")
			End Get
			Set 
				Setter("ImageId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property LabelName() As String
			Get
				Return Getter("LabelName")
			End Get
			Set 
				Setter("LabelName", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property PrimaryJobTitle() As String
			Get
				Return Getter("PrimaryJobTitle")
			End Get
			Set 
				Setter("PrimaryJobTitle", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property PrimaryPhone() As String
			Get
				Return Getter("PrimaryPhone")
			End Get
			Set 
				Setter("PrimaryPhone", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property PrimaryMobilePhone() As String
			Get
				Return Getter("PrimaryMobilePhone")
			End Get
			Set 
				Setter("PrimaryMobilePhone", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property PrimaryEmailAddress() As String
			Get
				Return Getter("PrimaryEmailAddress")
			End Get
			Set 
				Setter("PrimaryEmailAddress", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property RecordType() As String
			Get
				Return Getter("RecordType")
			End Get
			Set 
				Setter("RecordType", value)
			End Set
		End Property

		''' <summary>
		''' The PrimaryContact-prefixed properties use keys separate from PrimaryPhone,
		''' PrimaryEmailAddress and LabelName. Swapping any of these literals would silently cross
		''' the two sets of values.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property PrimaryContactPrimaryPhone() As String
			Get
				Return Getter("PrimaryContactPrimaryPhone")
			End Get
			Set 
				Setter("PrimaryContactPrimaryPhone", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property PrimaryContactPrimaryEmailAddress() As String
			Get
				Return Getter("PrimaryContactPrimaryEmailAddress")
			End Get
			Set 
				Setter("PrimaryContactPrimaryEmailAddress", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property PrimaryContactLabelName() As String
			Get
				Return Getter("PrimaryContactLabelName")
			End Get
			Set 
				Setter("PrimaryContactLabelName", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property PrimaryContactWebRecord() As String
			Get
				Return Getter("PrimaryContactWebRecord")
			End Get
			Set 
				Setter("PrimaryContactWebRecord", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property State() As String
			Get
				Return Getter("State")
			End Get
			Set 
				Setter("State", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property City() As String
			Get
				Return Getter("City")
			End Get
			Set 
				Setter("City", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property PrimaryAddress() As String
			Get
				Return Getter("PrimaryAddress")
			End Get
			Set 
				Setter("PrimaryAddress", value)
			End Set
		End Property

        ''' <summary>
        ''' Declared in the middle of the class but placed last (index 19) in PropertyDescriptors,
        ''' so it shows after PrimaryAddress.
        ''' </summary>
        <Bindable(True)> _
		Public Overridable Property PrimaryContactPrimaryMobilePhone() As String
			Get
				Return Getter("PrimaryContactPrimaryMobilePhone")
			End Get
			Set 
				Setter("PrimaryContactPrimaryMobilePhone", value)
			End Set
		End Property
		<Bindable(True)> _
		Public Overridable Property CustomerClassCode() As String
			Get
				Return Getter("CustomerClassCode")
			End Get
			Set 
				Setter("CustomerClassCode", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property CustomerStatusCode() As String
			Get
				Return Getter("CustomerStatusCode")
			End Get
			Set 
				Setter("CustomerStatusCode", value)
			End Set
		End Property		
		<Bindable(True)> _
		Public Overridable Property AddressTypeCode() As String
			Get
				Return Getter("AddressTypeCode")
			End Get
			Set 
				Setter("AddressTypeCode", value)
			End Set
		End Property

		''' <summary>
		''' Related Customer record, fetched by name like the scalar fields; it has no setter, so it
		''' cannot be replaced through this property.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property CustomerInfo() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return Getter("CustomerInfo")
			End Get
		End Property

		''' <summary>
		''' Orders the bindable properties: names listed in the array come first in array order, and
		''' anything else GetProperties returns, such as CustomerInfo if included, follows in
		''' default order. For example, AddressTypeCode is declared last among the scalars but sits
		''' at index 17, so it shows between City and PrimaryAddress.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim props as PropertyDescriptorCollection
			Dim names as String()
			Dim attribs as Attribute()
			ReDim names(20)
			ReDim attribs(0)
			names(0) = "MasterCustomerId"
			names(1) = "SubCustomerId"
            ' The class and status codes are declared near the end but listed right after the two
            ' key fields, so they show third and fourth.
            names(2) = "CustomerClassCode"
            names(3) = "CustomerStatusCode"
            names(4) = "ImageId"
            names(5) = "LabelName"
            names(6) = "PrimaryJobTitle"
            names(7) = "PrimaryPhone"
            names(8) = "PrimaryMobilePhone"
            names(9) = "PrimaryEmailAddress"
            names(10) = "RecordType"
            names(11) = "PrimaryContactPrimaryPhone"
            names(12) = "PrimaryContactPrimaryEmailAddress"
            names(13) = "PrimaryContactLabelName"
            names(14) = "PrimaryContactWebRecord"
            names(15) = "State"
            names(16) = "City"
            names(17) = "AddressTypeCode"
            names(18) = "PrimaryAddress"
            names(19) = "PrimaryContactPrimaryMobilePhone"

			' A one-element filter: only properties marked Bindable(True) are kept.
			attribs(0) = New BindableAttribute(True)
			' The names array is applied only after this filtered lookup, so a name listed here
			' without the attribute on its property cannot appear in the result.
			props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerPrimaryContactAddressView)), attribs)
			Return props.Sort(names)
		End Function

	End Class
End Namespace
