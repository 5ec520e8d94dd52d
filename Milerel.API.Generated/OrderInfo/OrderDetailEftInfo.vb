' Holds the bank-draft details for one order line as a bindable business object. It covers bank
' account fields, installment dates and amounts, the begin and end dates, and prenote settings.
' Every data property goes through the base class's Getter and Setter under a string key and is
' converted with CStr, CDate, CLng, CDec or CBool. Audit and concurrency values are read-only, and
' all other values are read-write. Construction and serialization defer to BusinessObject.
' PropertyDescriptors returns the Bindable(True) properties sorted by a fixed, alphabetical list
' of names.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo

    <Serializable()> _
    <Description("Order Detail Eft Info")> _
    Public Class OrderDetailEftInfo

        Inherits BusinessObject

        ''' <summary>
        ''' Shared logger; each call passes BusinessContext so output can be tied back to the
        ''' instance that logged it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(container As BusinessObjectCollection)
            ' Passes Nothing for the row, giving an item that belongs to the container but has no
            ' row data yet.
            MyBase.New(container, Nothing)
        End Sub

        Public Sub New(container As BusinessObjectCollection, row As DataRow)
            ' Attaches the item to an existing DataRow in the container.
            MyBase.New(container, row)
        End Sub

        Public Sub New(schema As Schema)
            MyBase.New(schema)
        End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            ' Deserialization constructor; all restoring is left to the base.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Links this item type to OrderDetailEftInfoList, the collection type that holds it.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderDetailEftInfoList)
            End Get
        End Property

#Region "serialization handling"
        ''' <summary>
        ''' Logs first so the entry appears even when the base throws; otherwise identical to the
        ''' base behaviour.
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
        Public Overridable Property AccountTypeCode() As String
            Get
                ' A string key shared by this getter and setter; both must spell it the same or
                ' reads and writes go to different values.
                Return CStr(Getter("AccountTypeCode"))
            End Get
            Set(value As String)
                Setter("AccountTypeCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' Read-only, so the creator value can only come from the base store.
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
        Public Overridable Property BankAccountNumber() As String
            Get
                Return CStr(Getter("BankAccountNumber"))
            End Get
            Set(value As String)
                Setter("BankAccountNumber", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BankName() As String
            Get
                Return CStr(Getter("BankName"))
            End Get
            Set(value As String)
                Setter("BankName", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseLastInstallmentAmount() As Decimal
            Get
                ' CDec(Nothing) is 0, so an absent amount reads as zero.
                Return CDec(Getter("BaseLastInstallmentAmount"))
            End Get
            Set(value As Decimal)
                Setter("BaseLastInstallmentAmount", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BeginDate() As Date
            Get
                ' If Getter returns Nothing, CDate gives Date.MinValue (1/1/0001), so callers
                ' cannot tell an empty date from that value.
                Return CDate(Getter("BeginDate"))
            End Get
            Set(value As Date)
                Setter("BeginDate", value)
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
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Read-only, so the concurrency value cannot be changed through this class;
                ' CLng(Nothing) reads as 0.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property CustomerEftInfoId() As Long
            Get
                ' Stored as Long; CLng throws OverflowException if the stored value is beyond the
                ' Long range.
                Return CLng(Getter("CustomerEftInfoId"))
            End Get
            Set(value As Long)
                Setter("CustomerEftInfoId", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property EftEndReasonCode() As String
            Get
                Return CStr(Getter("EftEndReasonCode"))
            End Get
            Set(value As String)
                Setter("EftEndReasonCode", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property EndDate() As Date
            Get
                ' Read the same way as BeginDate; the code here does not check that EndDate falls
                ' after BeginDate.
                Return CDate(Getter("EndDate"))
            End Get
            Set(value As Date)
                Setter("EndDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LastInstallmentDate() As Date
            Get
                Return CDate(Getter("LastInstallmentDate"))
            End Get
            Set(value As Date)
                Setter("LastInstallmentDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderLineNumber() As Decimal
            Get
                ' Line number is Decimal in this class.
                Return CDec(Getter("OrderLineNumber"))
            End Get
            Set(value As Decimal)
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
        Public Overridable Property PrenoteDate() As Date
            Get
                ' An unset prenote date reads as Date.MinValue through CDate.
                Return CDate(Getter("PrenoteDate"))
            End Get
            Set(value As Date)
                Setter("PrenoteDate", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PrenoteRequiredFlag() As Boolean
            Get
                ' CBool(Nothing) is False, so a missing flag reads as "not required".
                Return CBool(Getter("PrenoteRequiredFlag"))
            End Get
            Set(value As Boolean)
                Setter("PrenoteRequiredFlag", value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RoutingNumber() As String
            Get
                ' Kept as String, so leading zeros in the stored value survive the CStr
                ' conversion.
                Return CStr(Getter("RoutingNumber"))
            End Get
            Set(value As String)
                Setter("RoutingNumber", value)
            End Set
        End Property

#End Region

#Region "Property Descriptors"

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Alphabetical order fixes the sequence that bound views show, for example
            ' BankAccountNumber before BankName before BaseLastInstallmentAmount.
            Dim propertyDirectives() As String = {"AccountTypeCode", "AddedBy", "AddedOn", "BankAccountNumber", "BankName", "BaseLastInstallmentAmount", "BeginDate", "ChangedBy", "ChangedOn", "ConcurrencyId", "CustomerEftInfoId", "EftEndReasonCode", "EndDate", "LastInstallmentDate", "OrderLineNumber", "OrderNumber", "PrenoteDate", "PrenoteRequiredFlag", "RoutingNumber", Nothing}
            ' Only properties marked BindableAttribute(True) are kept, so a new property needs
            ' that attribute to appear in the result.
            Dim attributes() As Attribute = {New BindableAttribute(True)}
            ' The type used for lookup is the one GetAPITypeForInterface returns for this class;
            ' the collection is reordered by the name list.
            Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderDetailEftInfo)), attributes).Sort(propertyDirectives)
        End Function
#End Region

    End Class

End Namespace
