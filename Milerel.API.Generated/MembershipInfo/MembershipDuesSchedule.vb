' Models a membership dues schedule as a serializable BusinessObject. Its scalar properties are
' read by name through the inherited Getter and converted to the declared type, and writable ones
' go back through Setter. A read-only Details property exposes the child detail entries as a
' MembershipDuesScheduleDetails collection. Construction and transient-property handling defer to
' the base, with debug logging only. PropertyDescriptors orders the Bindable properties by a name
' list that covers the scalar properties.
Imports Milerel.API.Core
Imports Milerel.API.Requests
Imports Milerel.API.Business.Requests
Imports Milerel.API.Core.Requests
Imports System.ComponentModel
Imports Milerel.Logging
Imports System.Collections.Generic

Namespace MembershipInfo  '- Define namespace
''' <summary>
''' Membership Dues Schedule
''' </summary>
<Serializable(),Description("Membership Dues Schedule")>
Public Class MembershipDuesSchedule 
	Inherits BusinessObject
'--- begin attributes
'--- end attributes

	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Constructors"
	''' <summary>
	''' Represents a specific version of a MembershipDuesSchedule.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDuesSchedule.
	''' </summary>
	''' <param name="Container"></param>
	Public Sub New(ByVal Container As BusinessObjectCollection)
		' Calls the base with Nothing for the row, which matches the Container, Row overload
		' called without a DataRow.
		MyBase.New(Container, Nothing)
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDuesSchedule.
	''' </summary>
	''' <param name="Container"></param>
	''' <param name="Row"></param>
	Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
		' Hands the container and DataRow to the base, which fills the properties below.
		MyBase.New(Container, Row)
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDuesSchedule.
	''' </summary>
	''' <param name="Schema"></param>
	Public Sub New(ByVal Schema As Schema)
		MyBase.New(Schema)
	End Sub

	''' <summary>
	''' Represents a specific version of a MembershipDuesSchedule.
	''' </summary>
	''' <param name="info"></param>
	''' <param name="context"></param>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		' Runtime deserialization enters here; info and context reach the base unchanged.
		MyBase.New(info, context)
	End Sub
#End Region

	Public Overrides ReadOnly Property ContainerType As Type
		Get
			' Reports MembershipDuesSchedules as the collection type expected to contain this
			' item.
			Return GetType(MembershipDuesSchedules)
		End Get
	End Property

	Protected Overrides Sub AddTransientPropertiesForSerialization()
		' Adds only a debug log line; the base call carries out the actual work.
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization()
	End Sub

	Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
		MyBase.DeserializeTransientProperties()
	End Sub


#Region "Mapped Properties"
	<Bindable(True)>
	Public Overridable Property ActiveFlag() As Boolean
		Get
			' CBool reads Nothing as False, so ActiveFlag is False whenever Getter returns
			' Nothing.
			Return CBool(Getter("ActiveFlag"))
		End Get
		Set(value As Boolean)
			Setter("ActiveFlag", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			Return CStr(Getter("AddedBy"))
		End Get
	End Property

	<Bindable(True)>
	Public Overridable ReadOnly Property AddedOn() As Date
		Get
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
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			' ConcurrencyId is a Long read with CLng in this class, so a Nothing value reads as 0
			' and a non-numeric string raises InvalidCastException.
			Return CLng(Getter("ConcurrencyId"))
		End Get
	End Property

	<Bindable(True)>
	Public Overridable Property DefaultAssociatesAllowed() As Integer
		Get
			' Read with CInt, so a value outside Integer range raises OverflowException and a
			' fraction such as 1.5 rounds to 2.
			Return CInt(Getter("DefaultAssociatesAllowed"))
		End Get
		Set(value As Integer)
			Setter("DefaultAssociatesAllowed", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property Description() As String
		Get
			Return CStr(Getter("Description"))
		End Get
		Set(value As String)
			Setter("Description", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property LimitAssociatesFlag() As Boolean
		Get
			Return CBool(Getter("LimitAssociatesFlag"))
		End Get
		Set(value As Boolean)
			Setter("LimitAssociatesFlag", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property OrganizationId() As String
		Get
			' OrganizationId, OrganizationUnitId and ScheduleId are Strings, not Longs, so no
			' numeric conversion happens and Nothing passes through as Nothing.
			Return CStr(Getter("OrganizationId"))
		End Get
		Set(value As String)
			Setter("OrganizationId", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property OrganizationUnitId() As String
		Get
			Return CStr(Getter("OrganizationUnitId"))
		End Get
		Set(value As String)
			Setter("OrganizationUnitId", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property ScheduleId() As String
		Get
			Return CStr(Getter("ScheduleId"))
		End Get
		Set(value As String)
			Setter("ScheduleId", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property BasisCategoryCode() As String
		Get
			Return CStr(Getter("BasisCategoryCode"))
		End Get
		Set(value As String)
			Setter("BasisCategoryCode", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property BasisTypeCode() As String
		Get
			Return CStr(Getter("BasisTypeCode"))
		End Get
		Set(value As String)
			Setter("BasisTypeCode", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property ScheduleApproachCode() As String
		Get
			Return CStr(Getter("ScheduleApproachCode"))
		End Get
		Set(value As String)
			Setter("ScheduleApproachCode", value)
		End Set
	End Property

	''' <summary>
	''' Child list of Dues Schedule Details
	''' </summary>
	<Bindable(True)>
	Public Overridable ReadOnly Property Details() As MembershipDuesScheduleDetails
		Get
			' CType only casts: a Nothing value comes back as Nothing, and an object of another
			' type raises InvalidCastException. With no setter, callers cannot replace the list
			' through this property.
			Return CType(Getter("Details"), MembershipDuesScheduleDetails)
		End Get
	End Property
#End Region

#Region "Property Descriptors"
	''' <summary>
	''' Requests the Bindable(True) properties of the API type App resolves for
	''' MembershipDuesSchedule and sorts them.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		' This had to be added because new BO's and properties are not yet part of the assembly served up.
		Dim propertyNames As String() = {"ActiveFlag", "AddedBy", "AddedOn", "BasisCategoryCode", "BasisTypeCode", "ChangedBy", "ChangedOn", "ConcurrencyId", "DefaultAssociatesAllowed", "Description", "LimitAssociatesFlag", "OrganizationId", "OrganizationUnitId", "ScheduleApproachCode", "ScheduleId", Nothing}
		Dim attributes As Attribute() = {New BindableAttribute(True)}

		Dim propsCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MembershipDuesSchedule)), attributes)
		' The fifteen names are alphabetical and cover every scalar property. Details is also
		' Bindable but is not named, so its position comes from how Sort handles names absent from
		' the list.
		Return propsCollection.Sort(propertyNames)
	End Function
#End Region
End Class
End Namespace
