' Wraps one product pricing record as a bindable business object. Every property except Subsystem
' reads its value by field name through the inherited Getter, and every writable one stores
' through Setter, with CType converting to the declared type. The constructors hand the container,
' data row, schema or serialization state straight to BusinessObject, and ContainerType ties the
' record to ProductPricingList. PropertyDescriptors builds the display order for data binding from
' the Bindable properties. The four Set methods at the end only throw here, so any real behavior
' for them has to come from an override.
Option Explicit On
Option Strict On
Imports System
Imports System.Data
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS.Shared
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.API.Core
Namespace ProductInfo

    ''' <summary>
    ''' Serializable pairs with the SerializationInfo constructor below so instances can be
    ''' serialized and rebuilt; Description supplies the display text read through
    ''' System.ComponentModel.
    ''' </summary>
    <Serializable()> _
    <Description("Product Pricing")> _
    Public Class ProductPricing
        Inherits BusinessObject

#Region "Private_Members"
        ''' <summary>
        ''' Holds the value behind Subsystem. Unlike every other property it lives in this field
        ''' instead of going through Getter, starts as an empty string, and, being Friend, can only
        ''' be assigned by code in the same assembly.
        ''' </summary>
        Friend _Subsystem As String = String.Empty

        ''' <summary>
        ''' One logger shared by all instances, used here only to trace the two serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#End Region

#Region "Constructor and Protected Methods"
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object is attached to Container without a DataRow
        ''' being supplied.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Hands both the owning collection and the existing DataRow to BusinessObject unchanged.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor with the standard SerializationInfo/StreamingContext
        ''' signature; restoring state is left entirely to BusinessObject.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Reports ProductPricingList as the collection type for this object, so it must stay in
        ''' step with that list class.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(ProductPricingList)
            End Get
        End Property

        ''' <summary>
        ''' Only adds a debug trace before deferring to the base; this class contributes no
        ''' transient values of its own.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Same pattern as the hook above: trace, then let the base restore transient values.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub


#End Region

