' Models one security group as a bindable business record: id, name and description, organization
' scope, a run of Boolean permission flags and read-only audit columns. No property keeps a field
' of its own. Each one reads and writes through the base Getter and Setter under a string key and
' casts the returned Object to its declared type, so the key, the property name and the
' PropertyDescriptors entry must all spell the same name. Instances belong to the collection type
' named by ContainerType. PropertyDescriptors hands binding code the Bindable properties in a
' fixed order.
Option Strict On
Option Explicit On

Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Logger = Milerel.Logging.Logger
Imports LogManager = Milerel.Logging.LogManager

Namespace PersonaSecurityInfo
	''' <summary>
	''' Serializable marks instances for runtime serialization, which the info/context constructor
	''' and the transient-property hooks below take part in. The Description text is the label that
	''' component-model tooling reads for the type.
	''' </summary>
	<Serializable()> _
	<System.ComponentModel.Description("Persona Security Group")> _
	Public Class PersonaSecurityGroup
		Inherits BusinessObject

		''' <summary>
		''' There is one logger per class, shared by every instance. It only traces the two
		''' transient-serialization hooks at debug level, tagged with the object's BusinessContext.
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
		''' Builds the record over an existing DataRow inside a collection; all setup is left to the
		''' base.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New (Container, Row)
		End Sub
      
		Public Sub New(ByVal Schema As Schema)
			MyBase.New (Schema)
		End Sub
      
		''' <summary>
		''' Serialization uses this signature to rebuild the object from SerializationInfo. It adds
		''' nothing and leaves restoring state to the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New (info, context)
		End Sub 'New
      
		''' <summary>
		''' Tells the base which collection type holds this record.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(PersonaSecurityGroups)
			End Get
		End Property
      
		''' <summary>
		''' Adds no transient properties of its own: it logs and defers to the base, so dropping the
		''' MyBase call would skip whatever the base writes. DeserializeTransientProperties below
		''' mirrors it on the read side.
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
		''' Every property here follows the same pattern. The string passed to Getter and Setter is
		''' the storage key, so a typo in it compiles fine but reads or writes a different key at
		''' run time. Bindable(true) is the marking PropertyDescriptors filters on.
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
		Public Overridable Property [GroupName]() As String
			Get
				Return CType(MyBase.Getter("GroupName"),String)
			End Get
			Set
				MyBase.Setter("GroupName", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [GroupDescription]() As String
			Get
				Return CType(MyBase.Getter("GroupDescription"),String)
			End Get
			Set
				MyBase.Setter("GroupDescription", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [ActiveFlag]() As Boolean
			Get
				' Under Option Strict, CType from Object to Boolean turns a Nothing from Getter
				' into False, so an unset flag reads as False. A stored DBNull would throw
				' InvalidCastException instead.
				Return CType(MyBase.Getter("ActiveFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("ActiveFlag", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [UseApplicationDesignerFlag]() As Boolean
			Get
				Return CType(MyBase.Getter("UseApplicationDesignerFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("UseApplicationDesignerFlag", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [UseDbDesignerFlag]() As Boolean
			Get
				Return CType(MyBase.Getter("UseDbDesignerFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("UseDbDesignerFlag", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [UseToolbarDesignerFlag]() As Boolean
			Get
				Return CType(MyBase.Getter("UseToolbarDesignerFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("UseToolbarDesignerFlag", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [PublishScreensFlag]() As Boolean
			Get
				Return CType(MyBase.Getter("PublishScreensFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("PublishScreensFlag", value)
			End Set
		End Property
	
		''' <summary>
		''' The five properties from here to ConcurrencyId have no setter, so callers cannot assign
		''' them through this class.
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
				' A Nothing from Getter converts to Date's default value rather than failing.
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
				' Long conversion turns Nothing into 0, so an unset ConcurrencyId reads 0.
				Return CType(MyBase.Getter("ConcurrencyId"),Long)
			End Get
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
		Public Overridable Property [UseDebugToolsFlag]() As Boolean
			Get
				Return CType(MyBase.Getter("UseDebugToolsFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("UseDebugToolsFlag", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [UseStyleDesignerFlag]() As Boolean
			Get
				Return CType(MyBase.Getter("UseStyleDesignerFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("UseStyleDesignerFlag", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [UseWebDesignerFlag]() As Boolean
			Get
				Return CType(MyBase.Getter("UseWebDesignerFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("UseWebDesignerFlag", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [UseUnifiedSearchFlag]() As Boolean
			Get
				Return CType(MyBase.Getter("UseUnifiedSearchFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("UseUnifiedSearchFlag", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [UseWsdFlag]() As Boolean
			Get
				Return CType(MyBase.Getter("UseWsdFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("UseWsdFlag", value)
			End Set
		End Property
	
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property [PublishWebserviceFlag]() As Boolean
			Get
				Return CType(MyBase.Getter("PublishWebserviceFlag"),Boolean)
			End Get
			Set
				MyBase.Setter("PublishWebserviceFlag", value)
			End Set
		End Property
	
		''' <summary>
		''' Returns descriptors only for Bindable(true) properties, ordered by sortList, for grids
		''' and other binding consumers. Both arrays are rebuilt on every call.
		''' </summary>
		Public Shared Overloads Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim sortList(21) As String
			Dim attributes(0) As System.Attribute
			' The order of these entries is the order handed back. A Bindable property missing
			' from this list is not dropped, but it lands after the listed ones.
			sortList(0) = "GroupId"
			sortList(1) = "GroupName"
			sortList(2) = "GroupDescription"
			sortList(3) = "ActiveFlag"
			sortList(4) = "UseApplicationDesignerFlag"
			sortList(5) = "UseDbDesignerFlag"
			sortList(6) = "UseToolbarDesignerFlag"
			sortList(7) = "PublishScreensFlag"
			sortList(8) = "AddedBy"
			sortList(9) = "AddedOn"
			sortList(10) = "ChangedBy"
			sortList(11) = "ChangedOn"
			sortList(12) = "ConcurrencyId"
			sortList(13) = "OrganizationId"
			sortList(14) = "OrganizationUnitId"
			sortList(15) = "UseDebugToolsFlag"
			sortList(16) = "UseStyleDesignerFlag"
			sortList(17) = "UseWebDesignerFlag"
			sortList(18) = "UseUnifiedSearchFlag"
			sortList(19) = "UseWsdFlag"
			sortList(20) = "PublishWebserviceFlag"
			attributes(0) = New System.ComponentModel.BindableAttribute(true)
			' Descriptors are read from the type that App.GetAPITypeForInterface returns for
			' PersonaSecurityGroup, filtered by the attributes array, and then ordered by
			' sortList.
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(PersonaSecurityGroup)), attributes).Sort(sortList)
		End Function
	End Class
End Namespace
