' Represents one membership row that pairs a security group id with a user id, scoped by
' organization and unit, plus read-only audit and concurrency columns. Like the other records in
' this namespace, every property goes through the base Getter and Setter with its own name as the
' key. PersonaSecurityGroupMembers is its collection type. PropertyDescriptors exposes the
' Bindable properties in the same order they are declared.
Option Strict On
Option Explicit On

Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Logger = Milerel.Logging.Logger
Imports LogManager = Milerel.Logging.LogManager

Namespace PersonaSecurityInfo
	<Serializable()> _
	<System.ComponentModel.Description("Persona Security Group Member")> _
	Public Class PersonaSecurityGroupMember
		Inherits BusinessObject

		''' <summary>
		''' Class-wide logger used only for the debug traces in the two serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		' Default constructor.
		Public Sub New
			MyBase.New
		End Sub
      
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New (Container)
		End Sub

		''' <summary>
		''' Row-backed constructor: the base receives both the owning collection and the DataRow.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New (Container, Row)
		End Sub
      
		Public Sub New(ByVal Schema As Schema)
			MyBase.New (Schema)
		End Sub
      
		''' <summary>
		''' Deserialization entry point; restoring state is entirely the base's job.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New (info, context)
		End Sub 'New
      
		''' <summary>
		''' Pairs each member record with PersonaSecurityGroupMembers as its holding collection.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(PersonaSecurityGroupMembers)
			End Get
		End Property
      
		''' <summary>
		''' Logs, then lets the base add its transient values; there is no member-specific transient
		''' state to add here.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization
		End Sub
    
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties
		End Sub
       
		''' <summary>
		''' The key string must match the property name exactly; a misspelling compiles but targets
		''' another key at run time.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [GroupId]() As String
			Get
				Return CType(MyBase.Getter("GroupId"),String)
			End Get
			Set
				MyBase.Setter("GroupId", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [UserId]() As String
			Get
				Return CType(MyBase.Getter("UserId"),String)
			End Get
			Set
				MyBase.Setter("UserId", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [OrganizationId]() As String
			Get
				Return CType(MyBase.Getter("OrganizationId"),String)
			End Get
			Set
				MyBase.Setter("OrganizationId", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [OrganizationUnitId]() As String
			Get
				Return CType(MyBase.Getter("OrganizationUnitId"),String)
			End Get
			Set
				MyBase.Setter("OrganizationUnitId", value)
			End Set
		End Property
	
		''' <summary>
		''' The audit and concurrency values are getter-only, so nothing in this class can change
		''' them.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property [AddedBy]() As String
			Get
				Return CType(MyBase.Getter("AddedBy"),String)
			End Get
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property [AddedOn]() As Date
			Get
				Return CType(MyBase.Getter("AddedOn"),Date)
			End Get
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property [ChangedBy]() As String
			Get
				Return CType(MyBase.Getter("ChangedBy"),String)
			End Get
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property [ChangedOn]() As Date
			Get
				Return CType(MyBase.Getter("ChangedOn"),Date)
			End Get
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property [ConcurrencyId]() As Long
			Get
				' A missing value reads as 0 after the Long conversion.
				Return CType(MyBase.Getter("ConcurrencyId"),Long)
			End Get
		End Property
	
		''' <summary>
		''' Builds the ordered descriptor list for binding; here sortList follows declaration order,
		''' with GroupId first and ConcurrencyId last.
		''' </summary>
		Public Shared Overloads Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim sortList(9) As String
			Dim attributes(0) As System.Attribute
			sortList(0) = "GroupId"
			sortList(1) = "UserId"
			sortList(2) = "OrganizationId"
			sortList(3) = "OrganizationUnitId"
			sortList(4) = "AddedBy"
			sortList(5) = "AddedOn"
			sortList(6) = "ChangedBy"
			sortList(7) = "ChangedOn"
			sortList(8) = "ConcurrencyId"
			' The single BindableAttribute(true) is the filter, so only properties with that
			' marking are described.
			attributes(0) = New System.ComponentModel.BindableAttribute(true)
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(PersonaSecurityGroupMember)), attributes).Sort(sortList)
		End Function
	End Class
End Namespace
