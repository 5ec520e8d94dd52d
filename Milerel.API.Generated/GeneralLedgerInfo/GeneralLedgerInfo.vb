' Four serializable business objects expose general-ledger account settings as typed properties:
' revenue account pairs, a read-only revenue account view, shipping accounts and system accounts.
' Each property getter reads a value by field-name key through the base Getter and converts it
' with CType, and each setter passes the value back through Setter, so the values live in the
' Milerel.API.Core BusinessObject base rather than in these classes. Each class names its
' collection type through ContainerType. Its shared PropertyDescriptors function returns the
' bindable properties in a fixed order. The serialization hooks only log and then defer to the
' base.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Milerel.API.Core
Imports System.Runtime.Serialization

Imports Milerel.Logging

Namespace GeneralLedgerInfo

''' <summary>
''' GLRevenueAccountPair holds an editable pairing of a revenue account and a deferred account, each
''' with a company-account counterpart, plus organization ids, a subsystem and two flags. Its audit
''' fields (AddedBy, AddedOn, ChangedBy, ChangedOn, ConcurrencyId) have no setters, so callers of
''' this class cannot assign them.
''' </summary>
<Serializable()> _
<Description("GL Revenue Account Pair")> _
Public Class GLRevenueAccountPair
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' One logger per class, shared by all instances; only the two serialization hooks below use
    ''' it, and they pass the instance's BusinessContext with each debug message.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' VB constructors are not inherited, so each of the five base signatures is repeated here and
    ''' forwards unchanged. Removing one makes that way of building the object unavailable for this
    ''' type.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Forwards the owning collection to the base; no extra setup happens here, so any behaviour
    ''' tied to membership comes from the base.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' The info/context signature is the one .NET deserialization looks for on ISerializable types.
    ''' Because constructors are not inherited, this class needs its own copy even though it only
    ''' forwards to the base.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub


    ''' <summary>
    ''' Tells the base which collection class holds this type, here GLRevenueAccountPairs; renaming
    ''' or replacing that collection means updating this line.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(GLRevenueAccountPairs)
        End Get
    End Property

    ''' <summary>
    ''' Hook called during serialization; this override adds nothing but a log line, and the base
    ''' call must stay, or whatever the base adds for transient properties is lost.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Mirror hook on deserialization, with the same rule: keep the base call so the base restores
    ''' its transient properties.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub


    ''' <summary>
    ''' Pattern for every property: the string key passed to Getter and Setter matches the property
    ''' name exactly, and PropertyDescriptors lists the same name. A rename must change the
    ''' property, both keys and the descriptor list together.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property ActiveFlag() As Boolean
        Get
            ' CType follows VB conversion rules: a Nothing from Getter reads as False, while a
            ' value that cannot convert to Boolean throws InvalidCastException instead of
            ' defaulting.
            Return CType(Me.Getter("ActiveFlag"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ' Setter receives the value boxed as Object; whatever the base does with it happens
            ' there, since this setter adds no checks of its own.
            Me.Setter("ActiveFlag", value)
        End Set
    End Property

    ''' <summary>
    ''' Audit fields have getters only, so code working through this class can read them but never
    ''' assign them.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Me.Getter("AddedBy"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            ' A Nothing from Getter reads as Date.MinValue, because CType of Nothing to a value
            ' type yields that type's default.
            Return CType(Me.Getter("AddedOn"), Date)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Me.Getter("ChangedBy"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CType(Me.Getter("ChangedOn"), Date)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            ' The same conversion rule for Long: Nothing reads as 0, so through this property a
            ' zero ConcurrencyId looks the same as a missing one.
            Return CType(Me.Getter("ConcurrencyId"), Long)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable Property DeferredAccount() As String
        Get
            Return CType(Me.Getter("DeferredAccount"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("DeferredAccount", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property OrganizationId() As String
        Get
            Return CType(Me.Getter("OrganizationId"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return CType(Me.Getter("OrganizationUnitId"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationUnitId", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property RevenueAccount() As String
        Get
            Return CType(Me.Getter("RevenueAccount"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("RevenueAccount", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property SystemDefaultFlag() As Boolean
        Get
            Return CType(Me.Getter("SystemDefaultFlag"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("SystemDefaultFlag", value)
        End Set
    End Property

    ''' <summary>
    ''' Declared after SystemDefaultFlag, but PropertyDescriptors places it right after
    ''' DeferredAccount, so declaration order here does not decide the order in the returned list.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property DeferredCompanyAccount() As String
        Get
            Return CType(Me.Getter("DeferredCompanyAccount"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("DeferredCompanyAccount", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property RevenueCompanyAccount() As String
        Get
            Return CType(Me.Getter("RevenueCompanyAccount"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("RevenueCompanyAccount", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property Subsystem() As String
        Get
            Return CType(Me.Getter("Subsystem"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("Subsystem", value)
        End Set
    End Property

    ''' <summary>
    ''' Builds the bindable property list in a fixed order. It asks the type cache for the
    ''' properties of the API type mapped to this class, filtered by the Bindable(True) attribute,
    ''' and then sorts the result by the names array.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim props As String() = New String(14) {}
        Dim atts As System.Attribute() = New System.Attribute(0) {}
        ' The names are in alphabetical order. PropertyDescriptorCollection.Sort(String()) puts
        ' the descriptors named here first, in this order, and places any other matching
        ' descriptor after them sorted by name. A new bindable property left out of this list
        ' would therefore still appear, but after SystemDefaultFlag.
        props(0) = "ActiveFlag"
        props(1) = "AddedBy"
        props(2) = "AddedOn"
        props(3) = "ChangedBy"
        props(4) = "ChangedOn"
        props(5) = "ConcurrencyId"
        props(6) = "DeferredAccount"
        props(7) = "DeferredCompanyAccount"
        props(8) = "OrganizationId"
        props(9) = "OrganizationUnitId"
        props(10) = "RevenueAccount"
        props(11) = "RevenueCompanyAccount"
        props(12) = "Subsystem"
        props(13) = "SystemDefaultFlag"

        ' The single filter attribute: only properties whose descriptor carries Bindable(True)
        ' match. Every property in this class has that marker, so removing it drops the property
        ' from the list even if its name stays in props.
        atts(0) = New BindableAttribute(True)

        ' The descriptors come from the type that GetAPITypeForInterface returns for
        ' GLRevenueAccountPair, not from GetType directly, so that mapped type decides which
        ' properties exist to be sorted.
        Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(GLRevenueAccountPair)), atts).Sort(props)
    End Function
End Class

''' <summary>
''' GLRevenueAccountView is a read-only projection. It adds description and company-number fields
''' for both the definition side and the revenue side, and ActiveFlag is its only settable property.
''' </summary>
<Serializable()> _
<Description("GL Revenue Account View")> _
Public Class GLRevenueAccountView
    Inherits Milerel.API.Core.BusinessObject

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub


    ''' <summary>
    ''' The collection for the view is GLRevenueAccountViewList, while the other three classes use
    ''' plural collection names.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(GLRevenueAccountViewList)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub


    ''' <summary>
    ''' ActiveFlag is the one value a caller can change on the view; every other property below has
    ''' a getter only.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property ActiveFlag() As Boolean
        Get
            Return CType(Me.Getter("ActiveFlag"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("ActiveFlag", value)
        End Set
    End Property

    ''' <summary>
    ''' Unlike GLRevenueAccountPair, the view exposes DeferredAccount and the ids without setters;
    ''' the editable copies of these names live on the pair class.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property DeferredAccount() As String
        Get
            Return CType(Me.Getter("DeferredAccount"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property DefinitionAccountDescription() As String
        Get
            Return CType(Me.Getter("DefinitionAccountDescription"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property DefinitionCompanyNumber() As String
        Get
            Return CType(Me.Getter("DefinitionCompanyNumber"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property OrganizationId() As String
        Get
            Return CType(Me.Getter("OrganizationId"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property OrganizationUnitId() As String
        Get
            Return CType(Me.Getter("OrganizationUnitId"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property RevAccountDescription() As String
        Get
            Return CType(Me.Getter("RevAccountDescription"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property RevCompanyNumber() As String
        Get
            Return CType(Me.Getter("RevCompanyNumber"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property RevenueAccount() As String
        Get
            Return CType(Me.Getter("RevenueAccount"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property Subsystem() As String
        Get
            Return CType(Me.Getter("Subsystem"), String)
        End Get
    End Property

    ''' <summary>
    ''' Built the same way as in the pair class, with the ten view names in alphabetical order; the
    ''' view has no audit fields, so none are listed.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim props As String() = New String(10) {}
        Dim atts As System.Attribute() = New System.Attribute(0) {}
        props(0) = "ActiveFlag"
        props(1) = "DeferredAccount"
        props(2) = "DefinitionAccountDescription"
        props(3) = "DefinitionCompanyNumber"
        props(4) = "OrganizationId"
        props(5) = "OrganizationUnitId"
        props(6) = "RevAccountDescription"
        props(7) = "RevCompanyNumber"
        props(8) = "RevenueAccount"
        props(9) = "Subsystem"

        atts(0) = New BindableAttribute(True)

        Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(GLRevenueAccountView)), atts).Sort(props)
    End Function
End Class

''' <summary>
''' GLShippingAccount stores a shipping revenue account and a deferred shipping account, together
''' with ship-via and packing-slip grouping codes, an effective date range, a company number and the
''' same read-only audit fields.
''' </summary>
<Serializable()> _
<Description("GL Shipping Account")> _
Public Class GLShippingAccount
    Inherits Milerel.API.Core.BusinessObject

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub


    ''' <summary>
    ''' Collection type for shipping accounts is GLShippingAccounts.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(GLShippingAccounts)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub


    <Bindable(True)>
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Me.Getter("AddedBy"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            Return CType(Me.Getter("AddedOn"), Date)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Me.Getter("ChangedBy"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CType(Me.Getter("ChangedOn"), Date)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Me.Getter("ConcurrencyId"), Long)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable Property DeferredShippingAccount() As String
        Get
            Return CType(Me.Getter("DeferredShippingAccount"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("DeferredShippingAccount", value)
        End Set
    End Property

    ''' <summary>
    ''' These setters pass dates straight to Setter without comparing begin and end, so nothing in
    ''' this class rejects a range whose end precedes its begin.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property EffectiveBeginDate() As Date
        Get
            Return CType(Me.Getter("EffectiveBeginDate"), Date)
        End Get
        Set(ByVal value As Date)
            Me.Setter("EffectiveBeginDate", value)
        End Set
    End Property

    ''' <summary>
    ''' Reading an unset end date gives Date.MinValue under the CType rule, and that value sorts
    ''' before any real begin date.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property EffectiveEndDate() As Date
        Get
            Return CType(Me.Getter("EffectiveEndDate"), Date)
        End Get
        Set(ByVal value As Date)
            Me.Setter("EffectiveEndDate", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property OrganizationId() As String
        Get
            Return CType(Me.Getter("OrganizationId"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return CType(Me.Getter("OrganizationUnitId"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationUnitId", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ShippingRevenueAccount() As String
        Get
            Return CType(Me.Getter("ShippingRevenueAccount"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("ShippingRevenueAccount", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property CompanyNumber() As String
        Get
            Return CType(Me.Getter("CompanyNumber"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("CompanyNumber", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property PackingSlipGroupByCode() As String
        Get
            Return CType(Me.Getter("PackingSlipGroupByCode"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("PackingSlipGroupByCode", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ShipViaCode() As String
        Get
            Return CType(Me.Getter("ShipViaCode"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("ShipViaCode", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property Subsystem() As String
        Get
            Return CType(Me.Getter("Subsystem"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("Subsystem", value)
        End Set
    End Property

    ''' <summary>
    ''' Lists all fifteen bindable properties of the class in alphabetical order, then sorts as in
    ''' the other classes.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim props As String() = New String(15) {}
        Dim atts As System.Attribute() = New System.Attribute(0) {}
        props(0) = "AddedBy"
        props(1) = "AddedOn"
        props(2) = "ChangedBy"
        props(3) = "ChangedOn"
        ' CompanyNumber is declared near the end of the class but is placed fifth here, between
        ' ChangedOn and ConcurrencyId.
        props(4) = "CompanyNumber"
        props(5) = "ConcurrencyId"
        props(6) = "DeferredShippingAccount"
        props(7) = "EffectiveBeginDate"
        props(8) = "EffectiveEndDate"
        props(9) = "OrganizationId"
        props(10) = "OrganizationUnitId"
        props(11) = "PackingSlipGroupByCode"
        props(12) = "ShippingRevenueAccount"
        props(13) = "ShipViaCode"
        props(14) = "Subsystem"

        atts(0) = New BindableAttribute(True)

        Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(GLShippingAccount)), atts).Sort(props)
    End Function
End Class

''' <summary>
''' GLSystemAccount groups system-level accounts (payable, external payable, receipt transfer,
''' unapplied receipt, unearned income and currency correction) with organization ids, a company
''' number and the read-only audit fields.
''' </summary>
<Serializable()> _
<Description("GL System Account")> _
Public Class GLSystemAccount
    Inherits Milerel.API.Core.BusinessObject

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub


    ''' <summary>
    ''' Collection type for system accounts is GLSystemAccounts.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(GLSystemAccounts)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub


    <Bindable(True)>
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Me.Getter("AddedBy"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            Return CType(Me.Getter("AddedOn"), Date)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Me.Getter("ChangedBy"), String)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CType(Me.Getter("ChangedOn"), Date)
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Me.Getter("ConcurrencyId"), Long)
        End Get
    End Property

    ''' <summary>
    ''' Every account value in this class is a plain string passed through unchanged; these setters
    ''' make no check on format or existence.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property CurrencyCorrectionAccount() As String
        Get
            Return CType(Me.Getter("CurrencyCorrectionAccount"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("CurrencyCorrectionAccount", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ExternalPayableAccount() As String
        Get
            Return CType(Me.Getter("ExternalPayableAccount"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("ExternalPayableAccount", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property OrganizationId() As String
        Get
            Return CType(Me.Getter("OrganizationId"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return CType(Me.Getter("OrganizationUnitId"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationUnitId", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property PayableAccount() As String
        Get
            Return CType(Me.Getter("PayableAccount"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("PayableAccount", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ReceiptTransferAccount() As String
        Get
            Return CType(Me.Getter("ReceiptTransferAccount"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("ReceiptTransferAccount", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property UnappliedReceiptAccount() As String
        Get
            Return CType(Me.Getter("UnappliedReceiptAccount"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("UnappliedReceiptAccount", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property UnearnedIncomeAccount() As String
        Get
            Return CType(Me.Getter("UnearnedIncomeAccount"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("UnearnedIncomeAccount", value)
        End Set
    End Property

    ''' <summary>
    ''' CompanyNumber is declared last in the class, but PropertyDescriptors places it fifth, so a
    ''' grid bound through that list shows it before the account fields.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property CompanyNumber() As String
        Get
            Return CType(Me.Getter("CompanyNumber"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("CompanyNumber", value)
        End Set
    End Property

    ''' <summary>
    ''' Lists all fourteen bindable properties alphabetically and applies the same Bindable filter
    ''' and name sort as the other classes.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim props As String() = New String(14) {}
        Dim atts As System.Attribute() = New System.Attribute(0) {}
        props(0) = "AddedBy"
        props(1) = "AddedOn"
        props(2) = "ChangedBy"
        props(3) = "ChangedOn"
        props(4) = "CompanyNumber"
        props(5) = "ConcurrencyId"
        props(6) = "CurrencyCorrectionAccount"
        props(7) = "ExternalPayableAccount"
        props(8) = "OrganizationId"
        props(9) = "OrganizationUnitId"
        props(10) = "PayableAccount"
        props(11) = "ReceiptTransferAccount"
        props(12) = "UnappliedReceiptAccount"
        props(13) = "UnearnedIncomeAccount"

        atts(0) = New BindableAttribute(True)

        Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(GLSystemAccount)), atts).Sort(props)
    End Function
End Class
End Namespace
