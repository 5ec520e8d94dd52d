' Represents a product's accounting setup as a BusinessObject: ledger account codes, tax and VAT
' settings, revenue recognition values and effective dates, each read and written by field name
' through the base Getter and Setter. Subsystem is the exception, held in a Friend field that the
' class itself never assigns. Four read-only properties hand back related objects and collections
' by name from Getter. PropertyDescriptors ties these together for data binding, collecting the
' Bindable(True) properties of the mapped API type and ordering them by a fixed list of names.
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Windows.Markup

Imports Milerel
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Shared
Imports Milerel.Helpers.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace ProductInfo


<System.Serializable, _
 ComponentModel.DescriptionAttribute("Product Account")> _
Public Class ProductAccount
    Inherits BusinessObject

    ''' <summary>
    ''' Backs the read-only Subsystem property; it starts as String.Empty, so it reads as empty
    ''' rather than Nothing until code in the same assembly assigns it.
    ''' </summary>
    Friend _Subsystem As String = String.Empty

    ''' <summary>
    ''' Shared by every instance; the two serialization overrides write their debug traces through
    ''' it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Forwards Nothing for the row; use the two-argument overload when a DataRow already
        ' exists.
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Deserialization constructor required for the Serializable type; the base does all
        ' restoring of state.
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            ' Names ProductAccounts as the collection type for this object, so the two classes
            ' must stay paired.
            Return GetType(ProductAccounts)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Adds no entries of its own to the transient list beyond what the base writes.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()

    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

#Region "Business Properties and Methods"

    <Bindable(True)> _
    Public Overridable ReadOnly Property Subsystem() As String
        Get
            ' Returns the field directly instead of calling Getter, so this value never comes from
            ' the row data behind the other properties.
            Return _Subsystem
        End Get
    End Property

    ''' <summary>
    ''' Audit value with no setter here; it can only be read.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Getter("AddedBy"),String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            ' Should Getter return Nothing, CType turns it into Date.MinValue instead of throwing.
            Return CType(Getter("AddedOn"),Date)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property ARAccountCompanyNumber() As String
        Get
            ' Kept as String, so the value passes through as text with no numeric conversion.
            Return CType(Getter("ARAccountCompanyNumber"),String)
        End Get
        Set(value As String)
            Setter("ARAccountCompanyNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"),String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CType(Getter("ChangedOn"),Date)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            ' No setter exists for ConcurrencyId, so callers can read it but never assign it
            ' through this class.
            Return CType(Getter("ConcurrencyId"),Long)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property EffectiveBeginDate() As Date
        Get
            ' Each effective-date setter stores its value as given; any check that the begin date
            ' precedes the end date happens outside these accessors.
            Return CType(Getter("EffectiveBeginDate"),Date)
        End Get
        Set(value As Date)
            Setter("EffectiveBeginDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property EffectiveEndDate() As Date
        Get
            Return CType(Getter("EffectiveEndDate"),Date)
        End Get
        Set(value As Date)
            Setter("EffectiveEndDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ForceVatFlag() As Boolean
        Get
            ' An unset flag converts to False through CType, so it reads the same as one cleared
            ' on purpose.
            Return CType(Getter("ForceVatFlag"),Boolean)
        End Get
        Set(value As Boolean)
            Setter("ForceVatFlag", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property PayPriority() As Integer
        Get
            ' CType of Nothing to Integer yields 0, which cannot be told apart here from an
            ' explicit priority of 0.
            Return CType(Getter("PayPriority"),Integer)
        End Get
        Set(value As Integer)
            Setter("PayPriority", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ProductId() As Long
        Get
            ' ProductId is a Long; an unset value reads as 0 after CType.
            Return CType(Getter("ProductId"),Long)
        End Get
        Set(value As Long)
            Setter("ProductId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RevenuePeriods() As Integer
        Get
            Return CType(Getter("RevenuePeriods"),Integer)
        End Get
        Set(value As Integer)
            ' The setter passes any Integer through, zero and negative counts included, with no
            ' range check of its own.
            Setter("RevenuePeriods", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RevenueRecogDate() As Date
        Get
            ' RevenueRecogDate is a Date, while SubscriptionRecognitionDate further down is a
            ' String, so the two convert differently on read.
            Return CType(Getter("RevenueRecogDate"),Date)
        End Get
        Set(value As Date)
            Setter("RevenueRecogDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TaxableFlag() As Boolean
        Get
            Return CType(Getter("TaxableFlag"),Boolean)
        End Get
        Set(value As Boolean)
            Setter("TaxableFlag", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property AgencyDeferredDiscAccount() As String
        Get
            ' The account properties from here on share one pattern: a String field read through
            ' Getter and written through Setter under a name string that matches the property.
            Return CType(Getter("AgencyDeferredDiscAccount"),String)
        End Get
        Set(value As String)
            Setter("AgencyDeferredDiscAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property AgencyDiscAccount() As String
        Get
            Return CType(Getter("AgencyDiscAccount"),String)
        End Get
        Set(value As String)
            Setter("AgencyDiscAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ARAccount() As String
        Get
            ' Getter and Setter are both keyed by this string, so the two accessors must use
            ' exactly the same spelling or they address different fields.
            Return CType(Getter("ARAccount"),String)
        End Get
        Set(value As String)
            Setter("ARAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CancellationAccount() As String
        Get
            Return CType(Getter("CancellationAccount"),String)
        End Get
        Set(value As String)
            Setter("CancellationAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DeferredDiscountAccount() As String
        Get
            Return CType(Getter("DeferredDiscountAccount"),String)
        End Get
        Set(value As String)
            Setter("DeferredDiscountAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DeferredShippingAccount() As String
        Get
            Return CType(Getter("DeferredShippingAccount"),String)
        End Get
        Set(value As String)
            Setter("DeferredShippingAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DiscountAccount() As String
        Get
            Return CType(Getter("DiscountAccount"),String)
        End Get
        Set(value As String)
            Setter("DiscountAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property FundRaisingAssetAccount() As String
        Get
            Return CType(Getter("FundRaisingAssetAccount"),String)
        End Get
        Set(value As String)
            Setter("FundRaisingAssetAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property InKindExpenseAccount() As String
        Get
            Return CType(Getter("InKindExpenseAccount"),String)
        End Get
        Set(value As String)
            Setter("InKindExpenseAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property PplAccount() As String
        Get
            Return CType(Getter("PplAccount"),String)
        End Get
        Set(value As String)
            Setter("PplAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RevenueRecogMethodCode() As String
        Get
            ' A code rather than an account number, but handled the same way: plain text with no
            ' validation in the accessor.
            Return CType(Getter("RevenueRecogMethodCode"),String)
        End Get
        Set(value As String)
            Setter("RevenueRecogMethodCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property SpaceCreditAccount() As String
        Get
            Return CType(Getter("SpaceCreditAccount"),String)
        End Get
        Set(value As String)
            Setter("SpaceCreditAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property SubscriptionRecognitionDate() As String
        Get
            ' Typed as String despite the name, so CType does no date parsing and callers receive
            ' the raw text.
            Return CType(Getter("SubscriptionRecognitionDate"),String)
        End Get
        Set(value As String)
            Setter("SubscriptionRecognitionDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TaxCategoryCode() As String
        Get
            Return CType(Getter("TaxCategoryCode"),String)
        End Get
        Set(value As String)
            Setter("TaxCategoryCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TradeForServicesAccount() As String
        Get
            Return CType(Getter("TradeForServicesAccount"),String)
        End Get
        Set(value As String)
            Setter("TradeForServicesAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property VATCategoryCode() As String
        Get
            ' VATCategoryCode and VatCountry differ in capitalisation, and each field name string
            ' follows its own property's spelling.
            Return CType(Getter("VATCategoryCode"),String)
        End Get
        Set(value As String)
            Setter("VATCategoryCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property VatCountry() As String
        Get
            Return CType(Getter("VatCountry"),String)
        End Get
        Set(value As String)
            Setter("VatCountry", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property WriteOffAccount() As String
        Get
            Return CType(Getter("WriteOffAccount"),String)
        End Get
        Set(value As String)
            ' Last of the String account fields; like the rest it is stored exactly as given.
            Setter("WriteOffAccount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AccountMasterInfo() As Milerel.API.Generated.GeneralLedgerInfo.GLAccountMaster
        Get
            ' Returned without CType, so the Object from Getter is converted implicitly, which
            ' needs late binding and fails at run time if Getter returns another type.
            Return Getter("AccountMasterInfo")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property Orders() As Milerel.API.Generated.OrderInfo.OrderDetails
        Get
            ' OrderDetails comes from the OrderInfo namespace and is fetched by name like the
            ' other related objects.
            Return Getter("Orders")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductInfo() As Product
        Get
            ' Returns a Product through the same name-based lookup, with no conversion step.
            Return Getter("ProductInfo")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property RevenueDistributions() As ProductRevenueDistributions
        Get
            ' RevenueDistributions, like the three related-object properties above and Subsystem,
            ' is left out of the ordered name list in PropertyDescriptors.
            Return Getter("RevenueDistributions")
        End Get
    End Property

    ''' <summary>
    ''' Returns a collection of PropertyDescriptors as defined with the BindableAttribute set to True.
    ''' </summary>
    ''' <returns>PropertyDescriptorCollection</returns>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

        ' Slots 0 to 31 hold the names in case-insensitive alphabetical order, so a new name
        ' should be slotted in by spelling, shifting later indices, to keep that order.
        Dim orderedPropertyNames(32) As String

        orderedPropertyNames(0) = "AddedBy"
        orderedPropertyNames(1) = "AddedOn"
        orderedPropertyNames(2) = "AgencyDeferredDiscAccount"
        orderedPropertyNames(3) = "AgencyDiscAccount"
        orderedPropertyNames(4) = "ARAccount"
        orderedPropertyNames(5) = "ARAccountCompanyNumber"
        orderedPropertyNames(6) = "CancellationAccount"
        orderedPropertyNames(7) = "ChangedBy"
        orderedPropertyNames(8) = "ChangedOn"
        orderedPropertyNames(9) = "ConcurrencyId"
        orderedPropertyNames(10) = "DeferredDiscountAccount"
        orderedPropertyNames(11) = "DeferredShippingAccount"
        orderedPropertyNames(12) = "DiscountAccount"
        orderedPropertyNames(13) = "EffectiveBeginDate"
        orderedPropertyNames(14) = "EffectiveEndDate"
        orderedPropertyNames(15) = "ForceVatFlag"
        orderedPropertyNames(16) = "FundRaisingAssetAccount"
        orderedPropertyNames(17) = "InKindExpenseAccount"
        orderedPropertyNames(18) = "PayPriority"
        orderedPropertyNames(19) = "PplAccount"
        orderedPropertyNames(20) = "ProductId"
        orderedPropertyNames(21) = "RevenuePeriods"
        orderedPropertyNames(22) = "RevenueRecogDate"
        orderedPropertyNames(23) = "RevenueRecogMethodCode"
        orderedPropertyNames(24) = "SpaceCreditAccount"
        orderedPropertyNames(25) = "SubscriptionRecognitionDate"
        orderedPropertyNames(26) = "TaxableFlag"
        orderedPropertyNames(27) = "TaxCategoryCode"
        orderedPropertyNames(28) = "TradeForServicesAccount"
        orderedPropertyNames(29) = "VATCategoryCode"
        orderedPropertyNames(30) = "VatCountry"
        ' Subsystem, AccountMasterInfo, Orders, ProductInfo and RevenueDistributions are Bindable
        ' but not listed, so they are placed after the listed names.
        orderedPropertyNames(31) = "WriteOffAccount"

        ' Get the properties based on the type of the interface and filter based on having a Bindable(True) attribute.
        '
        Dim filterAttributes(0) As Attribute
        ' With Bindable(True) as the filter, only properties carrying that attribute come back;
        ' every property on this class has it.
        filterAttributes(0) = New BindableAttribute(True)
        ' Descriptors named in the array come first in array order, and the remaining Bindable
        ' properties follow them.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductAccount)), filterAttributes).Sort(orderedPropertyNames)

    End Function

#End Region

End Class

End Namespace
