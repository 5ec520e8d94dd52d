' Holds one order split-billing record. It carries a percentage and several Decimal amounts, a
' card profile id, bank routing, name and account text, two pairs of begin and end dates, prenote
' and installment values, code fields, master and sub customer ids, and read-only audit fields.
' Every value is stored by the BusinessObject base under a string key and reached through typed
' Getter and Setter wrappers. The class keeps no transient values, so its serialization overrides
' only log and defer to the base. PropertyDescriptors returns all bindable properties in a fixed
' display order for binding consumers.
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging


Namespace CommunityInfo
''' <summary>
''' Serializable, together with the info/context constructor, allows round-tripping through .NET
''' serialization; the Description text is what ComponentModel-based tools read for this type.
''' </summary>
<Serializable()> _
<Description("Order Split Billing")> _
Public Class DRATATIXCccOrdsplitBilling
    Inherits BusinessObject

    ''' <summary>
    ''' One shared logger serves every instance, and each instance passes its own BusinessContext
    ''' when it logs.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region " Primary Key Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Equivalent to the container-and-row constructor with Row set to Nothing.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub


    ''' <summary>
    ''' Builds the record from a Schema alone, with no container.
    ''' </summary>
    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

#End Region

#Region " Serialization Constructor "
    ''' <summary>
    ''' All state is restored by the base, since this class has no field that needs reading here.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

