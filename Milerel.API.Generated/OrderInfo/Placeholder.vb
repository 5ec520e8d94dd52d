' Defines three serializable business objects in the OrderInfo namespace, each exposing the
' columns of an order-related view as typed properties over the string-keyed Getter and Setter
' inherited from BusinessObject. Each property converts the stored value with a VB conversion
' function such as CDec, CStr, CInt, CBool, CDate or CLng, so the property's type is fixed here
' and not by the underlying data. Each class points ContainerType at its matching list class and
' passes all five constructors and both serialization hooks to the base. Each also publishes a
' static PropertyDescriptors that keeps only Bindable(True) properties and orders them by a
' hard-coded name array. The key strings in the getters, the setters and that array must match the
' property names exactly, or lookup and ordering stop lining up.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core

#region "OrderBalanceEbizView BusinessObject"

Namespace OrderInfo
	''' <summary>
	''' The Description text is published through System.ComponentModel metadata, and Serializable
	''' lets the base's serialization, whose transient-property hooks are overridden below, handle
	''' this class.
	''' </summary>
	<Description("Order Balance Ebiz View")> _
	<Serializable()> _
	Public Class OrderBalanceEbizView
		Inherits BusinessObject

#Region " Class Member Declarations "
		''' <summary>
		''' One logger per class, created once when the type initializes and shared by all
		''' instances; only the two serialization hooks write to it.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = _
		Milerel.Logging.LogManager.GetCurrentClassLogger()
#End Region

		''' <summary>
		''' This class adds no fields of its own, so each constructor only hands its arguments to
		''' the matching base constructor.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.new(Container)
		End Sub

		''' <summary>
		''' Passes both the owning collection and a DataRow to the base, which decides how that row
		''' backs the Getter and Setter calls made by the properties below.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.new(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.new(Schema)
		End Sub

		''' <summary>
		''' Has the (SerializationInfo, StreamingContext) signature that .NET serialization looks
		''' for when rebuilding an ISerializable object; it only hands both arguments to the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Base-class code can read this to learn which collection type groups objects of this
		''' class; it must name the list class paired with this object.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(OrderBalanceEbizViewList)
			End Get
		End Property


#Region "Serialization Events Processing"
		''' <summary>
		''' Logs the call, then defers to the base, so any transient values that belong to this
		''' class alone would have to be added around the base call.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' The inbound counterpart of the hook above; keep the two in step if either one gains work
		''' specific to this class.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
#End Region

		''' <summary>
		''' Bindable(True) is the attribute PropertyDescriptors filters on, so removing it drops the
		''' property from that collection even though its name stays in the order array.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property BaseBalanceAmount() As Decimal
			Get
				' CDec converts whatever Getter returns for this key; a value that cannot be
				' converted to Decimal raises InvalidCastException instead of yielding a default.
				Return CDec(Getter("BaseBalanceAmount"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property BillMasterCustomerId() As String
			Get
				Return CStr(Getter("BillMasterCustomerId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property BillSubCustomerId() As Integer
			Get
				' CInt rounds a fractional value to the nearest integer, with ties going to even,
				' instead of truncating; for example, 2.5 becomes 2 and 3.5 becomes 4.
				Return CInt(Getter("BillSubCustomerId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property CurrencyCode() As String
			Get
				Return CStr(Getter("CurrencyCode"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property OrganizationId() As String
			Get
				Return CStr(Getter("OrganizationId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property OrganizationUnitId() As String
			Get
				Return CStr(Getter("OrganizationUnitId"))
			End Get
		End Property

		''' <summary> PropertyDescriptors creates the property collection for the OrderBalanceEbizView business object. </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim c As System.ComponentModel.PropertyDescriptorCollection
			' A one-element attribute array: Dim ba(0) declares upper bound 0, which gives exactly
			' one slot.
			Dim ba(0) As Attribute
			' Dim ar(6) declares upper bound 6, which gives seven slots; the six names below fill
			' indices 0 through 5.
			Dim ar(6) As String

			' The names follow the same alphabetical order as the property declarations; each must
			' equal its property name exactly for Sort to place it.
			ar(0) = "BaseBalanceAmount"
			ar(1) = "BillMasterCustomerId"
			ar(2) = "BillSubCustomerId"
			ar(3) = "CurrencyCode"
			ar(4) = "OrganizationId"
			ar(5) = "OrganizationUnitId"
			' This single attribute acts as the filter, so only properties marked Bindable(True)
			' come back from the lookup below.
			ba(0) = New BindableAttribute(True)
			' The descriptors come from the type that GetAPITypeForInterface returns for this
			' class, not from this class directly, and are filtered by the attribute in ba.
			c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderBalanceEbizView)),ba)
			' PropertyDescriptorCollection.Sort returns a new collection with the named properties
			' first, in array order, and any others after them in the default alphabetical sort; a
			' Bindable property left out of ar would therefore appear after OrganizationUnitId.
			Return c.Sort(ar)
		End Function


	End Class
