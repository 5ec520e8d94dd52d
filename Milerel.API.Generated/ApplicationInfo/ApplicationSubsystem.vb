' Represents one subsystem record as a serializable BusinessObject, where every property reads and
' writes a named value held by the base class through Getter and Setter. Constructors only forward
' to their base counterparts, ContainerType names the collection class, and the serialization
' overrides add debug logging before the base work. PropertyDescriptors supplies binding consumers
' with the thirteen Bindable(True) properties, ordered by an explicit name list.
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.Core
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace ApplicationInfo

    ''' <summary> Application Subsystem</summary>
	<Serializable>
	<Description("Application Subsystem")>
	Public Class ApplicationSubsystem
		Inherits BusinessObject

		''' <summary>
		''' One logger serves all instances, and every message it writes carries the calling
		''' instance's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(Container As BusinessObjectCollection)
			' The row argument is Nothing, so the new object sits in the collection without a
			' backing DataRow.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(Schema As Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' Both serialization arguments pass unchanged to the base constructor, which restores
			' whatever state the object carries.
			MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType As Type
			Get
				Return GetType(ApplicationSubsystems)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' Beyond the log line this override does nothing, so the base call is what still
			' handles transient properties.
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' ActiveFlag's getter gets an Object from Getter and CBool converts it. If Getter yields
		''' Nothing, the flags read False, strings read Nothing, dates read the default Date and
		''' numbers read 0.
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
		''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only, so their
		''' values can be read through this class but never assigned by callers.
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
		Public Overridable Property FinancialFlag As Boolean
			Get
				Return CBool(Getter("FinancialFlag"))
			End Get
			Set
				Setter("FinancialFlag", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property LicenseKey As String
			Get
				Return CStr(Getter("LicenseKey"))
			End Get
			Set
				Setter("LicenseKey", Value)
			End Set
		End Property

		''' <summary>
		''' CInt rounds a fractional value to the nearest integer with halves going to even, so 1.5
		''' gives 2 and 2.5 gives 2.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property PayPriority As Integer
			Get
				Return CInt(Getter("PayPriority"))
			End Get
			Set
				Setter("PayPriority", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property ProductFlag As Boolean
			Get
				Return CBool(Getter("ProductFlag"))
			End Get
			Set
				Setter("ProductFlag", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property SalesCommunicationEnabledFlag As Boolean
			Get
				Return CBool(Getter("SalesCommunicationEnabledFlag"))
			End Get
			Set
				Setter("SalesCommunicationEnabledFlag", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property Subsystem As String
			Get
				Return CStr(Getter("Subsystem"))
			End Get
			Set
				Setter("Subsystem", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property SubsystemName As String
			Get
				Return CStr(Getter("SubsystemName"))
			End Get
			Set
				Setter("SubsystemName", Value)
			End Set
		End Property

		Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
			Const ActiveFlagPropertyName As String = "ActiveFlag"
			Const AddedByPropertyName As String = "AddedBy"
			Const AddedOnPropertyName As String = "AddedOn"
			Const ChangedByPropertyName As String = "ChangedBy"
			Const ChangedOnPropertyName As String = "ChangedOn"
			Const ConcurrencyIdPropertyName As String = "ConcurrencyId"
			Const FinancialFlagPropertyName As String = "FinancialFlag"
			Const LicenseKeyPropertyName As String = "LicenseKey"
			Const PayPriorityPropertyName As String = "PayPriority"
			Const ProductFlagPropertyName As String = "ProductFlag"
			Const SalesCommunicationEnabledFlagPropertyName As String = "SalesCommunicationEnabledFlag"
			Const SubsystemPropertyName As String = "Subsystem"
			Const SubsystemNamePropertyName As String = "SubsystemName"
			' Only properties marked Bindable(True) survive the filter, which here means all
			' thirteen data properties and not ContainerType. Sort takes the listed names first in
			' this alphabetical order, placing Subsystem before SubsystemName, and appends any
			' unlisted ones by name. New properties need both the attribute and a name in this
			' array to show up where intended.
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationSubsystem)), New Attribute() {New BindableAttribute(True)}).Sort(New String() {ActiveFlagPropertyName,
							AddedByPropertyName,
							AddedOnPropertyName,
							ChangedByPropertyName,
							ChangedOnPropertyName,
							ConcurrencyIdPropertyName,
							FinancialFlagPropertyName,
							LicenseKeyPropertyName,
							PayPriorityPropertyName,
							ProductFlagPropertyName,
							SalesCommunicationEnabledFlagPropertyName,
							SubsystemPropertyName,
							SubsystemNamePropertyName})
		End Function

	End Class
End Namespace
