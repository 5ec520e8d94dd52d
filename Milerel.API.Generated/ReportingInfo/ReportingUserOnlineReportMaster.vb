' Wraps one row of report master data, with each property reading or writing a named field through
' the inherited Getter and Setter and converting it with CType. OnlineReportMasterId, AddedBy,
' AddedOn and ConcurrencyId have no setter, while the title, help text, favorite flag, user and
' display order can be set. ContainerType points to ReportingUserOnlineReportMasters.
' PropertyDescriptors returns the Bindable properties in declaration order.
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
	<System.ComponentModel.Description("Reporting User Online Report Master")> _
Public Class ReportingUserOnlineReportMaster
	Inherits BusinessObject

	'/////////////////////////////////////////////////////////////////////////
	'
	'   Generated code Class for ReportingUserOnlineReportMaster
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
		' Attaches both the container and the DataRow the property getters will read from.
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
			' Returns the collection type as a Type object; nothing is created here.
			Return GetType(ReportingUserOnlineReportMasters)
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
	''' Has no setter, so code using this class can read the id but cannot assign it through the
	''' property.
	''' </summary>
	<Bindable(true)> _
	Public Overridable ReadOnly Property [OnlineReportMasterId] As Integer 
		Get
			Return CType(Me.Getter("OnlineReportMasterId"), Integer)
		End Get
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

	''' <summary>
	''' An unset value returned as Nothing converts to False through CType.
	''' </summary>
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
	''' The key is spelled "Userid", and it must match exactly in Getter, Setter and sortList, since
	''' each is looked up by string.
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
	''' Nothing from Getter converts to 0, so an unset order cannot be told apart from an explicit 0
	''' here.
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

	<Bindable(true)> _
	Public Overridable ReadOnly Property [AddedBy] As String 
		Get
			Return CType(Me.Getter("AddedBy"), String)
		End Get
	End Property

	<Bindable(true)> _
	Public Overridable ReadOnly Property [AddedOn] As Date 
		Get
			Return CType(Me.Getter("AddedOn"), Date)
		End Get
	End Property

	<Bindable(true)> _
	Public Overridable ReadOnly Property [ConcurrencyId] As Long 
		Get
			Return CType(Me.Getter("ConcurrencyId"), Long)
		End Get
	End Property


	''' <summary>
	''' Shadows replaces the base shared function for callers naming this class; only
	''' BindableAttribute(True) properties are collected.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim sortList(10) As String
		Dim attributes(0) As System.Attribute
		' Ten names in declaration order, from OnlineReportMasterId first to ConcurrencyId last.
		sortList(0) = "OnlineReportMasterId"
		sortList(1) = "ReportId"
		sortList(2) = "ReportHelptext"
		sortList(3) = "ReportTitle"
		sortList(4) = "FavoriteFlag"
		sortList(5) = "Userid"
		sortList(6) = "DisplayOrder"
		sortList(7) = "AddedBy"
		sortList(8) = "AddedOn"
		sortList(9) = "ConcurrencyId"
		attributes(0) = New System.ComponentModel.BindableAttribute(True)
		PropertyDescriptors = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ReportingUserOnlineReportMaster)), attributes)
		' PropertyDescriptorCollection.Sort returns a new collection with these names first in
		' this order and any unlisted descriptors after them alphabetically.
		Return PropertyDescriptors.Sort(sortList)
	End Function

End Class
End Namespace
