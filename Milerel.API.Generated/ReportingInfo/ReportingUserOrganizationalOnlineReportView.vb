' Wraps one row of an organizational report view, with each property reading or writing a named
' field through the inherited Getter and Setter and converting it with CType. Every property here
' has a setter, including the organization, unit and user ids. ContainerType points to
' ReportingUserOrganizationalOnlineReportViewList. PropertyDescriptors orders the Bindable
' properties for data binding.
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
	<System.ComponentModel.Description("Reporting User Organizational Online Report View")> _
Public Class ReportingUserOrganizationalOnlineReportView
	Inherits BusinessObject

	'/////////////////////////////////////////////////////////////////////////
	'
	'   Generated code Class for ReportingUserOrganizationalOnlineReportView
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
		' The row is Nothing, so the object joins Container without a DataRow.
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
			' Returns the list type this object belongs to, as a Type rather than an instance.
			Return GetType(ReportingUserOrganizationalOnlineReportViewList)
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
		' Logs, then must still call the base so BusinessObject restores its own transient values.
		MyBase.DeserializeTransientProperties() 
	End Sub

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
	Public Overridable Property [ReportDescription] As String 
		Get
			Return CType(Me.Getter("ReportDescription"), String)
		End Get
		Set (value As String) 
			Me.Setter("ReportDescription", Value)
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

	''' <summary>
	''' When Getter returns Nothing, CType yields False.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property [IsOrganizationLevelReportFlag] As Boolean 
		Get
			Return CType(Me.Getter("IsOrganizationLevelReportFlag"), Boolean)
		End Get
		Set (value As Boolean) 
			Me.Setter("IsOrganizationLevelReportFlag", Value)
		End Set
	End Property

	''' <summary>
	''' OrganizationId and OrganizationUnitId are both plain strings, each stored under its own key.
	''' </summary>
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
	''' Spelled "UserId" here, while the master and persona views use "Userid"; each class must keep
	''' its own spelling in both the key and sortList.
	''' </summary>
	<Bindable(true)> _
	Public Overridable Property [UserId] As String 
		Get
			Return CType(Me.Getter("UserId"), String)
		End Get
		Set (value As String) 
			Me.Setter("UserId", Value)
		End Set
	End Property


	''' <summary>
	''' Collects only properties marked BindableAttribute(True), so removing Bindable from one drops
	''' it from the result.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim sortList(7) As String
		Dim attributes(0) As System.Attribute
		sortList(0) = "ReportId"
		sortList(1) = "ReportDescription"
		sortList(2) = "ReportHelptext"
		sortList(3) = "IsOrganizationLevelReportFlag"
		sortList(4) = "OrganizationId"
		sortList(5) = "OrganizationUnitId"
		sortList(6) = "UserId"
		attributes(0) = New System.ComponentModel.BindableAttribute(True)
		' Reflects over the type App.GetAPITypeForInterface returns for this class, filtered by
		' the single Bindable attribute.
		PropertyDescriptors = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ReportingUserOrganizationalOnlineReportView)), attributes)
		' Sort places the seven listed names first in the order given, and the base collection is
		' left unsorted.
		Return PropertyDescriptors.Sort(sortList)
	End Function

End Class
End Namespace
