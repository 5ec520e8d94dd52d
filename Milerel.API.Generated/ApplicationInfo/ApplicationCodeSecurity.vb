' Defines ApplicationCodeSecurity, a serializable BusinessObject that exposes its fields as typed
' properties backed by the base class's Getter and Setter under string keys. The constructors
' forward to the base unchanged, the serialization hooks only log before delegating, and
' PropertyDescriptors returns the Bindable(True) properties in a fixed order. Five properties have
' no setter, while OrganizationId, OrganizationUnitId, Subsystem, Type, UserGroup and Code can be
' assigned.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging

Namespace ApplicationInfo
	<Serializable(),
			System.ComponentModel.Description("Application Code Security")>  _
	Public Class ApplicationCodeSecurity
		Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' Shared logger, used only by the two serialization hooks in this class.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As API.Core.BusinessObjectCollection)
			' Passes Nothing for the row; the next overload is the one that supplies a DataRow.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' Overrides the base container type so that it reports ApplicationCodeSecurities.
				Return GetType(ApplicationCodeSecurities)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' Adds no transient state of its own; the debug line is the only step before the base
			' call.
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		<Bindable(True)>  _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CType(Getter("AddedBy"), String)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CType(Getter("AddedOn"), Date)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(Getter("ChangedBy"), String)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CType(Getter("ChangedOn"), Date)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable Property OrganizationId() As String
			Get
				' Typed as String, so the value is held and compared as text rather than as a
				' number.
				Return CType(Getter("OrganizationId"), String)
			End Get
			Set(value As String)
				Setter("OrganizationId", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CType(Getter("OrganizationUnitId"), String)
			End Get
			Set(value As String)
				Setter("OrganizationUnitId", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property Subsystem() As String
			Get
				Return CType(Getter("Subsystem"), String)
			End Get
			Set(value As String)
				Setter("Subsystem", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property Type() As String
			Get
				Return CType(Getter("Type"), String)
			End Get
			Set(value As String)
				Setter("Type", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property UserGroup() As String
			Get
				Return CType(Getter("UserGroup"), String)
			End Get
			Set(value As String)
				Setter("UserGroup", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property Code() As String
			Get
				Return CType(Getter("Code"), String)
			End Get
			Set(value As String)
				Setter("Code", value)
			End Set
		End Property

		''' <summary>
		''' Shadows the base shared function, so callers going through ApplicationCodeSecurity get
		''' the order given by the list below.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim c As System.ComponentModel.PropertyDescriptorCollection
			Dim orderFilter As String() = New String(11) {}
			Dim attrFilter As Attribute() = New Attribute(0) {}
			orderFilter(0) = "AddedBy"
			orderFilter(1) = "AddedOn"
			orderFilter(2) = "ChangedBy"
			orderFilter(3) = "ChangedOn"
			' Code is declared last in the class but listed fifth, so after sorting it falls
			' between ChangedOn and ConcurrencyId.
			orderFilter(4) = "Code"
			orderFilter(5) = "ConcurrencyId"
			orderFilter(6) = "OrganizationId"
			orderFilter(7) = "OrganizationUnitId"
			orderFilter(8) = "Subsystem"
			orderFilter(9) = "Type"
			orderFilter(10) = "UserGroup"
			' This filter matches the <Bindable(True)> tag on each property above.
			attrFilter(0) = New BindableAttribute(True)
			c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationCodeSecurity)), attrFilter)
			' Sort returns the listed names first, in list order, followed by any unlisted
			' descriptors in alphabetical order.
			Return c.Sort(orderFilter)

		End Function

	End Class
End Namespace
