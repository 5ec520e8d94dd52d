' Holds one application geographic record as a business object with ten String fields, such as
' city, state, zipcode and latitude/longitude values. Each field is read and written by its column
' name through the base class's Getter and Setter. The constructors forward collection, row,
' schema or serialized input to BusinessObject. ContainerType names ApplicationGeoInfoList as the
' collection type. PropertyDescriptors gives data binding the bindable fields in a fixed order,
' and the two serialization hooks only log before deferring to the base.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace ApplicationInfo

	<Serializable()> _
	<Description("Application Geographic Info")> _
	Public Class ApplicationGeoInfo
		Inherits BusinessObject

		''' <summary>
		''' One logger shared by every instance; both serialization hooks write their debug trace
		''' through it with the current BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

		Public Sub New()
		End Sub

		''' <summary>
		''' Attaches to a collection without a data row by passing Nothing as the row to the
		''' two-argument base constructor.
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
		''' Hands the serialization info and context to the base constructor; this class keeps no
		''' instance fields of its own to restore.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

#End Region

		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ApplicationGeoInfoList)
			End Get
		End Property

		''' <summary>
		''' Logs first, then calls the base; this class adds no transient properties of its own.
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
		''' Each property maps to a column key spelled exactly like its name; renaming a property
		''' without changing the key string and its entry in PropertyDescriptors breaks the link.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property City() As String
			Get
				Return CStr(Me.Getter("City"))
			End Get
			Set(ByVal value As String)
				Me.Setter("City", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property CosineLatitude() As String
			Get
				Return CStr(Me.Getter("CosineLatitude"))
			End Get
			Set(ByVal value As String)
				Me.Setter("CosineLatitude", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property Lat691() As String
			Get
				Return CStr(Me.Getter("Lat691"))
			End Get
			Set(ByVal value As String)
				Me.Setter("Lat691", value)
			End Set
		End Property

		''' <summary>
		''' Coordinates are typed String, so any arithmetic on them needs a conversion by the
		''' caller; the getter only applies CStr.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property Latitude() As String
			Get
				Return CStr(Me.Getter("Latitude"))
			End Get
			Set(ByVal value As String)
				Me.Setter("Latitude", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property LatRad() As String
			Get
				Return CStr(Me.Getter("LatRad"))
			End Get
			Set(ByVal value As String)
				Me.Setter("LatRad", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property Long691DIV2() As String
			Get
				Return CStr(Me.Getter("Long691DIV2"))
			End Get
			Set(ByVal value As String)
				Me.Setter("Long691DIV2", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property Longitude() As String
			Get
				Return CStr(Me.Getter("Longitude"))
			End Get
			Set(ByVal value As String)
				Me.Setter("Longitude", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property LongRad() As String
			Get
				Return CStr(Me.Getter("LongRad"))
			End Get
			Set(ByVal value As String)
				Me.Setter("LongRad", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property State() As String
			Get
				Return CStr(Me.Getter("State"))
			End Get
			Set(ByVal value As String)
				Me.Setter("State", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property Zipcode() As String
			Get
				Return CStr(Me.Getter("Zipcode"))
			End Get
			Set(ByVal value As String)
				Me.Setter("Zipcode", value)
			End Set
		End Property

		''' <summary>
		''' Fetches the properties through App.TypeCache for the type App.GetAPITypeForInterface
		''' returns for this class, then reorders them by the name list below.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim props As PropertyDescriptorCollection = Nothing
			Dim sort(10) As String
			Dim attrs(0) As Attribute

			' The names are listed alphabetically; sort(3) is Latitude, so Latitude comes fourth,
			' after City, CosineLatitude and Lat691.
			sort(0) = "City"
			sort(1) = "CosineLatitude"
			sort(2) = "Lat691"
			sort(3) = "Latitude"
			sort(4) = "LatRad"
			sort(5) = "Long691DIV2"
			sort(6) = "Longitude"
			sort(7) = "LongRad"
			sort(8) = "State"
			sort(9) = "Zipcode"
			' The Bindable(True) attribute is the filter passed to the lookup, matching the mark
			' every property above carries.
			attrs(0) = New BindableAttribute(True)
			props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationGeoInfo)), attrs)

			' PropertyDescriptorCollection.Sort returns a new collection with the listed names
			' first in the given order; the original collection is left as it was.
			Return props.Sort(sort)
		End Function
	End Class
End Namespace
