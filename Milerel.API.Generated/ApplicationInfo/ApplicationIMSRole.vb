' Holds one application IMS role record as a business object. It carries the role, command, texts,
' image file name, display order and active flag, plus creation, change and concurrency values
' that are exposed read-only. Every value lives in the base class and is reached by column name
' through Getter and Setter. The constructors forward to BusinessObject, and ContainerType names
' ApplicationIMSRoles. PropertyDescriptors hands data binding the thirteen bindable properties in
' a fixed order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace ApplicationInfo

	<Serializable()> _
	<Description("Application IMS Role")> _
	Public Class ApplicationIMSRole
		Inherits BusinessObject

		''' <summary>
		''' Shared by all instances; used only for the debug traces in the serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

		Public Sub New()
		End Sub

		''' <summary>
		''' Joins a collection with no data row by passing Nothing as the row to the base
		''' constructor.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Deserialization path; all state goes to the base constructor, since this class declares
		''' no instance fields.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

#End Region

		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ApplicationIMSRoles)
			End Get
		End Property

		''' <summary>
		''' Only logs and defers to the base, so the matching DeserializeTransientProperties
		''' override has nothing extra to restore.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' CBool turns a Nothing value into False, but a value that cannot be read as Boolean
		''' throws InvalidCastException.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ActiveFlag() As Boolean
			Get
				Return CBool(Me.Getter("ActiveFlag"))
			End Get
			Set(ByVal value As Boolean)
				Me.Setter("ActiveFlag", value)
			End Set
		End Property

		''' <summary>
		''' There is no setter, so callers can read AddedBy but cannot assign it through this class;
		''' AddedOn, ChangedBy, ChangedOn and ConcurrencyId follow the same rule.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property

		''' <summary>
		''' CDate turns a Nothing value into Date's default value instead of failing.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CDate(Me.Getter("AddedOn"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable Property AlternateText() As String
			Get
				Return CStr(Me.Getter("AlternateText"))
			End Get
			Set(ByVal value As String)
				Me.Setter("AlternateText", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(Me.Getter("ChangedBy"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CDate(Me.Getter("ChangedOn"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable Property Command() As String
			Get
				Return CStr(Me.Getter("Command"))
			End Get
			Set(ByVal value As String)
				Me.Setter("Command", value)
			End Set
		End Property

		''' <summary>
		''' CLng converts the stored value on each read; a number outside the Long range raises
		''' OverflowException.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Me.Getter("ConcurrencyId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable Property Description() As String
			Get
				Return CStr(Me.Getter("Description"))
			End Get
			Set(ByVal value As String)
				Me.Setter("Description", value)
			End Set
		End Property

		''' <summary>
		''' CInt rounds a fractional stored value to the nearest even integer on ties, so 2.5 reads
		''' as 2 and 3.5 as 4.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DisplayOrder() As Integer
			Get
				Return CInt(Me.Getter("DisplayOrder"))
			End Get
			Set(ByVal value As Integer)
				Me.Setter("DisplayOrder", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ImageFileName() As String
			Get
				Return CStr(Me.Getter("ImageFileName"))
			End Get
			Set(ByVal value As String)
				Me.Setter("ImageFileName", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property IMSRole() As String
			Get
				Return CStr(Me.Getter("IMSRole"))
			End Get
			Set(ByVal value As String)
				Me.Setter("IMSRole", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property TooltipText() As String
			Get
				Return CStr(Me.Getter("TooltipText"))
			End Get
			Set(ByVal value As String)
				Me.Setter("TooltipText", value)
			End Set
		End Property

		''' <summary>
		''' Builds the binding descriptors through App.TypeCache for the type mapped from this
		''' class, with the Bindable filter, then orders them by the name list.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim props As PropertyDescriptorCollection = Nothing
			Dim sort(13) As String
			Dim attrs(0) As Attribute

			' Alphabetical listing of the bindable properties; ActiveFlag at sort(0) is the first
			' descriptor returned.
			sort(0) = "ActiveFlag"
			sort(1) = "AddedBy"
			sort(2) = "AddedOn"
			sort(3) = "AlternateText"
			sort(4) = "ChangedBy"
			sort(5) = "ChangedOn"
			sort(6) = "Command"
			sort(7) = "ConcurrencyId"
			sort(8) = "Description"
			sort(9) = "DisplayOrder"
			sort(10) = "ImageFileName"
			sort(11) = "IMSRole"
			sort(12) = "TooltipText"
			attrs(0) = New BindableAttribute(True)
			props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationIMSRole)), attrs)

			' Sort returns a new collection with the listed names first, in this order.
			Return props.Sort(sort)
		End Function
	End Class
End Namespace
