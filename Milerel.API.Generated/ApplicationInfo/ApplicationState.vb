' Represents one state record as a serializable BusinessObject. Every typed property reads and
' writes by name through the base class's Getter and Setter, so the class keeps no field values of
' its own. Each constructor forwards to the matching base constructor, and ContainerType names the
' collection class. The two transient-serialization overrides only add debug logging around the
' base work. PropertyDescriptors returns the Bindable(True) properties in a fixed name order for
' binding consumers.
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.Core
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace ApplicationInfo

    ''' <summary> Application State</summary>
	<Serializable>
	<Description("Application State")>
	Public Class ApplicationState
		Inherits BusinessObject

		''' <summary>
		''' One logger is shared by all instances of the class, and each log call passes the
		''' instance's BusinessContext with the message.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(Container As BusinessObjectCollection)
			' Passes Nothing as the row, so the object starts without a DataRow behind it, unlike
			' the two-argument overload below.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(Schema As Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' Hands the SerializationInfo and StreamingContext straight to the base constructor,
			' and this class reads nothing of its own back from them.
			MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType As Type
			Get
				Return GetType(ApplicationStates)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' The override only adds a log line, so the base call must stay or the base class's
			' own transient handling would no longer run.
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' ActiveFlag's value reaches this getter from Getter as an Object, and CBool turns it into
		''' a Boolean. CBool, CStr, CDate and CLng give False, Nothing, the default Date and 0 when
		''' Getter yields Nothing.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property ActiveFlag As Boolean
			Get
				Return CBool(Getter("ActiveFlag"))
			End Get
			Set
				Setter("ActiveFlag", Value)
			End Set
		End Property

		''' <summary>
		''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so callers can
		''' only read them here, and their values come only through Getter.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AddedBy As String
			Get
				Return CStr(Getter("AddedBy"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property AddedOn As Date
			Get
				Return CDate(Getter("AddedOn"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedBy As String
			Get
				Return CStr(Getter("ChangedBy"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedOn As Date
			Get
				Return CDate(Getter("ChangedOn"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId As Long
			Get
				Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property

		<Bindable(True)>
		Public Overridable Property StateCode As String
			Get
				Return CStr(Getter("StateCode"))
			End Get
			Set
				Setter("StateCode", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property StateDescription As String
			Get
				Return CStr(Getter("StateDescription"))
			End Get
			Set
				Setter("StateDescription", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property CensusDivision As String
			Get
				Return CStr(Getter("CensusDivision"))
			End Get
			Set
				Setter("CensusDivision", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property CensusRegion As String
			Get
				Return CStr(Getter("CensusRegion"))
			End Get
			Set
				Setter("CensusRegion", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property CountryCode As String
			Get
				Return CStr(Getter("CountryCode"))
			End Get
			Set
				Setter("CountryCode", Value)
			End Set
		End Property

		Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
			Const ActiveFlagPropertyName As String = "ActiveFlag"
			Const AddedByPropertyName As String = "AddedBy"
			Const AddedOnPropertyName As String = "AddedOn"
			Const CensusDivisionPropertyName As String = "CensusDivision"
			Const CensusRegionPropertyName As String = "CensusRegion"
			Const ChangedByPropertyName As String = "ChangedBy"
			Const ChangedOnPropertyName As String = "ChangedOn"
			Const ConcurrencyIdPropertyName As String = "ConcurrencyId"
			Const CountryCodePropertyName As String = "CountryCode"
			Const StateCodePropertyName As String = "StateCode"
			Const StateDescriptionPropertyName As String = "StateDescription"
			' The filter keeps only properties marked Bindable(True), so all eleven data
			' properties pass but ContainerType does not. Sort places the listed names first in
			' array order, which here is alphabetical, and puts anything unlisted after them by
			' name. A new property needs both the attribute and an entry in this array to appear
			' in its intended place.
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationState)), New Attribute() {New BindableAttribute(True)}).Sort(New String() {ActiveFlagPropertyName,
							AddedByPropertyName,
							AddedOnPropertyName,
							CensusDivisionPropertyName,
							CensusRegionPropertyName,
							ChangedByPropertyName,
							ChangedOnPropertyName,
							ConcurrencyIdPropertyName,
							CountryCodePropertyName,
							StateCodePropertyName,
							StateDescriptionPropertyName})
		End Function

	End Class
End Namespace
