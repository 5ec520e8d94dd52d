' Represents one search field of a membership directory setup as a serializable BusinessObject.
' Its eighteen mapped properties each read a named value through the inherited Getter, convert it
' with CStr, CDate, CBool, CInt or CLng, and, when writable, store the new value through Setter
' under the same name. Construction, container binding and transient-property handling all defer
' to the base, with only a debug log added. PropertyDescriptors gathers the Bindable properties of
' the API type resolved for this class and orders them by a fixed name list.
Imports Milerel.API.Core
Imports Milerel.API.Requests
Imports Milerel.API.Business.Requests
Imports Milerel.API.Core.Requests
Imports System.ComponentModel
Imports Milerel.Logging

Namespace MembershipInfo  '- Define namespace
''' <summary>
''' Membership Dir Setup Search
''' </summary>
<Serializable(),Description("Membership Dir Setup Search")>
Public Class MembershipDirSetupSearch 
	Inherits BusinessObject
'--- begin attributes
'--- end attributes

	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Constructors"
	''' <summary>
	''' Represents a specific version of a MembershipDirSetupSearch.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDirSetupSearch.
	''' </summary>
	''' <param name="Container"></param>
	Public Sub New(ByVal Container As BusinessObjectCollection)
		' Uses Nothing for the row, so this matches the Container, Row overload called without
		' data.
		MyBase.New(Container, Nothing)
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDirSetupSearch.
	''' </summary>
	''' <param name="Container"></param>
	''' <param name="Row"></param>
	Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
		MyBase.New(Container, Row)
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDirSetupSearch.
	''' </summary>
	''' <param name="Schema"></param>
	Public Sub New(ByVal Schema As Schema)
		' Starts from a Schema only, with no container attached.
		MyBase.New(Schema)
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDirSetupSearch.
	''' </summary>
	''' <param name="info"></param>
	''' <param name="context"></param>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		' The runtime uses this overload when deserializing; all restoring is done by the base.
		MyBase.New(info, context)
	End Sub
#End Region

	Public Overrides ReadOnly Property ContainerType As Type
		Get
			' Reports MembershipDirSetupSearches as the collection type for this item.
			Return GetType(MembershipDirSetupSearches)
		End Get
	End Property

	Protected Overrides Sub AddTransientPropertiesForSerialization()
		' Adds only a debug log line before the base runs, so serialization behavior is the base's
		' alone.
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization()
	End Sub

	Protected Overrides Sub DeserializeTransientProperties()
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
			' CDate gives the default Date value for Nothing, and raises InvalidCastException for
			' a value it cannot convert.
			Return CDate(Getter("AddedOn"))
		End Get
	End Property

	<Bindable(True)>
	Public Overridable Property AdvancedFilterFlag() As Boolean
		Get
			' A stored 0 reads as False and any other number reads as True, following CBool.
			Return CBool(Getter("AdvancedFilterFlag"))
		End Get
		Set(value As Boolean)
			Setter("AdvancedFilterFlag", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property AllowMultipleSelections() As Boolean
		Get
			' Unlike the properties ending in Flag, this Boolean has no Flag suffix, but it is
			' read and written the same way.
			Return CBool(Getter("AllowMultipleSelections"))
		End Get
		Set(value As Boolean)
			Setter("AllowMultipleSelections", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property CaptionText() As String
		Get
			Return CStr(Getter("CaptionText"))
		End Get
		Set(value As String)
			Setter("CaptionText", value)
		End Set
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
	Public Overridable ReadOnly Property ConcurrencyId() As String
		Get
			Return CStr(Getter("ConcurrencyId"))
		End Get
	End Property

	<Bindable(True)>
	Public Overridable Property DataSourceText() As String
		Get
			' DataSourceText and DataSource, declared at the end, use separate keys, so writing
			' one leaves the other unchanged.
			Return CStr(Getter("DataSourceText"))
		End Get
		Set(value As String)
			Setter("DataSourceText", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property DisplayByDefault() As Integer
		Get
			' This value is an Integer read with CInt, not a Boolean. A stored True would read as
			' -1 and False as 0, and fractions round to the nearest even integer.
			Return CInt(Getter("DisplayByDefault"))
		End Get
		Set(value As Integer)
			Setter("DisplayByDefault", value)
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
	Public Overridable Property MembershipDirSetupSearchId() As Long
		Get
			Return CLng(Getter("MembershipDirSetupSearchId"))
		End Get
		Set(value As Long)
			Setter("MembershipDirSetupSearchId", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property ParameterName() As String
		Get
			' CStr passes Nothing through, so an unset parameter name may read as Nothing rather
			' than an empty string.
			Return CStr(Getter("ParameterName"))
		End Get
		Set(value As String)
			Setter("ParameterName", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property PrefilterFlag() As Boolean
		Get
			Return CBool(Getter("PrefilterFlag"))
		End Get
		Set(value As Boolean)
			Setter("PrefilterFlag", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property PrefilterQueryString() As String
		Get
			' PrefilterFlag, PrefilterQueryString and PrefilterValue are stored under separate
			' keys, and nothing here keeps them consistent with each other.
			Return CStr(Getter("PrefilterQueryString"))
		End Get
		Set(value As String)
			Setter("PrefilterQueryString", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property PrefilterValue() As String
		Get
			Return CStr(Getter("PrefilterValue"))
		End Get
		Set(value As String)
			Setter("PrefilterValue", value)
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

	<Bindable(True)>
	Public Overridable Property DataSource() As String
		Get
			' Declared last, but the name list in PropertyDescriptors places it between
			' ConcurrencyId and DataSourceText.
			Return CStr(Getter("DataSource"))
		End Get
		Set(value As String)
			Setter("DataSource", value)
		End Set
	End Property
#End Region

#Region "Property Descriptors"
	''' <summary>
	''' Returns descriptors taken from the type App maps this class to, not from
	''' MembershipDirSetupSearch itself.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		' This had to be added because new BO's and properties are not yet part of the assembly served up.
		Dim propertyNames As String() = {"AddedBy", "AddedOn", "AdvancedFilterFlag", "AllowMultipleSelections", "CaptionText", "ChangedBy", "ChangedOn", "ConcurrencyId", "DataSource", "DataSourceText", "DisplayByDefault", "MembershipDirSetupId", "MembershipDirSetupSearchId", "ParameterName", "PrefilterFlag", "PrefilterQueryString", "PrefilterValue", "SortOrder", Nothing}
		' The descriptor request is limited to properties marked Bindable(True), which every
		' mapped property here carries.
		Dim attributes As Attribute() = {New BindableAttribute(True)}

		Dim propsCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MembershipDirSetupSearch)), attributes)
		' The order comes from propertyNames, not from declaration order. All eighteen properties
		' are named alphabetically, so DataSource appears before DataSourceText even though it is
		' declared last.
		Return propsCollection.Sort(propertyNames)
	End Function
#End Region
End Class
End Namespace
