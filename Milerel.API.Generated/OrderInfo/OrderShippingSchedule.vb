' Represents one order shipping schedule record as a BusinessObject: decimal amounts and low and
' high limits for a ship-via code, country and organization, with effective dates and a weight
' flag. Each property reads or writes a named value through the base Getter and Setter, converting
' with CType. ActiveFlag, the audit fields and ConcurrencyId can only be read. The constructors
' forward to the base class, ContainerType names OrderShippingSchedules, and PropertyDescriptors
' returns the bindable properties of the mapped API type ordered by a fixed name array.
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
    <Global.System.ComponentModel.Description("Order Shipping Schedule")> _
    Public Class OrderShippingSchedule
        Inherits BusinessObject

        ''' <summary>
        ''' Shared by every schedule instance; it writes only the debug lines in the serialization
        ''' hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' The cast on Nothing makes the call bind to the base overload that takes a container
            ' and a DataRow, so the schedule belongs to the collection with no row yet.
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' This signature is the deserialization constructor .NET serialization looks for; the
            ' base class restores the values.
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType As Global.System.Type
            Get
                ' Gives the collection class that holds schedule records.
                Return GetType(OrderShippingSchedules)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs, then delegates; any transient handling comes from the base class alone.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            ' Mirror of the save hook on the load side.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        <Bindable(true)>  _
        Public Overridable ReadOnly Property ActiveFlag As Boolean
            Get
                ' ActiveFlag has no setter here, unlike the other flags in this file. A Nothing
                ' value reads as False.
                Return CType(Me.Getter("ActiveFlag"),Boolean)
            End Get
        End Property

        <Bindable(true)>  _
        Public Overridable ReadOnly Property AddedBy As String
            Get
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
        Public Overridable Property AmountOrPercent As Decimal
            Get
                ' One Decimal holds either an amount or a percent; this class stores the number as
                ' given and does not record which kind it is.
                Return CType(Me.Getter("AmountOrPercent"),Decimal)
            End Get
            Set
                ' Stored under the key "AmountOrPercent"; the getter, setter and descriptor entry
                ' must match exactly.
                Me.Setter("AmountOrPercent",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property BaseOrderShipAmount As Decimal
            Get
                ' If Getter returns Nothing, CType gives 0D, so an unset amount reads the same as
                ' zero.
                Return CType(Me.Getter("BaseOrderShipAmount"),Decimal)
            End Get
            Set
                Me.Setter("BaseOrderShipAmount",value)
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
        Public Overridable Property EffectiveBeginDate As Date
            Get
                Return CType(Me.Getter("EffectiveBeginDate"),Date)
            End Get
            Set
                ' Stored as given; this setter does not compare it with EffectiveEndDate.
                Me.Setter("EffectiveBeginDate",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property EffectiveEndDate As Date
            Get
                ' Date is a value type, so a Nothing value reads as 1 January 0001 instead of
                ' Nothing.
                Return CType(Me.Getter("EffectiveEndDate"),Date)
            End Get
            Set
                Me.Setter("EffectiveEndDate",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property FixedPercentCode As String
            Get
                Return CType(Me.Getter("FixedPercentCode"),String)
            End Get
            Set
                Me.Setter("FixedPercentCode",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property HighLimit As Decimal
            Get
                Return CType(Me.Getter("HighLimit"),Decimal)
            End Get
            Set
                ' This setter does not check HighLimit against LowLimit; both values are stored as
                ' passed.
                Me.Setter("HighLimit",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property LowLimit As Decimal
            Get
                Return CType(Me.Getter("LowLimit"),Decimal)
            End Get
            Set
                ' Like HighLimit, an unset value reads as 0D.
                Me.Setter("LowLimit",value)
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
        Public Overridable Property ScheduleByWeight As Boolean
            Get
                ' When Getter returns Nothing, this reads False, the same as an explicit False.
                Return CType(Me.Getter("ScheduleByWeight"),Boolean)
            End Get
            Set
                Me.Setter("ScheduleByWeight",value)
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

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            Dim f(18) As String
            Dim o(0) As Attribute
            ' These names set the order of the returned collection; adding or renaming a bindable
            ' property needs a matching change here.
            f(0) = "ActiveFlag"
            f(1) = "AddedBy"
            f(2) = "AddedOn"
            f(3) = "AmountOrPercent"
            f(4) = "BaseOrderShipAmount"
            f(5) = "ChangedBy"
            f(6) = "ChangedOn"
            f(7) = "ConcurrencyId"
            f(8) = "CountryCode"
            f(9) = "EffectiveBeginDate"
            f(10) = "EffectiveEndDate"
            f(11) = "FixedPercentCode"
            f(12) = "HighLimit"
            f(13) = "LowLimit"
            f(14) = "OrganizationId"
            f(15) = "OrganizationUnitId"
            f(16) = "ScheduleByWeight"
            f(17) = "ShipViaCode"
            o(0) = New BindableAttribute(true)
            ' Looks up the API type mapped to this class, then asks the shared type cache for its
            ' properties, passing the single BindableAttribute(true) the properties above carry.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderShippingSchedule)), o)
            ' Sort returns a new collection: the named properties come first in array order, then
            ' any others alphabetically.
            Return c.Sort(f)
        End Function
    End Class
End Namespace
