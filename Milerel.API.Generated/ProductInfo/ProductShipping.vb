' Models a product shipping entry as a bindable business object. It has an effective begin and end
' date, an override amount, a surcharge amount, domestic-or-foreign, calculation and ship-via
' codes, and read-only audit fields. Its values pass through the base Getter and Setter under each
' property's name. Two further read-only properties return order shipping collections from Getter.
' Unlike the declaration order, PropertyDescriptors lists names alphabetically, and the two
' collection properties are left out of that list.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports System.ComponentModel

Namespace ProductInfo

<Serializable(),
Description("Product Shipping")>
Partial Public Class ProductShipping
    Inherits BusinessObject
    ''' <summary>
    ''' Shared across instances and assigned only in the shared constructor, which runs once per
    ''' type.
    ''' </summary>
    Private Shared Readonly _logger as Milerel.Logging.Logger
    
    Shared Sub New()
        _logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
    End Sub
    
    ''' <summary>
    ''' Parameterless constructor. Visual Basic inserts the call to the base's parameterless
    ''' constructor.
    ''' </summary>
    Public Sub New
    End Sub

    Public Sub New(Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(Schema As Schema)
        MyBase.new(Schema)
    End Sub

    Public Sub New(ByVal   info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Reports ProductShippings as the collection type for this item.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(ProductShippings)
        End Get
    End Property

    ''' <summary>
    ''' The debug entry is written before the base call, so it appears even if the base throws.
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
    ''' AddedBy through ConcurrencyId are read-only here. Only the base can populate their values.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property AddedBy As String
        Get
            Return Getter("AddedBy")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property AddedOn As DateTime
        Get
            Return Getter("AddedOn")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedBy As String
        Get
            Return Getter("ChangedBy")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedOn As DateTime
        Get
            Return Getter("ChangedOn")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
            Return Getter("ConcurrencyId")
        End Get
    End Property

    ''' <summary>
    ''' EffectiveBeginDate and EffectiveEndDate are stored independently. Any ordering between them
    ''' is left to code outside this class.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property EffectiveBeginDate As DateTime
        Get
            Return Getter("EffectiveBeginDate")
        End Get
        Set
            Setter("EffectiveBeginDate",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property EffectiveEndDate As DateTime
        Get
            Return Getter("EffectiveEndDate")
        End Get
        Set
            Setter("EffectiveEndDate",Value)
        End Set
    End Property

    ''' <summary>
    ''' OverrideAmount and SurchargeAmount are Decimal, so money values keep exact base-10 digits.
    ''' For example, 0.10 plus 0.20 is exactly 0.30.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property OverrideAmount As Decimal
        Get
            Return Getter("OverrideAmount")
        End Get
        Set
            Setter("OverrideAmount",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ProductId As Long
        Get
            Return Getter("ProductId")
        End Get
        Set
            Setter("ProductId",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property SurchargeAmount As Decimal
        Get
            Return Getter("SurchargeAmount")
        End Get
        Set
            Setter("SurchargeAmount",Value)
        End Set
    End Property

    ''' <summary>
    ''' DomesticOrForeign is a plain string, and this class places no limit on which values it
    ''' accepts.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property DomesticOrForeign As String
        Get
            Return Getter("DomesticOrForeign")
        End Get
        Set
            Setter("DomesticOrForeign",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ShippingCalculationCode As String
        Get
            Return Getter("ShippingCalculationCode")
        End Get
        Set
            Setter("ShippingCalculationCode",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ShipViaCode As String
        Get
            Return Getter("ShipViaCode")
        End Get
        Set
            Setter("ShipViaCode",Value)
        End Set
    End Property

    ''' <summary>
    ''' These two properties are typed as OrderInfo collections and have no setter. Callers get
    ''' whatever Getter holds under the key and cannot replace it through this class.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property ShippingScheduleInfo As Milerel.API.Generated.OrderInfo.OrderShippingSchedules
        Get
            Return Getter("ShippingScheduleInfo")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ShippingSimpleDetailsInfo As Milerel.API.Generated.OrderInfo.OrderShippingSimpleDetails
        Get
            Return Getter("ShippingSimpleDetailsInfo")
        End Get
    End Property

    ''' <summary>
    ''' Thirteen names are listed alphabetically rather than as declared, so AddedBy leads the
    ''' result. ShippingScheduleInfo and ShippingSimpleDetailsInfo carry Bindable but have no entry
    ''' here, and Sort places unlisted descriptors after the listed ones.
    ''' </summary>
    Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim propertyNames(13) As String
        Dim attributes(0) As Attribute
        propertyNames(0) = "AddedBy"
        propertyNames(1) = "AddedOn"
        propertyNames(2) = "ChangedBy"
        propertyNames(3) = "ChangedOn"
        propertyNames(4) = "ConcurrencyId"
        propertyNames(5) = "DomesticOrForeign"
        propertyNames(6) = "EffectiveBeginDate"
        propertyNames(7) = "EffectiveEndDate"
        propertyNames(8) = "OverrideAmount"
        propertyNames(9) = "ProductId"
        propertyNames(10) = "ShippingCalculationCode"
        ' ShippingCalculationCode sorts before ShipViaCode because the listing ignores case:
        ' "shipp" comes before "shipv".
        propertyNames(11) = "ShipViaCode"
        propertyNames(12) = "SurchargeAmount"
        attributes(0) = New BindableAttribute(True)
        ' Descriptors are read from the type App.GetAPITypeForInterface returns for
        ' ProductShipping, then reordered by the name array.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductShipping)),attributes).Sort(propertyNames)
    End Function

End Class
End Namespace
