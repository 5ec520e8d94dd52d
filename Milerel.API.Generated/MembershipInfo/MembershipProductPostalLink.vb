' Wraps one membership product postal link record as a bindable business object. Its typed
' properties read and write named fields through the inherited Getter and Setter. The audit fields
' and ConcurrencyId are read-only, while the link id, product id, postal code bounds, country and
' state can be assigned. Each constructor passes its arguments straight to BusinessObject.
' PropertyDescriptors gives data-binding callers the Bindable properties in a fixed name order.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Common.Core

Namespace MembershipInfo

<Serializable()> _
<Description("Membership Product Postal Link")> _
Public Class MembershipProductPostalLink
    Inherits BusinessObject

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ' default constructors 
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(Container As BusinessObjectCollection)
        ' Passes Nothing as the row, so this is the container-only form of the two-argument base
        ' constructor.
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
            ' Reports MembershipProductPostalLinks as the collection type for this object,
            ' replacing whatever the base would report.
            Return GetType(MembershipProductPostalLinks)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logs at debug level and then defers entirely to the base, so this type adds no transient
        ' state of its own.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

#Region " Declarations "
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            ' CStr leaves Nothing as Nothing, so a missing value reads as Nothing rather than an
            ' empty string.
            Return CStr(Me.Getter("AddedBy"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            ' CDate turns Nothing into the default DateTime, so an unset AddedOn reads as the
            ' minimum date instead of raising an error.
            Return CDate(Me.Getter("AddedOn"))
        End Get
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
    Public Overridable Property MembershipProductPostalLinkId() As Long
        Get
            Return CLng(Me.Getter("MembershipProductPostalLinkId"))
        End Get
        Set(value As Long)
            Me.Setter("MembershipProductPostalLinkId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property PostalCodeFrom() As String
        Get
            Return CStr(Me.Getter("PostalCodeFrom"))
        End Get
        Set(value As String)
            Me.Setter("PostalCodeFrom", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property PostalCodeTo() As String
        Get
            Return CStr(Me.Getter("PostalCodeTo"))
        End Get
        Set(value As String)
            Me.Setter("PostalCodeTo", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ProductId() As Long
        Get
            Return CLng(Me.Getter("ProductId"))
        End Get
        Set(value As Long)
            Me.Setter("ProductId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CountryCode() As String
        Get
            Return CStr(Me.Getter("CountryCode"))
        End Get
        Set(value As String)
            Me.Setter("CountryCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property State() As String
        Get
            Return CStr(Me.Getter("State"))
        End Get
        Set(value As String)
            Me.Setter("State", value)
        End Set
    End Property

#End Region

#Region " PropertyDescriptors "
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim c As PropertyDescriptorCollection
        ' The names listed here fix the order of the returned descriptors. Each string must equal
        ' a property name, so renaming a property means changing its entry here too.
        Dim f(11) As String
        Dim o(0) As System.Attribute
        f(0) = "AddedBy"
        f(1) = "AddedOn"
        f(2) = "ChangedBy"
        f(3) = "ChangedOn"
        f(4) = "ConcurrencyId"
        ' CountryCode is declared after ProductId but sits at index 5, keeping the list
        ' alphabetical: it comes before MembershipProductPostalLinkId at index 6.
        f(5) = "CountryCode"
        f(6) = "MembershipProductPostalLinkId"
        f(7) = "PostalCodeFrom"
        f(8) = "PostalCodeTo"
        f(9) = "ProductId"
        f(10) = "State"
        o(0) = New BindableAttribute(True)
        ' Passes Bindable(True) as the attribute filter, which matches the attribute on each
        ' property in Declarations. Descriptors are taken from the type that
        ' GetAPITypeForInterface returns for this class.
        c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MembershipProductPostalLink)), o)
        Return c.Sort(f)
    End Function
#End Region

End Class
End Namespace
