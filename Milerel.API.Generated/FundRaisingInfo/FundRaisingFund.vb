' Exposes one fundraising fund record as a serializable business object. Each typed property reads
' its value through the base class's Getter and, where it has a setter, writes through Setter,
' using a key string equal to the property's own name. The five constructors only forward to
' BusinessObject, so storage and state live there. The two serialization overrides write a debug
' log line and then delegate. The Shared PropertyDescriptors function gathers the type's
' descriptors with a BindableAttribute(True) and returns them in a fixed order of names, so a new
' property needs its key, its attribute and its sort entry kept in step.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace FundRaisingInfo
''' <summary>
''' Serializable lets the runtime's formatters serialize instances, and Description supplies the
''' display text that component-model tools read for this type.
''' </summary>
<Global.System.Serializable()> _
<Global.System.ComponentModel.Description("Fundraising Fund")> _
Public Class FundRaisingFund
	Inherits BusinessObject

    ''' <summary>
    ''' One logger for the whole class, created once when the class is first used and shared by
    ''' every instance; only the two serialization overrides write to it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Builds an object with no container. Every constructor here forwards straight to the matching
    ''' BusinessObject constructor and adds nothing of its own.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(Container As BusinessObjectCollection)
        MyBase.New(Container)
    End Sub

    ''' <summary>
    ''' Passes both the owning collection and an existing DataRow to the base class, which keeps
    ''' whatever link to the row it needs.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As Global.System.Data.DataRow)
        MyBase.new(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Has the signature that .NET's ISerializable pattern looks up on the concrete type when
    ''' deserializing, and hands the stored data to the base class to restore.
    ''' </summary>
    Public Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.new(info, context)
    End Sub

    ''' <summary>
    ''' Overrides the base ContainerType to report FundRaisingFunds as the collection type for this
    ''' object.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(FundRaisingFunds)
        End Get
    End Property

    ''' <summary>
    ''' Logs at debug level and then defers wholly to the base. Because the log comes first, the
    ''' line is written even if the base step throws.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Read-side counterpart of AddTransientPropertiesForSerialization, with the same
    ''' log-then-delegate order.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' Read-only here because it has no setter. In FundRaisingMovesPlanTemplate the same ActiveFlag
    ''' key is writable.
    ''' </summary>
    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ActiveFlag() As Boolean
        Get
            Return Getter("ActiveFlag")
        End Get
    End Property

    ''' <summary>
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setters, so this class
    ''' gives callers no way to assign them.
    ''' </summary>
    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return Getter("AddedBy")
        End Get
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            Return Getter("AddedOn")
        End Get
    End Property

    ''' <summary>
    ''' Each key string must match its entry in the PropertyDescriptors sort array exactly; a
    ''' property whose name is missing from that array falls after the listed ones.
    ''' </summary>
    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property BeginDate() As Date
        Get
            Return Getter("BeginDate")
        End Get
        Set(ByVal value As Date)
            Setter("BeginDate", value)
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
            Return Getter("ConcurrencyId")
        End Get
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property DateRestrictedFlag() As Boolean
        Get
            Return Getter("DateRestrictedFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("DateRestrictedFlag", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property DefaultHardCreditAckStandardLetterId() As String
        Get
            Return Getter("DefaultHardCreditAckStandardLetterId")
        End Get
        Set(ByVal value As String)
            Setter("DefaultHardCreditAckStandardLetterId", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property DefaultSoftCreditAckStandardLetterId() As String
        Get
            Return Getter("DefaultSoftCreditAckStandardLetterId")
        End Get
        Set(ByVal value As String)
            Setter("DefaultSoftCreditAckStandardLetterId", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property Description() As String
        Get
            Return Getter("Description")
        End Get
        Set(ByVal value As String)
            Setter("Description", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property EndDate() As Date
        Get
            Return Getter("EndDate")
        End Get
        Set(ByVal value As Date)
            Setter("EndDate", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property Fund() As String
        Get
            Return Getter("Fund")
        End Get
        Set(ByVal value As String)
            Setter("Fund", value)
        End Set
    End Property

    ''' <summary>
    ''' Decimal keeps the goal amount exact in base ten, so values such as 0.10 are stored without
    ''' binary rounding.
    ''' </summary>
    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property GoalAmount() As Decimal
        Get
            Return Getter("GoalAmount")
        End Get
        Set(ByVal value As Decimal)
            Setter("GoalAmount", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property InTributeToDescription() As String
        Get
            Return Getter("InTributeToDescription")
        End Get
        Set(ByVal value As String)
            Setter("InTributeToDescription", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property InTributeToMasterCustomer() As String
        Get
            Return Getter("InTributeToMasterCustomer")
        End Get
        Set(ByVal value As String)
            Setter("InTributeToMasterCustomer", value)
        End Set
    End Property

    ''' <summary>
    ''' Integer, while the companion InTributeToMasterCustomer is a String; the two are read and set
    ''' independently.
    ''' </summary>
    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property InTributeToSubCustomer() As Integer
        Get
            Return Getter("InTributeToSubCustomer")
        End Get
        Set(ByVal value As Integer)
            Setter("InTributeToSubCustomer", value)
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
    Public Overridable Property RestrictedFlag() As Boolean
        Get
            Return Getter("RestrictedFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("RestrictedFlag", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property Restriction() As String
        Get
            Return Getter("Restriction")
        End Get
        Set(ByVal value As String)
            Setter("Restriction", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property TributePrimaryContactAddressId() As Long
        Get
            Return Getter("TributePrimaryContactAddressId")
        End Get
        Set(ByVal value As Long)
            Setter("TributePrimaryContactAddressId", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property TributePrimaryContactMasterCustomer() As String
        Get
            Return Getter("TributePrimaryContactMasterCustomer")
        End Get
        Set(ByVal value As String)
            Setter("TributePrimaryContactMasterCustomer", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property TributePrimaryContactSubCustomer() As Integer
        Get
            Return Getter("TributePrimaryContactSubCustomer")
        End Get
        Set(ByVal value As Integer)
            Setter("TributePrimaryContactSubCustomer", value)
        End Set
    End Property

    ''' <summary>
    ''' Declared after most other properties, but it takes its alphabetical place in
    ''' PropertyDescriptors (index 8), so declaration order never affects the returned order.
    ''' </summary>
    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property DefaultAckLetterSignorCode() As String
        Get
            Return Getter("DefaultAckLetterSignorCode")
        End Get
        Set(ByVal value As String)
            Setter("DefaultAckLetterSignorCode", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property DefaultSalutationCode() As String
        Get
            Return Getter("DefaultSalutationCode")
        End Get
        Set(ByVal value As String)
            Setter("DefaultSalutationCode", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property FundClassCode() As String
        Get
            Return Getter("FundClassCode")
        End Get
        Set(ByVal value As String)
            Setter("FundClassCode", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property RecognitionStructure() As String
        Get
            Return Getter("RecognitionStructure")
        End Get
        Set(ByVal value As String)
            Setter("RecognitionStructure", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property TributePrimaryContactAddressTypeCode() As String
        Get
            Return Getter("TributePrimaryContactAddressTypeCode")
        End Get
        Set(ByVal value As String)
            Setter("TributePrimaryContactAddressTypeCode", value)
        End Set
    End Property

    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable Property TributeTypeCode() As String
        Get
            Return Getter("TributeTypeCode")
        End Get
        Set(ByVal value As String)
            Setter("TributeTypeCode", value)
        End Set
    End Property

    ''' <summary>
    ''' Returns a FundRaisingFundProductAccountDefault rather than a scalar. It has no setter, and
    ''' although it carries Bindable(True), its name is not one of the sort keys in
    ''' PropertyDescriptors.
    ''' </summary>
    <Global.System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AccountDefaults() As FundRaisingFundProductAccountDefault
        Get
            Return Getter("AccountDefaults")
        End Get
    End Property

    ''' <summary>
    ''' Shared and Shadows, so it hides any base member named PropertyDescriptors. Code calling
    ''' through BusinessObject gets the base version, not this one.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
        Dim collection As Global.System.ComponentModel.PropertyDescriptorCollection
        Dim sort(30) As String
        Dim attributes(0) As Global.System.Attribute

        ' Names are listed alphabetically. For example, DefaultAckLetterSignorCode at 8 comes
        ' before DefaultHardCreditAckStandardLetterId at 9.
        sort(0) = "ActiveFlag"
        sort(1) = "AddedBy"
        sort(2) = "AddedOn"
        sort(3) = "BeginDate"
        sort(4) = "ChangedBy"
        sort(5) = "ChangedOn"
        sort(6) = "ConcurrencyId"
        sort(7) = "DateRestrictedFlag"
        sort(8) = "DefaultAckLetterSignorCode"
        sort(9) = "DefaultHardCreditAckStandardLetterId"
        sort(10) = "DefaultSalutationCode"
        sort(11) = "DefaultSoftCreditAckStandardLetterId"
        sort(12) = "Description"
        sort(13) = "EndDate"
        sort(14) = "Fund"
        sort(15) = "FundClassCode"
        sort(16) = "GoalAmount"
        sort(17) = "InTributeToDescription"
        sort(18) = "InTributeToMasterCustomer"
        sort(19) = "InTributeToSubCustomer"
        sort(20) = "OrganizationId"
        sort(21) = "OrganizationUnitId"
        sort(22) = "RecognitionStructure"
        sort(23) = "RestrictedFlag"
        sort(24) = "Restriction"
        sort(25) = "TributePrimaryContactAddressId"
        sort(26) = "TributePrimaryContactAddressTypeCode"
        sort(27) = "TributePrimaryContactMasterCustomer"
        sort(28) = "TributePrimaryContactSubCustomer"
        sort(29) = "TributeTypeCode"

        ' The single attribute handed to GetProperties; every property above is marked with this
        ' same BindableAttribute(True).
        attributes(0) = New Global.System.ComponentModel.BindableAttribute(True)

        ' Asks the type cache for descriptors of the type that App.GetAPITypeForInterface returns
        ' for FundRaisingFund, not of GetType(FundRaisingFund) itself.
        collection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(FundRaisingFund)), attributes)

        ' PropertyDescriptorCollection.Sort(String()) returns a new collection with the named
        ' descriptors first, in array order, and any others after them in the default order.
        Return collection.Sort(sort)

    End Function

End Class
End Namespace
