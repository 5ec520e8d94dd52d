' Exposes one order-line record as a view. Every public property here is read-only: each passes
' its name to the base Getter and casts the result, and no Setter calls exist, so values come only
' from what the base holds after construction. Objects are built from a collection, a collection
' plus a DataRow, a Schema, or serialization data. ContainerType names OrderDetailInfoViewList as
' the holding collection, and PropertyDescriptors returns the 26 bindable properties in a fixed
' order.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports System.Runtime.Serialization


Namespace OrderInfo
	<Global.System.Serializable(),System.ComponentModel.Description("Order Detail Info View")>  _
	Public Class	OrderDetailInfoView
	Inherits Milerel.API.Core.BusinessObject

'START USER CODE DESCRIPTION OrderDetailInfoView
	' Add your class description here, if desired.
'END USER CODE DESCRIPTION OrderDetailInfoView

'START USER CODE DEFINITIONS OrderDetailInfoView
	' Add any class-level variables and/or properties that you need.

	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

'END USER CODE DEFINITIONS OrderDetailInfoView


		Public Sub New() 
		End Sub

		''' <summary>
		''' Passes the owning collection to the base; ContainerType below names its class.
		''' </summary>
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection) 
			MyBase.New(Container)
		End Sub


		''' <summary>
		''' Gives the base the collection and a DataRow; the properties below reach the data only
		''' through Getter.
		''' </summary>
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow) 
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Milerel.API.Core.Schema) 
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' This is the signature runtime serialization calls when rebuilding an ISerializable type;
		''' restoring is left to the base.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Tells the framework that OrderDetailInfoViewList holds these objects, so renaming that
		''' class means changing this line.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Global.System.Type
			Get
				Return GetType(OrderDetailInfoViewList)
			End Get
		End Property

		''' <summary>
		''' Nothing here is transient yet: the block only logs, then defers to the base. Any
		''' conversion added here needs a matching restore below.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
'START USER CODE ADDTRANSIENTPROPERTIES OrderDetailInfoView
			' Add code here to handle any "transient" (non-serializable) properties that need to be added before serialization.
			' Typically, these will be properties that cannot be serialized directly, and must be converted to something else.
			' See the SDK documentation for more details.  Note that you must also handle deserialization, below.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
