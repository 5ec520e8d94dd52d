' Exposes one fundraising moves plan template as a serializable business object, built the same
' way as the other classes in this namespace. Constructors forward to BusinessObject, the
' serialization overrides log and then delegate, and each property maps to a same-named key
' through Getter and Setter. Unlike FundRaisingFund, ActiveFlag is writable here, while the audit
' fields and ConcurrencyId stay read-only. PropertyDescriptors returns the bindable descriptors in
' alphabetical order.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace FundRaisingInfo
''' <summary>
''' Serializable enables runtime serialization, and Description gives component-model tools a
''' display text for the type.
''' </summary>
<Global.System.Serializable()> _
<Global.System.ComponentModel.Description("Fund Raising Moves Plan Template")> _
Public Class FundRaisingMovesPlanTemplate
    Inherits BusinessObject

	''' <summary>
	''' A single class-wide logger, used only by the serialization overrides below.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

	Public Sub New()
		MyBase.New()
	End Sub
    Public Sub New(Container As BusinessObjectCollection)
		MyBase.New(Container)
	End Sub

    ''' <summary>
    ''' Passes both collection and DataRow to the base class. None of these constructors adds its
    ''' own logic.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As Global.System.Data.DataRow)
		MyBase.new(Container, Row)
	End Sub

	Public Sub New(ByVal Schema As Schema)
		MyBase.New(Schema)
	End Sub

	''' <summary>
	''' Has the constructor signature that .NET's ISerializable pattern looks up when deserializing
	''' this concrete type.
	''' </summary>
	Public Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
		MyBase.new(info, context)
	End Sub

	''' <summary>
	''' Reports FundRaisingMovesPlanTemplates as this object's container type.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType As Type
		Get
			Return GetType(FundRaisingMovesPlanTemplates)
		End Get
	End Property

	''' <summary>
	''' Writes the debug line before calling the base, so it is logged even if the base throws.
	''' </summary>
	Protected Overrides Sub AddTransientPropertiesForSerialization()
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization()
	End Sub

	Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
		MyBase.DeserializeTransientProperties()
	End Sub

	''' <summary>
	''' Writable here, whereas FundRaisingFund exposes ActiveFlag as read-only.
	''' </summary>
	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property ActiveFlag() AS Boolean
		Get
			Return Getter("ActiveFlag")
		End Get
		Set(ByVal value AS Boolean)
			Setter("ActiveFlag", value)
		End Set
	End Property

	''' <summary>
	''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setters.
	''' </summary>
	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AddedBy() AS String
		Get
			Return Getter("AddedBy")
		End Get
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AddedOn() AS Date
		Get
			Return Getter("AddedOn")
		End Get
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property Campaign() AS String
		Get
			Return Getter("Campaign")
		End Get
		Set(ByVal value AS String)
			Setter("Campaign", value)
		End Set
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ChangedBy() AS String
		Get
			Return Getter("ChangedBy")
		End Get
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ChangedOn() AS Date
		Get
			Return Getter("ChangedOn")
		End Get
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ConcurrencyId AS Long
		Get
			Return Getter("ConcurrencyId")
		End Get
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property Fund() AS String
		Get
			Return Getter("Fund")
		End Get
		Set(ByVal value AS String)
			Setter("Fund", value)
		End Set
	End Property

	''' <summary>
	''' Decimal, the same type and key name that FundRaisingMovesPlanTaskTemplate uses.
	''' </summary>
	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property FundRaisingMovesPlanTemplateId() AS Decimal
		Get
			Return Getter("FundRaisingMovesPlanTemplateId")
		End Get
		Set(ByVal value AS Decimal)
			Setter("FundRaisingMovesPlanTemplateId", value)
		End Set
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property MovesPlanType() AS String
		Get
			Return Getter("MovesPlanType")
		End Get
		Set(ByVal value AS String)
			Setter("MovesPlanType", value)
		End Set
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property MovesPlanTypeTemplateName() AS String
		Get
			Return Getter("MovesPlanTypeTemplateName")
		End Get
		Set(ByVal value AS String)
			Setter("MovesPlanTypeTemplateName", value)
		End Set
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrganizationId() AS String
		Get
			Return Getter("OrganizationId")
		End Get
		Set(ByVal value AS String)
			Setter("OrganizationId", value)
		End Set
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrganizationUnitId() AS String
		Get
			Return Getter("OrganizationUnitId")
		End Get
		Set(ByVal value AS String)
			Setter("OrganizationUnitId", value)
		End Set
	End Property

	''' <summary>
	''' Shared and Shadows, so it hides any base PropertyDescriptors; only calls made through this
	''' type get this ordering.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() AS Global.System.ComponentModel.PropertyDescriptorCollection
		Dim collection As Global.System.ComponentModel.PropertyDescriptorCollection
		Dim sort(13) As String
		Dim attributes(0) AS Global.System.Attribute

		' The thirteen property names are listed alphabetically, so Campaign at 3 sits between
		' AddedOn and ChangedBy.
		sort(0) = "ActiveFlag"
		sort(1) = "AddedBy"
		sort(2) = "AddedOn"
		sort(3) = "Campaign"
		sort(4) = "ChangedBy"
		sort(5) = "ChangedOn"
		sort(6) = "ConcurrencyId"
		sort(7) = "Fund"
		sort(8) = "FundRaisingMovesPlanTemplateId"
		sort(9) = "MovesPlanType"
		sort(10) = "MovesPlanTypeTemplateName"
		sort(11) = "OrganizationId"
		sort(12) = "OrganizationUnitId"

		attributes(0) = New Global.System.ComponentModel.BindableAttribute(True)

		collection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(FundRaisingMovesPlanTemplate)), attributes)

		' Returns a new collection with the listed names first, in array order, and anything else
		' after them.
		Return collection.Sort(sort)

	End Function

End Class
End Namespace
