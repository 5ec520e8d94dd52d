' Defines the AR transaction tax business object, whose properties read and write named fields
' through the inherited Getter and Setter. It holds the order, line and sales-tax references plus
' a base tax amount and date, along with read-only audit and concurrency fields. ContainerType
' pairs it with ARTransactionTaxes, and PropertyDescriptors returns the bindable properties in
' declaration order.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Ud = Milerel.API.UserDefinedFields
Imports Milerel.Logging


Namespace AccountingInfo
''' <summary>
''' Serializable with a deserialization constructor; "AR Transaction Tax" is the readable name given
''' through component metadata.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("AR Transaction Tax")> _
Public Class ARTransactionTax
	Inherits Milerel.API.Core.BusinessObject
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

	''' <summary>
	''' The constructors only forward their arguments to BusinessObject.
	''' </summary>
	Public Sub New()
	End Sub

	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
		MyBase.New(Container)
	End Sub

	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
		MyBase.New(Container, Row)
	End Sub

	Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
		MyBase.New(Schema)
	End Sub

	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' Reports ARTransactionTaxes as the paired collection type.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType() As System.Type
		Get
			Return GetType(ARTransactionTaxes)
		End Get
	End Property


	''' <summary>
	''' No transient values: every field lives in the base store, so both serialization overrides
	''' just log and defer to the base.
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
	''' Property names and Getter/Setter keys match one for one; a key the base class does not
	''' recognise fails only at run time.
	''' </summary>
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ARTransactionNumber() As Long
		Get
			Return Getter("ARTransactionNumber")
		End Get
		Set(ByVal Value As Long)
			Setter("ARTransactionNumber", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrderSalesTaxId() As Long
		Get
			Return Getter("OrderSalesTaxId")
		End Get
		Set(ByVal Value As Long)
			Setter("OrderSalesTaxId", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrderNumber() As String
		Get
			Return Getter("OrderNumber")
		End Get
		Set(ByVal Value As String)
			Setter("OrderNumber", Value)
		End Set
	End Property

	''' <summary>
	''' Typed Decimal here, while ARTransaction and ARTransactionDetail type OrderLineNumber as
	''' Integer, so code that copies the value between them goes through a numeric conversion.
	''' </summary>
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrderLineNumber() As Decimal
		Get
			Return Getter("OrderLineNumber")
		End Get
		Set(ByVal Value As Decimal)
			Setter("OrderLineNumber", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property TransactionDate() As Date
		Get
			Return Getter("TransactionDate")
		End Get
		Set(ByVal Value As Date)
			Setter("TransactionDate", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property BaseTaxAmount() As Decimal
		Get
			Return Getter("BaseTaxAmount")
		End Get
		Set(ByVal Value As Decimal)
			Setter("BaseTaxAmount", Value)
		End Set
	End Property

	''' <summary>
	''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no Set accessor and cannot be
	''' assigned through this class.
	''' </summary>
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			Return Getter("AddedBy")
		End Get
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AddedOn() As Date
		Get
			Return Getter("AddedOn")
		End Get
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return Getter("ChangedBy")
		End Get
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ChangedOn() As Date
		Get
			Return Getter("ChangedOn")
		End Get
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			Return Getter("ConcurrencyId")
		End Get
	End Property


	''' <summary>
	''' Unlike the other two classes, the names follow declaration order, not the alphabet, so the
	''' sorted descriptors come out as ARTransactionNumber, OrderSalesTaxId, OrderNumber and so on
	''' down to ConcurrencyId.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim PropertyNameList(11) As String
		Dim AttributeList(0) As Attribute
		PropertyNameList(0) = "ARTransactionNumber"
		PropertyNameList(1) = "OrderSalesTaxId"
		PropertyNameList(2) = "OrderNumber"
		PropertyNameList(3) = "OrderLineNumber"
		PropertyNameList(4) = "TransactionDate"
		PropertyNameList(5) = "BaseTaxAmount"
		PropertyNameList(6) = "AddedBy"
		PropertyNameList(7) = "AddedOn"
		PropertyNameList(8) = "ChangedBy"
		PropertyNameList(9) = "ChangedOn"
		PropertyNameList(10) = "ConcurrencyId"
		AttributeList(0) = New System.ComponentModel.BindableAttribute(True)
		' Only Bindable(True) properties of the type resolved by App.GetAPITypeForInterface are
		' fetched from App.TypeCache. Sort then puts the eleven names first and any others after
		' them.
		Dim oPDC As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ARTransactionTax)), AttributeList)
		Return oPDC.Sort(PropertyNameList)
	End Function
#Region "UserDefinedFields"
#End Region
End Class

End Namespace
