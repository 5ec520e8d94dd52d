Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.Logging
Imports Milerel.API.Generated.SubscriptionInfo
Imports Milerel.API.Generated.ProductInfo


Namespace SubscriptionInfo

''' <summary>
''' SubscriptionProduct GENERATED class
''' </summary>
<Serializable()> _
<Description("Subscription Product")> _
Public Class SubscriptionProduct
    Inherits Milerel.API.Core.BusinessObject

    'BUSINESS CODE SUBSCRIPTIONPRODUCT
#Disable Warning BC42006
	''' <summary>
	''' Plain field read directly by IsVolumeBased rather than through Getter, so it is not part of
	''' the named value store behind the other properties. Friend access lets any code in this
	''' assembly assign it. It starts False until something sets it.
	''' </summary>
	Friend _IsVolumeBased As Boolean
#Enable Warning BC42006

    ''' <summary>
    ''' One logger is shared by every instance of this class. It is used only for the Debug traces
    ''' in the two serialization overrides.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
        'BUSINESS CODE SUBSCRIPTIONPRODUCT CONSTRUCTOR
    End Sub

    ''' <summary>
    ''' Constructor that overloads by requiring only Container
    ''' </summary>
    ''' <param name="Container"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        ' Passes Nothing for the row argument. Use the two-argument overload to hand over an
        ' existing DataRow.
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Constructor that overloads by exposing DataRow
    ''' </summary>
    ''' <param name="Container"></param>
    ''' <param name="Row"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
        ' The row is passed to the base as given. This class adds no checks of its own on
        ' Container or Row.
        MyBase.New(Container, Row)
        'BUSINESS CODE SUBSCRIPTIONPRODUCT CONSTRUCTOR ROW
    End Sub


    ''' <summary>
    ''' Constructor that overloads by exposing DataRow given Schema
    ''' </summary>
    ''' <param name="Schema"></param>
    ''' <remarks> This constructor MUST exist in each object that is in BO layer. Casting of BO's takes places in BO layer where this constructor is used.
    ''' Implemented also in the Collection constructors </remarks>
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        ' Keep this overload. Its remarks say other code that casts between business objects calls
        ' it.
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
        ' Constructors are not inherited, so this class must declare its own (SerializationInfo,
        ' StreamingContext) overload even though the base has one. Without it, deserializing a
        ' SubscriptionProduct fails.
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
            ' Names the collection type that holds SubscriptionProduct items. It must stay paired
            ' with the plural SubscriptionProducts class.
            Return GetType(SubscriptionProducts)
        End Get
    End Property


    ''' <summary>
    ''' Hydration of DB provided Transients occurs here
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Adds nothing beyond a Debug trace. All the work is in the base call below, which must
        ' not be removed.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()


    End Sub
    ''' <summary>
    ''' SerializedTransients need to be put back into the properties collection (minus the prefix)
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DeserializeTransientProperties()
        ' Only logs and delegates. Dropping the base call would leave serialized transients out of
        ' the properties collection.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' gets the IsVolumeBased property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable ReadOnly Property IsVolumeBased As Boolean
        Get
            ' Reads the Friend field, not Getter. Setter calls and row changes never affect this
            ' value, and it is not in the names list of PropertyDescriptors.
            Return _IsVolumeBased
        End Get
    End Property

    ''' <summary>
    ''' gets the AddedBy property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy As String
        Get
            ' The same string key is used in Getter, in Setter and in the names array of
            ' PropertyDescriptors. Renaming it in one place alone breaks the match. If Getter
            ' yields Nothing, CStr returns Nothing; if it yields DBNull, CStr throws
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
            ' If Getter yields Nothing, CDate returns the zero Date (#1/1/0001#), which can pass
            ' for a real audit date.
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
    ''' gets/sets the CompanySizeFlag property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property CompanySizeFlag As Boolean
        Get
            ' If Getter yields Nothing, CBool returns False, so an unset flag reads the same as
            ' one set to False.
            Return CBool(Getter("CompanySizeFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("CompanySizeFlag", Value)
        End Set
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
            ' Read-only here, so callers cannot set the concurrency value through this property.
            ' If Getter yields Nothing, CLng returns 0.
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property

    ''' <summary>
    ''' gets/sets the CutoffWindowNumber property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property CutoffWindowNumber As Integer
        Get
            ' If Getter yields Nothing, CInt returns 0. A stored value outside Integer range, such
            ' as 3000000000, throws OverflowException.
            Return CInt(Getter("CutoffWindowNumber"))
        End Get
        Set(ByVal Value As Integer)
            ' The value is stored under the same key the getter reads. No range check is made
            ' here, so zero and negative numbers are accepted.
            Setter("CutoffWindowNumber", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the DefaultGraceUnits property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property DefaultGraceUnits As Integer
        Get
            Return CInt(Getter("DefaultGraceUnits"))
        End Get
        Set(ByVal Value As Integer)
            ' No range check is made here. Zero and negative unit counts reach the store
            ' unchanged.
            Setter("DefaultGraceUnits", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the DigitalEditionFlag property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property DigitalEditionFlag As Boolean
        Get
            Return CBool(Getter("DigitalEditionFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("DigitalEditionFlag", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the EndDateChngFlag property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property EndDateChngFlag As Boolean
        Get
            Return CBool(Getter("EndDateChngFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("EndDateChngFlag", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the FieldServed property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property FieldServed As String
        Get
            Return CStr(Getter("FieldServed"))
        End Get
        Set(ByVal Value As String)
            Setter("FieldServed", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the ICNCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property ICNCode As String
        Get
            Return CStr(Getter("ICNCode"))
        End Get
        Set(ByVal Value As String)
            Setter("ICNCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the IndustryFlag property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property IndustryFlag As Boolean
        Get
            Return CBool(Getter("IndustryFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("IndustryFlag", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the JobFunctionFlag property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property JobFunctionFlag As Boolean
        Get
            Return CBool(Getter("JobFunctionFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("JobFunctionFlag", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the JobTitleFlag property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property JobTitleFlag As Boolean
        Get
            Return CBool(Getter("JobTitleFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("JobTitleFlag", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the PrintEditionFlag property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property PrintEditionFlag As Boolean
        Get
            Return CBool(Getter("PrintEditionFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("PrintEditionFlag", Value)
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
            ' If Getter yields Nothing, CLng returns 0, which a caller cannot tell apart from an
            ' explicit ProductId of 0.
            Return CLng(Getter("ProductId"))
        End Get
        Set(ByVal Value As Long)
            Setter("ProductId", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the ProvideEmailAlertOptOut property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property ProvideEmailAlertOptOut As Boolean
        Get
            Return CBool(Getter("ProvideEmailAlertOptOut"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("ProvideEmailAlertOptOut", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the RenewWindowNumber property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property RenewWindowNumber As Integer
        Get
            Return CInt(Getter("RenewWindowNumber"))
        End Get
        Set(ByVal Value As Integer)
            Setter("RenewWindowNumber", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the SicCodeFlag property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property SicCodeFlag As Boolean
        Get
            Return CBool(Getter("SicCodeFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("SicCodeFlag", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the SpecialShippingFlag property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property SpecialShippingFlag As Boolean
        Get
            Return CBool(Getter("SpecialShippingFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("SpecialShippingFlag", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the StartDateChngFlag property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property StartDateChngFlag As Boolean
        Get
            Return CBool(Getter("StartDateChngFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("StartDateChngFlag", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the UpdateTranscriptServiceDateFlag property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property UpdateTranscriptServiceDateFlag As Boolean
        Get
            Return CBool(Getter("UpdateTranscriptServiceDateFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("UpdateTranscriptServiceDateFlag", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the UseCentralQualificationDataFlag property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property UseCentralQualificationDataFlag As Boolean
        Get
            Return CBool(Getter("UseCentralQualificationDataFlag"))
        End Get
        Set(ByVal Value As Boolean)
            Setter("UseCentralQualificationDataFlag", Value)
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
    ''' gets/sets the CutoffWindowCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property CutoffWindowCode As String
        Get
            Return CStr(Getter("CutoffWindowCode"))
        End Get
        Set(ByVal Value As String)
            Setter("CutoffWindowCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the FrequencyCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property FrequencyCode As String
        Get
            Return CStr(Getter("FrequencyCode"))
        End Get
        Set(ByVal Value As String)
            Setter("FrequencyCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the FulfillmentTypeCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property FulfillmentTypeCode As String
        Get
            Return CStr(Getter("FulfillmentTypeCode"))
        End Get
        Set(ByVal Value As String)
            Setter("FulfillmentTypeCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the RenewWindowCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property RenewWindowCode As String
        Get
            Return CStr(Getter("RenewWindowCode"))
        End Get
        Set(ByVal Value As String)
            Setter("RenewWindowCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the ShippingCountry property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property ShippingCountry As String
        Get
            Return CStr(Getter("ShippingCountry"))
        End Get
        Set(ByVal Value As String)
            Setter("ShippingCountry", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the ShippingLocation property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property ShippingLocation As String
        Get
            Return CStr(Getter("ShippingLocation"))
        End Get
        Set(ByVal Value As String)
            Setter("ShippingLocation", Value)
        End Set
    End Property

    ''' <summary>
    ''' gets/sets the StartIssueCode property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable Property StartIssueCode As String
        Get
            Return CStr(Getter("StartIssueCode"))
        End Get
        Set(ByVal Value As String)
            Setter("StartIssueCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets the Issues collection
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    <Bindable(True)> _
    Public Overridable ReadOnly Property Issues As SubscriptionIssues
        Get
            ' CType lets Nothing through as Nothing and throws InvalidCastException if the stored
            ' object is not a SubscriptionIssues. There is no setter, so the collection cannot be
            ' replaced through this property.
            Return CType(Getter("Issues"), SubscriptionIssues)
        End Get
    End Property

    ''' <summary>
    ''' Gets the bindable property descriptors of SubscriptionProduct, sorted by name
    ''' </summary>
    ''' <remarks>GENERATED CODE: DO NOT CHANGE THIS WILL BE OVERWRITTEN</remarks>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' The names are listed alphabetically, not in declaration order. For example,
        ' AuditAgencyCode is declared near the end of the class but sits at index 2, between
        ' AddedOn and ChangedBy. When adding a property, insert its name at its alphabetical
        ' position and renumber every later index.
        Dim names(32) As String
        names(0) = "AddedBy"
        names(1) = "AddedOn"
        names(2) = "AuditAgencyCode"
        names(3) = "ChangedBy"
        names(4) = "ChangedOn"
        names(5) = "CompanySizeFlag"
        names(6) = "ConcurrencyId"
        names(7) = "CutoffWindowCode"
        names(8) = "CutoffWindowNumber"
        names(9) = "DefaultGraceUnits"
        names(10) = "DigitalEditionFlag"
        names(11) = "EndDateChngFlag"
        names(12) = "FieldServed"
        names(13) = "FrequencyCode"
        names(14) = "FulfillmentTypeCode"
        names(15) = "ICNCode"
        names(16) = "IndustryFlag"
        names(17) = "JobFunctionFlag"
        names(18) = "JobTitleFlag"
        names(19) = "PrintEditionFlag"
        names(20) = "ProductId"
        names(21) = "ProvideEmailAlertOptOut"
        names(22) = "RenewWindowCode"
        names(23) = "RenewWindowNumber"
        names(24) = "ShippingCountry"
        names(25) = "ShippingLocation"
        names(26) = "SicCodeFlag"
        names(27) = "SpecialShippingFlag"
        names(28) = "StartDateChngFlag"
        names(29) = "StartIssueCode"
        names(30) = "UpdateTranscriptServiceDateFlag"
        names(31) = "UseCentralQualificationDataFlag"
        ' The filter carries Bindable(True), the same attribute placed on each exposed property
        ' above.
        Dim myAttributes As Attribute() = New Attribute() {New BindableAttribute(True)}
        ' IsVolumeBased and Issues are marked Bindable but are not in the names array. Only the
        ' names listed above get the ordering given there.
        Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(SubscriptionProduct)), myAttributes).Sort(names)
    End Function

    Public Overridable Function GetIssueStartAndEndDateList(ByVal IsSingleIssueSale As Boolean) As SubscriptionIssues
        ' Always throws at this level. A call succeeds only through a subclass that overrides this
        ' method.
        Throw New NotImplementedException(" GetIssueStartAndEndDateList is not implemeted in the generated layer.  Please use the base layer method.")
    End Function


End Class
End Namespace
