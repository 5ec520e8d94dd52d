' Records one rejected bank-draft payment for an order line as a bindable business object. It
' holds the payment schedule number and sequence, the due date and amount, and the count of
' collection attempts. Values go through the base class's Getter and Setter under string keys and
' are converted with CStr, CDate, CLng or CInt. Several fields are typed differently here than in
' the sibling order-detail classes. Construction and serialization defer to BusinessObject.
' PropertyDescriptors returns the Bindable(True) properties sorted by a fixed list of names.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo

    <Serializable()> _
    <Description("Order Detail Eft Rejected Pymt")> _
    Public Class OrderDetailEftRejectedPayment

        Inherits BusinessObject

        ''' <summary>
        ''' Shared logger; each call passes BusinessContext to identify the instance.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(container As BusinessObjectCollection)
            ' Passes Nothing as the row, so the item joins the container with no backing data.
            MyBase.New(container, Nothing)
        End Sub

        Public Sub New(container As BusinessObjectCollection, row As DataRow)
            MyBase.New(container, row)
        End Sub

        Public Sub New(schema As Schema)
            MyBase.New(schema)
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            ' Deserialization constructor; everything is restored by the base.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Ties the item to OrderDetailEftRejectedPayments, the collection type that holds it.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderDetailEftRejectedPayments)
            End Get
        End Property

#Region "serialization handling"
        ''' <summary>
        ''' Logs before delegating, so the entry is written even if the base throws.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region

#Region "Fields"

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

        ''' <summary>
        ''' Read through CStr, so the concurrency value arrives as text, and a Nothing result stays
        ''' Nothing.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As String
            Get
                Return CStr(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property CustomerEftInfoId() As Long
            Get
                Return CLng(Getter("CustomerEftInfoId"))
            End Get
            Set(value As Long)
                Setter("CustomerEftInfoId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DueAmount() As String
            Get
                ' Kept as String, so any arithmetic on the amount needs an explicit numeric
                ' conversion by the caller.
                Return CStr(Getter("DueAmount"))
            End Get
            Set(value As String)
                Setter("DueAmount", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DueDate() As Date
            Get
                Return CDate(Getter("DueDate"))
            End Get
            Set(value As Date)
                Setter("DueDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderDetailEftRejectedPymtId() As Long
            Get
                ' Read-write identifier; CLng(Nothing) gives 0 for an unset value.
                Return CLng(Getter("OrderDetailEftRejectedPymtId"))
            End Get
            Set(value As Long)
                Setter("OrderDetailEftRejectedPymtId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderLineNumber() As Integer
            Get
                ' Integer here; if the stored value is a Decimal such as 2.5, CInt returns 2 by
                ' banker's rounding, while 3.5 returns 4.
                Return CInt(Getter("OrderLineNumber"))
            End Get
            Set(value As Integer)
                Setter("OrderLineNumber", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return CStr(Getter("OrderNumber"))
            End Get
            Set(value As String)
                Setter("OrderNumber", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderPaymentScheduleNumber() As Long
            Get
                ' Schedule number and sequence together locate the payment within the order's
                ' schedule; the number is Long and the sequence is Integer.
                Return CLng(Getter("OrderPaymentScheduleNumber"))
            End Get
            Set(value As Long)
                Setter("OrderPaymentScheduleNumber", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderPaymentScheduleSeq() As Integer
            Get
                Return CInt(Getter("OrderPaymentScheduleSeq"))
            End Get
            Set(value As Integer)
                Setter("OrderPaymentScheduleSeq", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RejectedPymtCollectionAttempts() As Integer
            Get
                ' CInt(Nothing) is 0, so an unset count reads as no attempts.
                Return CInt(Getter("RejectedPymtCollectionAttempts"))
            End Get
            Set(value As Integer)
                Setter("RejectedPymtCollectionAttempts", value)
            End Set
        End Property

#End Region

#Region "Property Descriptors"

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Alphabetical list that fixes the order of the returned descriptors, for example
            ' OrderNumber before OrderPaymentScheduleNumber before OrderPaymentScheduleSeq.
            Dim propertyDirectives() As String = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "CustomerEftInfoId", "DueAmount", "DueDate", "OrderDetailEftRejectedPymtId", "OrderLineNumber", "OrderNumber", "OrderPaymentScheduleNumber", "OrderPaymentScheduleSeq", "RejectedPymtCollectionAttempts", Nothing}
            Dim attributes() As Attribute = {New BindableAttribute(True)}
            ' Only properties marked Bindable(True) are returned, looked up on the type that
            ' GetAPITypeForInterface gives for this class.
            Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderDetailEftRejectedPayment)), attributes).Sort(propertyDirectives)
        End Function
#End Region

    End Class

End Namespace
