' Defines the AR transaction business object. Each value property reads or writes a field by name
' through the inherited Getter and Setter, so the base class holds the data.
' OrderLineFulfillStatusCode is the exception: it lives in a plain field and is carried across
' serialization by the two transient-property overrides. ContainerType pairs the object with
' ARTransactions. Details, ReceiptInfo and Taxes expose related detail, receipt and tax objects.
' PropertyDescriptors returns the bindable properties in a fixed alphabetical order.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Ud = Milerel.API.UserDefinedFields
Imports Milerel.Logging


Namespace AccountingInfo
''' <summary>
''' Being Serializable and having the SerializationInfo/StreamingContext constructor lets instances
''' pass through runtime serialization; the Description attribute gives the readable name "AR
''' Transaction" to anything reading component metadata.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("AR Transaction")> _
Public Class ARTransaction
	Inherits Milerel.API.Core.BusinessObject
	''' <summary>
	''' One logger is shared by every instance and tagged per call with the object's
	''' BusinessContext; here it only records entry into the two serialization hooks.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

	''' <summary>
	''' The five constructors add no setup of their own and forward their arguments to
	''' BusinessObject, which decides how a container, DataRow, schema or serialized state becomes
	''' the backing data.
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

	''' <summary>
	''' Deserialization constructor; it must keep this exact signature for the runtime to rebuild a
	''' Serializable object that carries custom state.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' Reports ARTransactions as the matching collection type, so the two classes must be renamed
	''' or replaced together.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType() As System.Type
		Get
			Return GetType(ARTransactions)
		End Get
	End Property

	''' <summary>
	''' Kept outside the base field store, so Getter and Setter never see it and it survives
	''' serialization only through the transient-property overrides below. It starts as an empty
	''' string, not Nothing, and being Friend it can be set from elsewhere in the assembly without
	''' the property.
	''' </summary>
	Friend _OrderLineFulfillStatusCode As String = String.Empty

	''' <summary>
	''' Copies the plain field into TransientPropertyList so it travels with the serialized object.
	''' The base runs first so its entries are in place. The ContainsKey test turns a repeat call,
	''' for example serializing the same object twice, into an overwrite instead of adding the key a
	''' second time.
	''' </summary>
	Protected Overrides Sub AddTransientPropertiesForSerialization()
		_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization()
		If TransientPropertyList.ContainsKey("OrderLineFulfillStatusCode") Then
			TransientPropertyList("OrderLineFulfillStatusCode") = OrderLineFulfillStatusCode
		Else
			TransientPropertyList.Add("OrderLineFulfillStatusCode", OrderLineFulfillStatusCode)
		End If
	End Sub


	''' <summary>
	''' Restores the field from the entry written by AddTransientPropertiesForSerialization, after
	''' the base restore has run; the key string must match the one used there character for
	''' character.
	''' </summary>
	Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
		MyBase.DeserializeTransientProperties()
		OrderLineFulfillStatusCode = TransientPropertyList("OrderLineFulfillStatusCode")
	End Sub


	''' <summary>
	''' A plain property over the field, so assigning it bypasses Setter and whatever handling
	''' Setter applies to the other properties.
	''' </summary>
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrderLineFulfillStatusCode() As String
		Get
			Return _OrderLineFulfillStatusCode
		End Get
		Set(value As String)
			_OrderLineFulfillStatusCode = value
		End Set
	End Property

	''' <summary>
	''' From here on, each property maps to a stored field by the string given to Getter and Setter.
	''' That string must match a field name the base class knows, and the compiler cannot check a
	''' misspelling.
	''' </summary>
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ActualAmount() As Decimal
		Get
			Return Getter("ActualAmount")
		End Get
		Set(ByVal Value As Decimal)
			Setter("ActualAmount", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ActualCurrencyCode() As String
		Get
			Return Getter("ActualCurrencyCode")
		End Get
		Set(ByVal Value As String)
			Setter("ActualCurrencyCode", Value)
		End Set
	End Property

	''' <summary>
	''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no Set accessor, so this class
	''' lets callers read them but gives no way to assign them.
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
	Public Overridable Property Application() As String
		Get
			Return Getter("Application")
		End Get
		Set(ByVal Value As String)
			Setter("Application", Value)
		End Set
	End Property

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
	Public Overridable Property BaseAmount() As Decimal
		Get
			Return Getter("BaseAmount")
		End Get
		Set(ByVal Value As Decimal)
			Setter("BaseAmount", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property Batch() As String
		Get
			Return Getter("Batch")
		End Get
		Set(ByVal Value As String)
			Setter("Batch", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property BillMasterCustomerId() As String
		Get
			Return Getter("BillMasterCustomerId")
		End Get
		Set(ByVal Value As String)
			Setter("BillMasterCustomerId", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property BillSubCustomerId() As Integer
		Get
			Return Getter("BillSubCustomerId")
		End Get
		Set(ByVal Value As Integer)
			Setter("BillSubCustomerId", Value)
		End Set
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
	Public Overridable Property Comments() As String
		Get
			Return Getter("Comments")
		End Get
		Set(ByVal Value As String)
			Setter("Comments", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			Return Getter("ConcurrencyId")
		End Get
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property GLTransactionNumber() As Long
		Get
			Return Getter("GLTransactionNumber")
		End Get
		Set(ByVal Value As Long)
			Setter("GLTransactionNumber", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property InvoiceDate() As Date
		Get
			Return Getter("InvoiceDate")
		End Get
		Set(ByVal Value As Date)
			Setter("InvoiceDate", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property InvoiceNumber() As String
		Get
			Return Getter("InvoiceNumber")
		End Get
		Set(ByVal Value As String)
			Setter("InvoiceNumber", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrderLineNumber() As Integer
		Get
			Return Getter("OrderLineNumber")
		End Get
		Set(ByVal Value As Integer)
			Setter("OrderLineNumber", Value)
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

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrganizationId() As String
		Get
			Return Getter("OrganizationId")
		End Get
		Set(ByVal Value As String)
			Setter("OrganizationId", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrganizationUnitId() As String
		Get
			Return Getter("OrganizationUnitId")
		End Get
		Set(ByVal Value As String)
			Setter("OrganizationUnitId", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property PaymentAmount() As Decimal
		Get
			Return Getter("PaymentAmount")
		End Get
		Set(ByVal Value As Decimal)
			Setter("PaymentAmount", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property PaymentCurrencyCode() As String
		Get
			Return Getter("PaymentCurrencyCode")
		End Get
		Set(ByVal Value As String)
			Setter("PaymentCurrencyCode", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property PaymentXrate() As Decimal
		Get
			Return Getter("PaymentXrate")
		End Get
		Set(ByVal Value As Decimal)
			Setter("PaymentXrate", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property PostedFlag() As Boolean
		Get
			Return Getter("PostedFlag")
		End Get
		Set(ByVal Value As Boolean)
			Setter("PostedFlag", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ProductId() As Long
		Get
			Return Getter("ProductId")
		End Get
		Set(ByVal Value As Long)
			Setter("ProductId", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ProductReturnAdjustmentFlag() As Boolean
		Get
			Return Getter("ProductReturnAdjustmentFlag")
		End Get
		Set(ByVal Value As Boolean)
			Setter("ProductReturnAdjustmentFlag", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ReceiptNumber() As Long
		Get
			Return Getter("ReceiptNumber")
		End Get
		Set(ByVal Value As Long)
			Setter("ReceiptNumber", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ShipMasterCustomerId() As String
		Get
			Return Getter("ShipMasterCustomerId")
		End Get
		Set(ByVal Value As String)
			Setter("ShipMasterCustomerId", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ShipSubCustomerId() As Integer
		Get
			Return Getter("ShipSubCustomerId")
		End Get
		Set(ByVal Value As Integer)
			Setter("ShipSubCustomerId", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property Subsystem() As String
		Get
			Return Getter("Subsystem")
		End Get
		Set(ByVal Value As String)
			Setter("Subsystem", Value)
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
	Public Overridable Property VoucherNumber() As Long
		Get
			Return Getter("VoucherNumber")
		End Get
		Set(ByVal Value As Long)
			Setter("VoucherNumber", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property Xrate() As Decimal
		Get
			Return Getter("Xrate")
		End Get
		Set(ByVal Value As Decimal)
			Setter("Xrate", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property XrateDate() As Date
		Get
			Return Getter("XrateDate")
		End Get
		Set(ByVal Value As Date)
			Setter("XrateDate", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property TransactionTypeCode() As String
		Get
			Return Getter("TransactionTypeCode")
		End Get
		Set(ByVal Value As String)
			Setter("TransactionTypeCode", Value)
		End Set
	End Property

	''' <summary>
	''' Details, ReceiptInfo and Taxes come from the same Getter by name and have no setter, so this
	''' class offers no way to swap in a different object.
	''' </summary>
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property Details() As ARTransactionDetails
		Get
			Return Getter("Details")
		End Get
	End Property


	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ReceiptInfo() As ARReceipt
		Get
			Return Getter("ReceiptInfo")
		End Get
	End Property


	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property Taxes() As ARTransactionTaxes
		Get
			Return Getter("Taxes")
		End Get
	End Property


	''' <summary>
	''' Shared, so it needs no instance; Shadows hides the base member of the same name, so a call
	''' must name ARTransaction to reach this version.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
		' The names are listed alphabetically, not in declaration order. TransactionTypeCode,
		' declared last, sits between TransactionDate and VoucherNumber.
		' OrderLineFulfillStatusCode, Details, ReceiptInfo and Taxes are marked Bindable but are
		' not named here.
		Dim PropertyNameList(36) As String
		Dim AttributeList(0) As Attribute
		PropertyNameList(0) = "ActualAmount"
		PropertyNameList(1) = "ActualCurrencyCode"
		PropertyNameList(2) = "AddedBy"
		PropertyNameList(3) = "AddedOn"
		PropertyNameList(4) = "Application"
		PropertyNameList(5) = "ARTransactionNumber"
		PropertyNameList(6) = "BaseAmount"
		PropertyNameList(7) = "Batch"
		PropertyNameList(8) = "BillMasterCustomerId"
		PropertyNameList(9) = "BillSubCustomerId"
		PropertyNameList(10) = "ChangedBy"
		PropertyNameList(11) = "ChangedOn"
		PropertyNameList(12) = "Comments"
		PropertyNameList(13) = "ConcurrencyId"
		PropertyNameList(14) = "GLTransactionNumber"
		PropertyNameList(15) = "InvoiceDate"
		PropertyNameList(16) = "InvoiceNumber"
		PropertyNameList(17) = "OrderLineNumber"
		PropertyNameList(18) = "OrderNumber"
		PropertyNameList(19) = "OrganizationId"
		PropertyNameList(20) = "OrganizationUnitId"
		PropertyNameList(21) = "PaymentAmount"
		PropertyNameList(22) = "PaymentCurrencyCode"
		PropertyNameList(23) = "PaymentXrate"
		PropertyNameList(24) = "PostedFlag"
		PropertyNameList(25) = "ProductId"
		PropertyNameList(26) = "ProductReturnAdjustmentFlag"
		PropertyNameList(27) = "ReceiptNumber"
		PropertyNameList(28) = "ShipMasterCustomerId"
		PropertyNameList(29) = "ShipSubCustomerId"
		PropertyNameList(30) = "Subsystem"
		PropertyNameList(31) = "TransactionDate"
		PropertyNameList(32) = "TransactionTypeCode"
		PropertyNameList(33) = "VoucherNumber"
		PropertyNameList(34) = "Xrate"
		PropertyNameList(35) = "XrateDate"
		' This single attribute is the filter: only properties marked Bindable(True) are
		' requested, which is why each exposed property above carries it.
		AttributeList(0) = New System.ComponentModel.BindableAttribute(True)
		' The type is first resolved through App.GetAPITypeForInterface, and the descriptors for
		' that resolved type come from App.TypeCache.
		Dim oPDC As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ARTransaction)), AttributeList)
		' Sort returns a new collection with the named descriptors first, in the array's order,
		' then any others in default order; oPDC itself is left unsorted. A bindable property not
		' in the list is therefore placed after XrateDate's group rather than dropped.
		Return oPDC.Sort(PropertyNameList)
	End Function
#Region "UserDefinedFields"
#End Region
End Class

End Namespace
