' Represents one mapping record between a customer key and a postal code as a bindable business
' object, and keeps no fields of its own. Each property reads and writes through the inherited
' Getter and Setter, keyed by a string equal to the property name, so renaming a property without
' its literal breaks the lookup. The audit and concurrency values are get-only here.
' PropertyDescriptors gives data binding the Bindable(True) properties in a fixed order.
Imports System
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging

Namespace CustomerInfo
	<Serializable()>
	<Description("Customer Postal Map")>
	Partial Public Class CustomerPostalMap
		Inherits BusinessObject

		''' <summary>
		''' One logger is shared by every instance of the class; in this class only the two
		''' serialization hooks write to it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' No data row is supplied, so the two-argument base constructor gets Nothing for it.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub
		
		''' <summary>
		''' This has the (SerializationInfo, StreamingContext) shape that .NET serialization calls
		''' to rebuild a serialized object; both arguments go straight to the base.
		''' </summary>
		Public Sub New(info as SerializationInfo, context as StreamingContext)
				Call MyBase.New(info, context)
		End Sub
		
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				' Names CustomerPostalMaps as the collection type for this record.
				Return GetType(CustomerPostalMaps)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
        	' Adds no transient values of its own; it writes a debug entry tagged with the
        	' business context and then lets the base class do the work.
        	_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		
		Protected Overrides Sub DeserializeTransientProperties()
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
		Public Overridable Property PostalCode() As String
			Get
				Return Getter("PostalCode")
			End Get
			Set 
				Setter("PostalCode", value)
			End Set
		End Property

        <Bindable(True)> _
		Public Overridable Property PrimarySearchGroup() As String
			Get
				Return Getter("PrimarySearchGroup")
			End Get
			Set 
				Setter("PrimarySearchGroup", value)
			End Set
        End Property

        <Bindable(True)> _
		Public Overridable Property OrganizationID() As String
			Get
				Return Getter("OrganizationID")
			End Get
			Set 
				Setter("OrganizationID", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property OrganizationUnitID() As String
			Get
				Return Getter("OrganizationUnitID")
			End Get
			Set 
				Setter("OrganizationUnitID", value)
			End Set
		End Property

		''' <summary>
		''' This audit value has only a getter, so callers cannot assign it through this class.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return Getter("AddedBy")
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As DateTime
			Get
				Return Getter("AddedOn")
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return Getter("ChangedBy")
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As DateTime
			Get
				Return Getter("ChangedOn")
			End Get
		End Property

		''' <summary>
		''' Get-only like the audit fields; its value comes from Getter and is never set in this
		''' class.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return Getter("ConcurrencyId")
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable Property CountryCode() As String
			Get
				Return Getter("CountryCode")
			End Get
			Set 
				Setter("CountryCode", value)
			End Set
		End Property

		''' <summary>
		''' Builds the bindable property list. GetProperties keeps the properties that match the
		''' single Bindable(True) attribute, and PropertyDescriptorCollection.Sort(names) puts the
		''' listed names first in array order, with any others after them in default order.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim props as PropertyDescriptorCollection
			Dim names as String()
			Dim attribs as Attribute()
            ReDim names(12)
            ' ReDim takes an upper bound, so attribs(0) makes a one-slot array.
            ReDim attribs(0)
			names(0) = "MasterCustomerId"
			names(1) = "SubCustomerId"
			' CountryCode is declared last but listed third, so bound grids show it right after
			' MasterCustomerId and SubCustomerId.
			names(2) = "CountryCode"
            names(3) = "PostalCode"
            names(4) = "PrimarySearchGroup"
            names(5) = "OrganizationID"
            names(6) = "OrganizationUnitID"
            names(7) = "AddedBy"
            names(8) = "AddedOn"
            names(9) = "ChangedBy"
            names(10) = "ChangedOn"
            names(11) = "ConcurrencyId"

			attribs(0) = New BindableAttribute(True)
			props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerPostalMap)), attribs)
			Return props.Sort(names)
		End Function

	End Class
End Namespace