End Namespace

#End Region
#Region "OrderBalanceView BusinessObject"

Namespace OrderInfo
	''' <summary>
	''' Follows the same pattern as OrderBalanceEbizView but covers far more columns, and here some
	''' properties have setters as well as getters.
	''' </summary>
	<Description("Order Balance View")> _
	<Serializable()> _
	Public Class OrderBalanceView
		Inherits BusinessObject

#Region " Class Member Declarations "
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = _
		Milerel.Logging.LogManager.GetCurrentClassLogger()
#End Region

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.new(Container)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.new(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.new(Schema)
		End Sub

		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' Must name OrderBalanceViewList, the collection paired with this class.
				Return GetType(OrderBalanceViewList)
			End Get
		End Property


#Region "Serialization Events Processing"
		''' <summary>
		''' Like the hooks in the other classes, this one only logs and defers to the base.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
#End Region

		''' <summary>
		''' The setter passes the value to Setter under the same key that the getter reads, so both
		''' sides must keep the identical string.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ActualBalanceAmount() As Decimal
			Get
				Return CDec(Getter("ActualBalanceAmount"))
			End Get
			Set(ByVal value As Decimal)
				Setter("ActualBalanceAmount", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ActualDeferredAmount() As Decimal
			Get
				Return CDec(Getter("ActualDeferredAmount"))
			End Get
			Set(ByVal value As Decimal)
				Setter("ActualDeferredAmount", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ActualTotalAmount() As Decimal
			Get
				Return CDec(Getter("ActualTotalAmount"))
			End Get
			Set(ByVal value As Decimal)
				Setter("ActualTotalAmount", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property Address1() As String
			Get
				Return CStr(Getter("Address1"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property Address2() As String
			Get
				Return CStr(Getter("Address2"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AllowPaymentFlag() As Boolean
			Get
				' CBool maps numeric 0 to False and any other number to True, and parses strings
				' such as "True"; a type it cannot convert raises InvalidCastException.
				Return CBool(Getter("AllowPaymentFlag"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AutoPayMethodCode() As String
			Get
				Return CStr(Getter("AutoPayMethodCode"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property BaseBalanceAmount() As Decimal
			Get
				Return CDec(Getter("BaseBalanceAmount"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property BaseDeferredAmount() As Decimal
			Get
				Return CDec(Getter("BaseDeferredAmount"))
			End Get
		End Property

		''' <summary>
		''' BaseTotalAmount is writable, while BaseBalanceAmount and BaseDeferredAmount are
		''' read-only; all three Actual amounts above are writable.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property BaseTotalAmount() As Decimal
			Get
				Return CDec(Getter("BaseTotalAmount"))
			End Get
			Set(ByVal value As Decimal)
				Setter("BaseTotalAmount", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property BillLabelName() As String
			Get
				Return CStr(Getter("BillLabelName"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property BillMasterCustomerId() As String
			Get
				Return CStr(Getter("BillMasterCustomerId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property BillSearchName() As String
			Get
				Return CStr(Getter("BillSearchName"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property BillSubCustomerId() As Integer
			Get
				Return CInt(Getter("BillSubCustomerId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property CCBillingDescription() As String
			Get
				Return CStr(Getter("CCBillingDescription"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property CCCityBillingDescription() As String
			Get
				Return CStr(Getter("CCCityBillingDescription"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property CCPhoneBillingDescription() As String
			Get
				Return CStr(Getter("CCPhoneBillingDescription"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property CCURLBillingDescription() As String
			Get
				Return CStr(Getter("CCURLBillingDescription"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property City() As String
			Get
				Return CStr(Getter("City"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property CurrencyCode() As String
			Get
				Return CStr(Getter("CurrencyCode"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property Description() As String
			Get
				Return CStr(Getter("Description"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property DueDate() As Date
			Get
				' CDate accepts a Date or a string that parses as a date under the current
				' culture; the property returns a non-nullable Date, so there is no empty result.
				Return CDate(Getter("DueDate"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ExchangeRate() As Decimal
			Get
				' ExchangeRate is read through CDec, so a fractional rate keeps its digits instead
				' of being rounded as CInt would round it.
				Return CDec(Getter("ExchangeRate"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ExchangeRateDate() As Date
			Get
				Return CDate(Getter("ExchangeRateDate"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property FirstName() As String
			Get
				Return CStr(Getter("FirstName"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property FulfillStatusCode() As String
			Get
				Return CStr(Getter("FulfillStatusCode"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property InvoiceDate() As Date
			Get
				Return CDate(Getter("InvoiceDate"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property InvoiceNumber() As String
			Get
				Return CStr(Getter("InvoiceNumber"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property InvoicePostedFlag() As Boolean
			Get
				Return CBool(Getter("InvoicePostedFlag"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property LastName() As String
			Get
				Return CStr(Getter("LastName"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property LineStatusCode() As String
			Get
				Return CStr(Getter("LineStatusCode"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property LineTypeCode() As String
			Get
				Return CStr(Getter("LineTypeCode"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property NoOfDays() As Integer
			Get
				Return CInt(Getter("NoOfDays"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property OrderDate() As Date
			Get
				Return CDate(Getter("OrderDate"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property OrderLineNumber() As Integer
			Get
				Return CInt(Getter("OrderLineNumber"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property OrderNumber() As String
			Get
				Return CStr(Getter("OrderNumber"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property OrderQuantity() As Long
			Get
				' CLng rounds like CInt but over the 64-bit range; OrderQuantity and ProductId are
				' Long, while the customer sub-ids are Integer.
				Return CLng(Getter("OrderQuantity"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property OrganizationId() As String
			Get
				Return CStr(Getter("OrganizationId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property OrganizationUnitId() As String
			Get
				Return CStr(Getter("OrganizationUnitId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ParentProduct() As String
			Get
				Return CStr(Getter("ParentProduct"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property PayPriority() As Decimal
			Get
				Return CDec(Getter("PayPriority"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property PostalCode() As String
			Get
				Return CStr(Getter("PostalCode"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property PricingCurrencyCode() As String
			Get
				Return CStr(Getter("PricingCurrencyCode"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property PrimaryEmailAddress() As String
			Get
				Return CStr(Getter("PrimaryEmailAddress"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property PrimaryFax() As String
			Get
				Return CStr(Getter("PrimaryFax"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property PrimaryPhone() As String
			Get
				Return CStr(Getter("PrimaryPhone"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ProductCode() As String
			Get
				Return CStr(Getter("ProductCode"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ProductId() As Long
			Get
				Return CLng(Getter("ProductId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ShipLabelName() As String
			Get
				Return CStr(Getter("ShipLabelName"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ShipMasterCustomerId() As String
			Get
				Return CStr(Getter("ShipMasterCustomerId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ShipSearchName() As String
			Get
				Return CStr(Getter("ShipSearchName"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ShipSubCustomerId() As Integer
			Get
				Return CInt(Getter("ShipSubCustomerId"))
			End Get
		End Property

		''' <summary>
		''' ShortName is writable here but read-only in OrderBatchOrderDetailView, so code that sets
		''' it works only on this class.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ShortName() As String
			Get
				Return CStr(Getter("ShortName"))
			End Get
			Set(ByVal value As String)
				Setter("ShortName", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property State() As String
			Get
				Return CStr(Getter("State"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property Subsystem() As String
			Get
				Return CStr(Getter("Subsystem"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable Property TaxRatio() As Decimal
			Get
				Return CDec(Getter("TaxRatio"))
			End Get
			Set(ByVal value As Decimal)
				Setter("TaxRatio", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property Writeoff() As Decimal
			Get
				Return CDec(Getter("Writeoff"))
			End Get
			Set(ByVal value As Decimal)
				Setter("Writeoff", value)
			End Set
		End Property

		''' <summary> PropertyDescriptors creates the property collection for the OrderBalanceView business object. </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim c As System.ComponentModel.PropertyDescriptorCollection
			Dim ba(0) As Attribute
			' Upper bound 57 gives 58 slots for the 57 names at indices 0 through 56; a new
			' property needs both a higher bound and its own entry.
			Dim ar(57) As String

			ar(0) = "ActualBalanceAmount"
			ar(1) = "ActualDeferredAmount"
			ar(2) = "ActualTotalAmount"
			ar(3) = "Address1"
			ar(4) = "Address2"
			ar(5) = "AllowPaymentFlag"
			ar(6) = "AutoPayMethodCode"
			ar(7) = "BaseBalanceAmount"
			ar(8) = "BaseDeferredAmount"
			ar(9) = "BaseTotalAmount"
			ar(10) = "BillLabelName"
			ar(11) = "BillMasterCustomerId"
			ar(12) = "BillSearchName"
			ar(13) = "BillSubCustomerId"
			ar(14) = "CCBillingDescription"
			ar(15) = "CCCityBillingDescription"
			ar(16) = "CCPhoneBillingDescription"
			ar(17) = "CCURLBillingDescription"
			ar(18) = "City"
			ar(19) = "CurrencyCode"
			ar(20) = "Description"
			ar(21) = "DueDate"
			ar(22) = "ExchangeRate"
			ar(23) = "ExchangeRateDate"
			ar(24) = "FirstName"
			ar(25) = "FulfillStatusCode"
			ar(26) = "InvoiceDate"
			ar(27) = "InvoiceNumber"
			ar(28) = "InvoicePostedFlag"
			ar(29) = "LastName"
			ar(30) = "LineStatusCode"
			ar(31) = "LineTypeCode"
			ar(32) = "NoOfDays"
			ar(33) = "OrderDate"
			ar(34) = "OrderLineNumber"
			ar(35) = "OrderNumber"
			ar(36) = "OrderQuantity"
			ar(37) = "OrganizationId"
			ar(38) = "OrganizationUnitId"
			ar(39) = "ParentProduct"
			ar(40) = "PayPriority"
			ar(41) = "PostalCode"
			ar(42) = "PricingCurrencyCode"
			ar(43) = "PrimaryEmailAddress"
			ar(44) = "PrimaryFax"
			ar(45) = "PrimaryPhone"
			ar(46) = "ProductCode"
			ar(47) = "ProductId"
			ar(48) = "ShipLabelName"
			ar(49) = "ShipMasterCustomerId"
			ar(50) = "ShipSearchName"
			ar(51) = "ShipSubCustomerId"
			ar(52) = "ShortName"
			ar(53) = "State"
			ar(54) = "Subsystem"
			ar(55) = "TaxRatio"
			' This is the last name in the order; a Bindable property added to the class without
			' an entry here is placed after the listed ones by Sort.
			ar(56) = "Writeoff"
			ba(0) = New BindableAttribute(True)
			' Filters by the Bindable attribute in ba on the type that GetAPITypeForInterface
			' resolves for OrderBalanceView.
			c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderBalanceView)),ba)
			' Returns the descriptors in the order of ar, from ActualBalanceAmount to Writeoff,
			' which matches the declaration order above.
			Return c.Sort(ar)
		End Function


	End Class
End Namespace

#End Region
#Region "OrderBatchOrderDetailView BusinessObject"

Namespace OrderInfo
	''' <summary>
	''' A smaller view of order lines grouped by batch; every property here is read-only.
	''' </summary>
	<Description("Order Batch Order Detail View")> _
	<Serializable()> _
	Public Class OrderBatchOrderDetailView
		Inherits BusinessObject

#Region " Class Member Declarations "
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = _
		Milerel.Logging.LogManager.GetCurrentClassLogger()
#End Region

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.new(Container)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.new(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.new(Schema)
		End Sub

		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' Must name OrderBatchOrderDetailViewList, the collection paired with this class.
				Return GetType(OrderBatchOrderDetailViewList)
			End Get
		End Property


#Region "Serialization Events Processing"
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
#End Region

		''' <summary>
		''' BaseTotalAmount has no setter here, unlike the writable property of the same name on
		''' OrderBalanceView.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property BaseTotalAmount() As Decimal
			Get
				Return CDec(Getter("BaseTotalAmount"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property Batch() As String
			Get
				Return CStr(Getter("Batch"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property BillToLabelName() As String
			Get
				Return CStr(Getter("BillToLabelName"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property OrderLineNumber() As Decimal
			Get
				' OrderLineNumber is Decimal here but Integer on OrderBalanceView; CDec keeps a
				' value such as 3.0 as a Decimal instead of rounding it the way CInt would.
				Return CDec(Getter("OrderLineNumber"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property OrderNumber() As String
			Get
				Return CStr(Getter("OrderNumber"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property OrganizationId() As String
			Get
				Return CStr(Getter("OrganizationId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property OrganizationUnitId() As String
			Get
				Return CStr(Getter("OrganizationUnitId"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ShipToLabelName() As String
			Get
				Return CStr(Getter("ShipToLabelName"))
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ShortName() As String
			Get
				Return CStr(Getter("ShortName"))
			End Get
		End Property

		''' <summary> PropertyDescriptors creates the property collection for the OrderBatchOrderDetailView business object. </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim c As System.ComponentModel.PropertyDescriptorCollection
			Dim ba(0) As Attribute
			' Dim ar(9) gives ten slots; the nine names fill indices 0 through 8.
			Dim ar(9) As String

			ar(0) = "BaseTotalAmount"
			ar(1) = "Batch"
			ar(2) = "BillToLabelName"
			ar(3) = "OrderLineNumber"
			ar(4) = "OrderNumber"
			ar(5) = "OrganizationId"
			ar(6) = "OrganizationUnitId"
			ar(7) = "ShipToLabelName"
			' ShortName comes last, so it is the last property placed by the explicit order before
			' any unlisted Bindable ones.
			ar(8) = "ShortName"
			ba(0) = New BindableAttribute(True)
			' Uses the same Bindable filter and type resolution as the other two classes, applied
			' to OrderBatchOrderDetailView.
			c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderBatchOrderDetailView)),ba)
			' Sort places the nine names in array order, with any Bindable property not listed
			' following alphabetically.
			Return c.Sort(ar)
		End Function


	End Class
End Namespace

#End Region
