' Wraps one detail row of a cancel fee schedule, carrying a CancelAmount, a CancelPCT, the
' MinimumUnitsFromBasisDate and MaximumUnitsToBasisDate values, and OrganizationId,
' OrganizationUnitId and ScheduleId. Every value lives in the BusinessObject base store and is
' read or written by name through Getter and Setter. ContainerType links these rows to
' ProductCancelFeeScheduleDetails, the same type that ProductCancelFeeSchedule.ScheduleDetail
' returns. PropertyDescriptors supplies the bindable properties in a fixed order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace ProductInfo
	<Serializable>
	<Description("Product Cancel Fee Schedule Detail")>
	Public Class ProductCancelFeeScheduleDetail
		Inherits BusinessObject
		''' <summary>
		''' One logger shared by all instances, used only by the two serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	
		Public Sub New()     
		End Sub
	
		Public Sub New(Container As BusinessObjectCollection)
			' Equivalent to the two-argument constructor with no DataRow.
			MyBase.New(Container, Nothing)
		End Sub
	
		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			MyBase.New(Container, Row)
		End Sub
	
		Public Sub New(Schema As Schema)
				MyBase.New(Schema)
		End Sub
	
	
		''' <summary>
		''' Runtime serializer constructor signature; all restoring is left to the base.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	
		Public Overrides ReadOnly Property ContainerType() As type
			Get
				' Same collection type that ProductCancelFeeSchedule.ScheduleDetail returns.
				Return GetType(ProductCancelFeeScheduleDetails)
			End Get
		End Property
	
		''' <summary>
		''' Only logs before deferring to the base; this class holds no values outside the base
		''' store that would need adding.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
	
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
	
	
					<Bindable(True)> _
			Public Overridable ReadOnly Property AddedBy() As String
				Get
					Return CType(Me.Getter("AddedBy"), String)
				End Get
			End Property
	
	
					<Bindable(True)> _
			Public Overridable ReadOnly Property AddedOn() As Date
				Get
					Return CType(Me.Getter("AddedOn"), Date)
				End Get
			End Property
	
	
					''' <summary>
					''' Decimal holds fee amounts in base ten without binary rounding; if Getter
					''' returns Nothing, CType gives zero, so an unset amount reads as 0.
					''' </summary>
					<Bindable(True)> _
			Public Overridable Property CancelAmount() As Decimal
				Get
					Return CType(Me.Getter("CancelAmount"), Decimal)
				End Get
				Set(Value As Decimal)
	            Me.Setter("CancelAmount", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property CancelPCT() As Decimal
				Get
					Return CType(Me.Getter("CancelPCT"), Decimal)
				End Get
				Set(Value As Decimal)
	            Me.Setter("CancelPCT", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable ReadOnly Property ChangedBy() As String
				Get
					Return CType(Me.Getter("ChangedBy"), String)
				End Get
			End Property
	
	
					<Bindable(True)> _
			Public Overridable ReadOnly Property ChangedOn() As Date
				Get
					Return CType(Me.Getter("ChangedOn"), Date)
				End Get
			End Property
	
	
					''' <summary>
					''' Read-only like the audit fields above it; only the base can change the
					''' stored value.
					''' </summary>
					<Bindable(True)> _
			Public Overridable ReadOnly Property ConcurrencyId() As Long
				Get
					Return CType(Me.Getter("ConcurrencyId"), Long)
				End Get
			End Property
	
	
					''' <summary>
					''' Stored and returned as given, with the same zero-on-Nothing conversion as
					''' the amounts.
					''' </summary>
					<Bindable(True)> _
			Public Overridable Property MaximumUnitsToBasisDate() As Decimal
				Get
					Return CType(Me.Getter("MaximumUnitsToBasisDate"), Decimal)
				End Get
				Set(Value As Decimal)
	            Me.Setter("MaximumUnitsToBasisDate", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property MinimumUnitsFromBasisDate() As Decimal
				Get
					Return CType(Me.Getter("MinimumUnitsFromBasisDate"), Decimal)
				End Get
				Set(Value As Decimal)
	            Me.Setter("MinimumUnitsFromBasisDate", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property OrganizationId() As String
				Get
					Return CType(Me.Getter("OrganizationId"), String)
				End Get
				Set(Value As String)
	            Me.Setter("OrganizationId", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property OrganizationUnitId() As String
				Get
					Return CType(Me.Getter("OrganizationUnitId"), String)
				End Get
				Set(Value As String)
	            Me.Setter("OrganizationUnitId", Value)
				End Set
			End Property
	
	
					<Bindable(True)> _
			Public Overridable Property ScheduleId() As String
				Get
					Return CType(Me.Getter("ScheduleId"), String)
				End Get
				Set(Value As String)
	            Me.Setter("ScheduleId", Value)
				End Set
			End Property
	
	
	''' <summary>
	''' Same lookup as in the schedule class; all twelve properties of this class are listed
	''' alphabetically, so Sort fixes their whole order and a new property must be added here to get
	''' a set position.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim propertyNames() As String = New String() _
										{"AddedBy" _
										,"AddedOn" _
										,"CancelAmount" _
										,"CancelPCT" _
										,"ChangedBy" _
										,"ChangedOn" _
										,"ConcurrencyId" _
										,"MaximumUnitsToBasisDate" _
										,"MinimumUnitsFromBasisDate" _
										,"OrganizationId" _
										,"OrganizationUnitId" _
										,"ScheduleId" _
										,Nothing _
										}
		Dim attributes() As Attribute = New Attribute() _
										{ New BindableAttribute(True) _
										}
  		Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductCancelFeeScheduleDetail)), attributes).Sort(propertyNames)
	End Function
	
	End Class
	
End Namespace
