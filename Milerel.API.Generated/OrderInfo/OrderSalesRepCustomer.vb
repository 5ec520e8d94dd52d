' Represents one sales representative assigned to a customer within an organization and unit,
' stored as a BusinessObject. Most fields can be both read and written through the base class
' Getter and Setter keyed by property name, while the audit fields and ConcurrencyId can only be
' read. The constructors choose how the underlying data is supplied: empty, from a collection with
' or without a DataRow, from a schema, or from a serialization stream. PropertyDescriptors returns
' the bindable properties in the order held in its names array.
Option Strict Off
Imports Milerel.API.Core
Imports System.Data
Imports System.Runtime.Serialization
Imports TIMSS.Shared
Imports Milerel.Contract
Imports System.ComponentModel

Namespace OrderInfo
    ''' <summary>
    ''' Serializable works with the SerializationInfo/StreamingContext constructor below, so the
    ''' object can move through the .NET serialization formatters.
    ''' </summary>
    <Serializable()> _
    <Description("Order Sales Rep Customer")> _
    Public Class OrderSalesRepCustomer
        Inherits BusinessObject
        Private Shared ReadOnly _logger As Global.Milerel.Logging.Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' No DataRow is passed here, so the base class decides the field values until a row is
            ' attached.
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
        ''' Pairs this item type with OrderSalesRepCustomers as its collection type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderSalesRepCustomers)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The CType cast throws if BusinessContext holds an object that does not implement
            ' IBusinessContext, and then the base serialization step does not run.
            _logger.Debug(CType(Me.BusinessContext, Global.Milerel.Common.Core.IBusinessContext), "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(CType(Me.BusinessContext, Global.Milerel.Common.Core.IBusinessContext), "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter here, so callers
        ''' can read them but cannot change them through this class.
        ''' </summary>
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
        Public Overridable ReadOnly Property ConcurrencyId As Int64
            Get
                ' CLng turns Nothing into 0, so an unsaved record reads a ConcurrencyId of 0.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property MasterCustomerId As String
            Get
                Return CStr(Getter("MasterCustomerId"))
            End Get
            Set(ByVal Value As String)
                ' Setter gets the same key string that Getter uses. A mismatch between the two
                ' would write one field and read another.
                Setter("MasterCustomerId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderSalesRepCustomerId As Int64
            Get
                Return CLng(Getter("OrderSalesRepCustomerId"))
            End Get
            Set(ByVal Value As Int64)
                Setter("OrderSalesRepCustomerId", Value)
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
        Public Overridable Property SalesRepClassCode As String
            Get
                Return CStr(Getter("SalesRepClassCode"))
            End Get
            Set(ByVal Value As String)
                Setter("SalesRepClassCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SalesRepStatusCode As String
            Get
                Return CStr(Getter("SalesRepStatusCode"))
            End Get
            Set(ByVal Value As String)
                Setter("SalesRepStatusCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SalesRepStatusDate As Date
            Get
                Return CDate(Getter("SalesRepStatusDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("SalesRepStatusDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SubCustomerId As Integer
            Get
                ' CInt uses banker's rounding on fractional input, so 2.5 becomes 2 and 3.5
                ' becomes 4. A value beyond the Int32 range throws OverflowException.
                Return CInt(Getter("SubCustomerId"))
            End Get
            Set(ByVal Value As Integer)
                ' The setter does no range or null check of its own. Any check must happen inside
                ' the base Setter or in code that calls it.
                Setter("SubCustomerId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Subsystem As String
            Get
                Return CStr(Getter("Subsystem"))
            End Get
            Set(ByVal Value As String)
                Setter("Subsystem", Value)
            End Set
        End Property

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim boAttrs(0) As Attribute
            ' Of the indexes in this array, 0 through 13 are filled, one per bindable property, in
            ' the order they should appear.
            Dim names(14) As String

            names(0) = "AddedBy"
            names(1) = "AddedOn"
            names(2) = "ChangedBy"
            names(3) = "ChangedOn"
            names(4) = "ConcurrencyId"
            names(5) = "MasterCustomerId"
            names(6) = "OrderSalesRepCustomerId"
            names(7) = "OrganizationId"
            names(8) = "OrganizationUnitId"
            names(9) = "SalesRepClassCode"
            names(10) = "SalesRepStatusCode"
            names(11) = "SalesRepStatusDate"
            names(12) = "SubCustomerId"
            names(13) = "Subsystem"

            boAttrs(0) = New System.ComponentModel.BindableAttribute(True)

            ' The descriptors come from the type that GetAPITypeForInterface maps this class to.
            ' They are filtered by the Bindable(True) attribute in boAttrs.
            Dim propertyDescriptorCollection As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderSalesRepCustomer)), boAttrs)
            ' Sort puts the listed names first, in array order; any other bindable property
            ' follows alphabetically.
            Return propertyDescriptorCollection.Sort(names)
        End Function
    End Class
End Namespace
