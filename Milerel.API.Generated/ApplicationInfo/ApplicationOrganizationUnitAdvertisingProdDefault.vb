' Defines a bindable business object that holds Default-prefixed and other Boolean flags, together
' with OrganizationId, OrganizationUnitId and ProductTypeCode strings. It compiles only when
' CONFIG is not "PostBuild". Every flag is read through the inherited Getter, converted with
' CBool, and written through Setter under the same key string. The pattern matches the address
' object: audit fields and ConcurrencyId are read-only, the serialization hooks only log and
' delegate, and PropertyDescriptors returns the Bindable properties in alphabetical order.
#If CONFIG <> "PostBuild" Then
Imports System.ComponentModel

Namespace ApplicationInfo

#Region "API Application Organization Unit Advertising Prod Default"

    ''' <summary>
    ''' The Serializable attribute works together with the (info, context) constructor and the two
    ''' transient-property overrides below.
    ''' </summary>
    <Serializable()>
    <Description("Application Organization Unit Advertising Prod Default")>
    Public Class ApplicationOrganizationUnitAdvertisingProdDefault
        Inherits Milerel.API.Core.BusinessObject


        ''' <summary>
        ''' One debug logger is shared across all instances; only the serialization overrides write
        ''' to it.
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
        ' .NET serialization calls this constructor when rebuilding an instance, so it must stay
        ' even though no code here calls it.
        MyBase.New(info, context)
    End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Names the collection class for this type. Renaming either class means updating
                ' this GetType.
                Return GetType(ApplicationOrganizationUnitAdvertisingProdDefaults)
            End Get
        End Property

        '*** Instance Properties ***

#Region "Extending BO Instances"


    ''' <summary>
    ''' Logs and delegates only. Any extra value to serialize goes here, with the base call kept.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Restore side of the hook above. New serialized values need matching code here, after the
    ''' base call.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub


#End Region

        ''' <summary>
        ''' The five audit and concurrency fields have getters only, so they cannot be assigned
        ''' through this class.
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
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable Property DefaultEligForCommissionFlag() As Boolean
            Get
                ' CBool reads a numeric result of 0 as False and any other number, such as 1 or
                ' -1, as True. Nothing reads as False.
                Return CBool(Me.Getter("DefaultEligForCommissionFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("DefaultEligForCommissionFlag", Value)
            End Set
        End Property
        ''' <summary>
        ''' DefaultEligibleForAgencyCommissionFlag and IncludeInDisplayAdPageCountFlag exist here
        ''' but not in ApplicationOrganizationUnitAdvertisingProdDefaultsBase, which otherwise
        ''' shares this file's flags.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property DefaultEligibleForAgencyCommissionFlag() As Boolean
            Get
                Return CBool(Me.Getter("DefaultEligibleForAgencyCommissionFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("DefaultEligibleForAgencyCommissionFlag", Value)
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
        Public Overridable Property IncludeInDisplayAdPageCountFlag() As Boolean
            Get
                Return CBool(Me.Getter("IncludeInDisplayAdPageCountFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("IncludeInDisplayAdPageCountFlag", Value)
            End Set
        End Property
        ''' <summary>
        ''' OrganizationId and OrganizationUnitId also have no counterpart in
        ''' ApplicationOrganizationUnitAdvertisingProdDefaultsBase.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CStr(Me.Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrganizationId", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Me.Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrganizationUnitId", Value)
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
        Public Overridable Property WebAdFlag() As Boolean
            Get
                Return CBool(Me.Getter("WebAdFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("WebAdFlag", Value)
            End Set
        End Property
        ''' <summary>
        ''' ProductTypeCode is declared after WebAdFlag but sorts before it: eighteenth in
        ''' propertyNames, with WebAdFlag nineteenth.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property ProductTypeCode() As String
            Get
                Return CStr(Me.Getter("ProductTypeCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("ProductTypeCode", Value)
            End Set
        End Property


        ''' <summary>
        ''' Fetches the Bindable(True) properties of the API type for this class and reorders them
        ''' by the name list. It is Shared, so no instance is needed.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            ' Listed names come first in this order, and unlisted properties follow
            ' alphabetically. All nineteen properties appear here alphabetically, so a new one
            ' belongs in its alphabetical slot.
            Dim propertyNames() As String = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "DefaultEligForCommissionFlag", "DefaultEligibleForAgencyCommissionFlag", "DefaultFulfillsFreqFlag", "DefaultInclInPercentFeeFlag", "DefaultInclInPgPlanFlag", "DefaultRenewableFlag", "DefaultRequiresContractFlag", "DefaultUseAdvertisingRateCardPricingFlag", "IncludeInDisplayAdPageCountFlag", "OrganizationId", "OrganizationUnitId", "PrintAdFlag", "ProductTypeCode", "WebAdFlag", Nothing}
            Dim attributes() As Attribute = {New BindableAttribute(True)}

            ' Resolves the type through App.GetAPITypeForInterface and reads its properties from
            ' App.TypeCache, filtered by the attribute array.
            Dim props As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ApplicationInfo.ApplicationOrganizationUnitAdvertisingProdDefault)), attributes)
            ' Sort returns a new collection and leaves props unchanged.
            Return props.Sort(propertyNames)
        End Function

    End Class

#End Region

End Namespace
#End If
