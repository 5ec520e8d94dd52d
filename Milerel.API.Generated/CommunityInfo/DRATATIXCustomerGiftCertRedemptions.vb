Imports System.ComponentModel
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Contract
Imports Milerel.Common.Core

Namespace CommunityInfo

'--- Begin Class Code --- v2
<Serializable()>
<Description("CMT Y Customer Gift Cert Redemptions")>
Public Class DRATATIXCustomerGiftCertRedemptions
    Inherits BusinessObject
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Container with Nothing as the row, for an item that has no data row.
        MyBase.New(Container, Nothing)
    End Sub


    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub


    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
        'PreSchemaSet
        'PostSchemaSet
    End Sub


    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Deserialization constructor required by the ISerializable pattern. Keep it even though
        ' it only forwards to the base.
        MyBase.New(info, context)
    End Sub

#End Region

    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Keep this in step with the collection class that holds these records, using the name
            ' exactly as that class declares it.
            Return GetType(DRATATIXCustomerGiftCertRedemptiones)
        End Get
    End Property


    'Add any code that should execute when serialization occurs
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logs, then delegates. The MyBase call keeps the base's transient handling running.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    'Add any code that should execute when serialization occurs
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub


#Region "Type Safe Wrappers for Properties"


    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXGiftCertId() As Long
        Get
            Return CType(Getter("DRATATIXGiftCertId"), Long)
        End Get


        Set(ByVal value As Long)
            Setter("DRATATIXGiftCertId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXMasterCustomerId() As String
        Get
            Return CType(Getter("DRATATIXMasterCustomerId"), String)
        End Get


        Set(ByVal value As String)
            Setter("DRATATIXMasterCustomerId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXSubCustomerId() As Integer
        Get
            Return CType(Getter("DRATATIXSubCustomerId"), Integer)
        End Get


        Set(ByVal value As Integer)
            Setter("DRATATIXSubCustomerId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXGiftRedemptionId() As Integer
        Get
            Return CType(Getter("DRATATIXGiftRedemptionId"), Integer)
        End Get


        Set(ByVal value As Integer)
            Setter("DRATATIXGiftRedemptionId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXOrderNumber() As String
        Get
            Return CType(Getter("DRATATIXOrderNumber"), String)
        End Get


        Set(ByVal value As String)
            Setter("DRATATIXOrderNumber", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXOrderLineNumber() As Decimal
        Get
            Return CType(Getter("DRATATIXOrderLineNumber"), Decimal)
        End Get


        Set(ByVal value As Decimal)
            Setter("DRATATIXOrderLineNumber", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXBatchNumber() As String
        Get
            Return CType(Getter("DRATATIXBatchNumber"), String)
        End Get


        Set(ByVal value As String)
            Setter("DRATATIXBatchNumber", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXRedeemAmount() As Decimal
        Get
            ' The amount is Decimal, so redemption sums keep exact decimal fractions. A DBNull
            ' from Getter would make this cast throw.
            Return CType(Getter("DRATATIXRedeemAmount"), Decimal)
        End Get


        Set(ByVal value As Decimal)
            Setter("DRATATIXRedeemAmount", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXRedeemDate() As DateTime
        Get
            ' A Nothing from Getter becomes DateTime.MinValue here, so an unset redeem date reads
            ' as that value.
            Return CType(Getter("DRATATIXRedeemDate"), DateTime)
        End Get


        Set(ByVal value As DateTime)
            Setter("DRATATIXRedeemDate", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXReceiptNumber() As Long
        Get
            Return CType(Getter("DRATATIXReceiptNumber"), Long)
        End Get


        Set(ByVal value As Long)
            Setter("DRATATIXReceiptNumber", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            ' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so nothing
            ' in this class writes them. They are only read from the row.
            Return CType(Getter("AddedBy"), String)
        End Get
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            Return CType(Getter("AddedOn"), DateTime)
        End Get
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"), String)
        End Get
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return CType(Getter("ChangedOn"), DateTime)
        End Get
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            ' If Getter returns Nothing, the cast yields 0, so 0 is what a row without a
            ' concurrency value reports.
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXRedeemMasterCustomerId() As String
        Get
            Return CType(Getter("DRATATIXRedeemMasterCustomerId"), String)
        End Get


        Set(ByVal value As String)
            Setter("DRATATIXRedeemMasterCustomerId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property DRATATIXRedeemSubCustomerId() As Integer
        Get
            Return CType(Getter("DRATATIXRedeemSubCustomerId"), Integer)
        End Get


        Set(ByVal value As Integer)
            Setter("DRATATIXRedeemSubCustomerId", value)
        End Set
    End Property


#End Region

    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim pdc As PropertyDescriptorCollection
        ' sortOrder(17) has 18 slots. The 17 names fill 0 to 16 and slot 17 stays Nothing. Keep
        ' the bound and the entries in step.
        Dim sortOrder(17) As String
        Dim attr(0) As Attribute
        sortOrder(0) = "DRATATIXGiftCertId"
        sortOrder(1) = "DRATATIXMasterCustomerId"
        sortOrder(2) = "DRATATIXSubCustomerId"
        sortOrder(3) = "DRATATIXGiftRedemptionId"
        sortOrder(4) = "DRATATIXOrderNumber"
        sortOrder(5) = "DRATATIXOrderLineNumber"
        sortOrder(6) = "DRATATIXBatchNumber"
        sortOrder(7) = "DRATATIXRedeemAmount"
        sortOrder(8) = "DRATATIXRedeemDate"
        sortOrder(9) = "DRATATIXReceiptNumber"
        sortOrder(10) = "AddedBy"
        sortOrder(11) = "AddedOn"
        sortOrder(12) = "ChangedBy"
        sortOrder(13) = "ChangedOn"
        sortOrder(14) = "ConcurrencyId"
        ' The redeeming customer's ids are listed after the audit fields, matching declaration
        ' order. Moving them here moves them on screen.
        sortOrder(15) = "DRATATIXRedeemMasterCustomerId"
        sortOrder(16) = "DRATATIXRedeemSubCustomerId"
        attr(0) = New BindableAttribute(True)
        ' The filter is on Bindable(True) alone. Nothing here excludes read-only properties, so
        ' the audit fields are asked for as well.
        pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(DRATATIXCustomerGiftCertRedemptions)), attr)
        ' Named properties come first in this order. Any the list leaves out follow in the
        ' collection's default order.
        Return pdc.Sort(sortOrder)
    End Function

End Class
'--- End Class Code ---

End Namespace
