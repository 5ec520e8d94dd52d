' Holds one sales tax rule as a BusinessObject: the location it covers (country, state, county,
' city, postal range), its effective dates, its rate and calculation method, and the account that
' records the liability. Each field reads and writes through the base class Getter and Setter
' using the property name as the key. The audit fields and ConcurrencyId can only be read. The
' setters pass values straight to Setter without checking them here, so rules such as begin date
' before end date or PostalLow below PostalHigh are not enforced in this class.
' PropertyDescriptors returns the bindable properties in a fixed order.
Option Strict Off
Imports Milerel.API.Core
Imports System.Data
Imports System.Runtime.Serialization
Imports TIMSS.Shared
Imports Milerel.Contract
Imports System.ComponentModel

Namespace OrderInfo
    ''' <summary>
    ''' Serializable works with the SerializationInfo/StreamingContext constructor below, so
    ''' instances can pass through the .NET serialization formatters.
    ''' </summary>
    <Serializable()> _
    <Description("Order Sales Tax")> _
    Public Class OrderSalesTax
        Inherits BusinessObject
        Private Shared ReadOnly _logger As Global.Milerel.Logging.Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Starts with no DataRow behind it, so the base class decides what Getter returns
            ' until data is attached.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names OrderSalesTaxes as the collection type that goes with this item.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderSalesTaxes)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs before delegating. If the CType cast fails because BusinessContext does not
            ' implement IBusinessContext, the base step never runs.
            _logger.Debug(CType(Me.BusinessContext, Global.Milerel.Common.Core.IBusinessContext), "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(CType(Me.BusinessContext, Global.Milerel.Common.Core.IBusinessContext), "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property CalcMethodCode As String
            Get
                ' Getter and Setter both use the key "CalcMethodCode". Renaming the property also
                ' means changing both keys and the matching entry in PropertyDescriptors.
                Return CStr(Getter("CalcMethodCode"))
            End Get
            Set(ByVal Value As String)
                Setter("CalcMethodCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property City As String
            Get
                Return CStr(Getter("City"))
            End Get
            Set(ByVal Value As String)
                Setter("City", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CompanyNumber As String
            Get
                Return CStr(Getter("CompanyNumber"))
            End Get
            Set(ByVal Value As String)
                Setter("CompanyNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As Int64
            Get
                ' CLng turns Nothing into 0. There is no setter, so this value is only ever read
                ' here.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property CountryCode As String
            Get
                Return CStr(Getter("CountryCode"))
            End Get
            Set(ByVal Value As String)
                Setter("CountryCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property County As String
            Get
                Return CStr(Getter("County"))
            End Get
            Set(ByVal Value As String)
                Setter("County", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property EffectiveBeginDate As Date
            Get
                ' CDate turns Nothing into Date.MinValue, so a missing begin date reads as the
                ' earliest possible date.
                Return CDate(Getter("EffectiveBeginDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("EffectiveBeginDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property EffectiveEndDate As Date
            Get
                ' Nothing here compares this value with EffectiveBeginDate, so an end date earlier
                ' than the begin date is accepted.
                Return CDate(Getter("EffectiveEndDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("EffectiveEndDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LiabilityAccount As String
            Get
                Return CStr(Getter("LiabilityAccount"))
            End Get
            Set(ByVal Value As String)
                Setter("LiabilityAccount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderSalesTaxId As Int64
            Get
                Return CLng(Getter("OrderSalesTaxId"))
            End Get
            Set(ByVal Value As Int64)
                Setter("OrderSalesTaxId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationId As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PosFlag As Boolean
            Get
                ' CBool turns nonzero numbers into True and zero or Nothing into False, and it
                ' accepts the strings "True" and "False". A string such as "Y" throws
                ' InvalidCastException.
                Return CBool(Getter("PosFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("PosFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PostalHigh As String
            Get
                ' PostalHigh and PostalLow are strings, so any comparison against them is textual.
                ' For example, "9" sorts after "10000" under ordinal comparison.
                Return CStr(Getter("PostalHigh"))
            End Get
            Set(ByVal Value As String)
                Setter("PostalHigh", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PostalLow As String
            Get
                Return CStr(Getter("PostalLow"))
            End Get
            Set(ByVal Value As String)
                Setter("PostalLow", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ShippingTaxableFlag As Boolean
            Get
                ' Same CBool behavior as PosFlag: a missing value reads as False, so shipping
                ' counts as not taxable unless the field is set.
                Return CBool(Getter("ShippingTaxableFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ShippingTaxableFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property StateCode As String
            Get
                Return CStr(Getter("StateCode"))
            End Get
            Set(ByVal Value As String)
                Setter("StateCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TaxCategoryCode As String
            Get
                Return CStr(Getter("TaxCategoryCode"))
            End Get
            Set(ByVal Value As String)
                Setter("TaxCategoryCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TaxLevelCode As String
            Get
                Return CStr(Getter("TaxLevelCode"))
            End Get
            Set(ByVal Value As String)
                Setter("TaxLevelCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TaxPct As Decimal
            Get
                ' CDec turns Nothing into 0D, so a missing rate reads as zero. The setter takes
                ' any Decimal, including a negative one.
                Return CDec(Getter("TaxPct"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("TaxPct", Value)
            End Set
        End Property

        ''' <summary>
        ''' Shared method that returns this class's bindable properties in the order listed below.
        ''' It does not need an instance or any row data.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim boAttrs(0) As Attribute
            ' Indexes 0 through 23 are filled, one per bindable property.
            Dim names(24) As String

            names(0) = "AddedBy"
            names(1) = "AddedOn"
            names(2) = "CalcMethodCode"
            names(3) = "ChangedBy"
            names(4) = "ChangedOn"
            names(5) = "City"
            names(6) = "CompanyNumber"
            names(7) = "ConcurrencyId"
            names(8) = "CountryCode"
            names(9) = "County"
            names(10) = "EffectiveBeginDate"
            names(11) = "EffectiveEndDate"
            names(12) = "LiabilityAccount"
            names(13) = "OrderSalesTaxId"
            names(14) = "OrganizationId"
            names(15) = "OrganizationUnitId"
            names(16) = "PosFlag"
            names(17) = "PostalHigh"
            names(18) = "PostalLow"
            names(19) = "ShippingTaxableFlag"
            names(20) = "StateCode"
            names(21) = "TaxCategoryCode"
            names(22) = "TaxLevelCode"
            names(23) = "TaxPct"

            boAttrs(0) = New System.ComponentModel.BindableAttribute(True)

            ' The descriptors are looked up on the type that GetAPITypeForInterface returns for
            ' OrderSalesTax. They are filtered by the Bindable(True) attribute in boAttrs.
            Dim propertyDescriptorCollection As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderSalesTax)), boAttrs)
            ' Sort places "AddedBy" first and "TaxPct" at position 23. A bindable property missing
            ' from names would come after these, in alphabetical order.
            Return propertyDescriptorCollection.Sort(names)
        End Function
    End Class
End Namespace
