' Defines a bindable record that combines a user's id and organization scope with a security
' group's id, name and active flag, plus a Selection string. Unlike the neighbouring records, it
' carries no audit or concurrency columns, and every property is writable. Values live behind the
' base Getter and Setter by name. Instances belong to PersonaSecurityGroupMemberViewList.
' PropertyDescriptors returns the seven Bindable properties in declaration order.
Option Strict On
Option Explicit On

Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Logger = Milerel.Logging.Logger
Imports LogManager = Milerel.Logging.LogManager

Namespace PersonaSecurityInfo
	<Serializable()> _
	<System.ComponentModel.Description("Persona Security Group Member View")> _
	Public Class PersonaSecurityGroupMemberView
		Inherits BusinessObject

		''' <summary>
		''' Shared logger, used only by the two serialization hooks for debug tracing.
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
		''' Wraps an existing DataRow in a collection; setup is left to the base.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New (Container, Row)
		End Sub
      
		Public Sub New(ByVal Schema As Schema)
			MyBase.New (Schema)
		End Sub
      
		''' <summary>
		''' Rebuild path for deserialization; it only forwards to the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New (info, context)
		End Sub 'New
      
		''' <summary>
		''' Names PersonaSecurityGroupMemberViewList as the collection that holds these records.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(PersonaSecurityGroupMemberViewList)
			End Get
		End Property
      
		''' <summary>
		''' Logs, then defers to the base; this record adds no transient values.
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
		''' Each key string must equal its property name, or reads and writes hit another key at run
		''' time.
		''' </summary>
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
		Public Overridable Property [GroupName]() As String
			Get
				Return CType(MyBase.Getter("GroupName"),String)
			End Get
			Set
				MyBase.Setter("GroupName", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [Selection]() As String
			Get
				' Selection is stored and returned as free text; nothing here limits its values.
				Return CType(MyBase.Getter("Selection"),String)
			End Get
			Set
				MyBase.Setter("Selection", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [ActiveFlag]() As Boolean
			Get
				' An unset flag arrives as Nothing, which the Boolean conversion turns into False.
				Return CType(MyBase.Getter("ActiveFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("ActiveFlag", value)
			End Set
		End Property
	
		''' <summary>
		''' Builds the ordered descriptor list for binding.
		''' </summary>
		Public Shared Overloads Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim sortList(7) As String
			Dim attributes(0) As System.Attribute
			sortList(0) = "UserId"
			sortList(1) = "OrganizationId"
			sortList(2) = "OrganizationUnitId"
			sortList(3) = "GroupId"
			sortList(4) = "GroupName"
			sortList(5) = "Selection"
			sortList(6) = "ActiveFlag"
			' Filtering keeps only properties carrying Bindable(true); all seven here carry it.
			attributes(0) = New System.ComponentModel.BindableAttribute(true)
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(PersonaSecurityGroupMemberView)), attributes).Sort(sortList)
		End Function
	End Class
End Namespace
