Imports System.ComponentModel

Namespace OrderInfo

''' <summary>
''' Order header business object. It holds two kinds of state. Values passed to the base
''' Getter/Setter by column name belong to the row. Values kept in Friend fields hold working state
''' and totals outside the row. The order operations at the end of the class only throw in this
''' type, so a derived class must override them.
''' </summary>
<System.Serializable()> _
<Description("Order Master")> _
Public Class OrderMaster 
	Inherits Milerel.API.Core.BusinessObject
	
#Region " Properties (for inheritors)"

	''' <summary>
	''' Fields for state kept outside the row, declared Friend so other code in this assembly can
	''' set them directly. Many have only a read-only public property, so outside callers can read
	''' them but never assign them. String fields start as String.Empty rather than Nothing, but a
	''' setter can still store Nothing. _LinesToBeCancelled has no initializer and stays Nothing
	''' until assigned.
	''' </summary>
	Friend _ActualOrderBalance As Decimal
	''' <summary>
	''' The Actual* fields and the Base* fields further down are separate storage. Nothing in this
	''' class derives one set from the other or keeps them equal, so writing _ActualTotalOrderAmount
	''' leaves _BaseTotalOrderAmount as it was.
	''' </summary>
	Friend _ActualOrderWriteoffAmount As Decimal
	Friend _ActualTotalAdjustmentAmount As Decimal
	Friend _ActualTotalAgencyDiscountAmount As Decimal
	Friend _ActualTotalCouponAmount As Decimal
	Friend _ActualTotalDiscountAmount As Decimal
	Friend _ActualTotalOrderAmount As Decimal
	Friend _ActualTotalOrderPaid As Decimal
	Friend _ActualTotalPriceAmount As Decimal
	Friend _ActualTotalProductAmount As Decimal
	Friend _ActualTotalRefundAmount As Decimal
	Friend _ActualTotalShippingAmount As Decimal
	Friend _ActualTotalTaxAmount As Decimal
	''' <summary>
	''' No initializer, so until something assigns it, this holds whichever CurrencyToDisplay member
	''' has the underlying value 0, as every VB enum field does by default.
	''' </summary>
	Friend _AmountDisplayMode As TIMSS.Enumerations.OrderInfo.CurrencyToDisplay
	''' <summary>
	''' In VB, field initializers run after the MyBase.New call in each constructor. Any overridable
	''' member that the base constructor reaches would therefore see Nothing here, not String.Empty.
	''' </summary>
	Friend _BaseCurrency As String = string.Empty
	''' <summary>
	''' Int32 with no initializer, so the precision reads 0 until set. Nothing in this class rounds
	''' any total to it.
	''' </summary>
	Friend _BaseCurrencyPrecision As Int32
	Friend _BaseCurrencySymbol As String = string.Empty
	''' <summary>
	''' Each Base* Decimal starts at 0, and only code in this assembly can change it, since the
	''' matching properties have no setter.
	''' </summary>
	Friend _BaseOrderBalance As Decimal
	Friend _BaseOrderWriteoffAmount As Decimal
	Friend _BaseTotalAdjustmentAmount As Decimal
	Friend _BaseTotalCouponAmount As Decimal
	Friend _BaseTotalDiscountAmount As Decimal
	Friend _BaseTotalOrderAmount As Decimal
	Friend _BaseTotalOrderPaid As Decimal
	Friend _BaseTotalProductAmount As Decimal
	Friend _BaseTotalRefundAmount As Decimal
	Friend _BaseTotalShippingAmount As Decimal
	Friend _BaseTotalTaxAmount As Decimal
	''' <summary>
	''' Read-only from outside and not written to the transient list. It is also separate from the
	''' ManualFreeShippingFlag row column, so setting that column leaves this False.
	''' </summary>
	Friend _CanApplyFreeManualShipping As Boolean
	''' <summary>
	''' This field and the MarketCodeFreeShippingId and OrderQualifiedFreeShippingId fields below
	''' are three separate values. Nothing here chooses among them or copies one into another.
	''' </summary>
	Friend _CouponFreeShippingId As String = string.Empty
	''' <summary>
	''' The Current*OrderBalance pair is stored apart from _ActualOrderBalance and
	''' _BaseOrderBalance. No code in this class relates the current balances to the others.
	''' </summary>
	Friend _CurrentActualOrderBalance As Decimal
	Friend _CurrentBaseOrderBalance As Decimal
	''' <summary>
	''' Of all the Decimal fields, this is the only one with a public setter, and the only one
	''' copied into the transient list.
	''' </summary>
	Friend _DeferredAmount As Decimal
	Friend _IgnoreRefetchOfDiscount As Boolean
	Friend _InvoiceCurrencyPrecision As Int32
	Friend _InvoiceCurrencySymbol As String = string.Empty
	''' <summary>
	''' Boolean flags default to False. Of these, every one with a public setter is carried through
	''' the transient list. The read-only ones, CanApplyFreeManualShipping,
	''' IsOrderEligibleForFreeShipping and IsRenewProformaOrders, are not.
	''' </summary>
	Friend _IsCancellingOrder As Boolean
	Friend _IsDomesticAddress As Boolean
	Friend _IsOrderCurrencyLocked As Boolean
	Friend _IsOrderEligibleForFreeShipping As Boolean
	Friend _IsOrderMasterChange As Boolean
	Friend _IsRecomputeFromReturn As Boolean
	''' <summary>
	''' Read-only from outside the assembly. Unlike the settable flags beside it, it has no setter
	''' anywhere in this class.
	''' </summary>
	Friend _IsRenewProformaOrders As Boolean
	Friend _IsReturnToInventory As Boolean
	Friend _IsValidating As Boolean
	Friend _LineLevelShipMasterCustomerId As String = string.Empty
	''' <summary>
	''' List(Of Int32) accepts duplicates and any integer value, and nothing here checks the
	''' entries. The same line number can therefore appear more than once.
	''' </summary>
	Friend _LinesToBeCancelled As List(Of Int32)
	Friend _MarketCodeFreeShippingId As String = string.Empty
	Friend _OrderCalculationsRequired As Boolean
	Friend _OrderQualifiedFreeShippingId As String = string.Empty
	Friend _OverrideTransactionDateWithSaleDate As Boolean
	''' <summary>
	''' These three rate-structure strings and the RateStructure row column are four separate
	''' values. No member of this class derives one from another.
	''' </summary>
	Friend _ProductQualifiedRateStructure As String = string.Empty
	Friend _QualifiedRateStructure As String = string.Empty
	Friend _RateStucturePriorToProductQualification As String = string.Empty
	Friend _RefetchDiscountOnInvoicedLines As Boolean
	Friend _ShowExpiredIssueOnRenew As Boolean
	Friend _SupressCouponValidationMsg As Boolean
	
#End Region

	''' <summary>
	''' Shared, so all instances share one logger. The debug lines below pass BusinessContext so
	''' each entry is tied to the current context.
	''' </summary>
	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

	''' <summary>
	''' Defers to the base parameterless constructor. After it returns, only the field initializers
	''' have run, so strings are String.Empty and numbers and flags are zero or False.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Passes Nothing as the row, so the object starts attached to the container with no row data.
	''' </summary>
	Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection)
		MyBase.New(Container, Nothing)
	End Sub

	''' <summary>
	''' The row is handed to the base unchanged. The properties that call Getter and Setter by
	''' column name work against whatever row the base keeps.
	''' </summary>
	Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection, Row As System.Data.DataRow)	
		MyBase.New(Container, Row)
	End Sub

	''' <summary>
	''' Builds the object from a Schema through the base. No field of this class is set beyond its
	''' initializer.
	''' </summary>
	Public Sub New(Schema As Milerel.API.Core.Schema)
		MyBase.New(Schema)
	End Sub

	''' <summary>
	''' Constructor used by .NET serialization for this Serializable type. The transient values
	''' below are restored later through DeserializeTransientProperties, not here.
	''' </summary>
	Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
		' Both info and context go to the base untouched. This class reads nothing from info
		' itself.
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' The collection type that holds OrderMaster objects.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType As System.Type
		Get
			' Returns a Type, not an instance. GetParentContainer further down is typed to the
			' same OrderMasters class.
			Return GetType(OrderMasters)
		End Get
	End Property

	''' <summary>
	''' Copies the transient working state into TransientPropertyList so it survives serialization.
	''' The base call comes first so the base entries are written before this class adds its own.
	''' Each key is updated in place when it already exists and added only when it is missing. This
	''' means a second call refreshes the stored value instead of calling Add again for an existing
	''' key. Only the 21 values listed here are written. The read-only totals, currency precision
	''' and symbols, AmountDisplayMode, LinesToBeCancelled, CanApplyFreeManualShipping,
	''' IsOrderEligibleForFreeShipping and IsRenewProformaOrders are not written by this method.
	''' </summary>
	Protected Overrides Sub AddTransientPropertiesForSerialization()
		' Logged before the base call, so the entry is written even when the base method throws.
		_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

		' Runs before the 21 keys below. If the base wrote an entry with one of those key names,
		' the value from this class replaces it, because existing keys are updated in place.
		MyBase.AddTransientPropertiesForSerialization()	 
						
		' Key strings must match the ones read in DeserializeTransientProperties character for
		' character. That includes the spellings "RateStucturePriorToProductQualification" and
		' "SupressCouponValidationMsg".
		If me.TransientPropertyList.ContainsKey("CouponFreeShippingId") Then
			' Reads through the Overridable property, not the field. If a derived class overrides
			' the getter, its result is what gets stored.
			me.TransientPropertyList("CouponFreeShippingId") = me.CouponFreeShippingId
		Else
			' A String.Empty value is stored as it is. A Nothing value set through the property is
			' stored as Nothing and comes back as Nothing on restore.
			me.TransientPropertyList.Add("CouponFreeShippingId", me.CouponFreeShippingId)
		End If
				
		If me.TransientPropertyList.ContainsKey("DeferredAmount") Then
			' Written as a Decimal and read back with CDec. For example, 12.50 stored here returns
			' 12.50 on restore, with scale and value unchanged.
			me.TransientPropertyList("DeferredAmount") = me.DeferredAmount
		Else
			me.TransientPropertyList.Add("DeferredAmount", me.DeferredAmount)
		End If
				
		If me.TransientPropertyList.ContainsKey("IgnoreRefetchOfDiscount") Then
			' This flag and RefetchDiscountOnInvoicedLines are stored as two independent entries.
			' If both are True, both come back True, and this code gives neither one priority.
			me.TransientPropertyList("IgnoreRefetchOfDiscount") = me.IgnoreRefetchOfDiscount
		Else
			me.TransientPropertyList.Add("IgnoreRefetchOfDiscount", me.IgnoreRefetchOfDiscount)
		End If
				
		If me.TransientPropertyList.ContainsKey("IsCancellingOrder") Then
			' Only the flag is stored, not LinesToBeCancelled. After a round trip,
			' IsCancellingOrder can be True while the line list is not restored by this class.
			me.TransientPropertyList("IsCancellingOrder") = me.IsCancellingOrder
		Else
			me.TransientPropertyList.Add("IsCancellingOrder", me.IsCancellingOrder)
		End If
				
		If me.TransientPropertyList.ContainsKey("IsDomesticAddress") Then
			me.TransientPropertyList("IsDomesticAddress") = me.IsDomesticAddress
		Else
			me.TransientPropertyList.Add("IsDomesticAddress", me.IsDomesticAddress)
		End If
				
		If me.TransientPropertyList.ContainsKey("IsOrderCurrencyLocked") Then
			' Stored as a plain Boolean. The CurrencyCode row setter does not consult this flag,
			' so restoring it does not block later currency changes made through that property.
			me.TransientPropertyList("IsOrderCurrencyLocked") = me.IsOrderCurrencyLocked
		Else
			me.TransientPropertyList.Add("IsOrderCurrencyLocked", me.IsOrderCurrencyLocked)
		End If
				
		If me.TransientPropertyList.ContainsKey("IsOrderMasterChange") Then
			me.TransientPropertyList("IsOrderMasterChange") = me.IsOrderMasterChange
		Else
			me.TransientPropertyList.Add("IsOrderMasterChange", me.IsOrderMasterChange)
		End If
				
		If me.TransientPropertyList.ContainsKey("IsRecomputeFromReturn") Then
			me.TransientPropertyList("IsRecomputeFromReturn") = me.IsRecomputeFromReturn
		Else
			me.TransientPropertyList.Add("IsRecomputeFromReturn", me.IsRecomputeFromReturn)
		End If
				
		If me.TransientPropertyList.ContainsKey("IsReturnToInventory") Then
			me.TransientPropertyList("IsReturnToInventory") = me.IsReturnToInventory
		Else
			me.TransientPropertyList.Add("IsReturnToInventory", me.IsReturnToInventory)
		End If
				
		If me.TransientPropertyList.ContainsKey("IsValidating") Then
			me.TransientPropertyList("IsValidating") = me.IsValidating
		Else
			me.TransientPropertyList.Add("IsValidating", me.IsValidating)
		End If
				
		' The key is written on every call, even when the value is String.Empty. A missing key on
		' restore would therefore point to a change on one side, not to an empty value.
		If me.TransientPropertyList.ContainsKey("LineLevelShipMasterCustomerId") Then
			me.TransientPropertyList("LineLevelShipMasterCustomerId") = me.LineLevelShipMasterCustomerId
		Else
			me.TransientPropertyList.Add("LineLevelShipMasterCustomerId", me.LineLevelShipMasterCustomerId)
		End If
				
		If me.TransientPropertyList.ContainsKey("MarketCodeFreeShippingId") Then
			me.TransientPropertyList("MarketCodeFreeShippingId") = me.MarketCodeFreeShippingId
		Else
			me.TransientPropertyList.Add("MarketCodeFreeShippingId", me.MarketCodeFreeShippingId)
		End If
				
		' Only the flag travels. No totals go into the transient list, so a True value restored
		' here does not bring the amounts it refers to.
		If me.TransientPropertyList.ContainsKey("OrderCalculationsRequired") Then
			me.TransientPropertyList("OrderCalculationsRequired") = me.OrderCalculationsRequired
		Else
			me.TransientPropertyList.Add("OrderCalculationsRequired", me.OrderCalculationsRequired)
		End If
				
		If me.TransientPropertyList.ContainsKey("OrderQualifiedFreeShippingId") Then
			me.TransientPropertyList("OrderQualifiedFreeShippingId") = me.OrderQualifiedFreeShippingId
		Else
			me.TransientPropertyList.Add("OrderQualifiedFreeShippingId", me.OrderQualifiedFreeShippingId)
		End If
				
		If me.TransientPropertyList.ContainsKey("OverrideTransactionDateWithSaleDate") Then
			me.TransientPropertyList("OverrideTransactionDateWithSaleDate") = me.OverrideTransactionDateWithSaleDate
		Else
			me.TransientPropertyList.Add("OverrideTransactionDateWithSaleDate", me.OverrideTransactionDateWithSaleDate)
		End If
				
		' ProductQualifiedRateStructure, QualifiedRateStructure and
		' RateStucturePriorToProductQualification are written as three separate keys and restored
		' into three separate properties. Their relationship depends only on the values
		' themselves.
		If me.TransientPropertyList.ContainsKey("ProductQualifiedRateStructure") Then
			me.TransientPropertyList("ProductQualifiedRateStructure") = me.ProductQualifiedRateStructure
		Else
			me.TransientPropertyList.Add("ProductQualifiedRateStructure", me.ProductQualifiedRateStructure)
		End If
				
		If me.TransientPropertyList.ContainsKey("QualifiedRateStructure") Then
			me.TransientPropertyList("QualifiedRateStructure") = me.QualifiedRateStructure
		Else
			me.TransientPropertyList.Add("QualifiedRateStructure", me.QualifiedRateStructure)
		End If
				
		If me.TransientPropertyList.ContainsKey("RateStucturePriorToProductQualification") Then
			me.TransientPropertyList("RateStucturePriorToProductQualification") = me.RateStucturePriorToProductQualification
		Else
			me.TransientPropertyList.Add("RateStucturePriorToProductQualification", me.RateStucturePriorToProductQualification)
		End If
				
		If me.TransientPropertyList.ContainsKey("RefetchDiscountOnInvoicedLines") Then
			me.TransientPropertyList("RefetchDiscountOnInvoicedLines") = me.RefetchDiscountOnInvoicedLines
		Else
			me.TransientPropertyList.Add("RefetchDiscountOnInvoicedLines", me.RefetchDiscountOnInvoicedLines)
		End If
				
		' The renew-related flag is stored, but the read-only IsRenewProformaOrders is not. Only
		' the settable one of the two takes part in the round trip.
		If me.TransientPropertyList.ContainsKey("ShowExpiredIssueOnRenew") Then
			me.TransientPropertyList("ShowExpiredIssueOnRenew") = me.ShowExpiredIssueOnRenew
		Else
			me.TransientPropertyList.Add("ShowExpiredIssueOnRenew", me.ShowExpiredIssueOnRenew)
		End If
				
		' This is the last key written. Any new transient property has to be added both here and
		' in DeserializeTransientProperties under the identical key string.
		If me.TransientPropertyList.ContainsKey("SupressCouponValidationMsg") Then
			me.TransientPropertyList("SupressCouponValidationMsg") = me.SupressCouponValidationMsg
		Else
			me.TransientPropertyList.Add("SupressCouponValidationMsg", me.SupressCouponValidationMsg)
		End If
				
        
	End Sub

	''' <summary>
	''' Restores the values written by AddTransientPropertiesForSerialization. Every key read here
	''' must have been written there, so a key added to or renamed on one side alone breaks the
	''' round trip. Values are assigned through the Overridable properties, so setters in a derived
	''' class run during restore. When a setter runs, the properties later in this list still hold
	''' their earlier values.
	''' </summary>
	Protected Overrides Sub DeserializeTransientProperties()
		' Logged before the base restore, so the entry appears even if the base call throws.
		_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

		' The base restore runs first. By the time the setters below run, including any derived
		' overrides, the base state is already back.
		MyBase.DeserializeTransientProperties()
        	' CStr of a stored Nothing gives Nothing, not the String.Empty the field starts with.
        	' CBool and CDec of Nothing give False and 0.
        	Me.CouponFreeShippingId = CStr(me.TransientPropertyList("CouponFreeShippingId"))	
        	' CDec of the stored Decimal returns the same value. If the stored entry were Nothing,
        	' CDec would give 0.
        	Me.DeferredAmount = CDec(me.TransientPropertyList("DeferredAmount"))	
        	' This flag is restored before RefetchDiscountOnInvoicedLines. A derived setter here
        	' that reads that other flag still sees its value from before the restore.
        	Me.IgnoreRefetchOfDiscount = CBool(me.TransientPropertyList("IgnoreRefetchOfDiscount"))	
        	' IsCancellingOrder is restored before IsValidating and OrderCalculationsRequired. A
        	' setter override that depends on those flags sees their old values at this point.
        	Me.IsCancellingOrder = CBool(me.TransientPropertyList("IsCancellingOrder"))	
        	Me.IsDomesticAddress = CBool(me.TransientPropertyList("IsDomesticAddress"))	
        	Me.IsOrderCurrencyLocked = CBool(me.TransientPropertyList("IsOrderCurrencyLocked"))	
        	Me.IsOrderMasterChange = CBool(me.TransientPropertyList("IsOrderMasterChange"))	
        	Me.IsRecomputeFromReturn = CBool(me.TransientPropertyList("IsRecomputeFromReturn"))	
        	Me.IsReturnToInventory = CBool(me.TransientPropertyList("IsReturnToInventory"))	
        	' Assigning through the property, not the field. A derived IsValidating setter with
        	' side effects runs them during deserialization as well.
        	Me.IsValidating = CBool(me.TransientPropertyList("IsValidating"))	
        	' Because CStr passes Nothing through, code that reads LineLevelShipMasterCustomerId
        	' after a restore has to allow for Nothing as well as String.Empty.
        	Me.LineLevelShipMasterCustomerId = CStr(me.TransientPropertyList("LineLevelShipMasterCustomerId"))	
        	Me.MarketCodeFreeShippingId = CStr(me.TransientPropertyList("MarketCodeFreeShippingId"))	
        	Me.OrderCalculationsRequired = CBool(me.TransientPropertyList("OrderCalculationsRequired"))	
        	Me.OrderQualifiedFreeShippingId = CStr(me.TransientPropertyList("OrderQualifiedFreeShippingId"))	
        	Me.OverrideTransactionDateWithSaleDate = CBool(me.TransientPropertyList("OverrideTransactionDateWithSaleDate"))	
        	Me.ProductQualifiedRateStructure = CStr(me.TransientPropertyList("ProductQualifiedRateStructure"))	
        	Me.QualifiedRateStructure = CStr(me.TransientPropertyList("QualifiedRateStructure"))	
        	' The property name and the key use the same spelling here, so this entry lines up
        	' with what AddTransientPropertiesForSerialization wrote.
        	Me.RateStucturePriorToProductQualification = CStr(me.TransientPropertyList("RateStucturePriorToProductQualification"))	
        	Me.RefetchDiscountOnInvoicedLines = CBool(me.TransientPropertyList("RefetchDiscountOnInvoicedLines"))	
        	Me.ShowExpiredIssueOnRenew = CBool(me.TransientPropertyList("ShowExpiredIssueOnRenew"))	
        	' This is the last value restored. A derived setter anywhere in this list sees every
        	' entry above already assigned, and this one not yet assigned.
        	Me.SupressCouponValidationMsg = CBool(me.TransientPropertyList("SupressCouponValidationMsg"))	
        
	End Sub

#Region " Properties and Methods"
	
	''' <summary>
	''' Read-only totals backed by Friend fields. Nothing in this class assigns them, so they read 0
	''' until code in the assembly sets the fields. They are not included in the transient list, so
	''' this class does not carry them through serialization.
	''' </summary>
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualOrderBalance As Decimal
		Get
			' Overridable, so a derived class can compute the value instead. Code in the assembly
			' that writes _ActualOrderBalance then no longer changes what callers read through
			' such an override.
			Return _ActualOrderBalance
		End Get
	End Property
		
	''' <summary>
	''' This value is stored apart from BaseOrderWriteoffAmount. A write-off recorded in one field
	''' does not appear in the other unless both fields are set.
	''' </summary>
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualOrderWriteoffAmount As Decimal
		Get
			Return _ActualOrderWriteoffAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualTotalAdjustmentAmount As Decimal
		Get
			Return _ActualTotalAdjustmentAmount
		End Get
	End Property
		
	''' <summary>
	''' Unlike the other Actual totals, this one and ActualTotalPriceAmount have no Base counterpart
	''' in this class.
	''' </summary>
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualTotalAgencyDiscountAmount As Decimal
		Get
			Return _ActualTotalAgencyDiscountAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualTotalCouponAmount As Decimal
		Get
			Return _ActualTotalCouponAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualTotalDiscountAmount As Decimal
		Get
			Return _ActualTotalDiscountAmount
		End Get
	End Property
		
	''' <summary>
	''' Nothing here sums the product, shipping, tax, discount and coupon fields into this value. It
	''' returns only what was last stored in _ActualTotalOrderAmount.
	''' </summary>
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualTotalOrderAmount As Decimal
		Get
			Return _ActualTotalOrderAmount
		End Get
	End Property
		
	''' <summary>
	''' No balance is computed from total and paid. For example, a total of 100 and a paid amount of
	''' 40 do not make ActualOrderBalance read 60; it reads whatever _ActualOrderBalance holds.
	''' </summary>
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualTotalOrderPaid As Decimal
		Get
			Return _ActualTotalOrderPaid
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualTotalPriceAmount As Decimal
		Get
			Return _ActualTotalPriceAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualTotalProductAmount As Decimal
		Get
			Return _ActualTotalProductAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualTotalRefundAmount As Decimal
		Get
			Return _ActualTotalRefundAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualTotalShippingAmount As Decimal
		Get
			Return _ActualTotalShippingAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActualTotalTaxAmount As Decimal
		Get
			Return _ActualTotalTaxAmount
		End Get
	End Property
		
	''' <summary>
	''' Settable, but not in the transient list, so this class does not carry its value through
	''' serialization.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property AmountDisplayMode As TIMSS.Enumerations.OrderInfo.CurrencyToDisplay
		Set(value As TIMSS.Enumerations.OrderInfo.CurrencyToDisplay)
			' Stores any value, including an integer cast to CurrencyToDisplay that names no
			' member, because VB enums do not range-check. No total is converted when the mode
			' changes.
			_AmountDisplayMode = value
		End Set
		Get
			Return _AmountDisplayMode
		End Get
	End Property
		
	''' <summary>
	''' Read-only, and left out of the transient list like the totals. It reads String.Empty until
	''' the field is set.
	''' </summary>
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseCurrency As String
		Get
			' Only code in the assembly can set the field. It is independent of the CurrencyCode
			' row column, so changing that column leaves BaseCurrency unchanged.
			Return _BaseCurrency
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseCurrencyPrecision As Int32
		Get
			' Returned as stored. For example, a precision of 2 does not round a stored total of
			' 10.125, which still reads 10.125.
			Return _BaseCurrencyPrecision
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseCurrencySymbol As String
		Get
			' An initializer gives String.Empty, so this never reads Nothing unless code in the
			' assembly assigns Nothing to the field.
			Return _BaseCurrencySymbol
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseOrderBalance As Decimal
		Get
			Return _BaseOrderBalance
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseOrderWriteoffAmount As Decimal
		Get
			Return _BaseOrderWriteoffAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseTotalAdjustmentAmount As Decimal
		Get
			Return _BaseTotalAdjustmentAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseTotalCouponAmount As Decimal
		Get
			Return _BaseTotalCouponAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseTotalDiscountAmount As Decimal
		Get
			Return _BaseTotalDiscountAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseTotalOrderAmount As Decimal
		Get
			Return _BaseTotalOrderAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseTotalOrderPaid As Decimal
		Get
			Return _BaseTotalOrderPaid
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseTotalProductAmount As Decimal
		Get
			Return _BaseTotalProductAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseTotalRefundAmount As Decimal
		Get
			Return _BaseTotalRefundAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseTotalShippingAmount As Decimal
		Get
			Return _BaseTotalShippingAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property BaseTotalTaxAmount As Decimal
		Get
			Return _BaseTotalTaxAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property CanApplyFreeManualShipping As Boolean
		Get
			' Separate from the ManualFreeShippingFlag row column. ApplyOrRemoveFreeManualShipping
			' throws in this type, so nothing here links the two.
			Return _CanApplyFreeManualShipping
		End Get
	End Property
		
	''' <summary>
	''' Plain field-backed property. The setter only stores the value: it does not mark the row
	''' changed and does not recalculate anything. The other settable field-backed properties below
	''' behave the same way.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property CouponFreeShippingId As String
		Set(value As String)
			_CouponFreeShippingId = value
		End Set
		Get
			Return _CouponFreeShippingId
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property CurrentActualOrderBalance As Decimal
		Get
			' Independent of ActualOrderBalance. Both can hold different numbers at the same time,
			' and this class does not reconcile them.
			Return _CurrentActualOrderBalance
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property CurrentBaseOrderBalance As Decimal
		Get
			Return _CurrentBaseOrderBalance
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property DeferredAmount As Decimal
		Set(value As Decimal)
			' No range check. Negative values and zero are stored as given.
			_DeferredAmount = value
		End Set
		Get
			Return _DeferredAmount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property IgnoreRefetchOfDiscount As Boolean
		Set(value As Boolean)
			' Stored with no reference to RefetchDiscountOnInvoicedLines. Both flags can be True
			' together.
			_IgnoreRefetchOfDiscount = value
		End Set
		Get
			Return _IgnoreRefetchOfDiscount
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property InvoiceCurrencyPrecision As Int32
		Get
			' Stored apart from BaseCurrencyPrecision. The two precisions can differ, and nothing
			' here converts amounts between them.
			Return _InvoiceCurrencyPrecision
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property InvoiceCurrencySymbol As String
		Get
			Return _InvoiceCurrencySymbol
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property IsCancellingOrder As Boolean
		Set(value As Boolean)
			' Setting the flag does not create or fill LinesToBeCancelled. The two are maintained
			' separately.
			_IsCancellingOrder = value
		End Set
		Get
			Return _IsCancellingOrder
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property IsDomesticAddress As Boolean
		Set(value As Boolean)
			' Stored only. Nothing in this class reads the ship address columns to derive it.
			_IsDomesticAddress = value
		End Set
		Get
			Return _IsDomesticAddress
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property IsOrderCurrencyLocked As Boolean
		Set(value As Boolean)
			' Only stored here. No setter in this class, CurrencyCode included, checks this flag
			' before writing.
			_IsOrderCurrencyLocked = value
		End Set
		Get
			Return _IsOrderCurrencyLocked
		End Get
	End Property
		
	''' <summary>
	''' Read-only and not in the transient list. It stays False unless code in the assembly sets the
	''' field.
	''' </summary>
	<Bindable(True)> _
	Public Overridable ReadOnly Property IsOrderEligibleForFreeShipping As Boolean
		Get
			' Stored apart from the QualifiedForFreeShipping row column. Either can be True while
			' the other is False.
			Return _IsOrderEligibleForFreeShipping
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property IsOrderMasterChange As Boolean
		Set(value As Boolean)
			' A plain stored flag. Setting a row-backed property does not set it True in this
			' class.
			_IsOrderMasterChange = value
		End Set
		Get
			Return _IsOrderMasterChange
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property IsRecomputeFromReturn As Boolean
		Set(value As Boolean)
			' Stored and serialized like the other flags. No method in this class sets it when
			' returning inventory, since the order operations below throw.
			_IsRecomputeFromReturn = value
		End Set
		Get
			Return _IsRecomputeFromReturn
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable ReadOnly Property IsRenewProformaOrders As Boolean
		Get
			' Only code in the assembly can change the field. A derived class can override the
			' getter instead.
			Return _IsRenewProformaOrders
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property IsReturnToInventory As Boolean
		Set(value As Boolean)
			' Stored only. It is carried through the transient list along with
			' IsRecomputeFromReturn, each as its own key.
			_IsReturnToInventory = value
		End Set
		Get
			Return _IsReturnToInventory
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property IsValidating As Boolean
		Set(value As Boolean)
			' The Validate* methods below throw in this type and do not set or clear this flag
			' around their call.
			_IsValidating = value
		End Set
		Get
			Return _IsValidating
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property LineLevelShipMasterCustomerId As String
		Set(value As String)
			' Stored apart from the ShipMasterCustomerId row column. Setting one leaves the other
			' unchanged.
			_LineLevelShipMasterCustomerId = value
		End Set
		Get
			Return _LineLevelShipMasterCustomerId
		End Get
	End Property
		
	''' <summary>
	''' Returns the same list instance that was assigned, or Nothing if none was assigned. Callers
	''' that change the returned list change the order's state. This property is not included in the
	''' transient list.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property LinesToBeCancelled As List(Of Int32)
		Set(value As List(Of Int32))
			' Stores the reference as given. Assigning Nothing returns the property to its
			' unassigned state, and assigning a shared list makes both holders see the same
			' entries.
			_LinesToBeCancelled = value
		End Set
		Get
			Return _LinesToBeCancelled
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property MarketCodeFreeShippingId As String
		Set(value As String)
			' Separate from the MarketCode row column. Changing MarketCode does not clear or
			' refresh this id in this class.
			_MarketCodeFreeShippingId = value
		End Set
		Get
			Return _MarketCodeFreeShippingId
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property OrderCalculationsRequired As Boolean
		Set(value As Boolean)
			_OrderCalculationsRequired = value
		End Set
		Get
			Return _OrderCalculationsRequired
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property OrderQualifiedFreeShippingId As String
		Set(value As String)
			' The third free-shipping id. Like the other two, it is stored apart from
			' FreeShippingID and FreeShippingQualificationType.
			_OrderQualifiedFreeShippingId = value
		End Set
		Get
			Return _OrderQualifiedFreeShippingId
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property OverrideTransactionDateWithSaleDate As Boolean
		Set(value As Boolean)
			' Stored only. OrderDate and OrderStatusDate are not changed when it is set.
			_OverrideTransactionDateWithSaleDate = value
		End Set
		Get
			Return _OverrideTransactionDateWithSaleDate
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property ProductQualifiedRateStructure As String
		Set(value As String)
			' Holds a rate structure string separate from the RateStructure row column. Setting it
			' does not write the row.
			_ProductQualifiedRateStructure = value
		End Set
		Get
			Return _ProductQualifiedRateStructure
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property QualifiedRateStructure As String
		Set(value As String)
			' Independent of ProductQualifiedRateStructure. GetQualifiedRateStructure throws here
			' and does not fill this value.
			_QualifiedRateStructure = value
		End Set
		Get
			Return _QualifiedRateStructure
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property RateStucturePriorToProductQualification As String
		Set(value As String)
			' The property keeps the same spelling as its field and transient key. Renaming any
			' one of the three alone would break the serialization round trip.
			_RateStucturePriorToProductQualification = value
		End Set
		Get
			Return _RateStucturePriorToProductQualification
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property RefetchDiscountOnInvoicedLines As Boolean
		Set(value As Boolean)
			' Independent of IgnoreRefetchOfDiscount. Both are only stored here.
			_RefetchDiscountOnInvoicedLines = value
		End Set
		Get
			Return _RefetchDiscountOnInvoicedLines
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property ShowExpiredIssueOnRenew As Boolean
		Set(value As Boolean)
			' Stored only. The Renew overloads throw in this type, so nothing here reads it during
			' a renewal.
			_ShowExpiredIssueOnRenew = value
		End Set
		Get
			Return _ShowExpiredIssueOnRenew
		End Get
	End Property
		
	<Bindable(True)> _
	Public Overridable Property SupressCouponValidationMsg As Boolean
		Set(value As Boolean)
			' Stored and serialized. ValidateCouponCode throws here, so in this type the flag
			' suppresses nothing itself.
			_SupressCouponValidationMsg = value
		End Set
		Get
			Return _SupressCouponValidationMsg
		End Get
	End Property
		
    ''' <summary>
    ''' Row-backed properties: the string passed to Getter and Setter is the column name, and it
    ''' must stay identical to the property name listed in PropertyDescriptors. Otherwise the
    ''' property falls out of the fixed order and is sorted among the unlisted ones.
    ''' </summary>
    <Bindable(True)> _   
    Public Overridable Property AckLetterPrintDate As Date
        Set (value As Date)
            ' Value and value name the same parameter, because VB identifiers are not
            ' case-sensitive. The date is passed to Setter unchanged.
            Setter("AckLetterPrintDate", Value)
        End Set
        Get
            ' Getter returns an object that is converted to Date on return, which compiles only
            ' with Option Strict off. A stored value that cannot convert raises
            ' InvalidCastException here.
            Return Getter("AckLetterPrintDate")
        End Get
    End Property
    		
    ''' <summary>
    ''' Audit columns (AddedBy, AddedOn, ChangedBy, ChangedOn) have no setter here, so their values
    ''' come only from the loaded row.
    ''' </summary>
    <Bindable(True)> _   
    Public Overridable ReadOnly Property AddedBy As String
        Get
            Return Getter("AddedBy")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property AddedOn As Date
        Get
            ' As with AddedBy, the value comes only from the row. A stored value that cannot
            ' convert to Date throws on read.
            Return Getter("AddedOn")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property AdvertisingAgencyMasterCustomerId As String
        Set (value As String)
            ' The string is passed to Setter as given, including Nothing. This property does not
            ' trim or validate it.
            Setter("AdvertisingAgencyMasterCustomerId", Value)
        End Set
        Get
            Return Getter("AdvertisingAgencyMasterCustomerId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property AdvertisingAgencySubCustomerId As Integer
        Set (value As Integer)
            ' The sub id is set apart from the master id. Assigning one leaves the other as it
            ' was, while SetAdvertisingAgencyCustomer, which takes both, throws in this type.
            Setter("AdvertisingAgencySubCustomerId", Value)
        End Set
        Get
            Return Getter("AdvertisingAgencySubCustomerId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property AdvertisingContractId As Long
        Set (value As Long)
            ' Writes the column directly. SetAdvertisingContractId below throws in this type, so
            ' this setter is the working path here.
            Setter("AdvertisingContractId", Value)
        End Set
        Get
            Return Getter("AdvertisingContractId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property Application As String
        Set (value As String)
            ' Column name and property name are identical, which PropertyDescriptors depends on to
            ' place this column in its listed position.
            Setter("Application", Value)
        End Set
        Get
            Return Getter("Application")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property Batch As String
        Set (value As String)
            Setter("Batch", Value)
        End Set
        Get
            Return Getter("Batch")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property BillAddressId As Long
        Set (value As Long)
            ' Separate from OriginalBillAddressId. Changing the bill address here leaves the
            ' original address column unchanged.
            Setter("BillAddressId", Value)
        End Set
        Get
            Return Getter("BillAddressId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property BillMasterCustomerId As String
        Set (value As String)
            ' Written alone. SetBillCustomer, which takes master and sub ids together, throws in
            ' this type, so the two ids are set one by one here.
            Setter("BillMasterCustomerId", Value)
        End Set
        Get
            Return Getter("BillMasterCustomerId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property BillSalesTerritory As String
        Set (value As String)
            Setter("BillSalesTerritory", Value)
        End Set
        Get
            Return Getter("BillSalesTerritory")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property BillSubCustomerId As Integer
        Set (value As Integer)
            Setter("BillSubCustomerId", Value)
        End Set
        Get
            Return Getter("BillSubCustomerId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property ChangedBy As String
        Get
            Return Getter("ChangedBy")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property ChangedOn As Date
        Get
            ' Read-only here, like AddedOn. Any conversion failure shows up when the property is
            ' read.
            Return Getter("ChangedOn")
        End Get
    End Property
    		
    ''' <summary>
    ''' Read-only row value. It can only be changed through the base accessors, not through this
    ''' class.
    ''' </summary>
    <Bindable(True)> _   
    Public Overridable ReadOnly Property DRATATIXOrderMethodCode As String
        Get
            Return Getter("DRATATIXOrderMethodCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property Comments As String
        Set (value As String)
            ' Free text passed through to Setter with no length or content check in this class.
            Setter("Comments", Value)
        End Set
        Get
            Return Getter("Comments")
        End Get
    End Property
    		
    ''' <summary>
    ''' No setter, so the value is only what the row holds. Callers must not try to assign it
    ''' through this class.
    ''' </summary>
    <Bindable(True)> _   
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
            Return Getter("ConcurrencyId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property ConfirmationDate As Date
        Set (value As Date)
            ' Stored apart from ConfirmationNumber. Setting one does not set the other.
            Setter("ConfirmationDate", Value)
        End Set
        Get
            Return Getter("ConfirmationDate")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property ConfirmationNumber As String
        Set (value As String)
            Setter("ConfirmationNumber", Value)
        End Set
        Get
            Return Getter("ConfirmationNumber")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property CouponCode As String
        Set (value As String)
            ' Writes the column directly, so no ValidateCouponCode or SetCouponCode runs on this
            ' path. Both of those throw in this type.
            Setter("CouponCode", Value)
        End Set
        Get
            Return Getter("CouponCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property EmployerMasterCustomerId As String
        Set (value As String)
            ' The employer master id and EmployerSubCustomerId are two columns, each assigned on
            ' its own.
            Setter("EmployerMasterCustomerId", Value)
        End Set
        Get
            Return Getter("EmployerMasterCustomerId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property EmployerSubCustomerId As Integer
        Set (value As Integer)
            Setter("EmployerSubCustomerId", Value)
        End Set
        Get
            Return Getter("EmployerSubCustomerId")
        End Get
    End Property
    		
    ''' <summary>
    ''' Row column, separate from the CouponFreeShippingId, MarketCodeFreeShippingId and
    ''' OrderQualifiedFreeShippingId fields above. Setting one of them does not change this value.
    ''' </summary>
    <Bindable(True)> _   
    Public Overridable Property FreeShippingID As String
        Set (value As String)
            Setter("FreeShippingID", Value)
        End Set
        Get
            Return Getter("FreeShippingID")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property FundraisingGiveEmployerCreditFlag As Boolean
        Set (value As Boolean)
            ' A Boolean column written as given. It is independent of the employer id columns.
            Setter("FundraisingGiveEmployerCreditFlag", Value)
        End Set
        Get
            Return Getter("FundraisingGiveEmployerCreditFlag")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property HoldBillingFlag As Boolean
        Set (value As Boolean)
            ' Stored in the row only. No method in this class reads it.
            Setter("HoldBillingFlag", Value)
        End Set
        Get
            Return Getter("HoldBillingFlag")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property KeyCode As String
        Set (value As String)
            ' Writes KeyCode without calling SetKeyCode or ValidateKeyCode, which throw here.
            ' KeyCodeInfo is fetched separately under its own relation name.
            Setter("KeyCode", Value)
        End Set
        Get
            Return Getter("KeyCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property ListCode As String
        Set (value As String)
            ' Direct write, like KeyCode. SetListCode and ValidateListCode are not called from
            ' here.
            Setter("ListCode", Value)
        End Set
        Get
            Return Getter("ListCode")
        End Get
    End Property
    		
    ''' <summary>
    ''' Row column read and written directly. The ApplyOrRemoveFreeManualShipping method further
    ''' down only throws in this type.
    ''' </summary>
    <Bindable(True)> _   
    Public Overridable Property ManualFreeShippingFlag As Boolean
        Set (value As Boolean)
            Setter("ManualFreeShippingFlag", Value)
        End Set
        Get
            Return Getter("ManualFreeShippingFlag")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property MarketCode As String
        Set (value As String)
            ' The MarketCode column and the MarketCodeFreeShippingId field are separate. Setting
            ' this does not change that field.
            Setter("MarketCode", Value)
        End Set
        Get
            Return Getter("MarketCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property OrderCompleteFlag As Boolean
        Set (value As Boolean)
            ' Stored as given. Setting it True does not touch OrderStatusCode or OrderStatusDate.
            Setter("OrderCompleteFlag", Value)
        End Set
        Get
            Return Getter("OrderCompleteFlag")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property OrderDate As Date
        Set (value As Date)
            ' OrderDate and OrderStatusDate are separate columns, and neither setter changes the
            ' other.
            Setter("OrderDate", Value)
        End Set
        Get
            Return Getter("OrderDate")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property OrderNumber As String
        Set (value As String)
            ' Independent of OriginalOrderNumber. Writing one does not copy into the other.
            Setter("OrderNumber", Value)
        End Set
        Get
            Return Getter("OrderNumber")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property OrderStatusDate As Date
        Set (value As Date)
            ' Not updated automatically when OrderStatusCode is set. Each column is assigned only
            ' by its own setter.
            Setter("OrderStatusDate", Value)
        End Set
        Get
            Return Getter("OrderStatusDate")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property OrganizationId As String
        Set (value As String)
            ' OrganizationId and OrganizationUnitId are separate columns with no link in this
            ' class.
            Setter("OrganizationId", Value)
        End Set
        Get
            Return Getter("OrganizationId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property OrganizationUnitId As String
        Set (value As String)
            Setter("OrganizationUnitId", Value)
        End Set
        Get
            Return Getter("OrganizationUnitId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property OriginalBillAddressId As Long
        Set (value As Long)
            ' Kept apart from BillAddressId and is never copied from it here.
            Setter("OriginalBillAddressId", Value)
        End Set
        Get
            Return Getter("OriginalBillAddressId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property OriginalBillAddressTypeCode As String
        Set (value As String)
            Setter("OriginalBillAddressTypeCode", Value)
        End Set
        Get
            Return Getter("OriginalBillAddressTypeCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property OriginalOrderNumber As String
        Set (value As String)
            Setter("OriginalOrderNumber", Value)
        End Set
        Get
            Return Getter("OriginalOrderNumber")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property PONumber As String
        Set (value As String)
            ' A string column passed through to Setter unchanged.
            Setter("PONumber", Value)
        End Set
        Get
            Return Getter("PONumber")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property PosCity As String
        Set (value As String)
            ' The Pos* columns are each set on their own. No setter here fills one from another,
            ' such as city from postal code.
            Setter("PosCity", Value)
        End Set
        Get
            Return Getter("PosCity")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property PosCountryCode As String
        Set (value As String)
            Setter("PosCountryCode", Value)
        End Set
        Get
            Return Getter("PosCountryCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property PosCounty As String
        Set (value As String)
            Setter("PosCounty", Value)
        End Set
        Get
            Return Getter("PosCounty")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property PosFlag As Boolean
        Set (value As Boolean)
            ' A Boolean column independent of the Pos address strings. Setting it does not clear
            ' or require them.
            Setter("PosFlag", Value)
        End Set
        Get
            Return Getter("PosFlag")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property PosPostalCode As String
        Set (value As String)
            Setter("PosPostalCode", Value)
        End Set
        Get
            Return Getter("PosPostalCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property PosState As String
        Set (value As String)
            Setter("PosState", Value)
        End Set
        Get
            Return Getter("PosState")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property POSWarehouseId As String
        Set (value As String)
            ' The column string keeps the capital POS spelling, which differs from the Pos* names
            ' above. It has to match the entry in PropertyDescriptors exactly.
            Setter("POSWarehouseId", Value)
        End Set
        Get
            Return Getter("POSWarehouseId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property QualifiedForFreeShipping As Boolean
        Set (value As Boolean)
            ' A row column, separate from the IsOrderEligibleForFreeShipping field. Setting this
            ' does not change that field.
            Setter("QualifiedForFreeShipping", Value)
        End Set
        Get
            Return Getter("QualifiedForFreeShipping")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property ShipAddressId As Long
        Set (value As Long)
            ' The ship address id is paired with ShipAddressTypeCode. SetShipAddress, which takes
            ' both, throws in this type.
            Setter("ShipAddressId", Value)
        End Set
        Get
            Return Getter("ShipAddressId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property ShipMasterCustomerId As String
        Set (value As String)
            ' Separate from the LineLevelShipMasterCustomerId field. SetShipCustomer, which takes
            ' master and sub ids together, throws here.
            Setter("ShipMasterCustomerId", Value)
        End Set
        Get
            Return Getter("ShipMasterCustomerId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property ShipperAccountReference As String
        Set (value As String)
            Setter("ShipperAccountReference", Value)
        End Set
        Get
            Return Getter("ShipperAccountReference")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property ShipSalesTerritory As String
        Set (value As String)
            Setter("ShipSalesTerritory", Value)
        End Set
        Get
            Return Getter("ShipSalesTerritory")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property ShipSubCustomerId As Integer
        Set (value As Integer)
            Setter("ShipSubCustomerId", Value)
        End Set
        Get
            Return Getter("ShipSubCustomerId")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property Xrate As Decimal
        Set (value As Decimal)
            ' The rate and XrateDate are separate columns, and nothing here ties them to
            ' CurrencyCode. Setting the rate does not recalculate any Actual or Base total.
            Setter("Xrate", Value)
        End Set
        Get
            Return Getter("Xrate")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property XrateDate As Date
        Set (value As Date)
            Setter("XrateDate", Value)
        End Set
        Get
            Return Getter("XrateDate")
        End Get
    End Property
    		
    ''' <summary>
    ''' Second run of row-backed properties, also alphabetical. Declaration order has no effect on
    ''' the order returned by PropertyDescriptors.
    ''' </summary>
    <Bindable(True)> _   
    Public Overridable Property AckLetterMethodCode As String
        Set (value As String)
            ' AckLetterMethodCode and AckLetterPrintDate are independent columns.
            Setter("AckLetterMethodCode", Value)
        End Set
        Get
            Return Getter("AckLetterMethodCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property AdvertisingRateCardYearCode As String
        Set (value As String)
            ' A plain string column with no link to AdvertisingContractId in this class.
            Setter("AdvertisingRateCardYearCode", Value)
        End Set
        Get
            Return Getter("AdvertisingRateCardYearCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property BillAddressTypeCode As String
        Set (value As String)
            ' Written on its own. It is not paired automatically with BillAddressId.
            Setter("BillAddressTypeCode", Value)
        End Set
        Get
            Return Getter("BillAddressTypeCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property BillCustomerClassCode As String
        Set (value As String)
            ' The bill class and status codes are written as given. BillToCustomer is not
            ' consulted.
            Setter("BillCustomerClassCode", Value)
        End Set
        Get
            Return Getter("BillCustomerClassCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property BillCustomerStatusCode As String
        Set (value As String)
            Setter("BillCustomerStatusCode", Value)
        End Set
        Get
            Return Getter("BillCustomerStatusCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property CurrencyCode As String
        Set (value As String)
            ' Writes the column directly, without SetCurrencyCode or ValidateCurrency. It also
            ' ignores IsOrderCurrencyLocked, so a True lock does not stop this assignment.
            Setter("CurrencyCode", Value)
        End Set
        Get
            Return Getter("CurrencyCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property FreeShippingQualificationType As String
        Set (value As String)
            ' Written directly. SetFreeShippingQualifications, which takes a type and an id,
            ' throws in this type.
            Setter("FreeShippingQualificationType", Value)
        End Set
        Get
            Return Getter("FreeShippingQualificationType")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property OrderMethodCode As String
        Set (value As String)
            ' A separate column from the read-only DRATATIXOrderMethodCode. Setting this leaves
            ' that one unchanged.
            Setter("OrderMethodCode", Value)
        End Set
        Get
            Return Getter("OrderMethodCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property OrderStatusCode As String
        Set (value As String)
            ' Direct write with no ValidateOrderStatus call. OrdstsReasonCode is not cleared or
            ' set with it.
            Setter("OrderStatusCode", Value)
        End Set
        Get
            Return Getter("OrderStatusCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property OrdstsReasonCode As String
        Set (value As String)
            Setter("OrdstsReasonCode", Value)
        End Set
        Get
            Return Getter("OrdstsReasonCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property RateStructure As String
        Set (value As String)
            ' Written as given. It is separate from the three rate-structure fields, and
            ' SetRateStructure throws here.
            Setter("RateStructure", Value)
        End Set
        Get
            Return Getter("RateStructure")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property ShipAddressTypeCode As String
        Set (value As String)
            ' The ship address type and class and status codes are separate columns, each assigned
            ' by its own setter.
            Setter("ShipAddressTypeCode", Value)
        End Set
        Get
            Return Getter("ShipAddressTypeCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property ShipCustomerClassCode As String
        Set (value As String)
            Setter("ShipCustomerClassCode", Value)
        End Set
        Get
            Return Getter("ShipCustomerClassCode")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable Property ShipCustomerStatusCode As String
        Set (value As String)
            Setter("ShipCustomerStatusCode", Value)
        End Set
        Get
            Return Getter("ShipCustomerStatusCode")
        End Get
    End Property
    		
    ''' <summary>
    ''' Related objects fetched through Getter by relation name. All are read-only here, so they are
    ''' changed through the related ids and codes above, not by assigning the objects.
    ''' </summary>
    <Bindable(True)> _   
    Public Overridable ReadOnly Property AdvertisingAgencyCustomer As Milerel.API.Generated.CustomerInfo.Customer
        Get
            ' The object Getter returns is converted to Customer on return. A value of another
            ' type would raise InvalidCastException here.
            Return Getter("AdvertisingAgencyCustomer")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property AdvertisingContract As Milerel.API.Generated.AdvertisingInfo.AdvertisingContract
        Get
            ' A relation object fetched by name, independent of the AdvertisingContractId setter
            ' call made on this object.
            Return Getter("AdvertisingContract")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property BillAddressInfo As Milerel.API.Generated.CustomerInfo.CustomerAddress
        Get
            ' BillAddressInfo and ShipAddressInfo are both CustomerAddress objects, fetched under
            ' different relation names.
            Return Getter("BillAddressInfo")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property BillToCustomer As Milerel.API.Generated.CustomerInfo.Customer
        Get
            ' BillToCustomer, ShipToCustomer and AdvertisingAgencyCustomer share the Customer type
            ' and differ only in the relation name passed to Getter.
            Return Getter("BillToCustomer")
        End Get
    End Property
    		
    ''' <summary>
    ''' Order lines of this order, as an OrderDetails collection.
    ''' </summary>
    <Bindable(True)> _   
    Public Overridable ReadOnly Property Details As Milerel.API.Generated.OrderInfo.OrderDetails
        Get
            ' The AddProduct, AddSubProduct and Delete members below throw in this type, so lines
            ' in this collection are not added or removed through this class.
            Return Getter("Details")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property KeyCodeInfo As Milerel.API.Generated.MarketingInfo.MarketingMailMaster
        Get
            ' KeyCodeInfo, ListCodeInfo and MarketCodeInfo are each fetched under a relation name
            ' that differs from their code column's name.
            Return Getter("KeyCodeInfo")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property ListCodeInfo As Milerel.API.Generated.MarketingInfo.MarketingListMaster
        Get
            Return Getter("ListCodeInfo")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property MarketCodeInfo As Milerel.API.Generated.MarketingInfo.MarketingMarketMaster
        Get
            Return Getter("MarketCodeInfo")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property ShipAddressDetailInfo As Milerel.API.Generated.CustomerInfo.CustomerAddressDetail
        Get
            ' ShipAddressDetailInfo is a CustomerAddressDetail, a different type from
            ' ShipAddressInfo, although both relate to the ship side.
            Return Getter("ShipAddressDetailInfo")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property ShipAddressInfo As Milerel.API.Generated.CustomerInfo.CustomerAddress
        Get
            Return Getter("ShipAddressInfo")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property ShipToCustomer As Milerel.API.Generated.CustomerInfo.Customer
        Get
            Return Getter("ShipToCustomer")
        End Get
    End Property
    		
    <Bindable(True)> _   
    Public Overridable ReadOnly Property Transactions As Milerel.API.Generated.AccountingInfo.ARTransactions
        Get
            ' Returned as an ARTransactions collection fetched by relation name. No total in this
            ' class is computed from it.
            Return Getter("Transactions")
        End Get
    End Property
    		
    
	''' <summary>
	''' Returns the bindable properties with the row columns in a fixed order. Shared and Shadows,
	''' so a call made through the base type name gets the base version, not this one.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
		' Holds the unsorted result of the type-cache lookup. Only the sorted copy is returned.
		Dim pdc As PropertyDescriptorCollection
		' The names listed here come first in the order given.
		' PropertyDescriptorCollection.Sort(names) then places every property not named here after
		' them, sorted alphabetically. For example, ActualOrderBalance and Details are not listed,
		' so they follow XrateDate.
		Dim props(68) As String
		' Holds one attribute, so the lookup filters on Bindable(True) alone.
		Dim attrs(0) As Attribute

		' The list is mostly alphabetical but not strictly: DRATATIXOrderMethodCode follows ChangedOn
		' and POSWarehouseId follows PosState. The display order is exactly this list, so insert a
		' new column at the index where it should appear.
		props(0) = "AckLetterMethodCode"
		' Index order is display order. For example, AckLetterMethodCode at index 0 comes before
		' AckLetterPrintDate at index 1.
		props(1) = "AckLetterPrintDate"
		props(2) = "AddedBy"
		props(3) = "AddedOn"
		props(4) = "AdvertisingAgencyMasterCustomerId"
		props(5) = "AdvertisingAgencySubCustomerId"
		props(6) = "AdvertisingContractId"
		props(7) = "AdvertisingRateCardYearCode"
		props(8) = "Application"
		props(9) = "Batch"
		props(10) = "BillAddressId"
		props(11) = "BillAddressTypeCode"
		props(12) = "BillCustomerClassCode"
		props(13) = "BillCustomerStatusCode"
		props(14) = "BillMasterCustomerId"
		props(15) = "BillSalesTerritory"
		props(16) = "BillSubCustomerId"
		props(17) = "ChangedBy"
		props(18) = "ChangedOn"
		props(19) = "DRATATIXOrderMethodCode"
		' Comments follows DRATATIXOrderMethodCode, so in the sorted result it comes after that
		' column, not straight after ChangedOn.
		props(20) = "Comments"
		props(21) = "ConcurrencyId"
		props(22) = "ConfirmationDate"
		props(23) = "ConfirmationNumber"
		props(24) = "CouponCode"
		props(25) = "CurrencyCode"
		props(26) = "EmployerMasterCustomerId"
		props(27) = "EmployerSubCustomerId"
		props(28) = "FreeShippingID"
		props(29) = "FreeShippingQualificationType"
		props(30) = "FundraisingGiveEmployerCreditFlag"
		props(31) = "HoldBillingFlag"
		props(32) = "KeyCode"
		props(33) = "ListCode"
		' The list holds exactly the row-backed properties declared in this class, each once.
		' Relation objects and field-backed properties are left out on purpose, so they sort after
		' the listed columns.
		props(34) = "ManualFreeShippingFlag"
		props(35) = "MarketCode"
		props(36) = "OrderCompleteFlag"
		props(37) = "OrderDate"
		props(38) = "OrderMethodCode"
		props(39) = "OrderNumber"
		props(40) = "OrderStatusCode"
		props(41) = "OrderStatusDate"
		props(42) = "OrdstsReasonCode"
		props(43) = "OrganizationId"
		props(44) = "OrganizationUnitId"
		props(45) = "OriginalBillAddressId"
		props(46) = "OriginalBillAddressTypeCode"
		props(47) = "OriginalOrderNumber"
		props(48) = "PONumber"
		props(49) = "PosCity"
		props(50) = "PosCountryCode"
		props(51) = "PosCounty"
		props(52) = "PosFlag"
		props(53) = "PosPostalCode"
		props(54) = "PosState"
		' Placed after PosState by index. The order does not depend on how the mixed
		' capitalisation would compare.
		props(55) = "POSWarehouseId"
		props(56) = "QualifiedForFreeShipping"
		props(57) = "RateStructure"
		props(58) = "ShipAddressId"
		props(59) = "ShipAddressTypeCode"
		props(60) = "ShipCustomerClassCode"
		props(61) = "ShipCustomerStatusCode"
		props(62) = "ShipMasterCustomerId"
		props(63) = "ShipperAccountReference"
		props(64) = "ShipSalesTerritory"
		props(65) = "ShipSubCustomerId"
		props(66) = "Xrate"
		' The last listed name. Every unlisted bindable property, such as AmountDisplayMode or
		' Transactions, follows it in alphabetical order.
		props(67) = "XrateDate"

		' Filter attribute for the lookup below. Every public property in this class carries
		' Bindable(True), so removing the attribute from a property drops it from the result.
		attrs(0) = New BindableAttribute(True)

		' Shared, so there is no instance to ask. The type that is described comes from
		' GetAPITypeForInterface for OrderMaster, not from GetType(OrderMaster) used directly.
		pdc = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(API.Generated.OrderInfo.OrderMaster)), attrs)
		' PropertyDescriptorCollection.Sort returns a new sorted collection and leaves pdc as it
		' was.
		Return pdc.Sort(props)
	End Function
	
	''' <summary>
	''' Every order operation from here to the end of the class throws NotImplementedException in
	''' this type. They are Overridable so a derived type can supply the behavior. Calling any of
	''' them on an object that is exactly OrderMaster always throws, even for valid arguments.
	''' </summary>
	Public Overridable Overloads Sub AddDDCCInfo(AutoPayMethodCode As String, DDCCProfileId As Long, ReceiptTypeCode As String, OrderLineNumbers() As Integer)
		' The throw is the first statement, so Nothing, an empty array and a filled
		' OrderLineNumbers array all give the same exception, and no field or row value changes.
		Throw New NotImplementedException(" AddDDCCInfo is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Sub

	''' <summary>
	''' Four AddProduct overloads differ only by which of ship customer and quantity are passed. All
	''' of them throw here.
	''' </summary>
	Public Overridable Overloads Function AddProduct(productId As Long) As Integer
		' No argument is checked before the throw. A zero or negative productId raises
		' NotImplementedException, not an argument error.
		Throw New NotImplementedException(" AddProduct is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' A zero or negative quantity still raises NotImplementedException, and no ship customer value
	''' is written.
	''' </summary>
	Public Overridable Overloads Function AddProduct(productId As Long, shipMasterCustomerId As String, shipSubCustomerId As Integer, quantity As Integer) As Integer
		Throw New NotImplementedException(" AddProduct is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' The ship customer arguments are not written to ShipMasterCustomerId or ShipSubCustomerId
	''' before the throw.
	''' </summary>
	Public Overridable Overloads Function AddProduct(productId As Long, shipMasterCustomerId As String, shipSubCustomerId As Integer) As Integer
		Throw New NotImplementedException(" AddProduct is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' No line number is returned, so a caller that expects one gets the exception instead.
	''' </summary>
	Public Overridable Overloads Function AddProduct(productId As Long, quantity As Integer) As Integer
		Throw New NotImplementedException(" AddProduct is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' parentOrderLine is not looked up in Details before the throw.
	''' </summary>
	Public Overridable Overloads Function AddSubProduct(productId As Long, parentOrderLine As Integer, shipMasterCustomerId As String, shipSubCustomerId As Integer, quantity As Integer) As Integer
		Throw New NotImplementedException(" AddSubProduct is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' The parameter is spelled ParentOrderLine here and parentOrderLine in the other overload.
	''' Because VB names are not case-sensitive, named-argument calls match either way.
	''' </summary>
	Public Overridable Overloads Function AddSubProduct(productId As Long, ParentOrderLine As Integer) As Integer
		Throw New NotImplementedException(" AddSubProduct is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' Throws before touching ManualFreeShippingFlag or CanApplyFreeManualShipping. Those two keep
	''' their values.
	''' </summary>
	Public Overridable Sub ApplyOrRemoveFreeManualShipping(ApplyFreeShipping As Boolean)
		Throw New NotImplementedException(" ApplyOrRemoveFreeManualShipping is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Sub

	''' <summary>
	''' No Boolean result is ever produced here, so callers branching on the return value get the
	''' exception.
	''' </summary>
	Public Overridable Function AutoAdjustCreditBalance() As Boolean
		Throw New NotImplementedException(" AutoAdjustCreditBalance is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' A Sub that throws, so ActualTotalCouponAmount and BaseTotalCouponAmount keep their current
	''' values after a call.
	''' </summary>
	Public Overridable Sub CalculateCouponAmountForOrder()
		Throw New NotImplementedException(" CalculateCouponAmountForOrder is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Sub

	''' <summary>
	''' The discount totals are left unchanged. IgnoreRefetchOfDiscount and
	''' RefetchDiscountOnInvoicedLines are not read before the throw.
	''' </summary>
	Public Overridable Function CalculateDiscountForOrder() As Boolean
		Throw New NotImplementedException(" CalculateDiscountForOrder is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' The shipping totals stay as they are, and the free-shipping ids are not consulted.
	''' </summary>
	Public Overridable Function CalculateShippingForOrder() As Boolean
		Throw New NotImplementedException(" CalculateShippingForOrder is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' CalculateShippingTaxForOrder is a separate member from CalculateTaxForOrder. Both throw, and
	''' neither changes the tax totals.
	''' </summary>
	Public Overridable Function CalculateShippingTaxForOrder() As Boolean
		Throw New NotImplementedException(" CalculateShippingTaxForOrder is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' ActualTotalTaxAmount and BaseTotalTaxAmount are not written, so they keep their earlier
	''' values.
	''' </summary>
	Public Overridable Function CalculateTaxForOrder() As Boolean
		Throw New NotImplementedException(" CalculateTaxForOrder is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' pOrderLine is not checked against Details before the exception.
	''' </summary>
	Public Overridable Function CanRenewOrder(pOrderLine As Integer) As Boolean
		Throw New NotImplementedException(" CanRenewOrder is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' Overloads rather than Overrides, so this Delete(OrderLineNumber) sits beside any Delete
	''' declared in the base type and does not replace it.
	''' </summary>
	Public Overridable Overloads Function Delete(OrderLineNumber As Integer) As Boolean
		' No line is removed from Details, and no Boolean is returned.
		Throw New NotImplementedException(" Delete is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function GetDefaultRateStructure() As String
		' Throws without reading the RateStructure column or any of the rate-structure fields.
		Throw New NotImplementedException(" GetDefaultRateStructure is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' Shadows, so this version, which always throws, is reached only through a reference typed as
	''' OrderMaster or a derived type. A call through a base-typed reference gets the base
	''' GetParentContainer.
	''' </summary>
	Public Overridable Shadows Function GetParentContainer() As API.Generated.OrderInfo.OrderMasters
		Throw New NotImplementedException(" GetParentContainer is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function GetPaymentInformation(OrderLineNo As Integer) As List(Of API.Generated.DatabaseInfo.Functions.TableValued.GetPaymentInformationOutput)
		' No list is created, so the caller gets the exception, not an empty list.
		Throw New NotImplementedException(" GetPaymentInformation is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function GetQualifiedRateStructure() As String
		' The QualifiedRateStructure field is not read or written before the throw.
		Throw New NotImplementedException(" GetQualifiedRateStructure is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	''' <summary>
	''' Two overloads, by product id and by key string. Both throw here, as do the
	''' SetUsedInventoryQuantity overloads.
	''' </summary>
	Public Overridable Overloads Function GetUsedInventoryQuantity(ProductId As Long) As Integer
		' A product id of any value, zero included, leads to the same exception.
		Throw New NotImplementedException(" GetUsedInventoryQuantity is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Overloads Function GetUsedInventoryQuantity(Key As String) As Integer
		' The key string is not inspected, so Nothing and String.Empty behave like any other key.
		Throw New NotImplementedException(" GetUsedInventoryQuantity is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Sub InterCompanyTransfers(OrderLineNumber As Integer, ARCompany As String, oInterCompanyAccounts As API.Generated.GeneralLedgerInfo.GLIntercompanyAccounts, pboolCashAccountingFlag As Boolean)
		' If oInterCompanyAccounts is Nothing, the call still raises NotImplementedException, not
		' a NullReferenceException, because nothing is dereferenced first.
		Throw New NotImplementedException(" InterCompanyTransfers is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Sub

	Public Overridable Overloads Function Renew(pOrderLineNo As Integer, pRenewalDate As DateTime) As API.Generated.OrderInfo.OrderMaster
		' No new OrderMaster is built before the throw. pRenewalDate is not compared with
		' anything.
		Throw New NotImplementedException(" Renew is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Overloads Function Renew() As API.Generated.OrderInfo.OrderMaster
		' The parameterless overload throws in the same way and returns no order.
		Throw New NotImplementedException(" Renew is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Sub ReverseExistingWriteOffAndJournal(OrderLineNumber As Integer)
		' No write-off field, such as _ActualOrderWriteoffAmount, changes as a result of this
		' call.
		Throw New NotImplementedException(" ReverseExistingWriteOffAndJournal is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Sub

	Public Overridable Sub SetAdvertisingAgencyCustomer(strAdvAgencyMastCustId As String, intAdvAgencySubcustId As Integer)
		' The AdvertisingAgencyMasterCustomerId and AdvertisingAgencySubCustomerId properties
		' write the same data one column at a time, and they do not throw.
		Throw New NotImplementedException(" SetAdvertisingAgencyCustomer is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Sub

	Public Overridable Sub SetAdvertisingContractId(value As Long)
		' The AdvertisingContractId property setter writes this column directly in this type.
		Throw New NotImplementedException(" SetAdvertisingContractId is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Sub

	Public Overridable Function SetBillAddress(pBillAddressID As Long, pBillAddressTypeCode As String) As Boolean
		' BillAddressId and BillAddressTypeCode can still be set one by one through their
		' properties.
		Throw New NotImplementedException(" SetBillAddress is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function SetBillCustomer(pBillMasterCustomerID As String, pBillSubCustomerID As Integer) As Boolean
		' BillMasterCustomerId and BillSubCustomerId are settable through their properties, which
		' do not throw.
		Throw New NotImplementedException(" SetBillCustomer is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function SetCouponCode(pCouponCode As String) As Boolean
		' The CouponCode property assigns the column without this method.
		' SupressCouponValidationMsg is not read here.
		Throw New NotImplementedException(" SetCouponCode is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function SetCurrencyCode(pCurrencyCode As String) As Boolean
		' CurrencyCode can still be assigned through its property. IsOrderCurrencyLocked is not
		' checked by either path.
		Throw New NotImplementedException(" SetCurrencyCode is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function SetFreeShippingQualifications(QualificationType As String, FreeShippingIdToFetch As String) As Boolean
		' FreeShippingIdToFetch is not copied into any of the free-shipping id fields before the
		' throw.
		Throw New NotImplementedException(" SetFreeShippingQualifications is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function SetKeyCode(pKeyCode As String) As Boolean
		' The KeyCode property assigns the column directly, without this method.
		Throw New NotImplementedException(" SetKeyCode is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function SetListCode(pListCode As String) As Boolean
		' The ListCode property writes the column directly.
		Throw New NotImplementedException(" SetListCode is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function SetMarketCode(pMarketCode As String) As Boolean
		' _MarketCodeFreeShippingId is left untouched because the method throws first.
		Throw New NotImplementedException(" SetMarketCode is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function SetOrderMethodCode(pOrderMethodCode As String) As Boolean
		' OrderMethodCode stays settable through its property. DRATATIXOrderMethodCode is not
		' affected either way.
		Throw New NotImplementedException(" SetOrderMethodCode is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function SetOrderStatusCode(pOrderStatusCode As String) As Boolean
		' OrderStatusDate and OrdstsReasonCode are not changed by this call.
		Throw New NotImplementedException(" SetOrderStatusCode is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function SetRateStructure(pRateStructure As String) As Boolean
		' The RateStructure property sets the column directly. The rate-structure fields are left
		' as they are.
		Throw New NotImplementedException(" SetRateStructure is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function SetShipAddress(pShipAddressID As Long, pShipAddressTypeCode As String) As Boolean
		' ShipAddressId and ShipAddressTypeCode can still be set one at a time through their
		' properties.
		Throw New NotImplementedException(" SetShipAddress is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function SetShipCustomer(pShipMasterCustomerID As String, pShipSubCustomerID As Integer) As Boolean
		' ShipMasterCustomerId and ShipSubCustomerId remain settable through their properties.
		Throw New NotImplementedException(" SetShipCustomer is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Overloads Sub SetUsedInventoryQuantity(Key As String)
		' The key is not inspected before the throw.
		Throw New NotImplementedException(" SetUsedInventoryQuantity is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Sub

	Public Overridable Overloads Sub SetUsedInventoryQuantity(Key As String, Quantity As Integer)
		' Any Quantity, negative values included, leads to the same exception.
		Throw New NotImplementedException(" SetUsedInventoryQuantity is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Sub

	Public Overridable Function StandingOrderLineNos(mainLine As Integer, unshippedOnly As Boolean, ShippedOnly As Boolean) As String
		' No line list string is built, so callers get the exception, not String.Empty.
		Throw New NotImplementedException(" StandingOrderLineNos is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function TransferSubscriptionToAlternateEdition(orderLineNo As Integer) As Boolean
		' orderLineNo is not looked up before the throw.
		Throw New NotImplementedException(" TransferSubscriptionToAlternateEdition is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function UpdateOrderDetailsInvoicePrintDate() As Boolean
		' No line in Details is updated.
		Throw New NotImplementedException(" UpdateOrderDetailsInvoicePrintDate is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateBillAddress() As Boolean
		' Throws without setting IsValidating.
		Throw New NotImplementedException(" ValidateBillAddress is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateBillCustomer() As Boolean
		' The BillToCustomer relation is not fetched before the throw.
		Throw New NotImplementedException(" ValidateBillCustomer is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateCouponCode() As Boolean
		' SupressCouponValidationMsg has no effect here, because the method throws before reading
		' it.
		Throw New NotImplementedException(" ValidateCouponCode is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateCurrency() As Boolean
		' IsOrderCurrencyLocked and CurrencyCode are not read.
		Throw New NotImplementedException(" ValidateCurrency is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateKeyCode() As Boolean
		' KeyCodeInfo is not fetched before the throw.
		Throw New NotImplementedException(" ValidateKeyCode is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateListCode() As Boolean
		' ListCodeInfo is not fetched before the exception.
		Throw New NotImplementedException(" ValidateListCode is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateMarketCode() As Boolean
		' MarketCodeInfo is not read before the throw.
		Throw New NotImplementedException(" ValidateMarketCode is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateOrderAndCalculatePrice() As Boolean
		' OrderCalculationsRequired is neither read nor cleared, and no total field changes.
		Throw New NotImplementedException(" ValidateOrderAndCalculatePrice is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateOrderMethodCode() As Boolean
		' Neither order method code column is read before the exception.
		Throw New NotImplementedException(" ValidateOrderMethodCode is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateOrderStatus() As Boolean
		' OrderStatusCode is not examined before the throw.
		Throw New NotImplementedException(" ValidateOrderStatus is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateRateStructure() As Boolean
		' Neither RateStructure nor the rate-structure fields are read.
		Throw New NotImplementedException(" ValidateRateStructure is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateShipAddress() As Boolean
		' ShipAddressInfo is not fetched before the throw.
		Throw New NotImplementedException(" ValidateShipAddress is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

	Public Overridable Function ValidateShipCustomer() As Boolean
		' ShipToCustomer is not read before the exception is raised.
		Throw New NotImplementedException(" ValidateShipCustomer is not implemeted in the generated layer.  Please use the base layer method.")
		
	End Function

#End Region

End Class

End Namespace
