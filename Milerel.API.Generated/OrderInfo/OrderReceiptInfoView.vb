' Exposes one read-only view of order receipt and payment data as a BusinessObject: every property
' reads a named field through the base class Getter and converts it with a VB conversion function.
' Option Strict Off is what lets those CStr/CDate/CDec calls run on whatever object Getter
' returns. The only writable paths are the constructors, which hand a container, DataRow, schema
' or serialization stream to the base class. The two transient-serialization hooks log and then
' defer to the base. PropertyDescriptors builds the bindable property list and puts it in the
' fixed order held in its names array.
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
    ''' instances can travel through the .NET serialization formatters.
    ''' </summary>
    <Serializable()> _
    <Description("Order Receipt Info View")> _
    Public Class OrderReceiptInfoView
        Inherits BusinessObject
        ''' <summary>
        ''' One logger is shared by all instances of this class. It is used only by the two
        ''' serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Global.Milerel.Logging.Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object starts with no DataRow behind it and the base
        ''' class decides what Getter returns until data is attached.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Wraps an existing DataRow owned by the given collection, which is the usual way a
        ''' populated view instance is built from query results.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This is the constructor signature that .NET formatters call for ISerializable types.
        ''' Removing it would stop serialized instances from being rebuilt; it adds nothing of its
        ''' own beyond the base call.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names OrderReceiptInfoViewList as the collection type that goes with this object. Keep
        ''' it in step with that class if the pairing between item and list types changes.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderReceiptInfoViewList)
            End Get
        End Property

        ''' <summary>
        ''' Only logs and delegates. Because the log call comes first, the debug line appears even
        ''' when the base method throws.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' CType throws InvalidCastException if BusinessContext is set to an object that does
            ' not implement IBusinessContext, and in that case the base method is never reached.
            _logger.Debug(CType(Me.BusinessContext, Global.Milerel.Common.Core.IBusinessContext), "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirror of the hook above for the deserializing side. Any extra transient state added
        ''' here must be restored after the base call so the base has finished rebuilding the object
        ''' first.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(CType(Me.BusinessContext, Global.Milerel.Common.Core.IBusinessContext), "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' PropertyDescriptors passes BindableAttribute(True) as its attribute filter, so each
        ''' property in this class keeps this attribute to stay in that descriptor list.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ActualCurrencyCode As String
            Get
                ' The Getter key must match the property name exactly, and the same string appears
                ' again in PropertyDescriptors. A rename has to change all three spots. CStr turns
                ' Nothing into Nothing but throws InvalidCastException on DBNull.Value.
                Return CStr(Getter("ActualCurrencyCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ActualDeferredAmount As String
            Get
                ' The amounts here are typed as String, so callers that need arithmetic must parse
                ' them. Under the current culture "1,250.50" parses to 1250.5 in en-US but not in
                ' cultures that use a comma as the decimal mark.
                Return CStr(Getter("ActualDeferredAmount"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ActualDepositAmount As String
            Get
                Return CStr(Getter("ActualDepositAmount"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Application As String
            Get
                Return CStr(Getter("Application"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property BaseAmount As String
            Get
                Return CStr(Getter("BaseAmount"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property BaseDeferredAmount As String
            Get
                Return CStr(Getter("BaseDeferredAmount"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property BaseDepositAmount As String
            Get
                Return CStr(Getter("BaseDepositAmount"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Batch As String
            Get
                Return CStr(Getter("Batch"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property BillMasterCustomer As String
            Get
                Return CStr(Getter("BillMasterCustomer"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property BillSubCustomer As String
            Get
                Return CStr(Getter("BillSubCustomer"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CheckReference As String
            Get
                Return CStr(Getter("CheckReference"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Comments As String
            Get
                Return CStr(Getter("Comments"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardAddress1 As String
            Get
                Return CStr(Getter("CreditCardAddress1"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardAuthorization As String
            Get
                Return CStr(Getter("CreditCardAuthorization"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardBatch As String
            Get
                Return CStr(Getter("CreditCardBatch"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardCity As String
            Get
                Return CStr(Getter("CreditCardCity"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardCountryCode As String
            Get
                Return CStr(Getter("CreditCardCountryCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardExpirationDate As Date
            Get
                ' CDate turns Nothing into Date.MinValue (00:00 on 1 January of year 1) rather
                ' than failing, so an absent expiry date cannot be told apart from that date. A
                ' string value is parsed with the current culture.
                Return CDate(Getter("CreditCardExpirationDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardFlag As String
            Get
                Return CStr(Getter("CreditCardFlag"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardIssuerNumber As String
            Get
                Return CStr(Getter("CreditCardIssuerNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardManualAuthorizationFlag As String
            Get
                Return CStr(Getter("CreditCardManualAuthorizationFlag"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardName As String
            Get
                Return CStr(Getter("CreditCardName"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardPostalCode As String
            Get
                Return CStr(Getter("CreditCardPostalCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardReference As String
            Get
                Return CStr(Getter("CreditCardReference"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardRejectReason As String
            Get
                Return CStr(Getter("CreditCardRejectReason"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardSettlementNumber As String
            Get
                Return CStr(Getter("CreditCardSettlementNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardStartDate As Date
            Get
                Return CDate(Getter("CreditCardStartDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardState As String
            Get
                Return CStr(Getter("CreditCardState"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardTransactionId As String
            Get
                Return CStr(Getter("CreditCardTransactionId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CurrencyCode As String
            Get
                Return CStr(Getter("CurrencyCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property DeferredCCAuthorizationExpiryDate As Date
            Get
                Return CDate(Getter("DeferredCCAuthorizationExpiryDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ExchangeRate As String
            Get
                ' The rate comes back as text like the other amounts, so any multiplication with
                ' PaymentAmount needs an explicit conversion first.
                Return CStr(Getter("ExchangeRate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ExchangeRateDate As Date
            Get
                Return CDate(Getter("ExchangeRateDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderLineNumber As String
            Get
                Return CStr(Getter("OrderLineNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderNumber As String
            Get
                Return CStr(Getter("OrderNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrganizationId As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrganizationUnitId As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PaymentAmount As Decimal
            Get
                ' PaymentAmount is the one numeric field in this view. CDec turns Nothing into 0D,
                ' so a missing amount reads as zero. A string such as "99.95" converts to 99.95D
                ' under a culture that uses "." as the decimal mark.
                Return CDec(Getter("PaymentAmount"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PostedFlag As String
            Get
                Return CStr(Getter("PostedFlag"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PurchaseOrderReference As String
            Get
                Return CStr(Getter("PurchaseOrderReference"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ReceiptDate As Date
            Get
                Return CDate(Getter("ReceiptDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ReceiptNumber As String
            Get
                Return CStr(Getter("ReceiptNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ReceiptReference As String
            Get
                Return CStr(Getter("ReceiptReference"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ReceiptStatusCode As String
            Get
                Return CStr(Getter("ReceiptStatusCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ReceiptTypeCode As String
            Get
                Return CStr(Getter("ReceiptTypeCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipCustomerLabelName As String
            Get
                Return CStr(Getter("ShipCustomerLabelName"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipMasterCustomer As String
            Get
                Return CStr(Getter("ShipMasterCustomer"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipSubCustomer As String
            Get
                Return CStr(Getter("ShipSubCustomer"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property TransactionTypeCode As String
            Get
                Return CStr(Getter("TransactionTypeCode"))
            End Get
        End Property

        ''' <summary>
        ''' Shared, so it needs no instance. It returns the bindable properties of this view in a
        ''' fixed order and does not read any row data.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim boAttrs(0) As Attribute
            ' The order of this array sets the display order. A property added to the class but
            ' not listed here still appears, but after the listed ones, in alphabetical order.
            Dim names(49) As String

            names(0) = "ActualCurrencyCode"
            names(1) = "ActualDeferredAmount"
            names(2) = "ActualDepositAmount"
            names(3) = "Application"
            names(4) = "BaseAmount"
            names(5) = "BaseDeferredAmount"
            names(6) = "BaseDepositAmount"
            names(7) = "Batch"
            names(8) = "BillMasterCustomer"
            names(9) = "BillSubCustomer"
            names(10) = "CheckReference"
            names(11) = "Comments"
            names(12) = "CreditCardAddress1"
            names(13) = "CreditCardAuthorization"
            names(14) = "CreditCardBatch"
            names(15) = "CreditCardCity"
            names(16) = "CreditCardCountryCode"
            names(17) = "CreditCardExpirationDate"
            names(18) = "CreditCardFlag"
            names(19) = "CreditCardIssuerNumber"
            names(20) = "CreditCardManualAuthorizationFlag"
            names(21) = "CreditCardName"
            names(22) = "CreditCardPostalCode"
            names(23) = "CreditCardReference"
            names(24) = "CreditCardRejectReason"
            names(25) = "CreditCardSettlementNumber"
            names(26) = "CreditCardStartDate"
            names(27) = "CreditCardState"
            names(28) = "CreditCardTransactionId"
            names(29) = "CurrencyCode"
            names(30) = "DeferredCCAuthorizationExpiryDate"
            names(31) = "ExchangeRate"
            names(32) = "ExchangeRateDate"
            names(33) = "OrderLineNumber"
            names(34) = "OrderNumber"
            names(35) = "OrganizationId"
            names(36) = "OrganizationUnitId"
            names(37) = "PaymentAmount"
            names(38) = "PostedFlag"
            names(39) = "PurchaseOrderReference"
            names(40) = "ReceiptDate"
            names(41) = "ReceiptNumber"
            names(42) = "ReceiptReference"
            names(43) = "ReceiptStatusCode"
            names(44) = "ReceiptTypeCode"
            names(45) = "ShipCustomerLabelName"
            names(46) = "ShipMasterCustomer"
            names(47) = "ShipSubCustomer"
            names(48) = "TransactionTypeCode"

            boAttrs(0) = New System.ComponentModel.BindableAttribute(True)

            ' The descriptors are read from the type that GetAPITypeForInterface returns for this
            ' class, not directly from GetType(OrderReceiptInfoView). Only properties that match
            ' the Bindable(True) filter are returned.
            Dim propertyDescriptorCollection As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderReceiptInfoView)), boAttrs)
            ' PropertyDescriptorCollection.Sort(String()) returns a new collection with the named
            ' descriptors first, in array order, and the rest after them sorted by name. For
            ' example, "ActualCurrencyCode" lands at position 0 and "TransactionTypeCode" at 48.
            Return propertyDescriptorCollection.Sort(names)
        End Function
    End Class
End Namespace
