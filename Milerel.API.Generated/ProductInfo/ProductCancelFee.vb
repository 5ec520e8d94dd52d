' Represents a product cancellation fee as a BusinessObject: amount and percentage, effective
' dates, rate and currency codes and a schedule reference, each stored by field name through the
' base Getter and Setter. OrganizationId and Subsystem instead sit in plain fields, so the two
' serialization overrides store them in TransientPropertyList and read them back from it, and the
' keys on both sides must match. PropertyDescriptors exposes the Bindable properties of the mapped
' API type in a fixed order for data binding.
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Windows.Markup

Imports Milerel
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Shared
Imports Milerel.Helpers.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace ProductInfo


<System.Serializable, _
 ComponentModel.DescriptionAttribute("Product Cancel Fee")> _
Public Class ProductCancelFee
    Inherits BusinessObject

    ''' <summary>
    ''' Both fields start as String.Empty and, unlike ProductAccount's Subsystem, can be set through
    ''' public properties.
    ''' </summary>
    Friend _OrganizationId As String = String.Empty
    Friend _Subsystem As String = String.Empty

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(ProductCancelFees)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        ' The base writes its own entries first; the two keys below are added after them.
        MyBase.AddTransientPropertiesForSerialization()

        ' Checking the key first means a repeat call overwrites the stored value instead of
        ' calling Add on a key that already exists.
        If TransientPropertyList.ContainsKey("OrganizationId") Then

           TransientPropertyList("OrganizationId") = OrganizationId

        Else

            ' Key absent, so Add creates the entry with the current property value.
            TransientPropertyList.Add("OrganizationId", OrganizationId)

        End If
        ' Same update-or-add pattern for Subsystem; both keys must be spelled exactly as they are
        ' read back in DeserializeTransientProperties.
        If TransientPropertyList.ContainsKey("Subsystem") Then

           TransientPropertyList("Subsystem") = Subsystem

        Else

            TransientPropertyList.Add("Subsystem", Subsystem)

        End If

    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        ' Base restoration runs before these two keys are read, mirroring the add side.
        MyBase.DeserializeTransientProperties()

        ' Values go through the Overridable properties, so a subclass that overrides
        ' OrganizationId or Subsystem sees the restored value; CType leaves Nothing as Nothing for
        ' a String.
        OrganizationId = CType(TransientPropertyList("OrganizationId"), String)
        Subsystem = CType(TransientPropertyList("Subsystem"), String)
    End Sub

#Region "Business Properties and Methods"

    ''' <summary>
    ''' Backed by a field rather than Getter, which is why the serialization overrides copy it
    ''' explicitly.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return _OrganizationId
        End Get
        Set(value As String)
            _OrganizationId = value
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Subsystem() As String
        Get
            Return _Subsystem
        End Get
        Set(value As String)
            _Subsystem = value
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Getter("AddedBy"),String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            Return CType(Getter("AddedOn"),Date)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property CancelAmount() As Decimal
        Get
            ' CancelAmount and CancelPct are independent Decimal fields; the accessors neither
            ' derive one from the other nor limit their range, and an unset value reads as 0.
            Return CType(Getter("CancelAmount"),Decimal)
        End Get
        Set(value As Decimal)
            Setter("CancelAmount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CancelPct() As Decimal
        Get
            Return CType(Getter("CancelPct"),Decimal)
        End Get
        Set(value As Decimal)
            Setter("CancelPct", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"),String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CType(Getter("ChangedOn"),Date)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Getter("ConcurrencyId"),Long)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property EffectiveBeginDate() As Date
        Get
            Return CType(Getter("EffectiveBeginDate"),Date)
        End Get
        Set(value As Date)
            Setter("EffectiveBeginDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property EffectiveEndDate() As Date
        Get
            Return CType(Getter("EffectiveEndDate"),Date)
        End Get
        Set(value As Date)
            Setter("EffectiveEndDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ProductId() As Long
        Get
            Return CType(Getter("ProductId"),Long)
        End Get
        Set(value As Long)
            Setter("ProductId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ScheduleId() As String
        Get
            Return CType(Getter("ScheduleId"),String)
        End Get
        Set(value As String)
            Setter("ScheduleId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property UseScheduleIDFlag() As Boolean
        Get
            ' The accessors enforce no link between this flag and whether ScheduleId holds a
            ' value.
            Return CType(Getter("UseScheduleIDFlag"),Boolean)
        End Get
        Set(value As Boolean)
            Setter("UseScheduleIDFlag", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CurrencyCode() As String
        Get
            ' Currency, rate code and rate structure are plain text fields, stored and returned
            ' without conversion.
            Return CType(Getter("CurrencyCode"),String)
        End Get
        Set(value As String)
            Setter("CurrencyCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RateCode() As String
        Get
            Return CType(Getter("RateCode"),String)
        End Get
        Set(value As String)
            Setter("RateCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RateStructure() As String
        Get
            Return CType(Getter("RateStructure"),String)
        End Get
        Set(value As String)
            Setter("RateStructure", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductInfo() As Product
        Get
            ' The related objects below come back from Getter without CType and rely on implicit
            ' conversion, so a mismatched type fails only at run time.
            Return Getter("ProductInfo")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductRateCodeInfo() As ProductRateCode
        Get
            Return Getter("ProductRateCodeInfo")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ScheduleInfo() As ProductCancelFeeSchedule
        Get
            Return Getter("ScheduleInfo")
        End Get
    End Property

    ''' <summary>
    ''' Returns a collection of PropertyDescriptors as defined with the BindableAttribute set to True.
    ''' </summary>
    ''' <returns>PropertyDescriptorCollection</returns>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

        ' Fifteen names in alphabetical order fill slots 0 to 14; OrganizationId, Subsystem and
        ' the three related-object properties are absent, so they come after these.
        Dim orderedPropertyNames(15) As String

        orderedPropertyNames(0) = "AddedBy"
        orderedPropertyNames(1) = "AddedOn"
        orderedPropertyNames(2) = "CancelAmount"
        orderedPropertyNames(3) = "CancelPct"
        orderedPropertyNames(4) = "ChangedBy"
        orderedPropertyNames(5) = "ChangedOn"
        orderedPropertyNames(6) = "ConcurrencyId"
        orderedPropertyNames(7) = "CurrencyCode"
        orderedPropertyNames(8) = "EffectiveBeginDate"
        orderedPropertyNames(9) = "EffectiveEndDate"
        orderedPropertyNames(10) = "ProductId"
        orderedPropertyNames(11) = "RateCode"
        orderedPropertyNames(12) = "RateStructure"
        orderedPropertyNames(13) = "ScheduleId"
        orderedPropertyNames(14) = "UseScheduleIDFlag"

        ' Get the properties based on the type of the interface and filter based on having a Bindable(True) attribute.
        '
        Dim filterAttributes(0) As Attribute
        filterAttributes(0) = New BindableAttribute(True)
        ' Properties are read from the API type App maps for ProductCancelFee, filtered to
        ' Bindable(True), then reordered by the list above.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductCancelFee)), filterAttributes).Sort(orderedPropertyNames)

    End Function

#End Region

End Class

End Namespace
