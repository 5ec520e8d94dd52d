' Presents one order detail line's shipping and billing summary as a business object with 26
' bindable properties. Each property reads a named column through the inherited Getter and
' converts it to the property's type. Only OrganizationId and OrganizationUnitId also write back
' through Setter, and every other property has a getter only. The constructors and the two
' serialization hooks just pass to BusinessObject, with the hooks logging first.
' PropertyDescriptors supplies the bindable properties in a fixed order.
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
    ''' rebuilds them. The DescriptionAttribute text is what component tools show for the class.
    ''' </summary>
    <Serializable, _
    DescriptionAttribute("Order Detail Ship Summary View")> _
     Public Class OrderDetailShipSummaryView

        Inherits Milerel.API.Core.BusinessObject
        'use the _logger for logging
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' This overload sends Nothing as the row, so the object starts with a container but no row
        ''' data from this call.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' With a DataRow supplied, the getters below read that row's columns by name through
        ''' Getter.
        ''' </summary>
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
        ''' Reports OrderDetailShipSummaryViewList to the base class as the collection type for
        ''' these objects.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(OrderDetailShipSummaryViewList)
            End Get
        End Property

        ''' <summary>
        ''' Logs and defers to the base, which does all the work, since this class keeps no
        ''' transient state.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Logs, then lets the base restore any transient state after deserialization.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub
#Region " Schema Properties "

        ''' <summary>
        ''' Amounts are read with CDec, so the column's decimal value is kept without rounding. A
        ''' Nothing value reads as 0, so zero cannot be told apart from a missing amount.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ActualBalanceAmount() As Decimal
             Get
                Return CDec(Getter("ActualBalanceAmount"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ActualBilledAmount() As Decimal
             Get
                Return CDec(Getter("ActualBilledAmount"))
            End Get
        End Property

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

        <Bindable(True)> _
        Public Overridable ReadOnly Property BaseBalanceAmount() As Decimal
             Get
                Return CDec(Getter("BaseBalanceAmount"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property BaseBilledAmount() As Decimal
             Get
                Return CDec(Getter("BaseBilledAmount"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Batch() As String
             Get
                Return CStr(Getter("Batch"))
            End Get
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
        Public Overridable ReadOnly Property CurrencyCode() As String
             Get
                Return CStr(Getter("CurrencyCode"))
            End Get
        End Property

        ''' <summary>
        ''' CDate gives the default Date (midnight, 1 January of year 1) for a Nothing value, so an
        ''' unset due, fulfil or invoice date reads as that date rather than failing.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DueDate() As Date
             Get
                Return CDate(Getter("DueDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property FulfillDate() As Date
             Get
                Return CDate(Getter("FulfillDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property FulfillStatusCode() As String
             Get
                Return CStr(Getter("FulfillStatusCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property InvoiceDate() As Date
             Get
                Return CDate(Getter("InvoiceDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property InvoiceNumber() As String
             Get
                Return CStr(Getter("InvoiceNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property LineStatusCode() As String
             Get
                Return CStr(Getter("LineStatusCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderLineNumber() As Decimal
             Get
                Return CDec(Getter("OrderLineNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderNumber() As String
             Get
                Return CStr(Getter("OrderNumber"))
            End Get
        End Property

        ''' <summary>
        ''' CLng rounds a fractional quantity to the nearest even whole number, so 4.5 reads as 4
        ''' and 5.5 as 6.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderQuantity() As Long
             Get
                Return CLng(Getter("OrderQuantity"))
            End Get
        End Property

        ''' <summary>
        ''' One of only two writable properties in this class. The setter and getter must use the
        ''' same column name so that a written value reads back.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
             Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
             Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PackageProductId() As Long
             Get
                Return CLng(Getter("PackageProductId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductDescription() As String
             Get
                Return CStr(Getter("ProductDescription"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipLabelName() As String
             Get
                Return CStr(Getter("ShipLabelName"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipMasterCustomerId() As String
             Get
                Return CStr(Getter("ShipMasterCustomerId"))
            End Get
        End Property

        ''' <summary>
        ''' CInt raises OverflowException for stored values beyond the Integer range, and a DBNull
        ''' value raises InvalidCastException.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipSubCustomerId() As Integer
             Get
                Return CInt(Getter("ShipSubCustomerId"))
            End Get
        End Property
#End Region

#Region " Table Schema "
        ''' <summary>
        ''' Shadows hides the base shared method for calls made through this class. The cache lookup
        ''' keeps only the Bindable(True) properties of the type App.GetAPITypeForInterface maps
        ''' this class to.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderDetailShipSummaryView)), _
                New Attribute() {New BindableAttribute(True)})
            ' The sorted result lists these 26 names first, in array order. Any bindable property
            ' not named here comes after them in default order.
            Return pdc.Sort(New String() {"ActualBalanceAmount", "ActualBilledAmount", "AddedBy", "AddedOn", "BaseBalanceAmount", "BaseBilledAmount", "Batch", "ChangedBy", "ChangedOn", "CurrencyCode", "DueDate", "FulfillDate", "FulfillStatusCode", "InvoiceDate", "InvoiceNumber", "LineStatusCode", "OrderLineNumber", "OrderNumber", "OrderQuantity", "OrganizationId", "OrganizationUnitId", "PackageProductId", "ProductDescription", "ShipLabelName", "ShipMasterCustomerId", "ShipSubCustomerId", Nothing})
        End Function
#End Region

    End Class
End Namespace
