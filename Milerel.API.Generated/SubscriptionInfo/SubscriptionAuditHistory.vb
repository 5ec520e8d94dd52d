' Holds one subscription audit history record as a BusinessObject. Its prices, counts and claim
' year are Decimal fields kept in the base under their property names. The organization fields,
' parent product and statement date can be set. The audit trail and concurrency id are exposed
' read-only, so only the base's loaded state supplies them. The constructors forward straight to
' the base, and PropertyDescriptors returns the Bindable properties in alphabetical order.
Imports Milerel.API.Core
Imports Milerel.API.Generated.SubscriptionInfo.PhysicalInfo
Imports System.ComponentModel
Imports Milerel.Logging

Namespace SubscriptionInfo
<Serializable()> _
<Description("Subscription Audit History")> _
Public Class SubscriptionAuditHistory
    Inherits BusinessObject

    ''' <summary>
    ''' The logger is shared across all instances and created once for the class.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Nothing is passed as the DataRow, so the object belongs to the collection but starts
        ' without row data.
        MyBase.New(Container, Nothing)
    End Sub 'New

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub 'New

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub 'New

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' This constructor carries serialized state into the base.
        MyBase.New(info, context)
    End Sub 'New

    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Names SubscriptionAuditHistories as the collection type for this object, overriding
            ' the base's answer.
            Return GetType(SubscriptionAuditHistories)
        End Get
    End Property 'ContainerType

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logging comes before the base call, so a failure inside the base still leaves this
        ' trace.
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub 'AddTransientPropertiesForSerialization

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
        ' Restoring transient state is left wholly to the base; this override adds only the debug
        ' line.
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
            ' CDate converts Nothing to Date.MinValue, so a missing date reads as that value
            ' instead of failing.
            Return CDate(Getter("AddedOn"))
        End Get
    End Property 'AddedOn

    <Bindable(True)> _
    Public Overridable Property AverageAnnualPrice() As Decimal
        Get
            ' CDec keeps the stored decimal precision; a Nothing value reads as 0, and DBNull
            ' throws InvalidCastException.
            Return CDec(Getter("AverageAnnualPrice"))
        End Get
        Set(ByVal Value As Decimal)
            Setter("AverageAnnualPrice", Value)
        End Set
    End Property 'AverageAnnualPrice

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
    Public Overridable Property CirculationClaimYear() As Decimal
        Get
            ' The claim year is typed Decimal rather than an integer, so a stored 2.0 reads back
            ' as 2.0 and is not truncated.
            Return CDec(Getter("CirculationClaimYear"))
        End Get
        Set(ByVal Value As Decimal)
            Setter("CirculationClaimYear", Value)
        End Set
    End Property 'CirculationClaimYear

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            ' There is no setter, so the concurrency id can only come from the base's own data.
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property 'ConcurrencyId

    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return CStr(Getter("OrganizationId"))
        End Get
        Set(ByVal Value As String)
            ' A string key that differs in any way from the getter's key would split reads from
            ' writes.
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
    Public Overridable Property PostExpire() As Decimal
        Get
            Return CDec(Getter("PostExpire"))
        End Get
        Set(ByVal Value As Decimal)
            Setter("PostExpire", Value)
        End Set
    End Property 'PostExpire

    <Bindable(True)> _
    Public Overridable Property QualifiedNonPaid() As Decimal
        Get
            Return CDec(Getter("QualifiedNonPaid"))
        End Get
        Set(ByVal Value As Decimal)
            Setter("QualifiedNonPaid", Value)
        End Set
    End Property 'QualifiedNonPaid

    <Bindable(True)> _
    Public Overridable Property QualifiedPaid() As Decimal
        Get
            Return CDec(Getter("QualifiedPaid"))
        End Get
        Set(ByVal Value As Decimal)
            Setter("QualifiedPaid", Value)
        End Set
    End Property 'QualifiedPaid

    <Bindable(True)> _
    Public Overridable Property StatementDate() As Date
        Get
            ' Unlike AddedOn and ChangedOn, this date is writable.
            Return CDate(Getter("StatementDate"))
        End Get
        Set(ByVal Value As Date)
            Setter("StatementDate", Value)
        End Set
    End Property 'StatementDate

    'Class Method
    '****************************************************************
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim AllProperties As PropertyDescriptorCollection
        ' The names are kept in alphabetical order to fix the order of the descriptors.
        Dim NamesOfBrowsableProperties(14) As String
        Dim Attribs(0) As Attribute

        NamesOfBrowsableProperties(0) = "AddedBy"
        NamesOfBrowsableProperties(1) = "AddedOn"
        NamesOfBrowsableProperties(2) = "AverageAnnualPrice"
        NamesOfBrowsableProperties(3) = "ChangedBy"
        NamesOfBrowsableProperties(4) = "ChangedOn"
        NamesOfBrowsableProperties(5) = "CirculationClaimYear"
        NamesOfBrowsableProperties(6) = "ConcurrencyId"
        NamesOfBrowsableProperties(7) = "OrganizationId"
        NamesOfBrowsableProperties(8) = "OrganizationUnitId"
        NamesOfBrowsableProperties(9) = "ParentProduct"
        NamesOfBrowsableProperties(10) = "PostExpire"
        NamesOfBrowsableProperties(11) = "QualifiedNonPaid"
        NamesOfBrowsableProperties(12) = "QualifiedPaid"
        NamesOfBrowsableProperties(13) = "StatementDate"
        Attribs(0) = New BindableAttribute(True)

        ' The attribute filter keeps only properties marked BindableAttribute(True), read from the
        ' type GetAPITypeForInterface returns for SubscriptionAuditHistory.
        AllProperties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(SubscriptionAuditHistory)), Attribs)
        ' The returned collection puts the listed names first, in array order; any Bindable
        ' property missing from the array follows alphabetically.
        Return AllProperties.Sort(NamesOfBrowsableProperties)

    End Function 'PropertyDescriptors

End Class 'SubscriptionAuditHistory
End Namespace
