' Wraps one premium attached to a fundraising appeal as a bindable business object. Each property
' reads or writes a base-class field by string key. The constructors and serialization hooks do
' nothing beyond forwarding to the base, with the hooks logging first. PropertyDescriptors returns
' the Bindable properties ordered by its own name list, so that list and the declared keys must
' change together.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace FundRaisingInfo
''' <summary>
''' Fundraising Appeal Premium
''' </summary>
<Serializable, _
Description("Fundraising Appeal Premium")> _
Public Class FundRaisingAppealPremium
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' A single class-wide logger serves all instances and receives each object's BusinessContext
    ''' with every entry.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region " ObjectInfo properties "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Uses the signature .NET serialization calls when rebuilding the object; the base restores
    ''' every field.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(FundRaisingAppealPremiums)
        End Get
    End Property


    ''' <summary>
    ''' Only logging is added around the base call, both here and in the deserialization hook below,
    ''' because this class holds no transient state.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub

#End Region

#Region " BusinessObject properties "

    ''' <summary>
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId lack setters, so this class exposes
    ''' them for reading only.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return Getter("AddedBy")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            Return Getter("AddedOn")
        End Get
    End Property

    ''' <summary>
    ''' Sorted case-insensitively, AddToOrderFlag follows AddedBy and AddedOn ("added" before
    ''' "addto"), which is why it sits at index 2 in keep.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property AddToOrderFlag() As Boolean
        Get
            Return Getter("AddToOrderFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("AddToOrderFlag", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Appeal() As String
        Get
            Return Getter("Appeal")
        End Get
        Set(ByVal value As String)
            Setter("Appeal", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return Getter("ChangedBy")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return Getter("ChangedOn")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Int64
        Get
            Return Getter("ConcurrencyId")
        End Get
    End Property

    ''' <summary>
    ''' FairMarketValue and QualifyingAmount are independent Decimals, and neither is compared with
    ''' the other or range-checked before Setter.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property FairMarketValue() As Decimal
        Get
            Return Getter("FairMarketValue")
        End Get
        Set(ByVal value As Decimal)
            Setter("FairMarketValue", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return Getter("OrganizationId")
        End Get
        Set(ByVal value As String)
            Setter("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return Getter("OrganizationUnitId")
        End Get
        Set(ByVal value As String)
            Setter("OrganizationUnitId", value)
        End Set
    End Property

    ''' <summary>
    ''' ProductId is an Int64 key into product data; nothing here verifies that it refers to an
    ''' existing product.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ProductId() As Int64
        Get
            Return Getter("ProductId")
        End Get
        Set(ByVal value As Int64)
            Setter("ProductId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property QualifyingAmount() As Decimal
        Get
            Return Getter("QualifyingAmount")
        End Get
        Set(ByVal value As Decimal)
            Setter("QualifyingAmount", value)
        End Set
    End Property

    ''' <summary>
    ''' Quantity is an Int64 with no lower bound, so zero or negative counts are stored as given.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property Quantity() As Int64
        Get
            Return Getter("Quantity")
        End Get
        Set(ByVal value As Int64)
            Setter("Quantity", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RateCode() As String
        Get
            Return Getter("RateCode")
        End Get
        Set(ByVal value As String)
            Setter("RateCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RateStructure() As String
        Get
            Return Getter("RateStructure")
        End Get
        Set(ByVal value As String)
            Setter("RateStructure", value)
        End Set
    End Property
#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns the Bindable(True) property descriptors for this class, in the order set by keep.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim keep(15) As String
        Dim attribs(0) As Attribute
        keep(0) = "AddedBy"
        keep(1) = "AddedOn"
        keep(2) = "AddToOrderFlag"
        keep(3) = "Appeal"
        keep(4) = "ChangedBy"
        keep(5) = "ChangedOn"
        keep(6) = "ConcurrencyId"
        keep(7) = "FairMarketValue"
        keep(8) = "OrganizationId"
        keep(9) = "OrganizationUnitId"
        keep(10) = "ProductId"
        keep(11) = "QualifyingAmount"
        keep(12) = "Quantity"
        keep(13) = "RateCode"
        keep(14) = "RateStructure"
        attribs(0) = New BindableAttribute(True)
        ' The descriptors are taken for the type App maps FundRaisingAppealPremium to, filtered by
        ' attribs, and reordered by keep before they are returned.
        Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingAppealPremium)), attribs).Sort(keep)
    End Function
#End Region

End Class

End Namespace
