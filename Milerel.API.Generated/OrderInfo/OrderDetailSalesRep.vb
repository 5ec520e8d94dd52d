' Represents one sales-rep assignment on an order detail line as a business object with 19
' bindable properties, each reading or writing a named column through the inherited Getter and
' Setter. Fourteen properties are writable, including the identifiers, flags, commission fields
' and comments. AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId are read-only.
' Construction and the serialization hooks only hand off to BusinessObject, with debug logging in
' the hooks. PropertyDescriptors returns the bindable properties in a fixed order for binding.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports Milerel.API.Generated.common
Imports Milerel.Contract

Namespace OrderInfo
    ''' <summary>
    ''' Serializable lets instances be serialized, and the SerializationInfo constructor below
    ''' rebuilds them. The DescriptionAttribute text is what TypeDescriptor-based tools display.
    ''' </summary>
    <Serializable, _
    DescriptionAttribute("Order Detail Sales Rep")> _
     Public Class OrderDetailSalesRep

        Inherits Milerel.API.Core.BusinessObject
        'use the _logger for logging
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Supplies Nothing as the row, so this call gives the object a container but no row data.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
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
        ''' Tells the base class that these objects belong in an OrderDetailSalesReps collection.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(OrderDetailSalesReps)
            End Get
        End Property

        ''' <summary>
        ''' Only logs, then defers to the base, which must still run because this class keeps no
        ''' transient state of its own.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Reverse of AddTransientPropertiesForSerialization: it logs and then lets the base
        ''' restore the state.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub
#Region " Schema Properties "

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy and ChangedOn have getters only, so this class offers no way
        ''' to change them. Their values come from whatever filled the row.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
             Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
             Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Writable flags pass the Boolean straight to Setter under the same column name the getter
        ''' reads, so the two names must change together. On read, CBool turns a Nothing value into
        ''' False.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AssignedToBillCustomerFlag() As Boolean
             Get
                Return CBool(Getter("AssignedToBillCustomerFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("AssignedToBillCustomerFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AssignedToShipCustomerFlag() As Boolean
             Get
                Return CBool(Getter("AssignedToShipCustomerFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("AssignedToShipCustomerFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
             Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
             Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property Comments() As String
             Get
                Return CStr(Getter("Comments"))
            End Get
            Set(ByVal Value As String)
                Setter("Comments", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CommissionPaymentCheckNumber() As String
             Get
                Return CStr(Getter("CommissionPaymentCheckNumber"))
            End Get
            Set(ByVal Value As String)
                Setter("CommissionPaymentCheckNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CommissionTypeCode() As String
             Get
                Return CStr(Getter("CommissionTypeCode"))
            End Get
            Set(ByVal Value As String)
                Setter("CommissionTypeCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' ConcurrencyId is read-only here. CLng turns a Nothing value into 0, and a value outside
        ''' the Long range raises OverflowException.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
             Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property ManualOverrideFlag() As Boolean
             Get
                Return CBool(Getter("ManualOverrideFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ManualOverrideFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ORD640Operator() As String
             Get
                Return CStr(Getter("ORD640Operator"))
            End Get
            Set(ByVal Value As String)
                Setter("ORD640Operator", Value)
            End Set
        End Property

        ''' <summary>
        ''' The record's own identifier is writable like any other column, so nothing in this class
        ''' stops callers from changing it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrderDetailSalesRepId() As Long
             Get
                Return CLng(Getter("OrderDetailSalesRepId"))
            End Get
            Set(ByVal Value As Long)
                Setter("OrderDetailSalesRepId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Decimal keeps fractional line numbers exactly, so a setter value of 1.5 is stored and
        ''' read back as 1.5.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrderLineNumber() As Decimal
             Get
                Return CDec(Getter("OrderLineNumber"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("OrderLineNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderNumber() As String
             Get
                Return CStr(Getter("OrderNumber"))
            End Get
            Set(ByVal Value As String)
                Setter("OrderNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderSalesRepCustomerId() As Long
             Get
                Return CLng(Getter("OrderSalesRepCustomerId"))
            End Get
            Set(ByVal Value As Long)
                Setter("OrderSalesRepCustomerId", Value)
            End Set
        End Property

        ''' <summary>
        ''' The percentage is kept as a Decimal with no range check here, so a value such as 150 or
        ''' -5 reaches Setter unchanged.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SalesRepCommissionPercent() As Decimal
             Get
                Return CDec(Getter("SalesRepCommissionPercent"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("SalesRepCommissionPercent", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SalesRepMasterCustomerId() As String
             Get
                Return CStr(Getter("SalesRepMasterCustomerId"))
            End Get
            Set(ByVal Value As String)
                Setter("SalesRepMasterCustomerId", Value)
            End Set
        End Property

        ''' <summary>
        ''' CInt rounds a stored fraction to the nearest even whole number, so 2.5 reads as 2 and
        ''' 3.5 as 4. A value beyond the Integer range raises OverflowException.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SalesRepSubCustomerId() As Integer
             Get
                Return CInt(Getter("SalesRepSubCustomerId"))
            End Get
            Set(ByVal Value As Integer)
                Setter("SalesRepSubCustomerId", Value)
            End Set
        End Property
#End Region

#Region " Table Schema "
        ''' <summary>
        ''' Shadows replaces the base shared method only for calls made through OrderDetailSalesRep.
        ''' The type passed to the cache is the one App.GetAPITypeForInterface returns for this
        ''' class, filtered to Bindable(True) properties.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderDetailSalesRep)), _
                New Attribute() {New BindableAttribute(True)})
            ' Listed names come first, in array order, and any other bindable descriptors follow
            ' in default order. A new property should be added to this array to keep a predictable
            ' position.
            Return pdc.Sort(New String() {"AddedBy", "AddedOn", "AssignedToBillCustomerFlag", "AssignedToShipCustomerFlag", "ChangedBy", "ChangedOn", "Comments", "CommissionPaymentCheckNumber", "CommissionTypeCode", "ConcurrencyId", "ManualOverrideFlag", "ORD640Operator", "OrderDetailSalesRepId", "OrderLineNumber", "OrderNumber", "OrderSalesRepCustomerId", "SalesRepCommissionPercent", "SalesRepMasterCustomerId", "SalesRepSubCustomerId", Nothing})
        End Function
#End Region

    End Class
End Namespace