'END USER CODE ADDTRANSIENTPROPERTIES OrderDetailInfoView

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' The user block runs before the base restore, so added code that needs state restored by
		''' the base belongs after the MyBase call.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
'START USER CODE DESERIALIZETRANSIENTPROPERTIES OrderDetailInfoView
			' Add code here to handle any "transient" (non-serializable) properties that need to be restored after deserialization.
			' See the SDK documentation for more details.  Note that you must also handle serialization, above.
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
'END USER CODE DESERIALIZETRANSIENTPROPERTIES OrderDetailInfoView
			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' Decimal keeps totals exact: 10.10 plus 0.20 gives exactly 10.30. Without a setter, the
		''' value is whatever the base store holds.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	ActualTotalAmount() As System.Decimal
			Get
				 Return CType(Getter("ActualTotalAmount"), Decimal)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	BaseTotalAmount() As System.Decimal
			Get
				 Return CType(Getter("BaseTotalAmount"), Decimal)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	Batch() As System.String
			Get
				 Return CType(Getter("Batch"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	BillMasterCustomerId() As System.String
			Get
				 Return CType(Getter("BillMasterCustomerId"), String)
			End Get
		End Property

		''' <summary>
		''' Integer sub-id beside the String master id above; if Getter returns Nothing, CType gives
		''' 0.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	BillSubCustomerId() As System.Int32
			Get
				 Return CType(Getter("BillSubCustomerId"), Integer)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	BillToLabelName() As System.String
			Get
				 Return CType(Getter("BillToLabelName"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	CurrencyCode() As System.String
			Get
				 Return CType(Getter("CurrencyCode"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	Description() As System.String
			Get
				 Return CType(Getter("Description"), String)
			End Get
		End Property

		''' <summary>
		''' If Getter returns Nothing, CType to Date gives the default Date value, not an error.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	InvoiceDate() As System.DateTime
			Get
				 Return CType(Getter("InvoiceDate"), Date)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	InvoiceNumber() As System.String
			Get
				 Return CType(Getter("InvoiceNumber"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	LineStatusCode() As System.String
			Get
				 Return CType(Getter("LineStatusCode"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	OrderDate() As System.DateTime
			Get
				 Return CType(Getter("OrderDate"), Date)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	OrderLineNumber() As System.Decimal
			Get
				 Return CType(Getter("OrderLineNumber"), Decimal)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	OrderNumber() As System.String
			Get
				 Return CType(Getter("OrderNumber"), String)
			End Get
		End Property

		''' <summary>
		''' Long gives the quantity a 64-bit range; CType from a boxed Decimal rounds to even, so
		''' 2.5 becomes 2.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	OrderQuantity() As System.Int64
			Get
				 Return CType(Getter("OrderQuantity"), Long)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	OrganizationId() As System.String
			Get
				 Return CType(Getter("OrganizationId"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	OrganizationUnitId() As System.String
			Get
				 Return CType(Getter("OrganizationUnitId"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	ParentProduct() As System.String
			Get
				 Return CType(Getter("ParentProduct"), String)
			End Get
		End Property

		''' <summary>
		''' Decimal priority, so fractional values such as 1.5 survive the cast unchanged.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	PayPriority() As System.Decimal
			Get
				 Return CType(Getter("PayPriority"), Decimal)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	ProductCode() As System.String
			Get
				 Return CType(Getter("ProductCode"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	ProductId() As System.Int64
			Get
				 Return CType(Getter("ProductId"), Long)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	ShipMasterCustomerId() As System.String
			Get
				 Return CType(Getter("ShipMasterCustomerId"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	ShipSubCustomerId() As System.Int32
			Get
				 Return CType(Getter("ShipSubCustomerId"), Integer)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	ShipToLabelName() As System.String
			Get
				 Return CType(Getter("ShipToLabelName"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	ShortName() As System.String
			Get
				 Return CType(Getter("ShortName"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(true)> _
		Public Overridable ReadOnly Property	Subsystem() As System.String
			Get
				 Return CType(Getter("Subsystem"), String)
			End Get
		End Property

		''' <summary>
		''' Returns binding descriptors ordered by the name array. Sort puts the 26 listed names
		''' first in array order, and any other property the lookup returns follows alphabetically.
		''' </summary>
		Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
			' _list(26) has 27 slots, 0 through 26; names fill 0 through 25, and index 26 stays
			' unassigned.
			Dim _list(26) As String
			Dim _atts(0) As System.Attribute

			_list(0) = "ActualTotalAmount"
			_list(1) = "BaseTotalAmount"
			_list(2) = "Batch"
			_list(3) = "BillMasterCustomerId"
			_list(4) = "BillSubCustomerId"
			_list(5) = "BillToLabelName"
			_list(6) = "CurrencyCode"
			_list(7) = "Description"
			_list(8) = "InvoiceDate"
			_list(9) = "InvoiceNumber"
			_list(10) = "LineStatusCode"
			_list(11) = "OrderDate"
			_list(12) = "OrderLineNumber"
			_list(13) = "OrderNumber"
			_list(14) = "OrderQuantity"
			_list(15) = "OrganizationId"
			_list(16) = "OrganizationUnitId"
			_list(17) = "ParentProduct"
			_list(18) = "PayPriority"
			_list(19) = "ProductCode"
			_list(20) = "ProductId"
			_list(21) = "ShipMasterCustomerId"
			_list(22) = "ShipSubCustomerId"
			_list(23) = "ShipToLabelName"
			_list(24) = "ShortName"
			_list(25) = "Subsystem"
			' The single attribute passed with the type to the lookup is Bindable(true), which
			' every property in this class carries.
			_atts(0) = New System.ComponentModel.BindableAttribute(true)
			Dim _props As System.ComponentModel.PropertyDescriptorCollection
			' Resolves the type through App.GetAPITypeForInterface for OrderDetailInfoView, then
			' asks App.TypeCache for its properties together with the attribute array.
			_props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderDetailInfoView)), _atts)
			' Sort returns a new ordered collection and leaves _props in lookup order.
			Return _props.Sort(_list)
		End Function

	End Class
End Namespace
