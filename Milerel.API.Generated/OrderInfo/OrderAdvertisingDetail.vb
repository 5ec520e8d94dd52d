' Defines the serializable OrderAdvertisingDetail business object, with constructors that forward
' to BusinessObject. Those constructors build an empty instance, a container-owned one, a
' DataRow-backed one, a schema-based one and a deserialized one. Its read-only related objects
' (advertisement, ad size, agency customer, linked product) are fetched through Getter and cast
' with CType, and ContainerType names the collection class it belongs to. The two serialization
' hooks log a debug message through a shared class logger and then defer entirely to the base
' implementation.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.API.Generated.AdvertisingInfo
Imports Milerel.API.Generated.CustomerInfo
Imports Milerel.API.Generated.ProductInfo
Imports Milerel.Logging

Namespace OrderInfo
    <Serializable()> _
    <Description("Order Advertising Detail")> _
    Partial Public Class OrderAdvertisingDetail
        Inherits BusinessObject

        ''' <summary>
        ''' Shared, so one logger serves all instances and is not part of any object's serialized
        ''' state.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Create a new OrderAdvertisingDetail
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates a new OrderAdvertisingDetail
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passes Nothing as the row, giving a container-owned object with no backing DataRow;
            ' the Row overload below supplies one.
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Creates a new OrderAdvertisingDetail corresponding to a row in a DataTable
        ''' </summary>
        ''' <param name="Container">Parent container</param>
        ''' <param name="Row">Row that corresponds to the properties of an OrderAdvertisingDetail</param>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Creates a new OrderAdvertisingDetail for a schema
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        <Bindable(True)> _
        Public Overridable ReadOnly Property Advertisement() As Advertisement
            Get
                ' CType returns Nothing if Getter returns Nothing, and throws InvalidCastException
                ' if the stored object is not an Advertisement.
                Return CType(Me.Getter("Advertisement"), Advertisement)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AdvertisingAdSize() As AdvertisingAdSize
            Get
                Return CType(Me.Getter("AdvertisingAdSize"), AdvertisingAdSize)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AgencyCustomerInfo() As Customer
            Get
                Return CType(Me.Getter("AgencyCustomerInfo"), Customer)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property LinkedProductInfo() As Product
            Get
                Return CType(Me.Getter("LinkedProductInfo"), Product)
            End Get
        End Property

        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Returns the Type of OrderAdvertisingDetails, naming the collection class that
                ' holds these objects.
                Return GetType(OrderAdvertisingDetails)
            End Get
        End Property

        ''' <summary> 
        ''' Serialization constructor for .NET IObjectReference
        ''' </summary>	
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs first, then runs the base serialization step unchanged; no extra transient
            ' properties are added here.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            ' Mirrors the serialization hook: it logs, then lets the base restore transient
            ' properties, adding nothing of its own.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

    End Class
End Namespace
