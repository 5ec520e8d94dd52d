' Wraps one row of a per-user persona security report view: master fields, a favorite flag and
' parameter details such as name, value, caption and advanced flag. Each property reads or writes
' a named field through the inherited Getter and Setter and converts it with CType. ContainerType
' ties it to ReportingUserPersonaSecurityOnlineReportViewList. PropertyDescriptors lists the
' fourteen Bindable properties in declaration order. DeleteReport, MoveUp and MoveDown always
' throw here and work only when a subclass overrides them.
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
	''' Serializable works together with the SerializationInfo constructor and the two transient
	''' overrides for .NET serialization.
	''' </summary>
	<Serializable()> _
	<System.ComponentModel.Description("Reporting User Persona Security Online Report View")> _
Public Class ReportingUserPersonaSecurityOnlineReportView
	Inherits BusinessObject

	'/////////////////////////////////////////////////////////////////////////
	'
	'   Generated code Class for ReportingUserPersonaSecurityOnlineReportView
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
		MyBase.New(Container, Nothing)
	End Sub

	public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
		' Attaches both the container and the DataRow that the getters read from.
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
			Return GetType(ReportingUserPersonaSecurityOnlineReportViewList)
		End Get
	End Property	

	' Add transient properties here. These will be serialized.
	Protected Overrides Sub AddTransientPropertiesForSerialization()
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		' Logs, then calls the base so its transient values are still added.
		MyBase.AddTransientPropertiesForSerialization() 
	End Sub

	' Deserialize transient properties here
	Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
		MyBase.DeserializeTransientProperties() 
	End Sub

	''' <summary>
	''' Writable here, unlike the read-only OnlineReportMasterId in ReportingUserOnlineReportMaster.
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
	''' The key "Userid" must match this exact spelling in both Getter and Setter and in sortList.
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
	''' Settable in this view, while ReportingUserOnlineReportDetail exposes the same key as
	''' read-only.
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
	''' An unset value returned as Nothing reads as False.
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
	''' An unset value returned as Nothing converts to 0.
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
	''' Shadows hides the base shared function for callers naming this class. Only properties
	''' carrying BindableAttribute(True) are included.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim sortList(14) As String
		Dim attributes(0) As System.Attribute
		' Fourteen names, from OnlineReportMasterId at index 0 to DisplayOrder at index 13, in
		' declaration order.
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
		PropertyDescriptors = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ReportingUserPersonaSecurityOnlineReportView)), attributes)
		' Sort returns a new collection with these names first and any other descriptors after
		' them alphabetically.
		Return PropertyDescriptors.Sort(sortList)
	End Function

	''' <summary>
	''' Always throws NotImplementedException, so any call fails unless a derived class overrides
	''' it.
	''' </summary>
	Public Overridable Sub DeleteReport()
		Throw New NotImplementedException(" DeleteReport is not implemeted in the generated layer.  Please use the base layer method.")
	End Sub

	''' <summary>
	''' Always throws; it is Overridable so a subclass can supply the behaviour.
	''' </summary>
	Public Overridable Sub MoveDown()
		Throw New NotImplementedException(" MoveDown is not implemeted in the generated layer.  Please use the base layer method.")
	End Sub

	''' <summary>
	''' Throws in every call here, like MoveDown.
	''' </summary>
	Public Overridable Sub MoveUp()
		Throw New NotImplementedException(" MoveUp is not implemeted in the generated layer.  Please use the base layer method.")
	End Sub

End Class
End Namespace
