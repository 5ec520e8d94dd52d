' Holds one detail row of an application interface parameter as a business object. It carries
' interface name and extension, organization and unit, parameter name and value, record type,
' display sequence, encrypted and required flags, and read-only creation, change and concurrency
' values. Each value is reached by column name through the base class's Getter and Setter. The
' constructors forward to BusinessObject, and ContainerType names
' ApplicationInterfaceParameterDetails. PropertyDescriptors returns the fifteen bindable
' properties in a fixed order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace ApplicationInfo

	<Serializable()> _
	<Description("Application Interface Parameter Detail")> _
	Public Class ApplicationInterfaceParameterDetail
		Inherits BusinessObject

		''' <summary>
		''' Shared logger for the serialization debug traces.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

		Public Sub New()
		End Sub

		''' <summary>
		''' Attaches to a collection with Nothing as the row, handled by the two-argument base
		''' constructor.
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
		''' Deserialization path; this class declares no instance fields, so all state passes to the
		''' base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

#End Region

		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ApplicationInterfaceParameterDetails)
			End Get
		End Property

		''' <summary>
		''' Only logs and defers to the base; the override keeps the base's transient handling
		''' unchanged.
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
		''' No setter, so AddedBy cannot be assigned through this class; AddedOn, ChangedBy,
		''' ChangedOn and ConcurrencyId behave the same.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property

		''' <summary>
		''' CDate turns a Nothing value into Date's default value.
		''' </summary>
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
		''' Typed String, so ordering by it compares text: "10" sorts before "9".
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DisplaySequence() As String
			Get
				Return CStr(Me.Getter("DisplaySequence"))
			End Get
			Set(ByVal value As String)
				Me.Setter("DisplaySequence", value)
			End Set
		End Property

		''' <summary>
		''' Only stored here; this class does no encryption of ParameterValue.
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

		''' <summary>
		''' InterfaceExt is kept apart from InterfaceName under its own column key.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property InterfaceExt() As String
			Get
				Return CStr(Me.Getter("InterfaceExt"))
			End Get
			Set(ByVal value As String)
				Me.Setter("InterfaceExt", value)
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
		''' Returned exactly as CStr gives it, whatever EncryptedFlag holds.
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

		<Bindable(True)> _
		Public Overridable Property RecordType() As String
			Get
				Return CStr(Me.Getter("RecordType"))
			End Get
			Set(ByVal value As String)
				Me.Setter("RecordType", value)
			End Set
		End Property

		''' <summary>
		''' Only stored; this class does not check the flag against ParameterValue. CBool turns a
		''' Nothing value into False.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property RequiredFlag() As Boolean
			Get
				Return CBool(Me.Getter("RequiredFlag"))
			End Get
			Set(ByVal value As Boolean)
				Me.Setter("RequiredFlag", value)
			End Set
		End Property

		''' <summary>
		''' Looks up descriptors through App.TypeCache for the type mapped from this class, with the
		''' Bindable(True) filter, then reorders them.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim props As PropertyDescriptorCollection = Nothing
			Dim sort(15) As String
			Dim attrs(0) As Attribute

			' Alphabetical listing; RequiredFlag at sort(14) is the last named descriptor, after
			' RecordType.
			sort(0) = "AddedBy"
			sort(1) = "AddedOn"
			sort(2) = "ChangedBy"
			sort(3) = "ChangedOn"
			sort(4) = "ConcurrencyId"
			sort(5) = "DisplaySequence"
			sort(6) = "EncryptedFlag"
			sort(7) = "InterfaceExt"
			sort(8) = "InterfaceName"
			sort(9) = "OrganizationId"
			sort(10) = "OrganizationUnitId"
			sort(11) = "ParameterName"
			sort(12) = "ParameterValue"
			sort(13) = "RecordType"
			sort(14) = "RequiredFlag"
			' This filter matches the Bindable(True) mark on each property above; a property
			' without the mark would not match it.
			attrs(0) = New BindableAttribute(True)
			props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationInterfaceParameterDetail)), attrs)

			' Sort returns a new collection with these names first, in the listed order.
			Return props.Sort(sort)
		End Function
	End Class
End Namespace
