' Exposes one row of a membership product view as a read-only bindable business object. Each
' property pulls a named field through the inherited Getter and converts it with CStr, CDate or
' CDec. No property calls Setter, so this class offers no way to change a field. Most values come
' back as strings, including quantities, percentages and ids. The constructors forward to
' BusinessObject, and ContainerType names MembershipProductViewList as the owning collection.
' PropertyDescriptors returns the Bindable properties in the alphabetical order listed in its name
' array.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Common.Core

Namespace MembershipInfo

<Serializable()> _
<System.ComponentModel.Description("Membership Product View")> _
Public Class MembershipProductView
    Inherits BusinessObject

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ' default constructors 
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(Container As BusinessObjectCollection)
        ' Passes Nothing as the row, so the object is tied to a container without a backing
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
        ' Runs when the object is rebuilt from serialized data. The base reads from info, and this
        ' class declares no instance fields of its own to restore.
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Reports MembershipProductViewList as the collection type that holds these view
            ' objects.
            Return GetType(MembershipProductViewList)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logs, then hands the work to the base, so no view-specific transient values are added.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        ' Matches the serialization hook: it logs, then lets the base restore whatever transient
        ' state it saved.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

#Region " Declarations "
    <Bindable(True)> _
    Public Overridable ReadOnly Property AvailableDate() As DateTime
        Get
            ' Getter returns an object, and CDate maps Nothing to the default DateTime, so an
            ' empty AvailableDate reads as the minimum date.
            Return CDate(Me.Getter("AvailableDate"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AvailableToOrdersFlag() As String
        Get
            Return CStr(Me.Getter("AvailableToOrdersFlag"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property CumSoldQuantity() As String
        Get
            ' CumSoldQuantity is returned as text, so callers must parse it before doing
            ' arithmetic. CStr keeps a Nothing value as Nothing.
            Return CStr(Me.Getter("CumSoldQuantity"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property DefaultEndMask() As String
        Get
            Return CStr(Me.Getter("DefaultEndMask"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property Description() As String
        Get
            Return CStr(Me.Getter("Description"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property DescriptionTextId() As String
        Get
            Return CStr(Me.Getter("DescriptionTextId"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ExpirationDate() As DateTime
        Get
            Return CDate(Me.Getter("ExpirationDate"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property LastSoldDate() As DateTime
        Get
            Return CDate(Me.Getter("LastSoldDate"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property Level1() As String
        Get
            Return CStr(Me.Getter("Level1"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property Level2() As String
        Get
            Return CStr(Me.Getter("Level2"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property Level3() As String
        Get
            Return CStr(Me.Getter("Level3"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property LongName() As String
        Get
            Return CStr(Me.Getter("LongName"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property MasterProductFlag() As String
        Get
            Return CStr(Me.Getter("MasterProductFlag"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property MemberGroup() As String
        Get
            Return CStr(Me.Getter("MemberGroup"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property OrganizationId() As String
        Get
            ' OrganizationId is exposed as a String, the same as the other id-like fields in this
            ' view.
            Return CStr(Me.Getter("OrganizationId"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property OrganizationUnitId() As String
        Get
            Return CStr(Me.Getter("OrganizationUnitId"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property PackageDiscountPercent() As String
        Get
            ' PackageDiscountPercent comes back as text. A value such as "10" has to be converted
            ' before use in a calculation.
            Return CStr(Me.Getter("PackageDiscountPercent"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ParentProduct() As String
        Get
            Return CStr(Me.Getter("ParentProduct"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property PricingMethodCode() As String
        Get
            Return CStr(Me.Getter("PricingMethodCode"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductClassCode() As String
        Get
            Return CStr(Me.Getter("ProductClassCode"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductCode() As String
        Get
            Return CStr(Me.Getter("ProductCode"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductId() As String
        Get
            ' ProductId is a String here, while MembershipProductPostalLink and
            ' MembershipRateSubscription expose ProductId as Long. Matching records across these
            ' types needs a conversion.
            Return CStr(Me.Getter("ProductId"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductStatusCode() As String
        Get
            Return CStr(Me.Getter("ProductStatusCode"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductStatusDate() As DateTime
        Get
            ' Like the other dates in this view, an unset status date reads as the default
            ' DateTime because CDate maps Nothing to it.
            Return CDate(Me.Getter("ProductStatusDate"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductTypeCode() As String
        Get
            Return CStr(Me.Getter("ProductTypeCode"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductUrl() As String
        Get
            Return CStr(Me.Getter("ProductUrl"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property QuantityPerUnit() As Decimal
        Get
            ' QuantityPerUnit is the only Decimal in this view. CDec maps Nothing to 0, so a
            ' missing quantity reads as zero rather than raising an error.
            Return CDec(Me.Getter("QuantityPerUnit"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property RecalculateRenewalFlag() As String
        Get
            ' The flag fields are plain strings, not Booleans, so callers compare their text value
            ' directly.
            Return CStr(Me.Getter("RecalculateRenewalFlag"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property RenewableFlag() As String
        Get
            Return CStr(Me.Getter("RenewableFlag"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property RenewalAllComponentsFlag() As String
        Get
            Return CStr(Me.Getter("RenewalAllComponentsFlag"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ReturnableFlag() As String
        Get
            Return CStr(Me.Getter("ReturnableFlag"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ShortName() As String
        Get
            Return CStr(Me.Getter("ShortName"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property StandingOrderBackissFlag() As String
        Get
            ' The getter key must match the property name exactly, because the same string appears
            ' in the descriptor order list below.
            Return CStr(Me.Getter("StandingOrderBackissFlag"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property SubgroupMasterCustomer() As String
        Get
            Return CStr(Me.Getter("SubgroupMasterCustomer"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property SubgroupSubCustomer() As String
        Get
            Return CStr(Me.Getter("SubgroupSubCustomer"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property Subsystem() As String
        Get
            Return CStr(Me.Getter("Subsystem"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property UnitOfMeasureCode() As String
        Get
            Return CStr(Me.Getter("UnitOfMeasureCode"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property YtdSoldQuantity() As String
        Get
            ' YtdSoldQuantity, like CumSoldQuantity, is text and needs parsing before any numeric
            ' use.
            Return CStr(Me.Getter("YtdSoldQuantity"))
        End Get
    End Property

#End Region

#Region " PropertyDescriptors "
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim c As PropertyDescriptorCollection
        ' The names here set the order of the returned descriptors. They follow the declaration
        ' order, which is already alphabetical, from AvailableDate at 0 to YtdSoldQuantity at 37.
        Dim f(38) As String
        Dim o(0) As System.Attribute
        f(0) = "AvailableDate"
        f(1) = "AvailableToOrdersFlag"
        f(2) = "CumSoldQuantity"
        f(3) = "DefaultEndMask"
        f(4) = "Description"
        f(5) = "DescriptionTextId"
        f(6) = "ExpirationDate"
        f(7) = "LastSoldDate"
        f(8) = "Level1"
        f(9) = "Level2"
        f(10) = "Level3"
        f(11) = "LongName"
        f(12) = "MasterProductFlag"
        f(13) = "MemberGroup"
        f(14) = "OrganizationId"
        f(15) = "OrganizationUnitId"
        f(16) = "PackageDiscountPercent"
        f(17) = "ParentProduct"
        f(18) = "PricingMethodCode"
        f(19) = "ProductClassCode"
        f(20) = "ProductCode"
        ' This entry refers to the String ProductId of this view, matched by name alone.
        f(21) = "ProductId"
        f(22) = "ProductStatusCode"
        f(23) = "ProductStatusDate"
        f(24) = "ProductTypeCode"
        f(25) = "ProductUrl"
        f(26) = "QuantityPerUnit"
        f(27) = "RecalculateRenewalFlag"
        f(28) = "RenewableFlag"
        f(29) = "RenewalAllComponentsFlag"
        f(30) = "ReturnableFlag"
        f(31) = "ShortName"
        f(32) = "StandingOrderBackissFlag"
        f(33) = "SubgroupMasterCustomer"
        f(34) = "SubgroupSubCustomer"
        f(35) = "Subsystem"
        f(36) = "UnitOfMeasureCode"
        f(37) = "YtdSoldQuantity"
        o(0) = New BindableAttribute(True)
        ' Reads the properties carrying Bindable(True), which every property in Declarations has,
        ' from the type GetAPITypeForInterface returns for this class.
        c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MembershipProductView)), o)
        ' The caller receives the descriptors ordered by the names in f, not in the order the type
        ' cache returned them.
        Return c.Sort(f)
    End Function
#End Region

End Class
End Namespace
