' Represents one order shipping account record, tied to a ship-via code, country, organization and
' income account, as a BusinessObject. Every property reads or writes a named value through the
' base Getter and Setter and converts it with CType. The constructors only forward to the base
' class, and ContainerType points to OrderShippingAccounts. PropertyDescriptors returns the
' bindable properties of the mapped API type in a fixed order, so property names, getter keys and
' that array must stay in step.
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
    <Global.System.ComponentModel.Description("Order Shipping Account")> _
    Public Class OrderShippingAccount
        Inherits BusinessObject

        ''' <summary>
        ''' Shared by all instances; it only logs when the transient serialization hooks run.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' The typed Nothing picks the base overload that takes a container and a DataRow,
            ' leaving the record attached to the collection with no row.
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' This is the deserialization constructor that .NET serialization looks for; the base
            ' class restores the state.
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType As Global.System.Type
            Get
                ' Tells the base class and callers which collection class holds shipping account
                ' records.
                Return GetType(OrderShippingAccounts)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs first and then delegates, so any transient handling comes entirely from the
            ' base class.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            ' Same pattern as the save hook: a debug line, then the base implementation.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        <Bindable(true)>  _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                ' The audit and concurrency properties have no setter, so code using this class
                ' cannot change them directly.
                Return CType(Me.Getter("AddedBy"),String)
            End Get
        End Property

        <Bindable(true)>  _
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                ' When Getter returns Nothing, CType yields 1 January 0001 rather than Nothing,
                ' because Date is a value type.
                Return CType(Me.Getter("AddedOn"),Date)
            End Get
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
                Return CType(Me.Getter("EffectiveEndDate"),Date)
            End Get
            Set
                Me.Setter("EffectiveEndDate",value)
            End Set
        End Property

        <Bindable(true)>  _
        Public Overridable Property IncomeAccount As String
            Get
                Return CType(Me.Getter("IncomeAccount"),String)
            End Get
            Set
                ' The value is written under the key "IncomeAccount"; getter, setter and
                ' descriptor name must use the same spelling.
                Me.Setter("IncomeAccount",value)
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

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            Dim f(12) As String
            Dim o(0) As Attribute
            ' These names set the order of the returned collection; a new bindable property needs
            ' an entry here to get a fixed place.
            f(0) = "AddedBy"
            f(1) = "AddedOn"
            f(2) = "ChangedBy"
            f(3) = "ChangedOn"
            f(4) = "ConcurrencyId"
            f(5) = "CountryCode"
            f(6) = "EffectiveBeginDate"
            f(7) = "EffectiveEndDate"
            f(8) = "IncomeAccount"
            f(9) = "OrganizationId"
            f(10) = "OrganizationUnitId"
            f(11) = "ShipViaCode"
            o(0) = New BindableAttribute(true)
            ' Passes the mapped API type and a one-element attribute array holding
            ' BindableAttribute(true) to the type cache.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderShippingAccount)), o)
            ' Sort returns a new collection with the named properties first, in array order, and
            ' any remaining ones after them alphabetically.
            Return c.Sort(f)
        End Function
    End Class
End Namespace
