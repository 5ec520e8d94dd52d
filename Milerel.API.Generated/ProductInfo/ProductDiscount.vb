' Holds one product-discount rule as a serializable business object whose typed properties read
' and write named fields through the inherited Getter and Setter. Besides the audit and
' concurrency getters shared with the other classes here, it carries flags, a percentage and a
' flat amount, effective dates, a quantity range, and many customer, product and organization
' codes, all settable. Details is the only property that returns a collection; it casts whatever
' Getter gives for that name to ProductDiscountDetails. The shared PropertyDescriptors function
' returns the bindable properties in a preset order, and ContainerType names ProductDiscounts as
' the collection type.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data

Imports Milerel.API.Core

Imports Milerel.Logging

Namespace ProductInfo
	<Serializable(), System.ComponentModel.Description("Product Discount")> _
	Public Class ProductDiscount
		Inherits Milerel.API.Core.BusinessObject
		
		''' <summary>
		''' A single logger for the class, built at type initialization and used by all instances.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()
		
		Public Sub New()
			MyBase.New()
		End Sub
		
		''' <summary>
		''' The row argument is Nothing, matching a call to the two-argument constructor with no
		''' DataRow.
		''' </summary>
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub
		
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
		    MyBase.New(Container, Row)
		End Sub
		
		Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub
		
		''' <summary>
		''' VB constructors are not inherited, so this forwarding constructor is what lets a
		''' serialized ProductDiscount be rebuilt through the base.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ProductDiscounts)
			End Get
		End Property
		
		''' <summary>
		''' Logging precedes the base call, so the entry survives a failure there. No
		''' discount-specific transient properties are added.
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
		''' CBool gives True for any nonzero number or numeric string, so 2 or "1" read as True and
		''' 0 as False. Nothing reads as False.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property ActiveFlag() As Boolean
			Get
				Return CBool(Getter("ActiveFlag"))
			End Get
			Set(ByVal value As Boolean)
				Setter("ActiveFlag", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Getter("AddedBy"))
			End Get
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CDate(Getter("AddedOn"))
			End Get
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(Getter("ChangedBy"))
			End Get
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CDate(Getter("ChangedOn"))
			End Get
		End Property
		''' <summary>
		''' The quoted name must stay exactly as written, both here and in the sort list below, for
		''' the field and its descriptor to line up.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property DRATATIXFinancialAssistanceFlag() As Boolean
			Get
				Return CBool(Getter("DRATATIXFinancialAssistanceFlag"))
			End Get
			Set(ByVal value As Boolean)
				Setter("DRATATIXFinancialAssistanceFlag", value)
			End Set
		End Property
		''' <summary>
		''' Getter only. CLng maps Nothing to 0 and rounds halves to even, so 4.5 reads back as 4.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property Description() As String
			Get
				Return CStr(Getter("Description"))
			End Get
			Set(ByVal value As String)
				Setter("Description", value)
			End Set
		End Property
		''' <summary>
		''' CDec returns the field as Decimal, so 12.5 stays 12.5 with no binary floating-point
		''' rounding. Nothing reads as 0.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property DiscountPercentage() As Decimal
			Get
				Return CDec(Getter("DiscountPercentage"))
			End Get
			Set(ByVal value As Decimal)
				Setter("DiscountPercentage", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property EffectiveBeginDate() As Date
			Get
				Return CDate(Getter("EffectiveBeginDate"))
			End Get
			Set(ByVal value As Date)
				Setter("EffectiveBeginDate", value)
			End Set
		End Property
		''' <summary>
		''' CDate of Nothing yields the default Date, so an unset end date reads as midnight, 1
		''' January of year 1, rather than throwing.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property EffectiveEndDate() As Date
			Get
				Return CDate(Getter("EffectiveEndDate"))
			End Get
			Set(ByVal value As Date)
				Setter("EffectiveEndDate", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property FlatAmountFlag() As Boolean
			Get
				Return CBool(Getter("FlatAmountFlag"))
			End Get
			Set(ByVal value As Boolean)
				Setter("FlatAmountFlag", value)
			End Set
		End Property
		''' <summary>
		''' CDec throws InvalidCastException on a DBNull field, and OverflowException for a value
		''' beyond roughly 7.9E28 in magnitude.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property FlatDiscountAmount() As Decimal
			Get
				Return CDec(Getter("FlatDiscountAmount"))
			End Get
			Set(ByVal value As Decimal)
				Setter("FlatDiscountAmount", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property ManualFlag() As Boolean
			Get
				Return CBool(Getter("ManualFlag"))
			End Get
			Set(ByVal value As Boolean)
				Setter("ManualFlag", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property ManualOverrideFlag() As Boolean
			Get
				Return CBool(Getter("ManualOverrideFlag"))
			End Get
			Set(ByVal value As Boolean)
				Setter("ManualOverrideFlag", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property MarketCode() As String
			Get
				Return CStr(Getter("MarketCode"))
			End Get
			Set(ByVal value As String)
				Setter("MarketCode", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return CStr(Getter("MasterCustomerId"))
			End Get
			Set(ByVal value As String)
				Setter("MasterCustomerId", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property MemberOrganizationUnitId() As String
			Get
				Return CStr(Getter("MemberOrganizationUnitId"))
			End Get
			Set(ByVal value As String)
				Setter("MemberOrganizationUnitId", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property MemberParentProduct() As String
			Get
				Return CStr(Getter("MemberParentProduct"))
			End Get
			Set(ByVal value As String)
				Setter("MemberParentProduct", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property MemberProductCode() As String
			Get
				Return CStr(Getter("MemberProductCode"))
			End Get
			Set(ByVal value As String)
				Setter("MemberProductCode", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property OrderLevelFlag() As Boolean
			Get
				Return CBool(Getter("OrderLevelFlag"))
			End Get
			Set(ByVal value As Boolean)
				Setter("OrderLevelFlag", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property OrganizationId() As String
			Get
				Return CStr(Getter("OrganizationId"))
			End Get
			Set(ByVal value As String)
				Setter("OrganizationId", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CStr(Getter("OrganizationUnitId"))
			End Get
			Set(ByVal value As String)
				Setter("OrganizationUnitId", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property ParentProduct() As String
			Get
				Return CStr(Getter("ParentProduct"))
			End Get
			Set(ByVal value As String)
				Setter("ParentProduct", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property ProductCode() As String
			Get
				Return CStr(Getter("ProductCode"))
			End Get
			Set(ByVal value As String)
				Setter("ProductCode", value)
			End Set
		End Property
		''' <summary>
		''' This identifier is a String read with CStr, unlike the Long ProductId in the other
		''' classes here. A numeric field would therefore come back as text, for example 42 as "42".
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property ProductDiscountId() As String
			Get
				Return CStr(Getter("ProductDiscountId"))
			End Get
			Set(ByVal value As String)
				Setter("ProductDiscountId", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property ProductOrganizationUnitId() As String
			Get
				Return CStr(Getter("ProductOrganizationUnitId"))
			End Get
			Set(ByVal value As String)
				Setter("ProductOrganizationUnitId", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property PurchasingGroup() As String
			Get
				Return CStr(Getter("PurchasingGroup"))
			End Get
			Set(ByVal value As String)
				Setter("PurchasingGroup", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property QuantityDiscountDisplayForOnlineCustomersFlag() As Boolean
			Get
				Return CBool(Getter("QuantityDiscountDisplayForOnlineCustomersFlag"))
			End Get
			Set(ByVal value As Boolean)
				Setter("QuantityDiscountDisplayForOnlineCustomersFlag", value)
			End Set
		End Property
		''' <summary>
		''' CLng rounds halves to the even neighbour, so a stored 10.5 reads as 10 while 11.5 reads
		''' as 12.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property QuantityFrom() As Long
			Get
				Return CLng(Getter("QuantityFrom"))
			End Get
			Set(ByVal value As Long)
				Setter("QuantityFrom", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property QuantityTo() As Long
			Get
				Return CLng(Getter("QuantityTo"))
			End Get
			Set(ByVal value As Long)
				Setter("QuantityTo", value)
			End Set
		End Property
		''' <summary>
		''' CInt narrows to Integer, so a stored value above 2147483647 throws OverflowException
		''' instead of wrapping.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property SubCustomerId() As Integer
			Get
				Return CInt(Getter("SubCustomerId"))
			End Get
			Set(ByVal value As Integer)
				Setter("SubCustomerId", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property CustomerClassCode() As String
			Get
				Return CStr(Getter("CustomerClassCode"))
			End Get
			Set(ByVal value As String)
				Setter("CustomerClassCode", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property CustomerStatusCode() As String
			Get
				Return CStr(Getter("CustomerStatusCode"))
			End Get
			Set(ByVal value As String)
				Setter("CustomerStatusCode", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property DiscountCategoryCode() As String
			Get
				Return CStr(Getter("DiscountCategoryCode"))
			End Get
			Set(ByVal value As String)
				Setter("DiscountCategoryCode", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property OrderMethodCode() As String
			Get
				Return CStr(Getter("OrderMethodCode"))
			End Get
			Set(ByVal value As String)
				Setter("OrderMethodCode", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property ProductClassCode() As String
			Get
				Return CStr(Getter("ProductClassCode"))
			End Get
			Set(ByVal value As String)
				Setter("ProductClassCode", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property PurchasingGroupBillShipCode() As String
			Get
				Return CStr(Getter("PurchasingGroupBillShipCode"))
			End Get
			Set(ByVal value As String)
				Setter("PurchasingGroupBillShipCode", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property RateCode() As String
			Get
				Return CStr(Getter("RateCode"))
			End Get
			Set(ByVal value As String)
				Setter("RateCode", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property RateStructure() As String
			Get
				Return CStr(Getter("RateStructure"))
			End Get
			Set(ByVal value As String)
				Setter("RateStructure", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property Subsystem() As String
			Get
				Return CStr(Getter("Subsystem"))
			End Get
			Set(ByVal value As String)
				Setter("Subsystem", value)
			End Set
		End Property
		''' <summary>
		''' CType casts rather than converts. An object that is not a ProductDiscountDetails throws
		''' InvalidCastException, while Nothing passes through as Nothing.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property Details() As ProductDiscountDetails
			Get
				Return CType(Getter("Details"),ProductDiscountDetails)
			End Get
		End Property

		''' <summary>
		''' Collects the properties of the API type mapped from ProductDiscount, filtered through
		''' TypeCache by the attribute array. It returns them in the order set by sortList.
		''' </summary>
		Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection

			Dim sortList(41) As String
			' Alphabetical by name. DRATATIXFinancialAssistanceFlag falls between ChangedOn and
			' ConcurrencyId. CustomerClassCode, declared near the end, takes index 7.
			sortList(0) = "ActiveFlag"
			sortList(1) = "AddedBy"
			sortList(2) = "AddedOn"
			sortList(3) = "ChangedBy"
			sortList(4) = "ChangedOn"
			sortList(5) = "DRATATIXFinancialAssistanceFlag"
			sortList(6) = "ConcurrencyId"
			sortList(7) = "CustomerClassCode"
			sortList(8) = "CustomerStatusCode"
			sortList(9) = "Description"
			sortList(10) = "DiscountCategoryCode"
			sortList(11) = "DiscountPercentage"
			sortList(12) = "EffectiveBeginDate"
			sortList(13) = "EffectiveEndDate"
			sortList(14) = "FlatAmountFlag"
			sortList(15) = "FlatDiscountAmount"
			sortList(16) = "ManualFlag"
			sortList(17) = "ManualOverrideFlag"
			sortList(18) = "MarketCode"
			sortList(19) = "MasterCustomerId"
			sortList(20) = "MemberOrganizationUnitId"
			sortList(21) = "MemberParentProduct"
			sortList(22) = "MemberProductCode"
			' OrderLevelFlag precedes OrderMethodCode because, after the shared Order prefix, L
			' comes before M.
			sortList(23) = "OrderLevelFlag"
			sortList(24) = "OrderMethodCode"
			sortList(25) = "OrganizationId"
			sortList(26) = "OrganizationUnitId"
			sortList(27) = "ParentProduct"
			sortList(28) = "ProductClassCode"
			sortList(29) = "ProductCode"
			sortList(30) = "ProductDiscountId"
			sortList(31) = "ProductOrganizationUnitId"
			sortList(32) = "PurchasingGroup"
			sortList(33) = "PurchasingGroupBillShipCode"
			' After the shared Quantity prefix, D comes before F, so this long flag name precedes
			' QuantityFrom.
			sortList(34) = "QuantityDiscountDisplayForOnlineCustomersFlag"
			sortList(35) = "QuantityFrom"
			sortList(36) = "QuantityTo"
			sortList(37) = "RateCode"
			sortList(38) = "RateStructure"
			' SubCustomerId precedes Subsystem because the first difference, c against s, puts c
			' first.
			sortList(39) = "SubCustomerId"
			sortList(40) = "Subsystem"

			' One-element filter with the Bindable(True) attribute that the data properties above
			' carry.
			Dim attributes(0) As Global.System.Attribute
			attributes(0) = New Global.System.ComponentModel.BindableAttribute(True)

			Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ProductDiscount)), attributes).Sort(sortList)
		End Function
		
	End Class
End Namespace
