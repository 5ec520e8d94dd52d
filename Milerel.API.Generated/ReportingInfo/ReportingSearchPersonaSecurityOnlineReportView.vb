' Wraps one row of a report search view as a business object, with each public property reading or
' writing a named field through the inherited Getter and Setter. CType then converts the stored
' Object to the declared type. ContainerType links it to
' ReportingSearchPersonaSecurityOnlineReportViewList. It can be built empty, from a container and
' row, from a Schema, or from serialized data. The shared PropertyDescriptors function returns the
' Bindable properties in a fixed order.
Imports System.Data
Imports System.Data.SqlClient
Imports Milerel.API.Generated.ReportingInfo
Imports Milerel.API

Imports System.ComponentModel	
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ReportingInfo
	<Serializable()> _
	<System.ComponentModel.Description("Reporting Search Persona Security Online Report View")> _
Public Class ReportingSearchPersonaSecurityOnlineReportView
	Inherits BusinessObject

	'/////////////////////////////////////////////////////////////////////////
	'
	'   Generated code Class for ReportingSearchPersonaSecurityOnlineReportView
	'
	'   To customize, override this class in Customization_Library
	'   and implement your business logic there.
	'   Implement in this class only if you intend your code to be of a Framework nature.
	'
	'/////////////////////////////////////////////////////////////////////////
	
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	public Sub New()
	End Sub

	''' <summary>
	''' Passes Nothing as the row, so the object joins Container with no DataRow behind it yet.
	''' </summary>
	public Sub New(ByVal Container As BusinessObjectCollection)
		MyBase.New(Container, Nothing)
	End Sub

	public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
		MyBase.New(Container, Row)
	End Sub

	public Sub New(ByVal Schema As Schema)
		MyBase.New(Schema)
	End Sub

	'Deserialiation Constructor.
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	' Overrides BusinessObject.ContainerType 
	Public Overrides ReadOnly Property ContainerType As System.Type
		Get
			Return GetType(ReportingSearchPersonaSecurityOnlineReportViewList)
		End Get
	End Property	

	' Add transient properties here. These will be serialized.
	Protected Overrides Sub AddTransientPropertiesForSerialization()
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		' Logs, then defers to the base; without the MyBase call, BusinessObject's own transient
		' handling would be skipped.
		MyBase.AddTransientPropertiesForSerialization() 
	End Sub

	' Deserialize transient properties here
	Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
		MyBase.DeserializeTransientProperties() 
	End Sub

	''' <summary>
	''' Each property follows this pattern: the string key names the stored field for both Getter
	''' and Setter, so a misspelled key still compiles because it is only a string.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property [ReportId] As String 
		Get
			Return CType(Me.Getter("ReportId"), String)
		End Get
		Set (value As String) 
			Me.Setter("ReportId", Value)
		End Set
	End Property

	<Bindable(true)> _
	Public Overridable Property [Description] As String 
		Get
			Return CType(Me.Getter("Description"), String)
		End Get
		Set (value As String) 
			Me.Setter("Description", Value)
		End Set
	End Property

	''' <summary>
	''' If Getter returns Nothing, CType yields False, so an unset flag reads as False rather than
	''' throwing.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property [ActiveFlag] As Boolean 
		Get
			Return CType(Me.Getter("ActiveFlag"), Boolean)
		End Get
		Set (value As Boolean) 
			Me.Setter("ActiveFlag", Value)
		End Set
	End Property

	<Bindable(true)> _
	Public Overridable Property [HelpText] As String 
		Get
			Return CType(Me.Getter("HelpText"), String)
		End Get
		Set (value As String) 
			Me.Setter("HelpText", Value)
		End Set
	End Property

	<Bindable(true)> _
	Public Overridable Property [UserId] As String 
		Get
			Return CType(Me.Getter("UserId"), String)
		End Get
		Set (value As String) 
			Me.Setter("UserId", Value)
		End Set
	End Property

	<Bindable(true)> _
	Public Overridable Property [ReportCategoryCode] As String 
		Get
			Return CType(Me.Getter("ReportCategoryCode"), String)
		End Get
		Set (value As String) 
			Me.Setter("ReportCategoryCode", Value)
		End Set
	End Property


	''' <summary>
	''' Shadows hides the base shared function of the same name, so the result depends on calling it
	''' through this class. Only properties marked BindableAttribute(True) are returned.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim sortList(6) As String
		Dim attributes(0) As System.Attribute
		' The order here differs from declaration order: ReportCategoryCode, declared sixth, is
		' placed third, right after Description.
		sortList(0) = "ReportId"
		sortList(1) = "Description"
		sortList(2) = "ReportCategoryCode"
		sortList(3) = "ActiveFlag"
		sortList(4) = "HelpText"
		sortList(5) = "UserId"
		attributes(0) = New System.ComponentModel.BindableAttribute(True)
		PropertyDescriptors = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ReportingSearchPersonaSecurityOnlineReportView)), attributes)
		' Sort returns a new collection with the listed names first in this order and any other
		' descriptors after them alphabetically.
		Return PropertyDescriptors.Sort(sortList)
	End Function

End Class
End Namespace
