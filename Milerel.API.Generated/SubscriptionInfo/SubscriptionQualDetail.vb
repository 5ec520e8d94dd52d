Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.Logging
Imports Milerel.API.Generated.SubscriptionInfo


Namespace SubscriptionInfo

''' <summary>
''' SubscriptionQualDetail GENERATED class
''' </summary>
<Serializable()> _
<Description("Subscription Qual Detail")> _
Public Class SubscriptionQualDetail
    Inherits Milerel.API.Core.BusinessObject

    'BUSINESS CODE SUBSCRIPTIONQUALDETAIL
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
        'BUSINESS CODE SUBSCRIPTIONQUALDETAIL CONSTRUCTOR
    End Sub

    ''' <summary>
    ''' Constructor that overloads by requiring only Container
    ''' </summary>
    ''' <param name="Container"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        ' Passes Nothing for the row argument. The two-argument overload is the one that hands
        ' over an existing DataRow.
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Constructor that overloads by exposing DataRow
    ''' </summary>
    ''' <param name="Container"></param>
    ''' <param name="Row"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
        'BUSINESS CODE SUBSCRIPTIONQUALDETAIL CONSTRUCTOR ROW
    End Sub


    ''' <summary>
    ''' Constructor that overloads by exposing DataRow given Schema
    ''' </summary>
    ''' <param name="Schema"></param>
    ''' <remarks> This constructor MUST exist in each object that is in BO layer. Casting of BO's takes places in BO layer where this constructor is used.
    ''' Implemented also in the Collection constructors </remarks>
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    'Deserialization (Note that these must always be present even if they do nothing.)
    ''' <summary>
    ''' Deserialization Constructor
    ''' </summary>
    ''' <param name="info"></param>
    ''' <param name="context"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Constructors are not inherited, so this (SerializationInfo, StreamingContext) overload
        ' must be declared here for a SubscriptionQualDetail to deserialize.
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' gets the system type of the collection object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            ' Must stay paired with the plural SubscriptionQualDetails collection class.
            Return GetType(SubscriptionQualDetails)
        End Get
    End Property


    ''' <summary>
    ''' Hydration of DB provided Transients occurs here
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Only a Debug trace is added. The base call does all the work and must remain.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()


    End Sub
    ''' <summary>
    ''' SerializedTransients need to be put back into the properties collection (minus the prefix)
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' gets the AddedBy property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy As String
        Get
            ' The key string must match the Setter key and the entry in PropertyDescriptors. If
            ' Getter yields Nothing, CStr returns Nothing; if it yields DBNull, CStr throws
            ' InvalidCastException.
            Return CStr(Getter("AddedBy"))
        End Get
    End Property

    ''' <summary>
    ''' gets the AddedOn property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn As Date
        Get
            ' If Getter yields Nothing, CDate returns the zero Date (#1/1/0001#) rather than
            ' failing.
            Return CDate(Getter("AddedOn"))
        End Get
    End Property

    ''' <summary>
    ''' gets the ChangedBy property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy As String
        Get
            Return CStr(Getter("ChangedBy"))
        End Get
    End Property

    ''' <summary>
    ''' gets the ChangedOn property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn As Date
        Get
            Return CDate(Getter("ChangedOn"))
        End Get
    End Property

    ''' <summary>
    ''' gets the ConcurrencyId property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
            ' Read-only, with no setter. If Getter yields Nothing, CLng returns 0.
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property

    ''' <summary>
    ''' gets/sets the MasterCustomerId property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property MasterCustomerId As String
        Get
            Return CStr(Getter("MasterCustomerId"))
        End Get
        Set(ByVal Value As String)
            Setter("MasterCustomerId", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the ProductId property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property ProductId As Long
        Get
            Return CLng(Getter("ProductId"))
        End Get
        Set(ByVal Value As Long)
            Setter("ProductId", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the QualificationBatch property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property QualificationBatch As String
        Get
            Return CStr(Getter("QualificationBatch"))
        End Get
        Set(ByVal Value As String)
            Setter("QualificationBatch", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the QualificationDate property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property QualificationDate As Date
        Get
            ' An unset QualificationDate reads as #1/1/0001#. Compare against that value, not
            ' Nothing, to detect a missing date.
            Return CDate(Getter("QualificationDate"))
        End Get
        Set(ByVal Value As Date)
            Setter("QualificationDate", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the SubCustomerId property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property SubCustomerId As Integer
        Get
            ' If Getter yields Nothing, CInt returns 0. A stored value beyond Integer range throws
            ' OverflowException.
            Return CInt(Getter("SubCustomerId"))
        End Get
        Set(ByVal Value As Integer)
            Setter("SubCustomerId", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the QualificationSection property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property QualificationSection As String
        Get
            Return CStr(Getter("QualificationSection"))
        End Get
        Set(ByVal Value As String)
            Setter("QualificationSection", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the QualificationSectionCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property QualificationSectionCode As String
        Get
            Return CStr(Getter("QualificationSectionCode"))
        End Get
        Set(ByVal Value As String)
            Setter("QualificationSectionCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the QualificationSectionSubCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property QualificationSectionSubCode As String
        Get
            Return CStr(Getter("QualificationSectionSubCode"))
        End Get
        Set(ByVal Value As String)
            Setter("QualificationSectionSubCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets the bindable property descriptors of SubscriptionQualDetail, sorted by name
    ''' </summary>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' The names are alphabetical, not in declaration order. SubCustomerId is declared before
        ' the three QualificationSection properties but comes last, at index 12. New names go in
        ' at their alphabetical position, and the later indices shift up.
        Dim names(13) As String
        names(0) = "AddedBy"
        names(1) = "AddedOn"
        names(2) = "ChangedBy"
        names(3) = "ChangedOn"
        names(4) = "ConcurrencyId"
        names(5) = "MasterCustomerId"
        names(6) = "ProductId"
        names(7) = "QualificationBatch"
        names(8) = "QualificationDate"
        names(9) = "QualificationSection"
        names(10) = "QualificationSectionCode"
        names(11) = "QualificationSectionSubCode"
        names(12) = "SubCustomerId"
        ' Only properties carrying Bindable(True) match this attribute filter.
        Dim myAttributes As Attribute() = New Attribute() {New BindableAttribute(True)}
        Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(SubscriptionQualDetail)), myAttributes).Sort(names)
    End Function


End Class
End Namespace
