' Exposes one task of a fundraising moves plan template as a serializable business object. It has
' the same structure as FundRaisingFund: constructors that forward to BusinessObject,
' serialization overrides that log and delegate, and properties that read and write named values
' through Getter and Setter. The audit fields and ConcurrencyId are read-only, and the other eight
' properties are writable. PropertyDescriptors returns the bindable descriptors in the
' alphabetical order of its sort array.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace FundRaisingInfo
''' <summary>
''' Serializable enables runtime serialization of instances, and Description provides the display
''' text for component-model tools.
''' </summary>
<Global.System.Serializable()> _
<Global.System.ComponentModel.Description("Fund Raising Moves Plan Task Template")> _
Public Class FundRaisingMovesPlanTaskTemplate
    Inherits BusinessObject

	''' <summary>
	''' A single class-wide logger, used only by the two serialization overrides.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

	Public Sub New()
		MyBase.New()
	End Sub
    Public Sub New(Container As BusinessObjectCollection)
		MyBase.New(Container)
	End Sub

    ''' <summary>
    ''' Passes the owning collection and a DataRow to the base class. Like every constructor here,
    ''' it adds no logic.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As Global.System.Data.DataRow)
		MyBase.new(Container, Row)
	End Sub

	Public Sub New(ByVal Schema As Schema)
		MyBase.New(Schema)
	End Sub

	''' <summary>
	''' Has the signature .NET's ISerializable pattern calls on the concrete type when
	''' deserializing, and hands restoration to the base class.
	''' </summary>
	Public Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
		MyBase.new(info, context)
	End Sub

	''' <summary>
	''' Reports FundRaisingMovesPlanTaskTemplates as this object's container type.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType As Type
		Get
			Return GetType(FundRaisingMovesPlanTaskTemplates)
		End Get
	End Property

	''' <summary>
	''' Logs first and then delegates, so the debug line appears even if the base call throws.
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
	''' AddedBy through ConcurrencyId have no setters here.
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
	Public Overridable Property DurationInDays() AS Integer
		Get
			Return Getter("DurationInDays")
		End Get
		Set(ByVal value AS Integer)
			Setter("DurationInDays", value)
		End Set
	End Property

	''' <summary>
	''' Decimal, matching the type of the same key on FundRaisingMovesPlanTemplate.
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

	''' <summary>
	''' IfNotSuccessfulNextTaskName and IfSuccessfulNextTaskName are plain strings, set
	''' independently of TaskName on any other object.
	''' </summary>
	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property IfNotSuccessfulNextTaskName() AS String
		Get
			Return Getter("IfNotSuccessfulNextTaskName")
		End Get
		Set(ByVal value AS String)
			Setter("IfNotSuccessfulNextTaskName", value)
		End Set
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property IfSuccessfulNextTaskName() AS String
		Get
			Return Getter("IfSuccessfulNextTaskName")
		End Get
		Set(ByVal value AS String)
			Setter("IfSuccessfulNextTaskName", value)
		End Set
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property TaskDescription() AS String
		Get
			Return Getter("TaskDescription")
		End Get
		Set(ByVal value AS String)
			Setter("TaskDescription", value)
		End Set
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property TaskName() AS String
		Get
			Return Getter("TaskName")
		End Get
		Set(ByVal value AS String)
			Setter("TaskName", value)
		End Set
	End Property

	''' <summary>
	''' A stored Integer only. It has no part in PropertyDescriptors, whose sort array orders
	''' properties, not tasks.
	''' </summary>
	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property TaskSortOrder() AS Integer
		Get
			Return Getter("TaskSortOrder")
		End Get
		Set(ByVal value AS Integer)
			Setter("TaskSortOrder", value)
		End Set
	End Property

	<Global.System.ComponentModel.Bindable(True)> _
	Public Overridable Property TaskTypeCode() AS String
		Get
			Return Getter("TaskTypeCode")
		End Get
		Set(ByVal value AS String)
			Setter("TaskTypeCode", value)
		End Set
	End Property

	''' <summary>
	''' Shared and Shadows, so it is reached as
	''' FundRaisingMovesPlanTaskTemplate.PropertyDescriptors. Calls through BusinessObject get the
	''' base member instead.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() AS Global.System.ComponentModel.PropertyDescriptorCollection
		Dim collection As Global.System.ComponentModel.PropertyDescriptorCollection
		Dim sort(13) As String
		Dim attributes(0) AS Global.System.Attribute

		sort(0) = "AddedBy"
		sort(1) = "AddedOn"
		sort(2) = "ChangedBy"
		sort(3) = "ChangedOn"
		sort(4) = "ConcurrencyId"
		sort(5) = "DurationInDays"
		sort(6) = "FundRaisingMovesPlanTemplateId"
		sort(7) = "IfNotSuccessfulNextTaskName"
		sort(8) = "IfSuccessfulNextTaskName"
		sort(9) = "TaskDescription"
		sort(10) = "TaskName"
		sort(11) = "TaskSortOrder"
		sort(12) = "TaskTypeCode"

		attributes(0) = New Global.System.ComponentModel.BindableAttribute(True)

		collection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(FundRaisingMovesPlanTaskTemplate)), attributes)

		' Returns a new collection ordered by the sort names, with any unlisted descriptors placed
		' after them.
		Return collection.Sort(sort)

	End Function

End Class
End Namespace
