' Holds one comment record for an application interface parameter, keyed by interface name,
' parameter name and subsystem. It also carries the comment text and read-only creation, change
' and concurrency values, all kept in the base class by column name. The constructors forward to
' BusinessObject, and ContainerType names ApplicationInterfaceParameterCommentes.
' PropertyDescriptors returns the nine bindable properties in a fixed order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace ApplicationInfo

	<Serializable()> _
	<Description("Application Interface Parameter Comments")> _
	Public Class ApplicationInterfaceParameterComments
		Inherits BusinessObject

		''' <summary>
		''' One logger shared across instances, used by the serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

		Public Sub New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		''' <summary>
		''' Wraps the given data row inside the given collection through the base constructor.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Deserialization path; all state is handed to the base constructor.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

#End Region

		''' <summary>
		''' The collection type named here is ApplicationInterfaceParameterCommentes, spelled as it
		''' stands.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ApplicationInterfaceParameterCommentes)
			End Get
		End Property

		''' <summary>
		''' Logs, then defers to the base; no extra transient values are added.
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
		''' No setter; this value and the other creation, change and concurrency values are
		''' read-only through this class.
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

		''' <summary>
		''' The comment text is read with CStr and written under the key Comments, the same key that
		''' sort(4) lists.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property Comments() As String
			Get
				Return CStr(Me.Getter("Comments"))
			End Get
			Set(ByVal value As String)
				Me.Setter("Comments", value)
			End Set
		End Property

		''' <summary>
		''' CLng converts on each read; a Nothing value reads as 0.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Me.Getter("ConcurrencyId"))
			End Get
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
		Public Overridable Property ParameterName() As String
			Get
				Return CStr(Me.Getter("ParameterName"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ParameterName", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property Subsystem() As String
			Get
				Return CStr(Me.Getter("Subsystem"))
			End Get
			Set(ByVal value As String)
				Me.Setter("Subsystem", value)
			End Set
		End Property

		''' <summary>
		''' Fetches the bindable descriptors for the type mapped from this class, then orders them
		''' by the name list.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim props As PropertyDescriptorCollection = Nothing
			Dim sort(9) As String
			Dim attrs(0) As Attribute

			' Alphabetical order; Subsystem at sort(8) comes ninth and last of the listed names.
			sort(0) = "AddedBy"
			sort(1) = "AddedOn"
			sort(2) = "ChangedBy"
			sort(3) = "ChangedOn"
			sort(4) = "Comments"
			sort(5) = "ConcurrencyId"
			sort(6) = "InterfaceName"
			sort(7) = "ParameterName"
			sort(8) = "Subsystem"
			attrs(0) = New BindableAttribute(True)
			props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationInterfaceParameterComments)), attrs)

			' Sort returns a new collection with the listed names first, in this order.
			Return props.Sort(sort)
		End Function
	End Class
End Namespace
