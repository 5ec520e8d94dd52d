' Defines a bindable business object with seven Default-prefixed Boolean flags, PrintAdFlag,
' WebAdFlag and a ProductTypeCode string. It compiles only when CONFIG is not "PostBuild". It is
' the ApplicationOrganizationUnitAdvertisingProdDefault shape without OrganizationId,
' OrganizationUnitId, DefaultEligibleForAgencyCommissionFlag and IncludeInDisplayAdPageCountFlag.
' Values pass through the inherited Getter and Setter by key string, and PropertyDescriptors
' returns the Bindable properties alphabetically.
#If CONFIG <> "PostBuild" Then
Imports System.ComponentModel

Namespace ApplicationInfo

#Region "API Application Organization Unit Advertising Prod Defaults Base"

    ''' <summary>
    ''' Serializable relies on the (info, context) constructor and the transient-property overrides
    ''' below.
    ''' </summary>
    <Serializable()>
    <Description("Application Organization Unit Advertising Prod Defaults Base")>
    Public Class ApplicationOrganizationUnitAdvertisingProdDefaultsBase
        Inherits Milerel.API.Core.BusinessObject


        ''' <summary>
        ''' Shared debug logger, used only by the two serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection)
            ' Passes Nothing as the row, leaving row handling to the base constructor.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection, Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

    ' Deserialization
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' .NET serialization calls this constructor to rebuild an instance, so it must stay even
        ' though no code here calls it.
        MyBase.New(info, context)
    End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Names the collection class for this type. Renaming either class means updating
                ' this GetType.
                Return GetType(ApplicationOrganizationUnitAdvertisingProdDefaultsBases)
            End Get
        End Property

        '*** Instance Properties ***

#Region "Extending BO Instances"


    ''' <summary>
    ''' Logs, then delegates. Extra values to serialize go here, and the base call must stay.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Restores what the override above adds. It runs after the base call and mirrors any new
    ''' value.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub


#End Region

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId expose getters only.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' CDate turns a Nothing result into the default Date rather than throwing.
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' CLng rounds a fractional result to the nearest even value (2.5 becomes 2), and
                ' Nothing becomes 0.
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable Property DefaultEligForCommissionFlag() As Boolean
            Get
                ' CBool reads 0 as False and any other number as True. Nothing reads as False.
                Return CBool(Me.Getter("DefaultEligForCommissionFlag"))
            End Get
            Set(ByVal Value As Boolean)
                ' The compiler does not check the key. A rename must change the Getter literal,
                ' the Setter literal and the propertyNames entry together.
                Me.Setter("DefaultEligForCommissionFlag", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property DefaultFulfillsFreqFlag() As Boolean
            Get
                Return CBool(Me.Getter("DefaultFulfillsFreqFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("DefaultFulfillsFreqFlag", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property DefaultInclInPercentFeeFlag() As Boolean
            Get
                Return CBool(Me.Getter("DefaultInclInPercentFeeFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("DefaultInclInPercentFeeFlag", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property DefaultInclInPgPlanFlag() As Boolean
            Get
                Return CBool(Me.Getter("DefaultInclInPgPlanFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("DefaultInclInPgPlanFlag", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property DefaultRenewableFlag() As Boolean
            Get
                Return CBool(Me.Getter("DefaultRenewableFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("DefaultRenewableFlag", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property DefaultRequiresContractFlag() As Boolean
            Get
                Return CBool(Me.Getter("DefaultRequiresContractFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("DefaultRequiresContractFlag", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property DefaultUseAdvertisingRateCardPricingFlag() As Boolean
            Get
                Return CBool(Me.Getter("DefaultUseAdvertisingRateCardPricingFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("DefaultUseAdvertisingRateCardPricingFlag", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PrintAdFlag() As Boolean
            Get
                Return CBool(Me.Getter("PrintAdFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("PrintAdFlag", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property ProductTypeCode() As String
            Get
                Return CStr(Me.Getter("ProductTypeCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("ProductTypeCode", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property WebAdFlag() As Boolean
            Get
                Return CBool(Me.Getter("WebAdFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("WebAdFlag", Value)
            End Set
        End Property


        ''' <summary>
        ''' Shared. It fetches the Bindable(True) properties of the API type for this class, then
        ''' orders them by the name list.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            ' Listed names come first in this order, and unlisted ones follow alphabetically. Here
            ' the fifteen properties are listed alphabetically, which happens to match their
            ' declaration order.
            Dim propertyNames() As String = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "DefaultEligForCommissionFlag", "DefaultFulfillsFreqFlag", "DefaultInclInPercentFeeFlag", "DefaultInclInPgPlanFlag", "DefaultRenewableFlag", "DefaultRequiresContractFlag", "DefaultUseAdvertisingRateCardPricingFlag", "PrintAdFlag", "ProductTypeCode", "WebAdFlag", Nothing}
            Dim attributes() As Attribute = {New BindableAttribute(True)}

            ' Resolves the type through App.GetAPITypeForInterface and reads its properties from
            ' App.TypeCache with the attribute filter.
            Dim props As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ApplicationInfo.ApplicationOrganizationUnitAdvertisingProdDefaultsBase)), attributes)
            ' Sort returns a new collection and leaves props as it was.
            Return props.Sort(propertyNames)
        End Function

    End Class

#End Region

End Namespace
#End If
