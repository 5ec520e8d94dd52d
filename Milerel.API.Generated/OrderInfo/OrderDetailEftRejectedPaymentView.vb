Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports System.Runtime.Serialization


Namespace OrderInfo
	''' <summary>
	''' One rejected electronic payment row for an order line. Every field is read-only except
	''' CustomerEftInfoId.
	''' </summary>
	<Global.System.Serializable(),System.ComponentModel.Description("Order Detail Eft Rejected Pymt View")>  _
	Public Class	OrderDetailEftRejectedPaymentView
	Inherits Milerel.API.Core.BusinessObject

'START USER CODE DESCRIPTION OrderDetailEftRejectedPaymentView
	' Add your class description here, if desired.
'END USER CODE DESCRIPTION OrderDetailEftRejectedPaymentView

'START USER CODE DEFINITIONS OrderDetailEftRejectedPaymentView
	' Add any class-level variables and/or properties that you need.

	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

'END USER CODE DEFINITIONS OrderDetailEftRejectedPaymentView


		Public Sub New() 
		End Sub

		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection) 
			MyBase.New(Container)
		End Sub


		''' <summary>
		''' Hands both the owning collection and the record row to the base. This class keeps no
		''' state of its own beyond what the base holds.
		''' </summary>
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow) 
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Milerel.API.Core.Schema) 
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Deserialization constructor. Keep this signature so a serialized instance can be rebuilt
		''' through the base.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType() As Global.System.Type
			Get
				Return GetType(OrderDetailEftRejectedPaymentViewList)
			End Get
		End Property

		''' <summary>
		''' Only logging runs before the base call. This view adds no transient values, so
		''' DeserializeTransientProperties has nothing of its own to restore.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
'START USER CODE ADDTRANSIENTPROPERTIES OrderDetailEftRejectedPaymentView
			' Add code here to handle any "transient" (non-serializable) properties that need to be added before serialization.
			' Typically, these will be properties that cannot be serialized directly, and must be converted to something else.
			' See the SDK documentation for more details.  Note that you must also handle deserialization, below.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
'END USER CODE ADDTRANSIENTPROPERTIES OrderDetailEftRejectedPaymentView

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
'START USER CODE DESERIALIZETRANSIENTPROPERTIES OrderDetailEftRejectedPaymentView
			' Add code here to handle any "transient" (non-serializable) properties that need to be restored after deserialization.
			' See the SDK documentation for more details.  Note that you must also handle serialization, above.
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
'END USER CODE DESERIALIZETRANSIENTPROPERTIES OrderDetailEftRejectedPaymentView
			MyBase.DeserializeTransientProperties()
		End Sub

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	AccountDescription() As System.String
			Get
				 Return CType(Getter("AccountDescription"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	BillMasterCustomerId() As System.String
			Get
				 Return CType(Getter("BillMasterCustomerId"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	BillSubCustomerId() As System.Int32
			Get
				 ' If the record yields Nothing, CType returns 0, so a missing sub-customer reads
				 ' the same as sub-customer 0.
				 Return CType(Getter("BillSubCustomerId"), Integer)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	Collected() As System.String
			Get
				 Return CType(Getter("Collected"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	Description() As System.String
			Get
				 Return CType(Getter("Description"), String)
			End Get
		End Property

		''' <summary>
		''' DueAmount comes back as text, not as a Decimal like the totals in OrderDetailInfoView.
		''' Convert it before doing arithmetic or sorting by value.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	DueAmount() As System.String
			Get
				 Return CType(Getter("DueAmount"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	DueDate() As System.DateTime
			Get
				 ' Nothing converts to Date.MinValue (1/1/0001) instead of raising an error. Date
				 ' cannot hold Nothing, so test for that value.
				 Return CType(Getter("DueDate"), Date)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	OrderDetailEftRejectedPymtId() As System.Int64
			Get
				 Return CType(Getter("OrderDetailEftRejectedPymtId"), Long)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	OrderLineNumber() As System.Int32
			Get
				 ' This is Integer here but Decimal in OrderDetailHotel and OrderDetailInfoView.
				 ' Convert before matching line numbers across these types.
				 Return CType(Getter("OrderLineNumber"), Integer)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	OrderNumber() As System.String
			Get
				 Return CType(Getter("OrderNumber"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	RejectedPymtCollectionAttempts() As System.Int32
			Get
				 ' CType rounds a boxed non-integer value half to even (2.5 becomes 2). A value
				 ' outside the Int32 range throws OverflowException.
				 Return CType(Getter("RejectedPymtCollectionAttempts"), Integer)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	Subsystem() As System.String
			Get
				 Return CType(Getter("Subsystem"), String)
			End Get
		End Property

		''' <summary>
		''' This is the only property of this view with a setter.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable Property	CustomerEftInfoId() As System.Int64
			Get
				 Return CType(Getter("CustomerEftInfoId"), Long)
			End Get
			Set
				 Setter("CustomerEftInfoId", Value)
			End Set
		End Property

		Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
			' VB sizes arrays by upper bound, so this array has 14 slots while the names fill 0 to
			' 12.
			Dim _list(13) As String
			Dim _atts(0) As System.Attribute

			_list(0) = "AccountDescription"
			_list(1) = "BillMasterCustomerId"
			_list(2) = "BillSubCustomerId"
			_list(3) = "Collected"
			_list(4) = "Description"
			_list(5) = "DueAmount"
			_list(6) = "DueDate"
			_list(7) = "OrderDetailEftRejectedPymtId"
			_list(8) = "OrderLineNumber"
			_list(9) = "OrderNumber"
			_list(10) = "RejectedPymtCollectionAttempts"
			_list(11) = "Subsystem"
			_list(12) = "CustomerEftInfoId"
			_atts(0) = New System.ComponentModel.BindableAttribute(true)
			Dim _props As System.ComponentModel.PropertyDescriptorCollection
			' The attribute array requests only properties marked Bindable(true), which every
			' property above carries.
			_props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderDetailEftRejectedPaymentView)), _atts)
			' Sort places the listed names first, in this order. Any other returned property
			' follows in the collection's default order.
			Return _props.Sort(_list)
		End Function

	End Class
End Namespace
