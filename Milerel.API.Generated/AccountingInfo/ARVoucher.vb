' Exposes one accounts-receivable voucher as a bindable business object whose typed properties
' read and write named values through the base class's Getter and Setter. Only PayByCheck and
' PreSettled are kept in fields on the object itself, so they travel through serialization by
' being copied into TransientPropertyList before the base serializes and copied back after the
' base deserializes. PropertyDescriptors gives data-binding code the bindable properties in a
' fixed order, and ContainerType ties each voucher to the ARVouchers collection type.
Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace AccountingInfo
''' <summary>
''' Serializable together with the SerializationInfo constructor below lets instances be serialized;
''' the two field-backed flags survive only through the transient-property overrides, not through
''' the row values.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("AR Voucher")> _
Public Class ARVoucher
    Inherits BusinessObject

    ''' <summary>
    ''' Backing field for PayByCheck; it is Friend, so code elsewhere in the assembly can set it
    ''' directly without going through the Overridable property.
    ''' </summary>
    Friend _PayByCheck As Boolean
    ''' <summary>
    ''' Backing field for PreSettled, held alongside _PayByCheck and carried through serialization
    ''' in the same way.
    ''' </summary>
    Friend _PreSettled As Boolean

    ''' <summary>
    ''' A single logger is shared by all instances; BusinessContext is passed with each message in
    ''' the serialization overrides.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

    ''' <summary>
    ''' Parameterless constructor that does nothing of its own beyond the implicit base call.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Creates a voucher owned by the given collection but with no row yet, by passing Nothing
        ' for the row.
        MyBase.new(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        ' Binds the voucher to an existing DataRow, so the property getters and setters below work
        ' on that row's values.
        MyBase.new(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Deserialization constructor; it only forwards to the base, and
    ''' DeserializeTransientProperties is the override that restores PayByCheck and PreSettled.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.new(info, context)
    End Sub

#End Region

    ''' <summary>
    ''' Container type
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Names ARVouchers as the collection type that holds this object.
            Return GetType(ARVouchers)
        End Get
    End Property

#Region "Transient Property Serialization and Deserialization"

    ''' <summary>
    ''' Runs the base step first, then stores the current PayByCheck and PreSettled values under
    ''' fixed keys so they go out with the serialized data.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()

        ' Checking for the key first lets a repeated call overwrite the earlier value rather than
        ' adding the same key a second time.
        If Not Me.TransientPropertyList.ContainsKey("PayByCheck") Then
            Me.TransientPropertyList.Add("PayByCheck", Me.PayByCheck)
        Else
            Me.TransientPropertyList("PayByCheck") = Me.PayByCheck
        End If
        ' Same insert-or-overwrite pattern as PayByCheck, for the PreSettled flag.
        If Not Me.TransientPropertyList.ContainsKey("PreSettled") Then
            Me.TransientPropertyList.Add("PreSettled", Me.PreSettled)
        Else
            Me.TransientPropertyList("PreSettled") = Me.PreSettled
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of AddTransientPropertiesForSerialization: the base runs first, then both flags
    ''' are read back under the same keys that method wrote.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()

        ' CBool turns the stored Object back into a Boolean; the key strings here must match the
        ' ones written above or the flag cannot be restored.
        Me.PayByCheck = CBool(Me.TransientPropertyList("PayByCheck"))
        Me.PreSettled = CBool(Me.TransientPropertyList("PreSettled"))
    End Sub

