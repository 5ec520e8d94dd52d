' Represents one order shipping record as a business object that keeps no fields of its own. Every
' property reads or writes a named value through the inherited Getter and Setter, so the base
' class holds the data. The constructors only forward to the base, so an instance can start empty,
' inside a collection, from a DataRow, from a schema or from serialized data. PropertyDescriptors
' lists the Bindable(True) properties in a fixed order. The two serialization overrides write a
' debug line and then run the base behaviour unchanged.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace OrderInfo
    <Global.System.Serializable(),
     Global.System.ComponentModel.Description("Order Shipping Simple Detail")>
    Public Class OrderShippingSimpleDetail
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances of this class. Only the serialization hooks below
        ''' use it, and they tag each message with the current BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' Behaves like the container-and-row constructor, with the row left as Nothing.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As Global.System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            ' This is the deserialization constructor for the Serializable pattern. The runtime
            ' calls it with the stored data, and the base constructor does all the restoring
            ' because this body adds nothing.
            MyBase.New(info, context)

        End Sub

        Public Overrides ReadOnly Property ContainerType As Global.System.Type
            Get
                ' Names the collection type that goes with this item, the same family of type the
                ' Container constructors accept.
                Return GetType(OrderShippingSimpleDetails)
            End Get
        End Property

#Region "Extensibility Method Definitions"
#End Region

#Region "Serialization"
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The log call comes before the base call, so the entry is still recorded if the base
            ' then throws.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' Without this call the base's own transient values would not be added to the
            ' serialized data.
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' With no setter, code that uses this class cannot change AddedBy, AddedOn,
                ' ChangedBy, ChangedOn or ConcurrencyId. Their values come only from whatever
                ' fills the base storage.
                Return CType(Me.Getter("AddedBy"), String)
            End Get
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' If Getter returns Nothing, CType to Date gives Date.MinValue instead of failing.
                ' The same holds for the other Date properties here.
                Return CType(Me.Getter("AddedOn"), Date)
            End Get
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property AmountOrPercent() As Decimal
            Get
                ' A Nothing value converts to 0D here, so a missing amount reads as zero.
                Return CType(Me.Getter("AmountOrPercent"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                ' Getter and Setter each take the name as a separate string literal. If one is
                ' renamed without the other, reads and writes go to different names.
                Me.Setter("AmountOrPercent", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property BaseOrderShipAmount() As Decimal
            Get
                Return CType(Me.Getter("BaseOrderShipAmount"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("BaseOrderShipAmount", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Me.Getter("ChangedBy"), String)
            End Get
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Me.Getter("ChangedOn"), Date)
            End Get
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Me.Getter("ConcurrencyId"), Long)
            End Get
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property CountryCode() As String
            Get
                Return CType(Me.Getter("CountryCode"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("CountryCode", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property EffectiveBeginDate() As Date
            Get
                Return CType(Me.Getter("EffectiveBeginDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me.Setter("EffectiveBeginDate", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property EffectiveEndDate() As Date
            Get
                Return CType(Me.Getter("EffectiveEndDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me.Setter("EffectiveEndDate", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Me.Getter("OrganizationId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("OrganizationId", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Me.Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property ShippingCalculationCode() As String
            Get
                Return CType(Me.Getter("ShippingCalculationCode"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("ShippingCalculationCode", value)
            End Set
        End Property

        <Global.System.ComponentModel.Bindable(True)>
        Public Overridable Property ShipViaCode() As String
            Get
                Return CType(Me.Getter("ShipViaCode"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("ShipViaCode", value)
            End Set
        End Property

        '''<summary>
        '''Returns a collection of property descriptors.  Omits those that are flagged as hidden.
        '''</summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            ' Asks the type cache for the properties of the API type mapped from this class,
            ' filtered by Bindable(True). Every public property in this class carries that
            ' attribute.
            Dim properties = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderShippingSimpleDetail)),
                New Attribute() {New BindableAttribute(True)})

            Dim propsInOrder As String() = New String(14) {}

            ' The names are in alphabetical order. A new bindable property needs its name added
            ' here, or Sort puts it after all the listed names.
            propsInOrder(0) = "AddedBy"
            propsInOrder(1) = "AddedOn"
            propsInOrder(2) = "AmountOrPercent"
            propsInOrder(3) = "BaseOrderShipAmount"
            propsInOrder(4) = "ChangedBy"
            propsInOrder(5) = "ChangedOn"
            propsInOrder(6) = "ConcurrencyId"
            propsInOrder(7) = "CountryCode"
            propsInOrder(8) = "EffectiveBeginDate"
            propsInOrder(9) = "EffectiveEndDate"
            propsInOrder(10) = "OrganizationId"
            propsInOrder(11) = "OrganizationUnitId"
            propsInOrder(12) = "ShippingCalculationCode"
            propsInOrder(13) = "ShipViaCode"

            ' PropertyDescriptorCollection.Sort returns a new collection with the named properties
            ' first, in this order, and all others after them in alphabetical order. The
            ' collection returned by GetProperties is not changed.
            Return properties.Sort(propsInOrder)
        End Function

    End Class
End Namespace