#Region " Container "
    ''' <summary>
    ''' Tells the framework which collection type holds this record, so it must stay in step with
    ''' DRATATIXCccOrdsplitBillings.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(DRATATIXCccOrdsplitBillings)
        End Get
    End Property

#End Region

#Region " Serialize Transient Property Values "
    ''' <summary>
    ''' Nothing beyond the base is written, because every property of this class goes through
    ''' Setter. A new field-backed property would need an entry here and a matching read in
    ''' DeserializeTransientProperties under one shared key.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext,"Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
        
        
    End Sub

    ''' <summary>
    ''' This mirrors the method above; keep the two in step.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext,"Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
        
        
    End Sub

#End Region

#Region " Public Properties "

    <Bindable(True)> _
    Public Overridable Property DRATATIXOrderNumber() As String
        Get
            ' These two keys carry the DRATATIX prefix, while the participation and detail records
            ' use OrderNumber and OrderLineNumber, so code that joins them must map the names by
            ' hand.
            Return CStr(Getter("DRATATIXOrderNumber"))
        End Get
        Set(ByVal value As String)
            Setter("DRATATIXOrderNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXOrderLineNumber() As Integer
        Get
            ' This is an Integer while the other records hold a Decimal line number. CDec(2)
            ' equals 2D, but a Decimal such as 2.5 matches no Integer line, and CInt(2.5) rounds
            ' half to even, giving 2.
            Return CInt(Getter("DRATATIXOrderLineNumber"))
        End Get
        Set(ByVal value As Integer)
            Setter("DRATATIXOrderLineNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXLabelName() As String
        Get
            Return CStr(Getter("DRATATIXLabelName"))
        End Get
        Set(ByVal value As String)
            Setter("DRATATIXLabelName", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXPercentageDue() As Decimal
        Get
            ' The percentage and the due amount are separate Decimal keys. Nothing here derives
            ' one from the other, so setting one leaves the other unchanged.
            Return CDec(Getter("DRATATIXPercentageDue"))
        End Get
        Set(ByVal value As Decimal)
            Setter("DRATATIXPercentageDue", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXDueAmount() As Decimal
        Get
            Return CDec(Getter("DRATATIXDueAmount"))
        End Get
        Set(ByVal value As Decimal)
            Setter("DRATATIXDueAmount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXCustomerCreditCardProfileId() As Long
        Get
            ' A Long matching the CLng conversion; an Integer argument widens implicitly when set.
            Return CLng(Getter("DRATATIXCustomerCreditCardProfileId"))
        End Get
        Set(ByVal value As Long)
            Setter("DRATATIXCustomerCreditCardProfileId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXRoutingNumber() As String
        Get
            ' Kept as a String, so leading zeros survive; converting "012345678" to a number would
            ' give 12345678.
            Return CStr(Getter("DRATATIXRoutingNumber"))
        End Get
        Set(ByVal value As String)
            Setter("DRATATIXRoutingNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXBankName() As String
        Get
            Return CStr(Getter("DRATATIXBankName"))
        End Get
        Set(ByVal value As String)
            Setter("DRATATIXBankName", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXBankAccountNumber() As String
        Get
            ' Also a String, so the digits come back exactly as stored, including any leading
            ' zeros.
            Return CStr(Getter("DRATATIXBankAccountNumber"))
        End Get
        Set(ByVal value As String)
            Setter("DRATATIXBankAccountNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXBeginDate() As Date
        Get
            ' The setters do not compare DRATATIXBeginDate with DRATATIXEndDate, so any ordering
            ' rule must be enforced by callers.
            Return CDate(Getter("DRATATIXBeginDate"))
        End Get
        Set(ByVal value As Date)
            Setter("DRATATIXBeginDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXEndDate() As Date
        Get
            Return CDate(Getter("DRATATIXEndDate"))
        End Get
        Set(ByVal value As Date)
            Setter("DRATATIXEndDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXPrenoteRequiredFlag() As Boolean
        Get
            ' CBool of Nothing gives False, so an unset flag reads as False.
            Return CBool(Getter("DRATATIXPrenoteRequiredFlag"))
        End Get
        Set(ByVal value As Boolean)
            Setter("DRATATIXPrenoteRequiredFlag", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXPrenoteDate() As Date
        Get
            ' CDate of Nothing gives the default Date (year 1), so an unset date reads as that
            ' value rather than failing.
            Return CDate(Getter("DRATATIXPrenoteDate"))
        End Get
        Set(ByVal value As Date)
            Setter("DRATATIXPrenoteDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXLastInstallmentDate() As Date
        Get
            Return CDate(Getter("DRATATIXLastInstallmentDate"))
        End Get
        Set(ByVal value As Date)
            Setter("DRATATIXLastInstallmentDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXBaseLastInstallmentAmount() As Decimal
        Get
            ' Decimal arithmetic keeps values such as 0.1 plus 0.2 at exactly 0.3, with none of
            ' the binary rounding that Double introduces.
            Return CDec(Getter("DRATATIXBaseLastInstallmentAmount"))
        End Get
        Set(ByVal value As Decimal)
            Setter("DRATATIXBaseLastInstallmentAmount", value)
        End Set
    End Property

    ''' <summary>
    ''' The audit and concurrency fields have no setters here; they can be read and bound but not
    ''' assigned through this class.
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

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXEffectiveBeginDate() As Date
        Get
            ' A second begin/end pair, stored under different keys from DRATATIXBeginDate and
            ' DRATATIXEndDate; nothing here keeps the two pairs in sync.
            Return CDate(Getter("DRATATIXEffectiveBeginDate"))
        End Get
        Set(ByVal value As Date)
            Setter("DRATATIXEffectiveBeginDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXEffectiveEndDate() As Date
        Get
            Return CDate(Getter("DRATATIXEffectiveEndDate"))
        End Get
        Set(ByVal value As Date)
            Setter("DRATATIXEffectiveEndDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXSplitBillMax() As Decimal
        Get
            ' Decimal, like the percentage and amount fields, so arithmetic that mixes them needs
            ' no conversion.
            Return CDec(Getter("DRATATIXSplitBillMax"))
        End Get
        Set(ByVal value As Decimal)
            Setter("DRATATIXSplitBillMax", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXPrimaryCopayAmount() As Decimal
        Get
            Return CDec(Getter("DRATATIXPrimaryCopayAmount"))
        End Get
        Set(ByVal value As Decimal)
            Setter("DRATATIXPrimaryCopayAmount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXMasterCustomerId() As String
        Get
            ' The master id is a String while DRATATIXSubCustomerId is an Integer, so each needs
            ' its own conversion when compared or joined.
            Return CStr(Getter("DRATATIXMasterCustomerId"))
        End Get
        Set(ByVal value As String)
            Setter("DRATATIXMasterCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXSubCustomerId() As Integer
        Get
            ' CInt of Nothing gives 0, so an unset sub id reads as 0.
            Return CInt(Getter("DRATATIXSubCustomerId"))
        End Get
        Set(ByVal value As Integer)
            Setter("DRATATIXSubCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXAutoPayMethodCode() As String
        Get
            ' The code properties are plain strings, and the setters check them against no list of
            ' allowed values.
            Return CStr(Getter("DRATATIXAutoPayMethodCode"))
        End Get
        Set(ByVal value As String)
            Setter("DRATATIXAutoPayMethodCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXReceiptTypeCode() As String
        Get
            Return CStr(Getter("DRATATIXReceiptTypeCode"))
        End Get
        Set(ByVal value As String)
            Setter("DRATATIXReceiptTypeCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXEftEndReasonCode() As String
        Get
            Return CStr(Getter("DRATATIXEftEndReasonCode"))
        End Get
        Set(ByVal value As String)
            Setter("DRATATIXEftEndReasonCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXAccountTypeCode() As String
        Get
            Return CStr(Getter("DRATATIXAccountTypeCode"))
        End Get
        Set(ByVal value As String)
            Setter("DRATATIXAccountTypeCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXPrimaryCopayTypeCode() As String
        Get
            Return CStr(Getter("DRATATIXPrimaryCopayTypeCode"))
        End Get
        Set(ByVal value As String)
            Setter("DRATATIXPrimaryCopayTypeCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DRATATIXCalcMethodCode() As String
        Get
            Return CStr(Getter("DRATATIXCalcMethodCode"))
        End Get
        Set(ByVal value As String)
            Setter("DRATATIXCalcMethodCode", value)
        End Set
    End Property

    ''' <summary>
    ''' All 32 bindable properties are named here, so the array alone fixes the display order. That
    ''' order differs from declaration order: DRATATIXAutoPayMethodCode and DRATATIXReceiptTypeCode
    ''' come sixth and seventh, right after DRATATIXDueAmount, and DRATATIXPrimaryCopayTypeCode
    ''' comes before DRATATIXPrimaryCopayAmount.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        'PropertyDescriptorCollection is immutable so we need a temporary one to manipulate
        Dim tempPDC As PropertyDescriptorCollection

        'Add the string properties to sort in the right order here
        Dim propertyNamesInDisplayOrder(32) As String
        Dim attributes(0) As Attribute	'Used to filter by bindable
        ' The sort places the listed names first in this order. A bindable property left out of
        ' the array would follow the listed ones alphabetically.
        propertyNamesInDisplayOrder(0) = "DRATATIXOrderNumber"
        propertyNamesInDisplayOrder(1) = "DRATATIXOrderLineNumber"
        propertyNamesInDisplayOrder(2) = "DRATATIXLabelName"
        propertyNamesInDisplayOrder(3) = "DRATATIXPercentageDue"
        propertyNamesInDisplayOrder(4) = "DRATATIXDueAmount"
        propertyNamesInDisplayOrder(5) = "DRATATIXAutoPayMethodCode"
        propertyNamesInDisplayOrder(6) = "DRATATIXReceiptTypeCode"
        propertyNamesInDisplayOrder(7) = "DRATATIXCustomerCreditCardProfileId"
        propertyNamesInDisplayOrder(8) = "DRATATIXRoutingNumber"
        propertyNamesInDisplayOrder(9) = "DRATATIXBankName"
        propertyNamesInDisplayOrder(10) = "DRATATIXBankAccountNumber"
        propertyNamesInDisplayOrder(11) = "DRATATIXBeginDate"
        propertyNamesInDisplayOrder(12) = "DRATATIXEndDate"
        propertyNamesInDisplayOrder(13) = "DRATATIXPrenoteRequiredFlag"
        propertyNamesInDisplayOrder(14) = "DRATATIXPrenoteDate"
        propertyNamesInDisplayOrder(15) = "DRATATIXEftEndReasonCode"
        propertyNamesInDisplayOrder(16) = "DRATATIXLastInstallmentDate"
        propertyNamesInDisplayOrder(17) = "DRATATIXBaseLastInstallmentAmount"
        propertyNamesInDisplayOrder(18) = "DRATATIXAccountTypeCode"
        propertyNamesInDisplayOrder(19) = "AddedBy"
        propertyNamesInDisplayOrder(20) = "AddedOn"
        propertyNamesInDisplayOrder(21) = "ChangedBy"
        propertyNamesInDisplayOrder(22) = "ChangedOn"
        propertyNamesInDisplayOrder(23) = "ConcurrencyId"
        propertyNamesInDisplayOrder(24) = "DRATATIXEffectiveBeginDate"
        propertyNamesInDisplayOrder(25) = "DRATATIXEffectiveEndDate"
        propertyNamesInDisplayOrder(26) = "DRATATIXSplitBillMax"
        propertyNamesInDisplayOrder(27) = "DRATATIXPrimaryCopayTypeCode"
        propertyNamesInDisplayOrder(28) = "DRATATIXPrimaryCopayAmount"
        propertyNamesInDisplayOrder(29) = "DRATATIXCalcMethodCode"
        propertyNamesInDisplayOrder(30) = "DRATATIXMasterCustomerId"
        propertyNamesInDisplayOrder(31) = "DRATATIXSubCustomerId"
		
		
        ' Only properties marked BindableAttribute(True) match this filter, so a new property
        ' needs that attribute as well as a slot in the array before it appears.
        attributes(0) = New BindableAttribute(True)
        ' The type is resolved through App.GetAPITypeForInterface, so the descriptors come from
        ' the type that call returns for this class.
        tempPDC = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(DRATATIXCccOrdsplitBilling)), attributes)

        Return tempPDC.Sort(propertyNamesInDisplayOrder)
    End Function

#End Region

End Class
End Namespace
