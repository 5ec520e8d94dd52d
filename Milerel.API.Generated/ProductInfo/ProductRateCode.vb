' Represents one product rate code as a bindable business object. Most persisted values live in
' the BusinessObject base and are read and written by string key through Getter and Setter, with
' each result cast to the property's type. A second group of values (price, end date, organization
' ids, subsystem, zero-price flag, rate code description) sits in Friend fields that only code in
' the same assembly can fill. Of that group, only RateCodeDescription can be set publicly, and it
' is the only one carried across serialization, through the transient property list.
' PropertyDescriptors returns the bindable properties in a fixed order.
Imports Milerel.API.Core
Imports Milerel.API.Generated.CustomerInfo
Imports Milerel.API.Generated.InvoiceInfo
Imports Milerel.API.Generated.SalesAndRenewal

Imports Milerel.Logging

Namespace ProductInfo
	<Serializable(),
	 System.ComponentModel.Description("Product Rate Code")>
	Partial Public Class ProductRateCode
		Inherits BusinessObject
#Region "Properties"
		''' <summary>
		''' These fields hold their values here instead of in the base store that Getter reads. The
		''' constructors below leave them at their declared defaults (0, DateTime.MinValue, empty
		''' string, False) until code in the same assembly assigns them.
		''' </summary>
		Friend _CurrentPrice As Decimal
		Friend _EndDate As DateTime
		''' <summary>
		''' String fields start as String.Empty rather than Nothing, so their properties return an
		''' empty string before any assignment.
		''' </summary>
		Friend _OrganizationId As String = String.Empty
		Friend _OrganizationUnitId As String = String.Empty
		Friend _RateCodeDescription As String = String.Empty
		Friend _Subsystem As String = String.Empty
		Friend _ZeroPriceFlag As Boolean
		''' <summary>
		''' Shared ReadOnly, so one logger serves every instance. The two serialization overrides
		''' write debug entries through it, tagged with the instance's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region "Constructors"
		''' <summary>
		''' Each constructor forwards unchanged to the matching BusinessObject constructor and adds
		''' no setup, so on every path the Friend fields keep their declared defaults.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.new(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub
		''' <summary>
		''' Rebuilds an instance from serialized data. Of the Friend fields, only
		''' RateCodeDescription has a restore step (DeserializeTransientProperties); the others have
		''' no entry in the transient list.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
#End Region

#Region "Methods"
		''' <summary>
		''' Reports ProductRateCodes as the collection type that goes with this object.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ProductRateCodes)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' The entry is logged before the base call, so it appears even if the base step
			' throws.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' Base entries are added first, then RateCodeDescription is stored under its own key.
			' This is the only step in the class that puts a Friend-field value into the transient
			' list.
			MyBase.AddTransientPropertiesForSerialization()
			Dim prop As String
			prop = "RateCodeDescription"
			' Updating an existing key instead of always calling Add keeps a repeated call, or a
			' key the base already set, from adding the key twice. The latest description is left
			' in place.
			If (TransientPropertyList.ContainsKey(prop) = True) Then
				TransientPropertyList(prop) = Me.RateCodeDescription
			Else
				TransientPropertyList.Add(prop, Me.RateCodeDescription)
			End If
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			' The base restore runs first. The lookup below then assumes the RateCodeDescription
			' key was written by AddTransientPropertiesForSerialization, and CStr turns the stored
			' object back into a String.
			MyBase.DeserializeTransientProperties()
			Dim prop As String
			prop = "RateCodeDescription"
			Me.RateCodeDescription = CStr(TransientPropertyList(prop))
		End Sub

		''' <summary>
		''' CurrentPrice through ZeroPriceFlag return Friend fields directly, not values from the
		''' base store. They change only when same-assembly code assigns the fields.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property CurrentPrice() As Decimal
			Get
				Return _CurrentPrice
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property EndDate() As DateTime
			Get
				Return _EndDate
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property OrganizationId() As String
			Get
				Return _OrganizationId
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property OrganizationUnitId() As String
			Get
				Return _OrganizationUnitId
			End Get
		End Property

		''' <summary>
		''' This is the only Friend-field property with a public setter, and the only one written to
		''' and read back from the transient property list.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable Property RateCodeDescription() As String
			Get
				Return _RateCodeDescription
			End Get
			Set(ByVal value As String)
				_RateCodeDescription = value
			End Set
		End Property

		''' <summary>
		''' This property is read-only and backed by a Friend field, unlike the settable,
		''' Getter-backed Subsystem of ProductRelatedCustomer.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property Subsystem() As String
			Get
				Return _Subsystem
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ZeroPriceFlag() As Boolean
			Get
				Return _ZeroPriceFlag
			End Get
		End Property

		''' <summary>
		''' From here on, values go through the base by string key, and it is the key, not the
		''' property name, that reaches the base. Each getter converts with CBool, CStr, CDec,
		''' CDate, CInt or CLng, so a stored DBNull raises InvalidCastException, while Nothing
		''' becomes False or 0 for value types.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable Property ActiveFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("ActiveFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("ActiveFlag", value)
			End Set
		End Property

		''' <summary>
		''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter here, so callers
		''' of this type can read them but not assign them.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(MyBase.Getter("AddedBy"))
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property AddedOn() As DateTime
			Get
				Return CDate(MyBase.Getter("AddedOn"))
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AdvertisingFulfillsFrequencyFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("AdvertisingFulfillsFrequencyFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("AdvertisingFulfillsFrequencyFlag", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AgencyCommissionPercent() As Decimal
			Get
				Return CDec(MyBase.Getter("AgencyCommissionPercent"))
			End Get
			Set(ByVal value As Decimal)
				MyBase.Setter("AgencyCommissionPercent", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AgencyDiscountPct() As Decimal
			Get
				Return CDec(MyBase.Getter("AgencyDiscountPct"))
			End Get
			Set(ByVal value As Decimal)
				MyBase.Setter("AgencyDiscountPct", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property BackIssuesFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("BackIssuesFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("BackIssuesFlag", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(MyBase.Getter("ChangedBy"))
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ChangedOn() As DateTime
			Get
				Return CDate(MyBase.Getter("ChangedOn"))
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property DRATATIXFinancialAssistancePercent() As Decimal
			Get
				Return CDec(MyBase.Getter("DRATATIXFinancialAssistancePercent"))
			End Get
			Set(ByVal value As Decimal)
				MyBase.Setter("DRATATIXFinancialAssistancePercent", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property DRATATIXGraceLengthCode() As String
			Get
				Return CStr(MyBase.Getter("DRATATIXGraceLengthCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("DRATATIXGraceLengthCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property DRATATIXLengthCode() As String
			Get
				Return CStr(MyBase.Getter("DRATATIXLengthCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("DRATATIXLengthCode", value)
			End Set
		End Property

		''' <summary>
		''' The key is spelled ComponetPackageId and appears the same way in the descriptor list.
		''' Renaming it means changing the property, the key and that list entry together.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable Property ComponetPackageId() As Long
			Get
				Return CLng(MyBase.Getter("ComponetPackageId"))
			End Get
			Set(ByVal value As Long)
				MyBase.Setter("ComponetPackageId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(MyBase.Getter("ConcurrencyId"))
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property CreditsAdvertisingEarnedPageFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("CreditsAdvertisingEarnedPageFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("CreditsAdvertisingEarnedPageFlag", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property DefaultRateFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("DefaultRateFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("DefaultRateFlag", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property DefaultRateWebFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("DefaultRateWebFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("DefaultRateWebFlag", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property Description() As String
			Get
				Return CStr(MyBase.Getter("Description"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("Description", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property EcommerceFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("EcommerceFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("EcommerceFlag", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property GraceUnits() As Integer
			Get
				Return CInt(MyBase.Getter("GraceUnits"))
			End Get
			Set(ByVal value As Integer)
				MyBase.Setter("GraceUnits", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property IncludeInAuditFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("IncludeInAuditFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("IncludeInAuditFlag", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property MaxBadges() As Integer
			Get
				Return CInt(MyBase.Getter("MaxBadges"))
			End Get
			Set(ByVal value As Integer)
				MyBase.Setter("MaxBadges", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property NumberOfUnits() As Integer
			Get
				Return CInt(MyBase.Getter("NumberOfUnits"))
			End Get
			Set(ByVal value As Integer)
				MyBase.Setter("NumberOfUnits", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property PercentFeeFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("PercentFeeFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("PercentFeeFlag", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property ProductId() As Long
			Get
				Return CLng(MyBase.Getter("ProductId"))
			End Get
			Set(ByVal value As Long)
				MyBase.Setter("ProductId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property ProrateAmountFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("ProrateAmountFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("ProrateAmountFlag", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property RenewAsProductCode() As String
			Get
				Return CStr(MyBase.Getter("RenewAsProductCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("RenewAsProductCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property RenewAsRateStructure() As String
			Get
				Return CStr(MyBase.Getter("RenewAsRateStructure"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("RenewAsRateStructure", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property SalesCommissionPercent() As Decimal
			Get
				Return CDec(MyBase.Getter("SalesCommissionPercent"))
			End Get
			Set(ByVal value As Decimal)
				MyBase.Setter("SalesCommissionPercent", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property SortOrder() As Integer
			Get
				Return CInt(MyBase.Getter("SortOrder"))
			End Get
			Set(ByVal value As Integer)
				MyBase.Setter("SortOrder", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property UseAdvertisingScheduleFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("UseAdvertisingScheduleFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("UseAdvertisingScheduleFlag", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property WaiveShippingFlag() As Boolean
			Get
				Return CBool(MyBase.Getter("WaiveShippingFlag"))
			End Get
			Set(ByVal value As Boolean)
				MyBase.Setter("WaiveShippingFlag", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AuditTypeCode() As String
			Get
				Return CStr(MyBase.Getter("AuditTypeCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("AuditTypeCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property DefaultForeignShipViaCode() As String
			Get
				Return CStr(MyBase.Getter("DefaultForeignShipViaCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("DefaultForeignShipViaCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property DefaultShipViaCode() As String
			Get
				Return CStr(MyBase.Getter("DefaultShipViaCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("DefaultShipViaCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property PayFrequencyCode() As String
			Get
				Return CStr(MyBase.Getter("PayFrequencyCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("PayFrequencyCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property PremiumTypeCode() As String
			Get
				Return CStr(MyBase.Getter("PremiumTypeCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("PremiumTypeCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property RateCode() As String
			Get
				Return CStr(MyBase.Getter("RateCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("RateCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property RateStructure() As String
			Get
				Return CStr(MyBase.Getter("RateStructure"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("RateStructure", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property RenewAsRateCode() As String
			Get
				Return CStr(MyBase.Getter("RenewAsRateCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("RenewAsRateCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property ShortPayProcCode() As String
			Get
				Return CStr(MyBase.Getter("ShortPayProcCode"))
			End Get
			Set(ByVal value As String)
				MyBase.Setter("ShortPayProcCode", value)
			End Set
		End Property

		''' <summary>
		''' CancelFees, PricingList and ProductInfo return related objects from the base by key.
		''' CType acts as a cast here: a value of another type raises InvalidCastException, and
		''' Nothing passes through as Nothing.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property CancelFees() As ProductCancelFees
			Get
				Return CType(MyBase.Getter("CancelFees"), ProductCancelFees)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property PricingList() As ProductPricingList
			Get
				Return CType(MyBase.Getter("PricingList"), ProductPricingList)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ProductInfo() As Product
			Get
				Return CType(MyBase.Getter("ProductInfo"), Product)
			End Get
		End Property

		''' <summary>
		''' Bindable property descriptors in a fixed display order. The names are listed in
		''' case-insensitive alphabetical order, which is why the DRATATIX entries follow ChangedOn.
		''' Sort places these first and any other returned property after them in the collection's
		''' default order. It returns a new collection rather than reordering c.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim c As System.ComponentModel.PropertyDescriptorCollection
			' Holds the display order passed to Sort. Each entry must be spelled exactly as its
			' property name for that descriptor to be placed.
			Dim f(41) As String
			Dim o(0) As System.Attribute
			f(0) = "ActiveFlag"
			f(1) = "AddedBy"
			f(2) = "AddedOn"
			f(3) = "AdvertisingFulfillsFrequencyFlag"
			f(4) = "AgencyCommissionPercent"
			f(5) = "AgencyDiscountPct"
			f(6) = "AuditTypeCode"
			f(7) = "BackIssuesFlag"
			f(8) = "ChangedBy"
			f(9) = "ChangedOn"
			f(10) = "DRATATIXFinancialAssistancePercent"
			f(11) = "DRATATIXGraceLengthCode"
			f(12) = "DRATATIXLengthCode"
			f(13) = "ComponetPackageId"
			f(14) = "ConcurrencyId"
			f(15) = "CreditsAdvertisingEarnedPageFlag"
			f(16) = "DefaultForeignShipViaCode"
			f(17) = "DefaultRateFlag"
			f(18) = "DefaultRateWebFlag"
			f(19) = "DefaultShipViaCode"
			f(20) = "Description"
			f(21) = "EcommerceFlag"
			f(22) = "GraceUnits"
			f(23) = "IncludeInAuditFlag"
			f(24) = "MaxBadges"
			f(25) = "NumberOfUnits"
			f(26) = "PayFrequencyCode"
			f(27) = "PercentFeeFlag"
			f(28) = "PremiumTypeCode"
			f(29) = "ProductId"
			f(30) = "ProrateAmountFlag"
			f(31) = "RateCode"
			f(32) = "RateStructure"
			f(33) = "RenewAsProductCode"
			f(34) = "RenewAsRateCode"
			f(35) = "RenewAsRateStructure"
			f(36) = "SalesCommissionPercent"
			f(37) = "ShortPayProcCode"
			f(38) = "SortOrder"
			f(39) = "UseAdvertisingScheduleFlag"
			f(40) = "WaiveShippingFlag"
			' o is the attribute filter handed to GetProperties. In this class every property
			' except ContainerType carries Bindable(True).
			o(0) = New System.ComponentModel.BindableAttribute(True)
			' Descriptors are taken from the type that GetAPITypeForInterface returns for
			' ProductRateCode, which need not be ProductRateCode itself.
			c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ProductRateCode)), o)
			' Bindable properties missing from f end up in the trailing group. Examples are
			' CurrentPrice, EndDate, OrganizationId, OrganizationUnitId, RateCodeDescription,
			' Subsystem, ZeroPriceFlag, CancelFees, PricingList and ProductInfo.
			Return c.Sort(f)
		End Function

#End Region
    End Class
End Namespace
