' Represents one order shipping master record as a BusinessObject: a ship-via code for a country
' and organization, with web availability, international and VAT settings. Each scalar property
' reads or writes a named value through the base Getter and Setter, and CType converts the result
' to the declared type. Details exposes a related OrderShippingSimpleDetails collection, read
' through the same Getter. The constructors only forward to the base class, ContainerType names
' OrderShippingMasters, and PropertyDescriptors returns the bindable properties of the mapped API
' type in a fixed order.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Core.TypeConversion
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging
Namespace OrderInfo
    <Serializable> _
    <Global.System.ComponentModel.Description("Order Shipping Master")> _
    Public Class OrderShippingMaster
        Inherits BusinessObject

        ''' <summary>
        ''' One logger for the whole class, used only by the two serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Nothing is cast to DataRow so the call binds to the base overload that takes a
            ' container and a row; the record is created inside the collection without a row.
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' This signature is the one .NET serialization calls for ISerializable types; the base
            ' class rebuilds the record's state.
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType As Global.System.Type
            Get
                ' Reports the collection class for shipping master records.
                Return GetType(OrderShippingMasters)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Writes a debug line, then relies on the base class for all transient-property
            ' handling.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            ' Same pattern on the load side: log, then delegate to the base class.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        <Bindable(true)>  _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                ' The audit and concurrency fields have no setter, so they can only be set inside
                ' the base class.
                Return CType(Me.Getter("AddedBy"),String)
            End Get
        End Property

        <Bindable(true)>  _
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return CType(Me.Getter("AddedOn"),Date)
            End Get
        End Property

        <Bindable(true)>  _
        Public Overridable Property AvailableToWebFlag As Boolean
            Get
                ' If Getter returns Nothing, CType gives False, so an unset flag cannot be told
                ' apart from one set to False.
                Return CType(Me.Getter("AvailableToWebFlag"),Boolean)
            End Get
            Set
                Me.Setter("AvailableToWebFlag",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CType(Me.Getter("ChangedBy"),String)
            End Get
        End Property

        <Bindable(true)>  _
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return CType(Me.Getter("ChangedOn"),Date)
            End Get
        End Property

        <Bindable(true)>  _
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return CType(Me.Getter("ConcurrencyId"),Long)
            End Get
        End Property

        <Bindable(true)>  _
        Public Overridable Property CountryCode As String
            Get
                Return CType(Me.Getter("CountryCode"),String)
            End Get
            Set
                Me.Setter("CountryCode",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property FixedShipFeeZeroLineCode As String
            Get
                Return CType(Me.Getter("FixedShipFeeZeroLineCode"),String)
            End Get
            Set
                ' The value is stored under the key "FixedShipFeeZeroLineCode"; getter, setter and
                ' descriptor array must spell it the same way.
                Me.Setter("FixedShipFeeZeroLineCode",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property InternationalOnly As Boolean
            Get
                ' Boolean like AvailableToWebFlag; a Nothing value reads as False.
                Return CType(Me.Getter("InternationalOnly"),Boolean)
            End Get
            Set
                Me.Setter("InternationalOnly",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property OrganizationId As String
            Get
                Return CType(Me.Getter("OrganizationId"),String)
            End Get
            Set
                Me.Setter("OrganizationId",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CType(Me.Getter("OrganizationUnitId"),String)
            End Get
            Set
                Me.Setter("OrganizationUnitId",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property ShipViaCode As String
            Get
                Return CType(Me.Getter("ShipViaCode"),String)
            End Get
            Set
                Me.Setter("ShipViaCode",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property VATDeliveryTermCode As String
            Get
                Return CType(Me.Getter("VATDeliveryTermCode"),String)
            End Get
            Set
                ' The VAT code properties are plain strings stored by name; no validation happens
                ' at this level.
                Me.Setter("VATDeliveryTermCode",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property VATRateCode As String
            Get
                Return CType(Me.Getter("VATRateCode"),String)
            End Get
            Set
                Me.Setter("VATRateCode",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property VATTaxableFlag As Boolean
            Get
                ' The only Boolean among the VAT settings; it reads as False when no value is
                ' stored.
                Return CType(Me.Getter("VATTaxableFlag"),Boolean)
            End Get
            Set
                Me.Setter("VATTaxableFlag",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property VATTransportModeCode As String
            Get
                Return CType(Me.Getter("VATTransportModeCode"),String)
            End Get
            Set
                Me.Setter("VATTransportModeCode",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable ReadOnly Property Details As OrderShippingSimpleDetails
            Get
                ' Returns whatever object the base class stores under "Details", cast to
                ' OrderShippingSimpleDetails. CType throws InvalidCastException if that object is
                ' of another type, and yields Nothing if there is none.
                Return CType(Me.Getter("Details"),OrderShippingSimpleDetails)
            End Get
        End Property

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            Dim f(16) As String
            Dim o(0) As Attribute
            ' These names set the order of the returned collection; the list follows the
            ' alphabetical order of the scalar properties.
            f(0) = "AddedBy"
            f(1) = "AddedOn"
            f(2) = "AvailableToWebFlag"
            f(3) = "ChangedBy"
            f(4) = "ChangedOn"
            f(5) = "ConcurrencyId"
            f(6) = "CountryCode"
            f(7) = "FixedShipFeeZeroLineCode"
            f(8) = "InternationalOnly"
            f(9) = "OrganizationId"
            f(10) = "OrganizationUnitId"
            f(11) = "ShipViaCode"
            f(12) = "VATDeliveryTermCode"
            f(13) = "VATRateCode"
            f(14) = "VATTaxableFlag"
            f(15) = "VATTransportModeCode"
            o(0) = New BindableAttribute(true)
            ' Asks the type cache for the properties of the API type mapped to this class, passing
            ' BindableAttribute(true) as the one attribute.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderShippingMaster)), o)
            ' PropertyDescriptorCollection.Sort returns a new collection with these names first,
            ' in array order, and any others after them alphabetically.
            Return c.Sort(f)
        End Function
    End Class
End Namespace
