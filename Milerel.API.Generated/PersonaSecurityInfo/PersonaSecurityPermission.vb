' Describes one permission as a bindable record: a permission code and description, the
' ApplicationTypeCode it belongs to, and read-only audit columns. Properties read and write
' through the base Getter and Setter under their own names. PersonaSecurityPermissions is the
' collection type. PropertyDescriptors moves ApplicationTypeCode to the front even though it is
' declared last, so bound views lead with it.
Option Strict On
Option Explicit On

Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Logger = Milerel.Logging.Logger
Imports LogManager = Milerel.Logging.LogManager

Namespace PersonaSecurityInfo
	<Serializable()> _
	<System.ComponentModel.Description("Persona Security Permission")> _
	Public Class PersonaSecurityPermission
		Inherits BusinessObject

		''' <summary>
		''' Shared logger, used only to trace the two serialization hooks at debug level.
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
		''' Row-backed construction, with the collection and the DataRow handed to the base.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New (Container, Row)
		End Sub
      
		Public Sub New(ByVal Schema As Schema)
			MyBase.New (Schema)
		End Sub
      
		''' <summary>
		''' Deserialization path; it forwards to the base without adding state.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New (info, context)
		End Sub 'New
      
		''' <summary>
		''' Names PersonaSecurityPermissions as the collection that holds these records.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(PersonaSecurityPermissions)
			End Get
		End Property
      
		''' <summary>
		''' Logs, then lets the base store its transient values; permissions add none.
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
		''' The key string must equal the property name, or values land under another key.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [PermissionCode]() As String
			Get
				Return CType(MyBase.Getter("PermissionCode"),String)
			End Get
			Set
				MyBase.Setter("PermissionCode", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [PermissionDescription]() As String
			Get
				Return CType(MyBase.Getter("PermissionDescription"),String)
			End Get
			Set
				MyBase.Setter("PermissionDescription", value)
			End Set
		End Property
	
		''' <summary>
		''' The audit properties below have no setter, so nothing in this class assigns them.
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
				Return CType(MyBase.Getter("ConcurrencyId"),Long)
			End Get
		End Property
	
		''' <summary>
		''' Declared after the audit block, but it is the first entry PropertyDescriptors returns.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [ApplicationTypeCode]() As String
			Get
				Return CType(MyBase.Getter("ApplicationTypeCode"),String)
			End Get
			Set
				MyBase.Setter("ApplicationTypeCode", value)
			End Set
		End Property
	
		Public Shared Overloads Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim sortList(8) As String
			Dim attributes(0) As System.Attribute
			' Worked order: ApplicationTypeCode, PermissionCode, PermissionDescription, then the
			' five audit columns.
			sortList(0) = "ApplicationTypeCode"
			sortList(1) = "PermissionCode"
			sortList(2) = "PermissionDescription"
			sortList(3) = "AddedBy"
			sortList(4) = "AddedOn"
			sortList(5) = "ChangedBy"
			sortList(6) = "ChangedOn"
			sortList(7) = "ConcurrencyId"
			' Only properties marked Bindable(true) pass this filter; every property declared here
			' carries it.
			attributes(0) = New System.ComponentModel.BindableAttribute(true)
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(PersonaSecurityPermission)), attributes).Sort(sortList)
		End Function
	End Class
End Namespace
