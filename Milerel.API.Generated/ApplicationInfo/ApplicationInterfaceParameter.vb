' Holds one application interface parameter as a business object. It is keyed by interface,
' organization, organization unit and parameter name, with a value, an encrypted flag and
' read-only creation, change and concurrency values. Each value is read or written by column name
' through the base class's Getter and Setter. The constructors forward to BusinessObject, and
' ContainerType names ApplicationInterfaceParameters. PropertyDescriptors returns the eleven
' bindable properties in a fixed order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace ApplicationInfo

	<Serializable()> _
	<Description("Application Interface Parameter")> _
	Public Class ApplicationInterfaceParameter
		Inherits BusinessObject

		''' <summary>
		''' Shared logger for the serialization debug traces.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

		Public Sub New()
		End Sub

		''' <summary>
		''' Passes Nothing as the row, so the instance starts in the collection without a backing
		''' row.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Forwards serialized state to the base; no instance fields are declared here.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

#End Region

		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ApplicationInterfaceParameters)
			End Get
		End Property

		''' <summary>
		''' Only logs and calls the base; both hooks must keep deferring or base serialization steps
		''' would be skipped.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' Read-only here: AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter,
		''' so they change only through the base class.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CDate(Me.Getter("AddedOn"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(Me.Getter("ChangedBy"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CDate(Me.Getter("ChangedOn"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Me.Getter("ConcurrencyId"))
			End Get
		End Property

		''' <summary>
		''' This class only stores the flag; it neither encrypts nor decrypts ParameterValue.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property EncryptedFlag() As Boolean
			Get
				Return CBool(Me.Getter("EncryptedFlag"))
			End Get
			Set(ByVal value As Boolean)
				Me.Setter("EncryptedFlag", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property InterfaceName() As String
			Get
				Return CStr(Me.Getter("InterfaceName"))
			End Get
			Set(ByVal value As String)
				Me.Setter("InterfaceName", value)
			End Set
		End Property

		''' <summary>
		''' Organization identifiers are typed String, so the getter does no numeric conversion on
		''' them.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property OrganizationId() As String
			Get
				Return CStr(Me.Getter("OrganizationId"))
			End Get
			Set(ByVal value As String)
				Me.Setter("OrganizationId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CStr(Me.Getter("OrganizationUnitId"))
			End Get
			Set(ByVal value As String)
				Me.Setter("OrganizationUnitId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ParameterName() As String
			Get
				Return CStr(Me.Getter("ParameterName"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ParameterName", value)
			End Set
		End Property

		''' <summary>
		''' The value is returned exactly as CStr gives it, whatever EncryptedFlag says.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ParameterValue() As String
			Get
				Return CStr(Me.Getter("ParameterValue"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ParameterValue", value)
			End Set
		End Property

		''' <summary>
		''' Looks up the descriptors through App.TypeCache for the type mapped from this class,
		''' filtered by Bindable(True), then reorders them.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim props As PropertyDescriptorCollection = Nothing
			Dim sort(11) As String
			Dim attrs(0) As Attribute

			' Alphabetical listing; sort(5) is EncryptedFlag, so it comes sixth, after the five
			' read-only values.
			sort(0) = "AddedBy"
			sort(1) = "AddedOn"
			sort(2) = "ChangedBy"
			sort(3) = "ChangedOn"
			sort(4) = "ConcurrencyId"
			sort(5) = "EncryptedFlag"
			sort(6) = "InterfaceName"
			sort(7) = "OrganizationId"
			sort(8) = "OrganizationUnitId"
			sort(9) = "ParameterName"
			sort(10) = "ParameterValue"
			attrs(0) = New BindableAttribute(True)
			props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationInterfaceParameter)), attrs)

			' Sort returns a new collection with these names first, in this order.
			Return props.Sort(sort)
		End Function
	End Class
End Namespace