#Region "Properties"


        ''' <summary>
        ''' Returns _Subsystem directly, so it shows only what assembly-internal code has assigned
        ''' (empty string by default). It is also absent from the Names list in PropertyDescriptors.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Subsystem() As String
            Get
                Return _Subsystem
            End Get
        End Property


        ''' <summary>
        ''' The audit fields AddedBy, AddedOn, ChangedBy and ChangedOn have no setter, so callers
        ''' cannot change them through this class. For String, CType passes Nothing through
        ''' unchanged.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        ''' <summary>
        ''' For value types, a Nothing from Getter becomes the type's default through CType, here
        ''' Date.MinValue. A value that cannot be converted makes CType throw InvalidCastException.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        ''' <summary>
        ''' Getter and Setter are keyed by the same string, so the field name must match exactly in
        ''' both accessors or the value will not round-trip.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AdvertisingRateCardBeginYearCode() As String
            Get
                Return CType(Getter("AdvertisingRateCardBeginYearCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("AdvertisingRateCardBeginYearCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AdvertisingRateCardEndYearCode() As String
            Get
                Return CType(Getter("AdvertisingRateCardEndYearCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("AdvertisingRateCardEndYearCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AdvertisingScheduleId() As String
            Get
                Return CType(Getter("AdvertisingScheduleId"), String)
            End Get
            Set(ByVal value As String)
                Setter("AdvertisingScheduleId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property ComparisonPrice() As Decimal
            Get
                ' A Nothing from Getter reads as 0 for Decimal properties such as this one, so an
                ' unset price and a zero price look the same to callers.
                Return CType(Getter("ComparisonPrice"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("ComparisonPrice", value)
            End Set
        End Property

        ''' <summary>
        ''' No setter is exposed, so callers cannot alter the concurrency value through this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property DisplayEndDateFlag() As Boolean
            Get
                Return CType(Getter("DisplayEndDateFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("DisplayEndDateFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DisplaySalePriceFlag() As Boolean
            Get
                Return CType(Getter("DisplaySalePriceFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("DisplaySalePriceFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property FairMarketValue() As Decimal
            Get
                Return CType(Getter("FairMarketValue"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("FairMarketValue", value)
            End Set
        End Property

        ''' <summary>
        ''' MaxPrice and MinPrice are stored independently. Nothing here checks them against each
        ''' other or against Price.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MaxPrice() As Decimal
            Get
                Return CType(Getter("MaxPrice"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("MaxPrice", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MinPrice() As Decimal
            Get
                Return CType(Getter("MinPrice"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("MinPrice", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PercentFeeAmount() As Decimal
            Get
                Return CType(Getter("PercentFeeAmount"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("PercentFeeAmount", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Price() As Decimal
            Get
                Return CType(Getter("Price"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("Price", value)
            End Set
        End Property

        ''' <summary>
        ''' PriceBeginDate and PriceEndDate are also set independently, and nothing in this class
        ''' keeps the begin date before the end date.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property PriceBeginDate() As Date
            Get
                Return CType(Getter("PriceBeginDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("PriceBeginDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PriceEndDate() As Date
            Get
                Return CType(Getter("PriceEndDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("PriceEndDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PricePercent() As Decimal
            Get
                Return CType(Getter("PricePercent"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("PricePercent", value)
            End Set
        End Property

        ''' <summary>
        ''' Writing ProductId does not touch the read-only Product property below. That property is
        ''' fetched under its own Getter key, so this class never syncs the two.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CType(Getter("ProductId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ScheduleId() As String
            Get
                Return CType(Getter("ScheduleId"), String)
            End Get
            Set(ByVal value As String)
                Setter("ScheduleId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property UseAdvertisingRateCardPricingFlag() As Boolean
            Get
                Return CType(Getter("UseAdvertisingRateCardPricingFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("UseAdvertisingRateCardPricingFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property UseAdvertisingScheduleFlag() As Boolean
            Get
                Return CType(Getter("UseAdvertisingScheduleFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("UseAdvertisingScheduleFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property UseScheduleFlag() As Boolean
            Get
                Return CType(Getter("UseScheduleFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("UseScheduleFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property WriteoffTolerance() As Decimal
            Get
                Return CType(Getter("WriteoffTolerance"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("WriteoffTolerance", value)
            End Set
        End Property


#Region "  QueryList Property  "

        ''' <summary>
        ''' These four string codes follow the same plain Getter/Setter pattern as the properties
        ''' above, with no lookup or validation in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CurrencyCode() As String
            Get
                Return CType(Getter("CurrencyCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("CurrencyCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PercentCalculationMethodCode() As String
            Get
                Return CType(Getter("PercentCalculationMethodCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("PercentCalculationMethodCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RateCode() As String
            Get
                Return CType(Getter("RateCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("RateCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RateStructure() As String
            Get
                Return CType(Getter("RateStructure"), String)
            End Get
            Set(ByVal value As String)
                Setter("RateStructure", value)
            End Set
        End Property


#End Region

#Region " Parent Objects "


        ''' <summary>
        ''' Parent objects are read-only, fetched by name through Getter and cast with CType.
        ''' Nothing passes through as Nothing, while an object of another type throws
        ''' InvalidCastException. They carry Bindable(True) but are not in Names, so after sorting
        ''' they follow the listed properties.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Product() As ProductInfo.Product
            Get
                Return CType(Getter("Product"), ProductInfo.Product)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductRate() As ProductInfo.ProductRateCode
            Get
                Return CType(Getter("ProductRate"), ProductInfo.ProductRateCode)
            End Get
        End Property


        ''' <summary>
        ''' The parent type here comes from the MembershipInfo namespace rather than ProductInfo.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Schedules() As MembershipInfo.MembershipDuesSchedules
            Get
                Return CType(Getter("Schedules"), MembershipInfo.MembershipDuesSchedules)
            End Get
        End Property


#End Region


#End Region

#Region "Display_Methods"


        ''' <summary>
        ''' Asks App.TypeCache for the properties of the type that App.GetAPITypeForInterface
        ''' resolves for ProductPricing, filtered by a BindableAttribute(True). It then orders them
        ''' by the fixed Names list.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection
            ' PropertyDescriptorCollection.Sort puts the named properties first, in this order,
            ' and the rest after them in the default, usually alphabetical, order. For example,
            ' Subsystem, Product, ProductRate and Schedules are bindable but unnamed, so they come
            ' after WriteoffTolerance. Reordering this list reorders the bound columns.
            Dim Names() As String = {"AddedBy", _
                "AddedOn", _
                "AdvertisingRateCardBeginYearCode", _
                "AdvertisingRateCardEndYearCode", _
                "AdvertisingScheduleId", _
                "ChangedBy", _
                "ChangedOn", _
                "ComparisonPrice", _
                    "ConcurrencyId", _
                    "CurrencyCode", _
                    "DisplayEndDateFlag", _
                    "DisplaySalePriceFlag", _
                    "FairMarketValue", _
                    "MaxPrice", _
                    "MinPrice", _
                    "PercentCalculationMethodCode", _
                    "PercentFeeAmount", _
                    "Price", _
                    "PriceBeginDate", _
                    "PriceEndDate", _
                    "PricePercent", _
                    "ProductId", _
                    "RateCode", _
                    "RateStructure", _
                    "ScheduleId", _
                    "UseAdvertisingRateCardPricingFlag", _
                    "UseAdvertisingScheduleFlag", _
                    "UseScheduleFlag", _
                    "WriteoffTolerance", _
                    Nothing}
            ' Dim Attributes(0) declares an upper bound of 0, giving a one-element array that is
            ' used as the attribute filter.
            Dim Attributes(0) As System.Attribute
            Attributes(0) = New BindableAttribute(True)
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductPricing)), Attributes)
            ' Sort returns a new collection; pdc itself keeps its original order.
            Return pdc.Sort(Names)
        End Function


#End Region

#Region "( Process Code -2147483645)"

        ''' <summary>
        ''' Each of these four methods always throws NotImplementedException here. They are
        ''' Overridable, so only a derived override gives them behavior, and calling them on a plain
        ''' ProductPricing fails at run time.
        ''' </summary>
        Public Overridable Sub SetEndDate(ByVal EndDate As Date)
            Throw New NotImplementedException(" SetEndDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        Public Overridable Sub SetPercentCalculationMethod(ByVal strCalculationMetodCode As String)
            Throw New NotImplementedException(" SetPercentCalculationMethod is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' Unlike the Price property setter, which stores through Setter directly, SetPrice does
        ''' nothing here but throw.
        ''' </summary>
        Public Overridable Sub SetPrice(ByVal price As Decimal)
            Throw New NotImplementedException(" SetPrice is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        Public Overridable Sub SetPriceBeginDate(ByVal BeginDate As Date)
            Throw New NotImplementedException(" SetPriceBeginDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

#End Region

    End Class
End Namespace
