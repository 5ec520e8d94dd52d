Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.Logging
Imports Milerel.API.Generated.SubscriptionInfo
Imports Milerel.API.Generated.ProductInfo


Namespace SubscriptionInfo

''' <summary>
''' SubscriptionQualMaster GENERATED class
''' </summary>
<Serializable()> _
<Description("Subscription Qual Master")> _
Public Class SubscriptionQualMaster
    Inherits Milerel.API.Core.BusinessObject

    'BUSINESS CODE SUBSCRIPTIONQUALMASTER
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
        'BUSINESS CODE SUBSCRIPTIONQUALMASTER CONSTRUCTOR
    End Sub

    ''' <summary>
    ''' Constructor that overloads by requiring only Container
    ''' </summary>
    ''' <param name="Container"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        ' Passes Nothing for the row argument. Use the two-argument overload to attach an existing
        ' DataRow.
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Constructor that overloads by exposing DataRow
    ''' </summary>
    ''' <param name="Container"></param>
    ''' <param name="Row"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
        ' Container and Row go to the base unchecked. This class adds no validation.
        MyBase.New(Container, Row)
        'BUSINESS CODE SUBSCRIPTIONQUALMASTER CONSTRUCTOR ROW
    End Sub


    ''' <summary>
    ''' Constructor that overloads by exposing DataRow given Schema
    ''' </summary>
    ''' <param name="Schema"></param>
    ''' <remarks> This constructor MUST exist in each object that is in BO layer. Casting of BO's takes places in BO layer where this constructor is used.
    ''' Implemented also in the Collection constructors </remarks>
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        ' Keep this overload. Its remarks say code elsewhere casts business objects through it.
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
        ' Constructors are not inherited, so SubscriptionQualMaster needs its own
        ' (SerializationInfo, StreamingContext) overload. Without it, deserialization of this
        ' class fails.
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
            ' Must stay paired with the plural SubscriptionQualMasters collection class.
            Return GetType(SubscriptionQualMasters)
        End Get
    End Property


    ''' <summary>
    ''' Hydration of DB provided Transients occurs here
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Adds only a Debug trace. The base call does the actual work and must stay.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()


    End Sub
    ''' <summary>
    ''' SerializedTransients need to be put back into the properties collection (minus the prefix)
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DeserializeTransientProperties()
        ' Only logs and delegates. Without the base call, serialized transients would not be
        ' restored to the properties collection.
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
            ' The key string is shared with Setter and with the PropertyDescriptors names.
            ' Changing it in one place alone breaks the link. If Getter yields Nothing, CStr
            ' returns Nothing; if it yields DBNull, CStr throws InvalidCastException.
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
            ' If Getter yields Nothing, CDate returns the zero Date (#1/1/0001#).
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
    ''' gets/sets the OrganizationId property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property OrganizationId As String
        Get
            Return CStr(Getter("OrganizationId"))
        End Get
        Set(ByVal Value As String)
            Setter("OrganizationId", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the OrganizationUnitId property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId As String
        Get
            Return CStr(Getter("OrganizationUnitId"))
        End Get
        Set(ByVal Value As String)
            Setter("OrganizationUnitId", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the ParentProduct property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property ParentProduct As String
        Get
            Return CStr(Getter("ParentProduct"))
        End Get
        Set(ByVal Value As String)
            Setter("ParentProduct", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the PersonalInfo property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property PersonalInfo As String
        Get
            Return CStr(Getter("PersonalInfo"))
        End Get
        Set(ByVal Value As String)
            Setter("PersonalInfo", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the ProductCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property ProductCode As String
        Get
            Return CStr(Getter("ProductCode"))
        End Get
        Set(ByVal Value As String)
            Setter("ProductCode", Value)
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
            ' If Getter yields Nothing, CLng returns 0. This setter stores the value directly,
            ' while SetProductId below always throws at this level.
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
            ' An unset date reads as #1/1/0001# rather than Nothing, because Date is a value type.
            Return CDate(Getter("QualificationDate"))
        End Get
        Set(ByVal Value As Date)
            Setter("QualificationDate", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the ResponderName property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property ResponderName As String
        Get
            Return CStr(Getter("ResponderName"))
        End Get
        Set(ByVal Value As String)
            Setter("ResponderName", Value)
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
            ' If Getter yields Nothing, CInt returns 0. A stored value above Integer.MaxValue
            ' (2147483647) throws OverflowException.
            Return CInt(Getter("SubCustomerId"))
        End Get
        Set(ByVal Value As Integer)
            Setter("SubCustomerId", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the AuditAgencyCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property AuditAgencyCode As String
        Get
            Return CStr(Getter("AuditAgencyCode"))
        End Get
        Set(ByVal Value As String)
            Setter("AuditAgencyCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the CompanySizeCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property CompanySizeCode As String
        Get
            Return CStr(Getter("CompanySizeCode"))
        End Get
        Set(ByVal Value As String)
            Setter("CompanySizeCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the IndustryCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property IndustryCode As String
        Get
            Return CStr(Getter("IndustryCode"))
        End Get
        Set(ByVal Value As String)
            Setter("IndustryCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the JobFunctionCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property JobFunctionCode As String
        Get
            Return CStr(Getter("JobFunctionCode"))
        End Get
        Set(ByVal Value As String)
            Setter("JobFunctionCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the JobTitleCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property JobTitleCode As String
        Get
            Return CStr(Getter("JobTitleCode"))
        End Get
        Set(ByVal Value As String)
            Setter("JobTitleCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the QualificationMethodCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property QualificationMethodCode As String
        Get
            Return CStr(Getter("QualificationMethodCode"))
        End Get
        Set(ByVal Value As String)
            Setter("QualificationMethodCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the QualificationSourceCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property QualificationSourceCode As String
        Get
            Return CStr(Getter("QualificationSourceCode"))
        End Get
        Set(ByVal Value As String)
            Setter("QualificationSourceCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the SicCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property SicCode As String
        Get
            Return CStr(Getter("SicCode"))
        End Get
        Set(ByVal Value As String)
            Setter("SicCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets the ProductInfo parent
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductInfo As Product
        Get
            ' Read-only. CType passes Nothing through and throws InvalidCastException if the
            ' stored object is not a Product. The property is Bindable but is not in the names
            ' array.
            Return CType(Getter("ProductInfo"), Product)
        End Get
    End Property

    ''' <summary>
    ''' Gets the bindable property descriptors of SubscriptionQualMaster, sorted by name
    ''' </summary>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' The names are alphabetical, not in declaration order. AuditAgencyCode is declared after
        ' SubCustomerId yet sits at index 2. SicCode (22) precedes SubCustomerId (23) because
        ' "Sic" sorts before "Sub". Insert new names in order and renumber the later indices.
        Dim names(24) As String
        names(0) = "AddedBy"
        names(1) = "AddedOn"
        names(2) = "AuditAgencyCode"
        names(3) = "ChangedBy"
        names(4) = "ChangedOn"
        names(5) = "CompanySizeCode"
        names(6) = "ConcurrencyId"
        names(7) = "IndustryCode"
        names(8) = "JobFunctionCode"
        names(9) = "JobTitleCode"
        names(10) = "MasterCustomerId"
        names(11) = "OrganizationId"
        names(12) = "OrganizationUnitId"
        names(13) = "ParentProduct"
        names(14) = "PersonalInfo"
        names(15) = "ProductCode"
        names(16) = "ProductId"
        names(17) = "QualificationBatch"
        names(18) = "QualificationDate"
        names(19) = "QualificationMethodCode"
        names(20) = "QualificationSourceCode"
        names(21) = "ResponderName"
        names(22) = "SicCode"
        names(23) = "SubCustomerId"
        ' Only properties carrying Bindable(True) match this attribute filter.
        Dim myAttributes As Attribute() = New Attribute() {New BindableAttribute(True)}
        Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(SubscriptionQualMaster)), myAttributes).Sort(names)
    End Function

    ''' <summary>
    ''' Always throws at this level. A call succeeds only through a subclass that overrides this
    ''' method. The ProductId property setter above stays usable.
    ''' </summary>
    Public Overridable Sub SetProductId(ByVal value As Long)
        Throw New NotImplementedException(" SetProductId is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub


End Class
End Namespace
