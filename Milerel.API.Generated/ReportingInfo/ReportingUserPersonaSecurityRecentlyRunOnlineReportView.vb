' Wraps one row of a recently run report view for a user, carrying the same fourteen fields as the
' persona security view: master fields, favorite details, parameters and organization ids. Each
' property reads or writes a named field through the inherited Getter and Setter, with CType
' converting the stored Object. ContainerType links it to
' ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList. PropertyDescriptors returns the
' Bindable properties in declaration order. Unlike the persona security view, it declares no
' report operations.
Imports System.Data
Imports System.Data.SqlClient
Imports Milerel.API.Generated.ReportingInfo
Imports Milerel.API

Imports System.ComponentModel	
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ReportingInfo
	''' <summary>
	''' Serializable pairs with the SerializationInfo constructor below.
	''' </summary>
	<Serializable()> _
	<System.ComponentModel.Description("Reporting User Persona Security Recently Run Online Report View")> _
Public Class ReportingUserPersonaSecurityRecentlyRunOnlineReportView
	Inherits BusinessObject

	'/////////////////////////////////////////////////////////////////////////
	'
	'   Generated code Class for ReportingUserPersonaSecurityRecentlyRunOnlineReportView
	'
	'   To customize, override this class in Customization_Library
	'   and implement your business logic there.
	'   Implement in this class only if you intend your code to be of a Framework nature.
	'
	'/////////////////////////////////////////////////////////////////////////
	
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	public Sub New()
	End Sub

	public Sub New(ByVal Container As BusinessObjectCollection)
		' Nothing is passed as the row, so there is no DataRow behind the object at first.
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
			' Returns the list type as a Type object, without creating a list.
			Return GetType(ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList)
		End Get
	End Property	

	' Add transient properties here. These will be serialized.
	Protected Overrides Sub AddTransientPropertiesForSerialization()
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization() 
	End Sub

	' Deserialize transient properties here
	Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
		' Logs, then must reach the base so its transient values are restored.
		MyBase.DeserializeTransientProperties() 
	End Sub

	''' <summary>
	''' Each property passes its own name as the key, and the getter casts the returned Object with
	''' CType.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property [OnlineReportMasterId] As Integer 
		Get
			Return CType(Me.Getter("OnlineReportMasterId"), Integer)
		End Get
		Set (value As Integer) 
			Me.Setter("OnlineReportMasterId", Value)
		End Set
	End Property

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
	Public Overridable Property [ReportHelptext] As String 
		Get
			Return CType(Me.Getter("ReportHelptext"), String)
		End Get
		Set (value As String) 
			Me.Setter("ReportHelptext", Value)
		End Set
	End Property

	<Bindable(true)> _
	Public Overridable Property [ReportTitle] As String 
		Get
			Return CType(Me.Getter("ReportTitle"), String)
		End Get
		Set (value As String) 
			Me.Setter("ReportTitle", Value)
		End Set
	End Property

	<Bindable(true)> _
	Public Overridable Property [FavoriteFlag] As Boolean 
		Get
			Return CType(Me.Getter("FavoriteFlag"), Boolean)
		End Get
		Set (value As Boolean) 
			Me.Setter("FavoriteFlag", Value)
		End Set
	End Property

	''' <summary>
	''' The key is spelled "Userid"; the same spelling is needed in sortList for ordering to find
	''' it.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property [Userid] As String 
		Get
			Return CType(Me.Getter("Userid"), String)
		End Get
		Set (value As String) 
			Me.Setter("Userid", Value)
		End Set
	End Property

	''' <summary>
	''' Settable here, whereas ReportingUserOnlineReportDetail exposes this key as read-only.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property [FavoritesReportId] As Integer 
		Get
			Return CType(Me.Getter("FavoritesReportId"), Integer)
		End Get
		Set (value As Integer) 
			Me.Setter("FavoritesReportId", Value)
		End Set
	End Property

	<Bindable(true)> _
	Public Overridable Property [ParameterName] As String 
		Get
			Return CType(Me.Getter("ParameterName"), String)
		End Get
		Set (value As String) 
			Me.Setter("ParameterName", Value)
		End Set
	End Property

	<Bindable(true)> _
	Public Overridable Property [ParameterValue] As String 
		Get
			Return CType(Me.Getter("ParameterValue"), String)
		End Get
		Set (value As String) 
			Me.Setter("ParameterValue", Value)
		End Set
	End Property

	<Bindable(true)> _
	Public Overridable Property [OrganizationId] As String 
		Get
			Return CType(Me.Getter("OrganizationId"), String)
		End Get
		Set (value As String) 
			Me.Setter("OrganizationId", Value)
		End Set
	End Property

	<Bindable(true)> _
	Public Overridable Property [OrganizationUnitId] As String 
		Get
			Return CType(Me.Getter("OrganizationUnitId"), String)
		End Get
		Set (value As String) 
			Me.Setter("OrganizationUnitId", Value)
		End Set
	End Property

	''' <summary>
	''' If Getter returns Nothing, CType gives False.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property [AdvancedParamFlag] As Boolean 
		Get
			Return CType(Me.Getter("AdvancedParamFlag"), Boolean)
		End Get
		Set (value As Boolean) 
			Me.Setter("AdvancedParamFlag", Value)
		End Set
	End Property

	<Bindable(true)> _
	Public Overridable Property [ParamCaption] As String 
		Get
			Return CType(Me.Getter("ParamCaption"), String)
		End Get
		Set (value As String) 
			Me.Setter("ParamCaption", Value)
		End Set
	End Property

	''' <summary>
	''' Nothing from Getter becomes 0 through CType.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property [DisplayOrder] As Integer 
		Get
			Return CType(Me.Getter("DisplayOrder"), Integer)
		End Get
		Set (value As Integer) 
			Me.Setter("DisplayOrder", Value)
		End Set
	End Property


	''' <summary>
	''' Shadows hides the base shared function when called through this class; only
	''' BindableAttribute(True) properties are returned.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim sortList(14) As String
		Dim attributes(0) As System.Attribute
		' The fourteen names match the persona security view's order, so both views bind columns
		' the same way.
		sortList(0) = "OnlineReportMasterId"
		sortList(1) = "ReportId"
		sortList(2) = "ReportHelptext"
		sortList(3) = "ReportTitle"
		sortList(4) = "FavoriteFlag"
		sortList(5) = "Userid"
		sortList(6) = "FavoritesReportId"
		sortList(7) = "ParameterName"
		sortList(8) = "ParameterValue"
		sortList(9) = "OrganizationId"
		sortList(10) = "OrganizationUnitId"
		sortList(11) = "AdvancedParamFlag"
		sortList(12) = "ParamCaption"
		sortList(13) = "DisplayOrder"
		attributes(0) = New System.ComponentModel.BindableAttribute(True)
		' Descriptors come from the type App.GetAPITypeForInterface returns for this class.
		PropertyDescriptors = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ReportingUserPersonaSecurityRecentlyRunOnlineReportView)), attributes)
		' Sort returns a reordered copy with unlisted descriptors after these names
		' alphabetically.
		Return PropertyDescriptors.Sort(sortList)
	End Function

End Class
End Namespace
