' Holds one result-column setting of a membership directory setup as a serializable
' BusinessObject. Its values are read and written by name through the inherited Getter and Setter,
' and each getter converts the raw value to the declared type. The constructors add nothing of
' their own, and the two transient-property overrides only log before deferring to the base.
' ContainerType ties the item to MembershipDirSetupResults. PropertyDescriptors hands back the
' Bindable properties in alphabetical order.
Imports Milerel.API.Core
Imports Milerel.API.Requests
Imports Milerel.API.Business.Requests
Imports Milerel.API.Core.Requests
Imports System.ComponentModel
Imports Milerel.Logging

Namespace MembershipInfo  '- Define namespace
''' <summary>
''' Membership Dir Setup Result
''' </summary>
<Serializable(),Description("Membership Dir Setup Result")>
Public Class MembershipDirSetupResult 
	Inherits BusinessObject
'--- begin attributes
'--- end attributes

	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Constructors"
	''' <summary>
	''' Represents a specific version of a MembershipDirSetupResult.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDirSetupResult.
	''' </summary>
	''' <param name="Container"></param>
	Public Sub New(ByVal Container As BusinessObjectCollection)
		' Forwards Nothing as the row, which matches the Container, Row overload called with no
		' DataRow.
		MyBase.New(Container, Nothing)
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDirSetupResult.
	''' </summary>
	''' <param name="Container"></param>
	''' <param name="Row"></param>
	Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
		' Passes Row through as given, so the mapping from DataRow columns to the properties below
		' happens entirely in the base.
		MyBase.New(Container, Row)
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDirSetupResult.
	''' </summary>
	''' <param name="Schema"></param>
	Public Sub New(ByVal Schema As Schema)
		' Builds the object from a Schema alone, with no container.
		MyBase.New(Schema)
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDirSetupResult.
	''' </summary>
	''' <param name="info"></param>
	''' <param name="context"></param>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub
#End Region

	''' <summary>
	''' Reports MembershipDirSetupResults as the collection type expected to hold this item.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType As Type
		Get
			Return GetType(MembershipDirSetupResults)
		End Get
	End Property

	Protected Overrides Sub AddTransientPropertiesForSerialization()
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization()
	End Sub

	Protected Overrides Sub DeserializeTransientProperties()
		' Like AddTransientPropertiesForSerialization above, this adds a debug log line and
		' otherwise behaves exactly like the base.
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
		MyBase.DeserializeTransientProperties()
	End Sub


#Region "Mapped Properties"
	<Bindable(True)>
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			Return CStr(Getter("AddedBy"))
		End Get
	End Property

	<Bindable(True)>
	Public Overridable ReadOnly Property AddedOn() As Date
		Get
			' CDate turns Nothing into the default Date value and parses a string using the
			' current culture, so a textual date can read differently across locales.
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

	<Bindable(True)>
	Public Overridable Property ColumnCaption() As String
		Get
			' If Getter returns Nothing, CStr passes it through, so callers can receive Nothing
			' rather than an empty string.
			Return CStr(Getter("ColumnCaption"))
		End Get
		Set(value As String)
			Setter("ColumnCaption", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property ColumnName() As String
		Get
			Return CStr(Getter("ColumnName"))
		End Get
		Set(value As String)
			Setter("ColumnName", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable ReadOnly Property ConcurrencyId() As String
		Get
			' ConcurrencyId is a read-only String here, so it can be read but not assigned through
			' this class.
			Return CStr(Getter("ConcurrencyId"))
		End Get
	End Property

	<Bindable(True)>
	Public Overridable Property DisplayInResultsFlag() As Boolean
		Get
			' A Nothing value reads as False, and a non-Boolean value goes through CBool
			' conversion, so a stored 0 reads as False and any other number reads as True.
			Return CBool(Getter("DisplayInResultsFlag"))
		End Get
		Set(value As Boolean)
			Setter("DisplayInResultsFlag", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property IncludeInQueryStringFlag() As Boolean
		Get
			Return CBool(Getter("IncludeInQueryStringFlag"))
		End Get
		Set(value As Boolean)
			Setter("IncludeInQueryStringFlag", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property MembershipDirSetupId() As Long
		Get
			Return CLng(Getter("MembershipDirSetupId"))
		End Get
		Set(value As Long)
			Setter("MembershipDirSetupId", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property MembershipDirSetupResultId() As Long
		Get
			' This id and MembershipDirSetupId are both read with CLng under separate keys, so
			' setting one never touches the other.
			Return CLng(Getter("MembershipDirSetupResultId"))
		End Get
		Set(value As Long)
			Setter("MembershipDirSetupResultId", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property QueryStringParameterName() As String
		Get
			Return CStr(Getter("QueryStringParameterName"))
		End Get
		Set(value As String)
			Setter("QueryStringParameterName", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property SortOrder() As Integer
		Get
			Return CInt(Getter("SortOrder"))
		End Get
		Set(value As Integer)
			Setter("SortOrder", value)
		End Set
	End Property
#End Region

#Region "Property Descriptors"
	''' <summary>
	''' Resolves the API type for MembershipDirSetupResult, collects its Bindable(True) properties
	''' and orders them by the name list.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		' This had to be added because new BO's and properties are not yet part of the assembly served up.
		Dim propertyNames As String() = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ColumnCaption", "ColumnName", "ConcurrencyId", "DisplayInResultsFlag", "IncludeInQueryStringFlag", "MembershipDirSetupId", "MembershipDirSetupResultId", "QueryStringParameterName", "SortOrder", Nothing}
		Dim attributes As Attribute() = {New BindableAttribute(True)}

		Dim propsCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MembershipDirSetupResult)), attributes)
		' The thirteen names cover every mapped property, in the same alphabetical order as their
		' declarations.
		Return propsCollection.Sort(propertyNames)
	End Function
#End Region
End Class
End Namespace
