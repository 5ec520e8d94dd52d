' Records a user's membership in an organization and organization unit, with a DefaultFlag, a
' BoUser string and read-only audit columns. Values pass through the base Getter and Setter keyed
' by property name. Instances belong to PersonaSecurityOrganizationMembers. PropertyDescriptors
' lists the Bindable properties in declaration order, so BoUser, declared after the audit block,
' is also listed last.
Option Strict On
Option Explicit On

Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Logger = Milerel.Logging.Logger
Imports LogManager = Milerel.Logging.LogManager

Namespace PersonaSecurityInfo
	<Serializable()> _
	<System.ComponentModel.Description("Persona Security Organization Member")> _
	Public Class PersonaSecurityOrganizationMember
		Inherits BusinessObject

		''' <summary>
		''' Class-wide logger; the only calls are the debug traces in the serialization hooks.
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
		''' Builds the record over a DataRow owned by a collection; the base does all the setup.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New (Container, Row)
		End Sub
      
		Public Sub New(ByVal Schema As Schema)
			MyBase.New (Schema)
		End Sub
      
		''' <summary>
		''' Signature used when rebuilding from SerializationInfo; it only forwards to the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New (info, context)
		End Sub 'New
      
		''' <summary>
		''' Tells the base that PersonaSecurityOrganizationMembers is the collection for this
		''' record.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(PersonaSecurityOrganizationMembers)
			End Get
		End Property
      
		''' <summary>
		''' Logs and defers to the base; there are no organization-member transient values to add.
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
		''' The storage key and the property name must agree; a mismatch only shows up at run time.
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
	
		''' <summary>
		''' Each record carries its own DefaultFlag; this class never looks at other records when it
		''' is set. Nothing from Getter reads as False.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [DefaultFlag]() As Boolean
			Get
				Return CType(MyBase.Getter("DefaultFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("DefaultFlag", value)
			End Set
		End Property
	
		''' <summary>
		''' Audit and concurrency properties from here on are getter-only, so this class exposes no
		''' way to set them.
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
		''' BoUser is stored as plain text under the key "BoUser"; nothing here validates it.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [BoUser]() As String
			Get
				Return CType(MyBase.Getter("BoUser"),String)
			End Get
			Set
				MyBase.Setter("BoUser", value)
			End Set
		End Property
	
		Public Shared Overloads Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim sortList(10) As String
			Dim attributes(0) As System.Attribute
			' Entries follow declaration order: UserId through DefaultFlag, then the audit
			' columns, then BoUser last.
			sortList(0) = "UserId"
			sortList(1) = "OrganizationId"
			sortList(2) = "OrganizationUnitId"
			sortList(3) = "DefaultFlag"
			sortList(4) = "AddedBy"
			sortList(5) = "AddedOn"
			sortList(6) = "ChangedBy"
			sortList(7) = "ChangedOn"
			sortList(8) = "ConcurrencyId"
			sortList(9) = "BoUser"
			attributes(0) = New System.ComponentModel.BindableAttribute(true)
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(PersonaSecurityOrganizationMember)), attributes).Sort(sortList)
		End Function
	End Class
End Namespace
