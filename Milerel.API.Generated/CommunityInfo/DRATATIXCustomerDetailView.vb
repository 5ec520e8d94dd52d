Imports System.ComponentModel
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Contract
Imports Milerel.Common.Core

Namespace CommunityInfo

'--- Begin Class Code --- v2
<Serializable()>
<Description("Customer Detail View")>
Public Class DRATATIXCustomerDetailView
    Inherits BusinessObject
    ''' <summary>
    ''' One logger shared by every instance, created once when the type is initialised.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Same as the two-argument form, with Nothing as the row: the item has a container but no
        ' data row.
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


    ''' <summary>
    ''' Deserialization constructor. The runtime looks for this signature when it rebuilds an
    ''' ISerializable object, so keep it even though it only forwards to the base.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Keep this in step with the collection class that holds these records.
            Return GetType(DRATATIXCustomerDetailViewList)
        End Get
    End Property


    'Add any code that should execute when serialization occurs
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logs first, then hands over to the base so its transient-property handling still runs.
        ' Dropping the MyBase call would skip that work.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    'Add any code that should execute when serialization occurs
    Protected Overrides Sub DeserializeTransientProperties()
        ' Same order on the way back: log, then let the base restore its transient properties.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub


#Region "Type Safe Wrappers for Properties"


    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property LastFirstName() As String
        Get
            Return CType(Getter("LastFirstName"), String)
        End Get


        Set(ByVal value As String)
            ' Setter stores the value under the same name the getter reads. The two strings must
            ' match, or a written value will not read back.
            Setter("LastFirstName", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property MasterCustomerId() As String
        Get
            Return CType(Getter("MasterCustomerId"), String)
        End Get


        Set(ByVal value As String)
            Setter("MasterCustomerId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property SubCustomerId() As Integer
        Get
            ' CType turns Nothing into 0 for Integer. If Getter hands back DBNull for an empty
            ' field, the cast throws InvalidCastException instead.
            Return CType(Getter("SubCustomerId"), Integer)
        End Get


        Set(ByVal value As Integer)
            Setter("SubCustomerId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property BirthDate() As DateTime
        Get
            ' A Nothing from Getter becomes DateTime.MinValue here, so a missing birth date cannot
            ' be told apart from that value.
            Return CType(Getter("BirthDate"), DateTime)
        End Get


        Set(ByVal value As DateTime)
            Setter("BirthDate", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property AgeInYearMonth() As String
        Get
            Return CType(Getter("AgeInYearMonth"), String)
        End Get


        Set(ByVal value As String)
            Setter("AgeInYearMonth", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property SearchPhoneAddress() As String
        Get
            Return CType(Getter("SearchPhoneAddress"), String)
        End Get


        Set(ByVal value As String)
            Setter("SearchPhoneAddress", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property City() As String
        Get
            Return CType(Getter("City"), String)
        End Get


        Set(ByVal value As String)
            Setter("City", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property State() As String
        Get
            Return CType(Getter("State"), String)
        End Get


        Set(ByVal value As String)
            Setter("State", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property PostalCode() As String
        Get
            Return CType(Getter("PostalCode"), String)
        End Get


        Set(ByVal value As String)
            Setter("PostalCode", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property CountryCode() As String
        Get
            Return CType(Getter("CountryCode"), String)
        End Get


        Set(ByVal value As String)
            Setter("CountryCode", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property CustomerAddressId() As Long
        Get
            Return CType(Getter("CustomerAddressId"), Long)
        End Get


        Set(ByVal value As Long)
            Setter("CustomerAddressId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property RecordType() As String
        Get
            Return CType(Getter("RecordType"), String)
        End Get


        Set(ByVal value As String)
            Setter("RecordType", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property PrioritySeq() As Decimal
        Get
            ' PrioritySeq is Decimal, so a Nothing reads as 0 and a DBNull makes the cast throw.
            Return CType(Getter("PrioritySeq"), Decimal)
        End Get


        Set(ByVal value As Decimal)
            Setter("PrioritySeq", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property SearchName() As String
        Get
            Return CType(Getter("SearchName"), String)
        End Get


        Set(ByVal value As String)
            Setter("SearchName", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property FormattedAddress() As String
        Get
            Return CType(Getter("FormattedAddress"), String)
        End Get


        Set(ByVal value As String)
            Setter("FormattedAddress", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property PrimaryFax() As String
        Get
            Return CType(Getter("PrimaryFax"), String)
        End Get


        Set(ByVal value As String)
            Setter("PrimaryFax", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property PrimaryMobilePhone() As String
        Get
            Return CType(Getter("PrimaryMobilePhone"), String)
        End Get


        Set(ByVal value As String)
            Setter("PrimaryMobilePhone", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property LabelName() As String
        Get
            Return CType(Getter("LabelName"), String)
        End Get


        Set(ByVal value As String)
            Setter("LabelName", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property MiddleName() As String
        Get
            Return CType(Getter("MiddleName"), String)
        End Get


        Set(ByVal value As String)
            Setter("MiddleName", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property RelatedMasterCustomerId() As String
        Get
            Return CType(Getter("RelatedMasterCustomerId"), String)
        End Get


        Set(ByVal value As String)
            Setter("RelatedMasterCustomerId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property RelatedSubCustomerId() As Integer
        Get
            Return CType(Getter("RelatedSubCustomerId"), Integer)
        End Get


        Set(ByVal value As Integer)
            Setter("RelatedSubCustomerId", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property RelationshipType() As String
        Get
            Return CType(Getter("RelationshipType"), String)
        End Get


        Set(ByVal value As String)
            Setter("RelationshipType", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property GenderCode() As String
        Get
            Return CType(Getter("GenderCode"), String)
        End Get


        Set(ByVal value As String)
            Setter("GenderCode", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property CustomerClassCode() As String
        Get
            Return CType(Getter("CustomerClassCode"), String)
        End Get


        Set(ByVal value As String)
            Setter("CustomerClassCode", value)
        End Set
    End Property

    'Attach any processing that should occur in the property's getter
    <Bindable(True)>
    Public Overridable Property CustomerStatusCode() As String
        Get
            Return CType(Getter("CustomerStatusCode"), String)
        End Get


        Set(ByVal value As String)
            Setter("CustomerStatusCode", value)
        End Set
    End Property


#End Region

    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim pdc As PropertyDescriptorCollection
        ' VB array bounds give the upper index, so sortOrder(25) has 26 slots. The 25 names fill 0
        ' to 24 and slot 25 stays Nothing. Keep the bound and the entries in step when a property
        ' is added or removed.
        Dim sortOrder(25) As String
        Dim attr(0) As Attribute
        ' This list sets the display order, not the order of declaration. GenderCode,
        ' CustomerClassCode and CustomerStatusCode are declared last but shown at positions 4, 6
        ' and 7.
        sortOrder(0) = "LastFirstName"
        sortOrder(1) = "MasterCustomerId"
        sortOrder(2) = "SubCustomerId"
        sortOrder(3) = "BirthDate"
        sortOrder(4) = "GenderCode"
        sortOrder(5) = "AgeInYearMonth"
        sortOrder(6) = "CustomerClassCode"
        sortOrder(7) = "CustomerStatusCode"
        sortOrder(8) = "SearchPhoneAddress"
        sortOrder(9) = "City"
        sortOrder(10) = "State"
        sortOrder(11) = "PostalCode"
        sortOrder(12) = "CountryCode"
        sortOrder(13) = "CustomerAddressId"
        sortOrder(14) = "RecordType"
        sortOrder(15) = "PrioritySeq"
        sortOrder(16) = "SearchName"
        sortOrder(17) = "FormattedAddress"
        sortOrder(18) = "PrimaryFax"
        sortOrder(19) = "PrimaryMobilePhone"
        sortOrder(20) = "LabelName"
        sortOrder(21) = "MiddleName"
        sortOrder(22) = "RelatedMasterCustomerId"
        sortOrder(23) = "RelatedSubCustomerId"
        sortOrder(24) = "RelationshipType"
        attr(0) = New BindableAttribute(True)
        ' The attribute filter asks for Bindable(True), so a new wrapper without that attribute is
        ' not returned. The type is named outright because a Shared method has no instance to take
        ' it from.
        pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(DRATATIXCustomerDetailView)), attr)
        ' PropertyDescriptorCollection.Sort puts the named properties first, in this order. Any
        ' property the list leaves out follows them in the collection's default order.
        Return pdc.Sort(sortOrder)
    End Function

End Class
'--- End Class Code ---

End Namespace
