' Wraps one row of report detail data, with each property reading or writing a named field through
' the inherited Getter and Setter and converting it with CType. FavoritesReportId, AddedBy,
' AddedOn and ConcurrencyId have no setter, so callers can only read them. ContainerType ties the
' object to ReportingUserOnlineReportDetails. PropertyDescriptors exposes every Bindable property
' in declaration order for data binding.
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
	<System.ComponentModel.Description("Reporting User Online Report Detail")> _
Public Class ReportingUserOnlineReportDetail
	Inherits BusinessObject

	'/////////////////////////////////////////////////////////////////////////
	'
	'   Generated code Class for ReportingUserOnlineReportDetail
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
		' Supplies Nothing for the row, so the object belongs to Container but starts without a
		' DataRow.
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
		' Hands the whole SerializationInfo to BusinessObject; this class reads nothing back
		' itself.
		MyBase.New(info, context)
	End Sub

	' Overrides BusinessObject.ContainerType 
	Public Overrides ReadOnly Property ContainerType As System.Type
		Get
			Return GetType(ReportingUserOnlineReportDetails)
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
		MyBase.DeserializeTransientProperties() 
	End Sub

	''' <summary>
	''' Has no setter, unlike the writable FavoritesReportId in the persona security views, so
	''' values reach it only through the base's stored data.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property [FavoritesReportId] As Integer 
		Get
			Return CType(Me.Getter("FavoritesReportId"), Integer)
		End Get
	End Property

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
	Public Overridable ReadOnly Property [AddedBy] As String 
		Get
			Return CType(Me.Getter("AddedBy"), String)
		End Get
	End Property

	''' <summary>
	''' If Getter returns Nothing, CType gives the default Date value instead of throwing.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property [AddedOn] As Date 
		Get
			Return CType(Me.Getter("AddedOn"), Date)
		End Get
	End Property

	''' <summary>
	''' Read-only Long; the key must stay exactly "ConcurrencyId" to match both Getter and the sort
	''' list.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property [ConcurrencyId] As Long 
		Get
			Return CType(Me.Getter("ConcurrencyId"), Long)
		End Get
	End Property


	''' <summary>
	''' Picks up only properties carrying BindableAttribute(True) on the type that
	''' App.GetAPITypeForInterface returns for this class.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim sortList(7) As String
		Dim attributes(0) As System.Attribute
		' The seven names follow declaration order, so bound columns appear as the properties are
		' declared.
		sortList(0) = "FavoritesReportId"
		sortList(1) = "OnlineReportMasterId"
		sortList(2) = "ParameterName"
		sortList(3) = "ParameterValue"
		sortList(4) = "AddedBy"
		sortList(5) = "AddedOn"
		sortList(6) = "ConcurrencyId"
		attributes(0) = New System.ComponentModel.BindableAttribute(True)
		PropertyDescriptors = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ReportingUserOnlineReportDetail)), attributes)
		' Sort returns a reordered copy; names absent from sortList would follow alphabetically.
		Return PropertyDescriptors.Sort(sortList)
	End Function

End Class
End Namespace
