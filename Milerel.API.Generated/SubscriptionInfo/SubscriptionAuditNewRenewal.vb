' Holds one subscription audit record for an order line as a BusinessObject. The record covers
' order identity, product and rate codes, cycle and issue dates, quantities, price and a
' new-or-renewal flag. Every field lives in the base under its property name and is converted to
' its typed value on each read. The audit and concurrency fields are get-only, and all the others
' can be set. The constructors forward to the base, and PropertyDescriptors lists the Bindable
' properties alphabetically, which differs from their declaration order.
Imports Milerel.API.Core
Imports Milerel.API.Generated.SubscriptionInfo.PhysicalInfo
Imports System.ComponentModel
Imports Milerel.Logging

Namespace SubscriptionInfo
<Serializable()> _
<Description("Subscription Audit New Renewal")> _
Public Class SubscriptionAuditNewRenewal
    Inherits BusinessObject

    ''' <summary>
    ''' One shared logger serves all instances.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Joins the collection with Nothing as its row, so no existing data is loaded.
        MyBase.New(Container, Nothing)
    End Sub 'New

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub 'New

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub 'New

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' This constructor is used when the object is rebuilt from serialized state, and it defers
        ' entirely to the base.
        MyBase.New(info, context)
    End Sub 'New

    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Names SubscriptionAuditNewRenewals as the collection type for this object,
            ' overriding the base's answer.
            Return GetType(SubscriptionAuditNewRenewals)
        End Get
    End Property 'ContainerType

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' The log line is written before the base is called, so it is recorded even if
        ' serialization then fails.
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub 'AddTransientPropertiesForSerialization

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
        ' Restoring transient state is left to the base; this override contributes only the debug
        ' message.
        MyBase.DeserializeTransientProperties()
    End Sub 'DeserializeTransientProperties

    'Properties
    '****************************************************************
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CStr(Getter("AddedBy"))
        End Get
    End Property 'AddedBy

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            ' Nothing becomes Date.MinValue through CDate, while DBNull throws
            ' InvalidCastException.
            Return CDate(Getter("AddedOn"))
        End Get
    End Property 'AddedOn

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CStr(Getter("ChangedBy"))
        End Get
    End Property 'ChangedBy

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CDate(Getter("ChangedOn"))
        End Get
    End Property 'ChangedOn

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            ' There is no setter, so callers of this class cannot alter the concurrency id.
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property 'ConcurrencyId

    <Bindable(True)> _
    Public Overridable Property CycleBeginDate() As Date
        Get
            ' The value is stored through Setter as a Date, and the getter reads it back through
            ' CDate.
            Return CDate(Getter("CycleBeginDate"))
        End Get
        Set(ByVal Value As Date)
            Setter("CycleBeginDate", Value)
        End Set
    End Property 'CycleBeginDate

    <Bindable(True)> _
    Public Overridable Property CycleEndDate() As Date
        Get
            Return CDate(Getter("CycleEndDate"))
        End Get
        Set(ByVal Value As Date)
            Setter("CycleEndDate", Value)
        End Set
    End Property 'CycleEndDate

    <Bindable(True)> _
    Public Overridable Property IssueDate() As Date
        Get
            Return CDate(Getter("IssueDate"))
        End Get
        Set(ByVal Value As Date)
            Setter("IssueDate", Value)
        End Set
    End Property 'IssueDate

    <Bindable(True)> _
    Public Overridable Property Issues() As Decimal
        Get
            ' Issues is a Decimal, so fractional counts pass through unchanged; Nothing reads as
            ' 0.
            Return CDec(Getter("Issues"))
        End Get
        Set(ByVal Value As Decimal)
            Setter("Issues", Value)
        End Set
    End Property 'Issues

    <Bindable(True)> _
    Public Overridable Property Length() As Decimal
        Get
            ' This Length is a Decimal field of the record, unrelated to string or array length.
            Return CDec(Getter("Length"))
        End Get
        Set(ByVal Value As Decimal)
            Setter("Length", Value)
        End Set
    End Property 'Length

    <Bindable(True)> _
    Public Overridable Property NewRenewalFlag() As Boolean
        Get
            ' CBool treats any nonzero number as True and 0 as False, parses the strings "True"
            ' and "False", reads "1" as True and Nothing as False, and throws InvalidCastException
            ' on DBNull.
            Return CBool(Getter("NewRenewalFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("NewRenewalFlag", Value)
        End Set
    End Property 'NewRenewalFlag

    <Bindable(True)> _
    Public Overridable Property OrderDate() As Date
        Get
            Return CDate(Getter("OrderDate"))
        End Get
        Set(ByVal Value As Date)
            Setter("OrderDate", Value)
        End Set
    End Property 'OrderDate

    <Bindable(True)> _
    Public Overridable Property OrderLineNumber() As Decimal
        Get
            ' The line number is typed Decimal while OrderQuantity is a Long, so the two convert
            ' differently.
            Return CDec(Getter("OrderLineNumber"))
        End Get
        Set(ByVal Value As Decimal)
            Setter("OrderLineNumber", Value)
        End Set
    End Property 'OrderLineNumber

    <Bindable(True)> _
    Public Overridable Property OrderNumber() As String
        Get
            Return CStr(Getter("OrderNumber"))
        End Get
        Set(ByVal Value As String)
            Setter("OrderNumber", Value)
        End Set
    End Property 'OrderNumber

    <Bindable(True)> _
    Public Overridable Property OrderQuantity() As Long
        Get
            ' CLng rounds a fractional stored value half to even, so 2.5 reads as 2 and 3.5 as 4.
            Return CLng(Getter("OrderQuantity"))
        End Get
        Set(ByVal Value As Long)
            Setter("OrderQuantity", Value)
        End Set
    End Property 'OrderQuantity

    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return CStr(Getter("OrganizationId"))
        End Get
        Set(ByVal Value As String)
            Setter("OrganizationId", Value)
        End Set
    End Property 'OrganizationId

    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return CStr(Getter("OrganizationUnitId"))
        End Get
        Set(ByVal Value As String)
            Setter("OrganizationUnitId", Value)
        End Set
    End Property 'OrganizationUnitId

    <Bindable(True)> _
    Public Overridable Property ParentProduct() As String
        Get
            Return CStr(Getter("ParentProduct"))
        End Get
        Set(ByVal Value As String)
            Setter("ParentProduct", Value)
        End Set
    End Property 'ParentProduct

    <Bindable(True)> _
    Public Overridable Property Price() As Decimal
        Get
            ' CDec keeps the stored precision of the price, with no rounding on read.
            Return CDec(Getter("Price"))
        End Get
        Set(ByVal Value As Decimal)
            Setter("Price", Value)
        End Set
    End Property 'Price

    <Bindable(True)> _
    Public Overridable Property ProductCode() As String
        Get
            Return CStr(Getter("ProductCode"))
        End Get
        Set(ByVal Value As String)
            Setter("ProductCode", Value)
        End Set
    End Property 'ProductCode

    <Bindable(True)> _
    Public Overridable Property RateStructure() As String
        Get
            Return CStr(Getter("RateStructure"))
        End Get
        Set(ByVal Value As String)
            Setter("RateStructure", Value)
        End Set
    End Property 'RateStructure

    <Bindable(True)> _
    Public Overridable Property RenewalDate() As Date
        Get
            Return CDate(Getter("RenewalDate"))
        End Get
        Set(ByVal Value As Date)
            Setter("RenewalDate", Value)
        End Set
    End Property 'RenewalDate

    <Bindable(True)> _
    Public Overridable Property SubAuditNewRenewalId() As Long
        Get
            ' This id has a setter, unlike ConcurrencyId, so callers can assign it.
            Return CLng(Getter("SubAuditNewRenewalId"))
        End Get
        Set(ByVal Value As Long)
            Setter("SubAuditNewRenewalId", Value)
        End Set
    End Property 'SubAuditNewRenewalId

    <Bindable(True)> _
    Public Overridable Property AuditAgencyCode() As String
        Get
            ' The code properties from here on are declared after the others but appear
            ' alphabetically in PropertyDescriptors.
            Return CStr(Getter("AuditAgencyCode"))
        End Get
        Set(ByVal Value As String)
            Setter("AuditAgencyCode", Value)
        End Set
    End Property 'AuditAgencyCode

    <Bindable(True)> _
    Public Overridable Property HowOrderedCode() As String
        Get
            Return CStr(Getter("HowOrderedCode"))
        End Get
        Set(ByVal Value As String)
            Setter("HowOrderedCode", Value)
        End Set
    End Property 'HowOrderedCode

    <Bindable(True)> _
    Public Overridable Property IncentiveCode() As String
        Get
            Return CStr(Getter("IncentiveCode"))
        End Get
        Set(ByVal Value As String)
            Setter("IncentiveCode", Value)
        End Set
    End Property 'IncentiveCode

    <Bindable(True)> _
    Public Overridable Property MembershipSubCode() As String
        Get
            Return CStr(Getter("MembershipSubCode"))
        End Get
        Set(ByVal Value As String)
            Setter("MembershipSubCode", Value)
        End Set
    End Property 'MembershipSubCode

    <Bindable(True)> _
    Public Overridable Property QualificationCode() As String
        Get
            Return CStr(Getter("QualificationCode"))
        End Get
        Set(ByVal Value As String)
            Setter("QualificationCode", Value)
        End Set
    End Property 'QualificationCode

    <Bindable(True)> _
    Public Overridable Property RateCode() As String
        Get
            Return CStr(Getter("RateCode"))
        End Get
        Set(ByVal Value As String)
            Setter("RateCode", Value)
        End Set
    End Property 'RateCode

    'Class Method
    '****************************************************************
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim AllProperties As PropertyDescriptorCollection
        ' The names run alphabetically from AddedBy to SubAuditNewRenewalId, fixing the order in
        ' which the descriptors come back.
        Dim NamesOfBrowsableProperties(29) As String
        Dim Attribs(0) As Attribute

        NamesOfBrowsableProperties(0) = "AddedBy"
        NamesOfBrowsableProperties(1) = "AddedOn"
        ' AuditAgencyCode is declared near the end but is placed third, to keep the alphabetical
        ' order.
        NamesOfBrowsableProperties(2) = "AuditAgencyCode"
        NamesOfBrowsableProperties(3) = "ChangedBy"
        NamesOfBrowsableProperties(4) = "ChangedOn"
        NamesOfBrowsableProperties(5) = "ConcurrencyId"
        NamesOfBrowsableProperties(6) = "CycleBeginDate"
        NamesOfBrowsableProperties(7) = "CycleEndDate"
        NamesOfBrowsableProperties(8) = "HowOrderedCode"
        NamesOfBrowsableProperties(9) = "IncentiveCode"
        NamesOfBrowsableProperties(10) = "IssueDate"
        NamesOfBrowsableProperties(11) = "Issues"
        NamesOfBrowsableProperties(12) = "Length"
        NamesOfBrowsableProperties(13) = "MembershipSubCode"
        NamesOfBrowsableProperties(14) = "NewRenewalFlag"
        NamesOfBrowsableProperties(15) = "OrderDate"
        NamesOfBrowsableProperties(16) = "OrderLineNumber"
        NamesOfBrowsableProperties(17) = "OrderNumber"
        NamesOfBrowsableProperties(18) = "OrderQuantity"
        NamesOfBrowsableProperties(19) = "OrganizationId"
        NamesOfBrowsableProperties(20) = "OrganizationUnitId"
        NamesOfBrowsableProperties(21) = "ParentProduct"
        NamesOfBrowsableProperties(22) = "Price"
        NamesOfBrowsableProperties(23) = "ProductCode"
        NamesOfBrowsableProperties(24) = "QualificationCode"
        NamesOfBrowsableProperties(25) = "RateCode"
        NamesOfBrowsableProperties(26) = "RateStructure"
        NamesOfBrowsableProperties(27) = "RenewalDate"
        NamesOfBrowsableProperties(28) = "SubAuditNewRenewalId"
        Attribs(0) = New BindableAttribute(True)

        ' Descriptors are read from the type GetAPITypeForInterface maps this class to, keeping
        ' only those marked BindableAttribute(True).
        AllProperties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(SubscriptionAuditNewRenewal)), Attribs)
        ' Sort returns a new collection with the listed names first, in array order, and any
        ' remaining Bindable properties after them alphabetically.
        Return AllProperties.Sort(NamesOfBrowsableProperties)

    End Function 'PropertyDescriptors

End Class 'SubscriptionAuditNewRenewal
End Namespace
