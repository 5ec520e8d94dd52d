Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace FundRaisingInfo
''' <summary>
''' Default ledger accounts for a fund. It uses the same Fund, OrganizationId and OrganizationUnitId
''' field names as FundRaisingFund. Every property goes through Getter and Setter, keyed by its name
''' string.
''' </summary>
<Global.System.Serializable()> _
<Global.System.ComponentModel.Description("Fundraising Fund Product Account Default")> _
Public Class FundRaisingFundProductAccountDefault
    Inherits BusinessObject

    ''' <summary>
    ''' Shared by every instance, and used only by the two serialization hooks below for debug
    ''' messages written under the record's BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Every constructor overload here passes its arguments straight to BusinessObject and does
    ''' nothing else, so all setup and any checks on the arguments belong to the base.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(Container As BusinessObjectCollection)
        MyBase.New(Container)
    End Sub

    ''' <summary>
    ''' No column of Row is read or checked here. How the row's columns back the named fields is
    ''' decided by the base.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As Global.System.Data.DataRow)
        MyBase.new(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' This is the signature .NET runtime serialization looks for when it rebuilds a Serializable
    ''' object from SerializationInfo. It pairs with the Serializable attribute on the class.
    ''' </summary>
    Public Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.new(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType As Type
        Get
            ' Reports FundRaisingFundProductAccountDefaults as the collection type that holds this
            ' record.
            Return GetType(FundRaisingFundProductAccountDefaults)
        End Get
    End Property

    ''' <summary>
    ''' Logs only. Handling of transient state stays with the base.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' The message is written before the base call, so it still appears when the base method
        ' throws.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' This is the counterpart of AddTransientPropertiesForSerialization on the way back in. It
    ''' keeps the same order: log first, then let the base restore transient state.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter here, so callers
    ''' cannot write them.
    ''' </summary>
    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            ' Each accessor uses its own property name as the key. Renaming a property therefore
            ' means changing its key strings and its entry in the sort list of PropertyDescriptors
            ' together.
            Return Getter("AddedBy")
        End Get
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            ' AddedOn is declared as Date, unlike the string audit fields around it. It is
            ' read-only like AddedBy.
            Return Getter("AddedOn")
        End Get
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property AgencyDeferredDiscAccount() As String
        Get
            Return Getter("AgencyDeferredDiscAccount")
        End Get
        Set(ByVal value As String)
            ' The value goes to Setter unchanged. Nothing in this class trims, validates or
            ' rejects an account string, including an empty one.
            Setter("AgencyDeferredDiscAccount", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property AgencyDiscAccount() As String
        Get
            ' AgencyDiscAccount is stored under its own key. Writing it leaves
            ' AgencyDeferredDiscAccount as it was.
            Return Getter("AgencyDiscAccount")
        End Get
        Set(ByVal value As String)
            Setter("AgencyDiscAccount", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property ARAccount() As String
        Get
            Return Getter("ARAccount")
        End Get
        Set(ByVal value As String)
            Setter("ARAccount", value)
        End Set
    End Property

    ''' <summary>
    ''' A separate field from ARAccount. Setting one leaves the other as it was.
    ''' </summary>
    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property ARAccountCompanyNumber() As String
        Get
            Return Getter("ARAccountCompanyNumber")
        End Get
        Set(ByVal value As String)
            Setter("ARAccountCompanyNumber", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return Getter("ChangedBy")
        End Get
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return Getter("ChangedOn")
        End Get
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            ' ConcurrencyId is typed Long and has no setter. Code outside the class can read it
            ' but never assign it through this property.
            Return Getter("ConcurrencyId")
        End Get
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property DeferredRevenueAccount() As String
        Get
            ' DeferredRevenueAccount and RevenueAccount use separate keys, so one can be changed
            ' without touching the other.
            Return Getter("DeferredRevenueAccount")
        End Get
        Set(ByVal value As String)
            Setter("DeferredRevenueAccount", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property Fund() As String
        Get
            Return Getter("Fund")
        End Get
        Set(ByVal value As String)
            ' Fund, OrganizationId and OrganizationUnitId are plain writable strings here. They
            ' get no format or existence check in this class before reaching Setter.
            Setter("Fund", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return Getter("OrganizationId")
        End Get
        Set(ByVal value As String)
            Setter("OrganizationId", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return Getter("OrganizationUnitId")
        End Get
        Set(ByVal value As String)
            Setter("OrganizationUnitId", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property PplAccount() As String
        Get
            ' PplAccount is passed through exactly like the other account fields, with no extra
            ' handling.
            Return Getter("PplAccount")
        End Get
        Set(ByVal value As String)
            Setter("PplAccount", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property RevenueAccount() As String
        Get
            Return Getter("RevenueAccount")
        End Get
        Set(ByVal value As String)
            Setter("RevenueAccount", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property WriteoffAccount() As String
        Get
            ' WriteoffAccount is the last property declared, and it is also the last name in the
            ' sort list.
            Return Getter("WriteoffAccount")
        End Get
        Set(ByVal value As String)
            Setter("WriteoffAccount", value)
        End Set
    End Property

    ''' <summary>
    ''' Because the function is Shared and Shadows, it hides the base version only when called
    ''' through this class's name. A call through BusinessObject still reaches the base function.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
        Dim collection As Global.System.ComponentModel.PropertyDescriptorCollection
        ' Alphabetical without regard to case. AgencyDiscAccount (3) comes before ARAccount (4),
        ' though an ordinal compare of 'g' and 'R' would reverse them. A new property's name must
        ' be inserted at the matching index.
        Dim sort(16) As String
        ' The filter holds just one attribute, BindableAttribute(True). All sixteen properties
        ' declared above carry Bindable(True), which matches that filter.
        Dim attributes(0) As Global.System.Attribute

        ' Each entry must spell a property name exactly as declared. The entries also follow the
        ' declaration order of the properties above.
        sort(0) = "AddedBy"
        sort(1) = "AddedOn"
        sort(2) = "AgencyDeferredDiscAccount"
        sort(3) = "AgencyDiscAccount"
        sort(4) = "ARAccount"
        sort(5) = "ARAccountCompanyNumber"
        sort(6) = "ChangedBy"
        sort(7) = "ChangedOn"
        sort(8) = "ConcurrencyId"
        sort(9) = "DeferredRevenueAccount"
        sort(10) = "Fund"
        sort(11) = "OrganizationId"
        sort(12) = "OrganizationUnitId"
        sort(13) = "PplAccount"
        sort(14) = "RevenueAccount"
        sort(15) = "WriteoffAccount"

        ' The attribute is built here rather than reused, so each call hands GetProperties a fresh
        ' filter.
        attributes(0) = New Global.System.ComponentModel.BindableAttribute(True)

        ' The type is first resolved through App.GetAPITypeForInterface. The descriptors therefore
        ' come from whatever type that call returns for this class, looked up through
        ' App.TypeCache.
        collection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(FundRaisingFundProductAccountDefault)), attributes)

        ' Names listed above come first, in that order. Any other bindable descriptor follows
        ' them.
        Return collection.Sort(sort)

    End Function

End Class
End Namespace
