Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo

    ''' <summary>
    ''' Serializable record of one collection attempt on a rejected debit payment. It is linked to
    ''' its parent by OrderDetailEftRejectedPymtId.
    ''' </summary>
    <Serializable()> _
    <Description("Order Detail Eft Rejected Pymt Detail")> _
    Public Class OrderDetailEftRejectedPaymentDetail

        Inherits BusinessObject

        ''' <summary>
        ''' Shared, so one logger serves every instance. Only the two serialization overrides below
        ''' write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The base is given Nothing in place of a row, so the record is tied to the container but
        ''' has no column values of its own yet.
        ''' </summary>
        Public Sub New(container As BusinessObjectCollection)
            MyBase.New(container, Nothing)
        End Sub

        ''' <summary>
        ''' The row supplied here becomes the storage that Getter and Setter read and write by
        ''' column name.
        ''' </summary>
        Public Sub New(container As BusinessObjectCollection, row As DataRow)
            MyBase.New(container, row)
        End Sub

        Public Sub New(schema As Schema)
            MyBase.New(schema)
        End Sub

        ''' <summary>
        ''' This is the constructor shape that serialization calls to rebuild the object. It passes
        ''' info and context straight to the base, which restores the state.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' The base uses this to know which collection type holds these records. This record's
        ''' collection has a plural name, as its parent record's does.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderDetailEftRejectedPaymentDetails)
            End Get
        End Property

#Region "serialization handling"
        ''' <summary>
        ''' This class declares no transient fields, so this override only logs and then defers. The
        ''' base call must stay, or whatever the base adds for serialization would be skipped.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This is the read-side counterpart of the override above. It also must keep the base
        ''' call.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region

#Region "Fields"

        ''' <summary>
        ''' Held as text, so the bank's return code is kept exactly as received, letters and leading
        ''' zeros included.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AchReturnCode() As String
            Get
                ' If Getter hands back DBNull.Value, CStr throws InvalidCastException rather than
                ' returning an empty string.
                Return CStr(Getter("AchReturnCode"))
            End Get
            Set(value As String)
                Setter("AchReturnCode", value)
            End Set
        End Property

        ''' <summary>
        ''' The audit columns have no setter, so callers cannot assign them through this type.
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
        ''' CDate throws InvalidCastException if the stored value cannot be converted to a date.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CollectionAttemptDate() As Date
            Get
                Return CDate(Getter("CollectionAttemptDate"))
            End Get
            Set(value As Date)
                Setter("CollectionAttemptDate", value)
            End Set
        End Property

        ''' <summary>
        ''' This is String here, as in the parent rejected-payment record. OrderDetailEftInfo reads
        ''' the same name as Long.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As String
            Get
                Return CStr(Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' The key string must match the property name exactly, digits included.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property EFT681ReportingJobId() As Long
            Get
                ' If the stored value is fractional, CLng rounds to the nearest even number, so
                ' 2.5 gives 2. A value outside the Long range throws OverflowException.
                Return CLng(Getter("EFT681ReportingJobId"))
            End Get
            Set(value As Long)
                Setter("EFT681ReportingJobId", value)
            End Set
        End Property

        ''' <summary>
        ''' This is the detail row's own id. It is separate from the parent id below, which many
        ''' detail rows can share.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrderDetailEftRejectedPymtDetailId() As Long
            Get
                Return CLng(Getter("OrderDetailEftRejectedPymtDetailId"))
            End Get
            Set(value As Long)
                Setter("OrderDetailEftRejectedPymtDetailId", value)
            End Set
        End Property

        ''' <summary>
        ''' Points to the OrderDetailEftRejectedPayment with the same OrderDetailEftRejectedPymtId.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrderDetailEftRejectedPymtId() As Long
            Get
                Return CLng(Getter("OrderDetailEftRejectedPymtId"))
            End Get
            Set(value As Long)
                Setter("OrderDetailEftRejectedPymtId", value)
            End Set
        End Property

#End Region

#Region "Property Descriptors"

        ''' <summary>
        ''' This is Shared, so a binder can get descriptors without any instance.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The binding order is alphabetical, with AchReturnCode first. Add new names before
            ' the trailing Nothing.
            Dim propertyDirectives() As String = {"AchReturnCode", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "CollectionAttemptDate", "ConcurrencyId", "EFT681ReportingJobId", "OrderDetailEftRejectedPymtDetailId", "OrderDetailEftRejectedPymtId", Nothing}
            ' A property missing Bindable(True) is left out of the result even if its name is in
            ' the list above.
            Dim attributes() As Attribute = {New BindableAttribute(True)}
            ' Filtered to Bindable(True) properties and sorted by the list above, as in the other
            ' records.
            Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderDetailEftRejectedPaymentDetail)), attributes).Sort(propertyDirectives)
        End Function
#End Region

    End Class

End Namespace
