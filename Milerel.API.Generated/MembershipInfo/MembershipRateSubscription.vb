' Represents one membership rate subscription record as a bindable business object that reads and
' writes named fields through the inherited Getter and Setter. This class is partial, and its
' other part declares SetEndDateForPreviousRecord, which throws unless overridden. ActiveFlag, the
' audit fields and ConcurrencyId are read-only. AssociatesFlag, the effective dates, the rate
' codes, the product ids, the allocated price and the shipping code can be set.
' PropertyDescriptors returns the Bindable properties in a fixed alphabetical order for data
' binding.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Common.Core

Namespace MembershipInfo

<Serializable()> _
<Description("Membership Rate Subscription")> _
Partial Public Class MembershipRateSubscription
    Inherits BusinessObject

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ' default constructors 
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(Container As BusinessObjectCollection)
        ' Passes Nothing as the row, so the object belongs to a container without a backing
        ' DataRow.
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ' constructor for serialization
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Reports MembershipRateSubscriptions as the collection type that owns these objects.
            Return GetType(MembershipRateSubscriptions)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logs, then defers to the base, so subscriptions add no transient state of their own.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

#Region " Declarations "
    <Bindable(True)> _
    Public Overridable ReadOnly Property ActiveFlag() As Boolean
        Get
            ' ActiveFlag has no setter in this class. CBool turns Nothing into False, so an unset
            ' flag reads as inactive.
            Return CBool(Me.Getter("ActiveFlag"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CStr(Me.Getter("AddedBy"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            Return CDate(Me.Getter("AddedOn"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property AssociatesFlag() As Boolean
        Get
            Return CBool(Me.Getter("AssociatesFlag"))
        End Get
        Set(value As Boolean)
            Me.Setter("AssociatesFlag", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CStr(Me.Getter("ChangedBy"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return CDate(Me.Getter("ChangedOn"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CLng(Me.Getter("ConcurrencyId"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property EffectiveBeginDate() As DateTime
        Get
            Return CDate(Me.Getter("EffectiveBeginDate"))
        End Get
        Set(value As DateTime)
            ' The date is passed straight to Setter. Its order against EffectiveEndDate is not
            ' checked in this class.
            Me.Setter("EffectiveBeginDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property EffectiveEndDate() As DateTime
        Get
            Return CDate(Me.Getter("EffectiveEndDate"))
        End Get
        Set(value As DateTime)
            Me.Setter("EffectiveEndDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MemberPriceAllocatedToSubscriptionBenifit() As Decimal
        Get
            ' CDec maps Nothing to 0, so an unset allocated price reads as zero.
            Return CDec(Me.Getter("MemberPriceAllocatedToSubscriptionBenifit"))
        End Get
        Set(value As Decimal)
            Me.Setter("MemberPriceAllocatedToSubscriptionBenifit", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MembershipRateSubscriptionID() As Long
        Get
            ' This property ends in upper-case ID, unlike the other ids. The Getter key, the
            ' Setter key and the entry in PropertyDescriptors all use this exact spelling.
            Return CLng(Me.Getter("MembershipRateSubscriptionID"))
        End Get
        Set(value As Long)
            Me.Setter("MembershipRateSubscriptionID", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ProductId() As Long
        Get
            ' ProductId and SubProductId are separate Long fields. CLng returns 0 for Nothing, so
            ' an unset id reads as 0.
            Return CLng(Me.Getter("ProductId"))
        End Get
        Set(value As Long)
            Me.Setter("ProductId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RateCode() As String
        Get
            Return CStr(Me.Getter("RateCode"))
        End Get
        Set(value As String)
            Me.Setter("RateCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RateStructure() As String
        Get
            Return CStr(Me.Getter("RateStructure"))
        End Get
        Set(value As String)
            Me.Setter("RateStructure", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ShipViaCode() As String
        Get
            Return CStr(Me.Getter("ShipViaCode"))
        End Get
        Set(value As String)
            Me.Setter("ShipViaCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property SubProductId() As Long
        Get
            Return CLng(Me.Getter("SubProductId"))
        End Get
        Set(value As Long)
            Me.Setter("SubProductId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property SubRateCode() As String
        Get
            Return CStr(Me.Getter("SubRateCode"))
        End Get
        Set(value As String)
            Me.Setter("SubRateCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property SubRateStructure() As String
        Get
            Return CStr(Me.Getter("SubRateStructure"))
        End Get
        Set(value As String)
            Me.Setter("SubRateStructure", value)
        End Set
    End Property

#End Region

#Region " PropertyDescriptors "
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim c As PropertyDescriptorCollection
        ' The names here set the order of the returned descriptors. For example,
        ' EffectiveBeginDate at 7 comes before EffectiveEndDate at 8, keeping the list
        ' alphabetical.
        Dim f(18) As String
        Dim o(0) As System.Attribute
        f(0) = "ActiveFlag"
        f(1) = "AddedBy"
        f(2) = "AddedOn"
        f(3) = "AssociatesFlag"
        f(4) = "ChangedBy"
        f(5) = "ChangedOn"
        f(6) = "ConcurrencyId"
        f(7) = "EffectiveBeginDate"
        f(8) = "EffectiveEndDate"
        ' This entry must keep the property's exact spelling,
        ' MemberPriceAllocatedToSubscriptionBenifit, so that Sort can match it by name.
        f(9) = "MemberPriceAllocatedToSubscriptionBenifit"
        f(10) = "MembershipRateSubscriptionID"
        f(11) = "ProductId"
        f(12) = "RateCode"
        f(13) = "RateStructure"
        f(14) = "ShipViaCode"
        f(15) = "SubProductId"
        f(16) = "SubRateCode"
        f(17) = "SubRateStructure"
        o(0) = New BindableAttribute(True)
        ' Passes Bindable(True) as the filter, which matches the attribute on each property above,
        ' and reads descriptors from the type GetAPITypeForInterface returns for this class.
        c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MembershipRateSubscription)), o)
        ' Callers receive the descriptors ordered by the names in f, not in the type cache's own
        ' order.
        Return c.Sort(f)
    End Function
#End Region

End Class
End Namespace