#End Region

    ''' <summary>
    ''' TransientProperty
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property PayByCheck() As Boolean
        Get
            Return _PayByCheck
        End Get
        Set(ByVal value As Boolean)
            _PayByCheck = value
        End Set
    End Property

    ''' <summary>
    ''' TransientProperty
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property PreSettled() As Boolean
        Get
            Return _PreSettled
        End Get
        Set(ByVal value As Boolean)
            _PreSettled = value
        End Set
    End Property

    ''' <summary>
    ''' Actual Refund Amount
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [ActualRefundAmount]() As Decimal
        Get
            ' Each column-backed property passes its column name as a string, which must match the
            ' underlying value's name exactly; the Object returned by Getter is converted
            ' implicitly to the property's declared type, here Decimal.
            Return Me.Getter("ActualRefundAmount")
        End Get
        Set(ByVal value As Decimal)
            ' Writes go through Setter by name rather than to a field, so the value lives with the
            ' row and not on this object.
            Me.Setter("ActualRefundAmount", value)
        End Set
    End Property

    ''' <summary>
    ''' Added By
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property [AddedBy]() As String
        Get
            ' AddedBy, AddedOn, ChangedBy and ChangedOn have getters only, so this class offers no
            ' way to change them.
            Return Me.Getter("AddedBy")
        End Get
    End Property

    ''' <summary>
    ''' Added On
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property [AddedOn]() As Date
        Get
            Return Me.Getter("AddedOn")
        End Get
    End Property

    ''' <summary>
    ''' AP Transaction Number
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [APTransactionNumber]() As Long
        Get
            Return Me.Getter("APTransactionNumber")
        End Get
        Set(ByVal value As Long)
            Me.Setter("APTransactionNumber", value)
        End Set
    End Property

    ''' <summary>
    ''' CC Authorization
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [CCAuthorization]() As String
        Get
            Return Me.Getter("CCAuthorization")
        End Get
        Set(ByVal value As String)
            Me.Setter("CCAuthorization", value)
        End Set
    End Property

    ''' <summary>
    ''' CC Settlement Number
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [CCSettlementNumber]() As String
        Get
            Return Me.Getter("CCSettlementNumber")
        End Get
        Set(ByVal value As String)
            Me.Setter("CCSettlementNumber", value)
        End Set
    End Property

    ''' <summary>
    ''' Changed By
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property [ChangedBy]() As String
        Get
            Return Me.Getter("ChangedBy")
        End Get
    End Property

    ''' <summary>
    ''' Changed On
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property [ChangedOn]() As Date
        Get
            Return Me.Getter("ChangedOn")
        End Get
    End Property

    ''' <summary>
    ''' Check Date
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [CheckDate]() As Date
        Get
            Return Me.Getter("CheckDate")
        End Get
        Set(ByVal value As Date)
            Me.Setter("CheckDate", value)
        End Set
    End Property

    ''' <summary>
    ''' Check Number
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [CheckNumber]() As String
        Get
            Return Me.Getter("CheckNumber")
        End Get
        Set(ByVal value As String)
            Me.Setter("CheckNumber", value)
        End Set
    End Property

    ''' <summary>
    ''' Comments
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [Comments]() As String
        Get
            Return Me.Getter("Comments")
        End Get
        Set(ByVal value As String)
            Me.Setter("Comments", value)
        End Set
    End Property

    ''' <summary>
    ''' Concurrency Control Id
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property [ConcurrencyId]() As Long
        Get
            ' ConcurrencyId is also read-only here, so callers cannot change it through this
            ' class.
            Return Me.Getter("ConcurrencyId")
        End Get
    End Property

    ''' <summary>
    ''' CC Flag
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [CreditCardFlag]() As Boolean
        Get
            ' Getter's Object result is converted to Boolean; CreditCardFlag is a stored value,
            ' unlike the field-backed PayByCheck and PreSettled flags.
            Return Me.Getter("CreditCardFlag")
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("CreditCardFlag", value)
        End Set
    End Property

    ''' <summary>
    ''' Currency Code
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [CurrencyCode]() As String
        Get
            Return Me.Getter("CurrencyCode")
        End Get
        Set(ByVal value As String)
            Me.Setter("CurrencyCode", value)
        End Set
    End Property

    ''' <summary>
    ''' Customer Address ID
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [CustomerAddressId]() As Long
        Get
            Return Me.Getter("CustomerAddressId")
        End Get
        Set(ByVal value As Long)
            Me.Setter("CustomerAddressId", value)
        End Set
    End Property

    ''' <summary>
    ''' Exchange Rate
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [ExchangeRate]() As Decimal
        Get
            Return Me.Getter("ExchangeRate")
        End Get
        Set(ByVal value As Decimal)
            Me.Setter("ExchangeRate", value)
        End Set
    End Property

    ''' <summary>
    ''' Exchange Rate Date
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [ExchangeRateDate]() As Date
        Get
            Return Me.Getter("ExchangeRateDate")
        End Get
        Set(ByVal value As Date)
            Me.Setter("ExchangeRateDate", value)
        End Set
    End Property

    ''' <summary>
    ''' Master Customer Identifier
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [MasterCustomerId]() As String
        Get
            Return Me.Getter("MasterCustomerId")
        End Get
        Set(ByVal value As String)
            Me.Setter("MasterCustomerId", value)
        End Set
    End Property

    ''' <summary>
    ''' Organization Id
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [OrganizationId]() As String
        Get
            Return Me.Getter("OrganizationId")
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationId", value)
        End Set
    End Property

    ''' <summary>
    ''' Organizational Unit code
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [OrganizationUnitId]() As String
        Get
            Return Me.Getter("OrganizationUnitId")
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationUnitId", value)
        End Set
    End Property

    ''' <summary>
    ''' Date check was printed
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [PrintDate]() As Date
        Get
            Return Me.Getter("PrintDate")
        End Get
        Set(ByVal value As Date)
            Me.Setter("PrintDate", value)
        End Set
    End Property

    ''' <summary>
    ''' Total Refund Amount
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [RefundAmount]() As Decimal
        Get
            Return Me.Getter("RefundAmount")
        End Get
        Set(ByVal value As Decimal)
            Me.Setter("RefundAmount", value)
        End Set
    End Property

    ''' <summary>
    ''' Sub Customer Id
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [SubCustomerId]() As Integer
        Get
            Return Me.Getter("SubCustomerId")
        End Get
        Set(ByVal value As Integer)
            Me.Setter("SubCustomerId", value)
        End Set
    End Property

    ''' <summary>
    ''' Transaction Date
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [TransactionDate]() As Date
        Get
            Return Me.Getter("TransactionDate")
        End Get
        Set(ByVal value As Date)
            Me.Setter("TransactionDate", value)
        End Set
    End Property

    ''' <summary>
    ''' Voucher Number
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [VoucherNumber]() As Long
        Get
            Return Me.Getter("VoucherNumber")
        End Get
        Set(ByVal value As Long)
            Me.Setter("VoucherNumber", value)
        End Set
    End Property

    ''' <summary>
    ''' Address Type Code
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [AddressTypeCode]() As String
        Get
            Return Me.Getter("AddressTypeCode")
        End Get
        Set(ByVal value As String)
            Me.Setter("AddressTypeCode", value)
        End Set
    End Property

    ''' <summary>
    ''' Voucher Status Code
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property [VoucherStatusCode]() As String
        Get
            Return Me.Getter("VoucherStatusCode")
        End Get
        Set(ByVal value As String)
            Me.Setter("VoucherStatusCode", value)
        End Set
    End Property

    ''' <summary>
    ''' AR Transactions Collection
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property [Transactions]() As ARTransactions
        Get
            ' The related AR transactions are fetched by name like any other value and cast to
            ' ARTransactions; there is no setter, so callers work with the returned collection
            ' instead of replacing it.
            Return CType(Me.Getter("Transactions"), ARTransactions)
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the base class's shared PropertyDescriptors, so calls made through the
    ''' ARVoucher type get this ordered list.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim c As PropertyDescriptorCollection
        ' arrSort fixes the display order of the bound properties; AddressTypeCode is listed in
        ' fourth place even though it is declared near the end of the class.
        Dim arrSort(0 To 27) As String
        Dim attributes(0) As Attribute

        arrSort(0) = "ActualRefundAmount"
        arrSort(1) = "AddedBy"
        arrSort(2) = "AddedOn"
        arrSort(3) = "AddressTypeCode"
        arrSort(4) = "APTransactionNumber"
        arrSort(5) = "CCAuthorization"
        arrSort(6) = "CCSettlementNumber"
        arrSort(7) = "ChangedBy"
        arrSort(8) = "ChangedOn"
        arrSort(9) = "CheckDate"
        arrSort(10) = "CheckNumber"
        arrSort(11) = "Comments"
        arrSort(12) = "ConcurrencyId"
        arrSort(13) = "CreditCardFlag"
        arrSort(14) = "CurrencyCode"
        arrSort(15) = "CustomerAddressId"
        arrSort(16) = "ExchangeRate"
        arrSort(17) = "ExchangeRateDate"
        arrSort(18) = "MasterCustomerId"
        arrSort(19) = "OrganizationId"
        arrSort(20) = "OrganizationUnitId"
        arrSort(21) = "PrintDate"
        arrSort(22) = "RefundAmount"
        arrSort(23) = "SubCustomerId"
        arrSort(24) = "TransactionDate"
        arrSort(25) = "VoucherNumber"
        arrSort(26) = "VoucherStatusCode"

        ' With this single BindableAttribute(True) filter, only properties marked Bindable(True)
        ' are asked for.
        attributes(0) = New BindableAttribute(True)
        ' The descriptors are taken from the type that App.GetAPITypeForInterface returns for
        ' ARVoucher, looked up through App.TypeCache.
        c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ARVoucher)), attributes)
        ' PropertyDescriptorCollection.Sort puts the named properties first in array order; any
        ' returned property not named in arrSort, such as PayByCheck, PreSettled or Transactions,
        ' comes after them in alphabetical order.
        Return c.Sort(arrSort)
    End Function

End Class

End Namespace
