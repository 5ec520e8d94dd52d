' Exposes one fundraising appeal record as a bindable business object. Every field lives in
' storage managed by the BusinessObject base class and is read and written by string key through
' Getter and Setter. The constructors only forward to the base, which decides whether the object
' starts empty, joins a collection, wraps a DataRow, follows a Schema or is rebuilt from
' serialized data. The two serialization hooks log and then defer to the base. PropertyDescriptors
' gives binding code the Bindable properties in a fixed order, and its name list must stay in step
' with the properties declared here.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace FundRaisingInfo
''' <summary>
''' Fundraising Appeal
''' </summary>
<Serializable, _
Description("Fundraising Appeal")> _
Public Class FundRaisingAppeal
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' One logger is shared by all instances and is created once per class. Each call passes the
    ''' calling instance's BusinessContext along with the message.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region " ObjectInfo properties "

    ''' <summary>
    ''' Creates a standalone object; setting up its field storage is left entirely to the base
    ''' constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container)
    End Sub

    ''' <summary>
    ''' Builds the object around an existing DataRow, so property values come from whatever the base
    ''' makes of Row. Any check on Container or Row happens only in the base.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Uses the constructor signature that .NET serialization calls to rebuild an object; restoring
    ''' the fields is done entirely by the base.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Names FundRaisingAppeals as the collection type for these objects; the base reads the
    ''' container type from here.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(FundRaisingAppeals)
        End Get
    End Property


    ''' <summary>
    ''' Runs while the object is serialized. It logs before calling the base, so the debug entry is
    ''' written even if the base throws. The class keeps no transient state of its own, so it adds
    ''' nothing.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Mirrors the hook above on deserialization, in the same order: log first, then the base call,
    ''' with nothing class-specific restored.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub

#End Region

#Region " BusinessObject properties "

    ''' <summary>
    ''' Each property is a thin wrapper. The key string must match the base's field name exactly and
    ''' must also match the entry in PropertyDescriptors, and the compiler checks neither.
    ''' Bindable(True) is what lets PropertyDescriptors pick the property up.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ActiveFlag() As Boolean
        Get
            Return Getter("ActiveFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("ActiveFlag", value)
        End Set
    End Property

    ''' <summary>
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so code using this
    ''' class can read them but never assign them; their values come only from the base's storage.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return Getter("AddedBy")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            Return Getter("AddedOn")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property Appeal() As String
        Get
            Return Getter("Appeal")
        End Get
        Set(ByVal value As String)
            Setter("Appeal", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property BeginDate() As DateTime
        Get
            Return Getter("BeginDate")
        End Get
        Set(ByVal value As DateTime)
            Setter("BeginDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Campaign() As String
        Get
            Return Getter("Campaign")
        End Get
        Set(ByVal value As String)
            Setter("Campaign", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return Getter("ChangedBy")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return Getter("ChangedOn")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Int64
        Get
            Return Getter("ConcurrencyId")
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property DefaultHardCreditAckStandardLetterId() As String
        Get
            Return Getter("DefaultHardCreditAckStandardLetterId")
        End Get
        Set(ByVal value As String)
            Setter("DefaultHardCreditAckStandardLetterId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DefaultSoftCreditAckStandardLetterId() As String
        Get
            Return Getter("DefaultSoftCreditAckStandardLetterId")
        End Get
        Set(ByVal value As String)
            Setter("DefaultSoftCreditAckStandardLetterId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Description() As String
        Get
            Return Getter("Description")
        End Get
        Set(ByVal value As String)
            Setter("Description", value)
        End Set
    End Property

    ''' <summary>
    ''' Nothing here checks that EndDate is on or after BeginDate; each setter passes its value
    ''' straight to Setter.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property EndDate() As DateTime
        Get
            Return Getter("EndDate")
        End Get
        Set(ByVal value As DateTime)
            Setter("EndDate", value)
        End Set
    End Property

    ''' <summary>
    ''' GoalAmount and SuggestedAmount are not range-checked, so zero or negative amounts reach
    ''' Setter unchanged.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property GoalAmount() As Decimal
        Get
            Return Getter("GoalAmount")
        End Get
        Set(ByVal value As Decimal)
            Setter("GoalAmount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property InTributeToDescription() As String
        Get
            Return Getter("InTributeToDescription")
        End Get
        Set(ByVal value As String)
            Setter("InTributeToDescription", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property InTributeToMasterCustomer() As String
        Get
            Return Getter("InTributeToMasterCustomer")
        End Get
        Set(ByVal value As String)
            Setter("InTributeToMasterCustomer", value)
        End Set
    End Property

    ''' <summary>
    ''' The sub-customer value is an Integer while its master-customer partner is a String, and both
    ''' are set independently. The same holds for the TributePrimaryContact pair, so nothing here
    ''' keeps either pair consistent.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property InTributeToSubCustomer() As Integer
        Get
            Return Getter("InTributeToSubCustomer")
        End Get
        Set(ByVal value As Integer)
            Setter("InTributeToSubCustomer", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Notes() As String
        Get
            Return Getter("Notes")
        End Get
        Set(ByVal value As String)
            Setter("Notes", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return Getter("OrganizationId")
        End Get
        Set(ByVal value As String)
            Setter("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return Getter("OrganizationUnitId")
        End Get
        Set(ByVal value As String)
            Setter("OrganizationUnitId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property SuggestedAmount() As Decimal
        Get
            Return Getter("SuggestedAmount")
        End Get
        Set(ByVal value As Decimal)
            Setter("SuggestedAmount", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TributePrimaryContactAddressId() As Int64
        Get
            Return Getter("TributePrimaryContactAddressId")
        End Get
        Set(ByVal value As Int64)
            Setter("TributePrimaryContactAddressId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TributePrimaryContactMasterCustomer() As String
        Get
            Return Getter("TributePrimaryContactMasterCustomer")
        End Get
        Set(ByVal value As String)
            Setter("TributePrimaryContactMasterCustomer", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TributePrimaryContactSubCustomer() As Integer
        Get
            Return Getter("TributePrimaryContactSubCustomer")
        End Get
        Set(ByVal value As Integer)
            Setter("TributePrimaryContactSubCustomer", value)
        End Set
    End Property

    ''' <summary>
    ''' AppealClassCode and the four code properties after it are declared out of name order. The
    ''' keep list still places them alphabetically, with AppealClassCode at index 4, so declaration
    ''' order does not decide their position in the result.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property AppealClassCode() As String
        Get
            Return Getter("AppealClassCode")
        End Get
        Set(ByVal value As String)
            Setter("AppealClassCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DefaultAckLetterSignorCode() As String
        Get
            Return Getter("DefaultAckLetterSignorCode")
        End Get
        Set(ByVal value As String)
            Setter("DefaultAckLetterSignorCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DefaultSalutationCode() As String
        Get
            Return Getter("DefaultSalutationCode")
        End Get
        Set(ByVal value As String)
            Setter("DefaultSalutationCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TributePrimaryContactAddressTypeCode() As String
        Get
            Return Getter("TributePrimaryContactAddressTypeCode")
        End Get
        Set(ByVal value As String)
            Setter("TributePrimaryContactAddressTypeCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TributeTypeCode() As String
        Get
            Return Getter("TributeTypeCode")
        End Get
        Set(ByVal value As String)
            Setter("TributeTypeCode", value)
        End Set
    End Property
#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns the descriptors binding code should use for this class: the Bindable(True)
    ''' properties, reordered by the keep list.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' The keep list names the properties in case-insensitive alphabetical order. A property
        ' added above must also be added here to get a place in that order.
        Dim keep(29) As String
        Dim attribs(0) As Attribute
        keep(0) = "ActiveFlag"
        keep(1) = "AddedBy"
        keep(2) = "AddedOn"
        keep(3) = "Appeal"
        keep(4) = "AppealClassCode"
        keep(5) = "BeginDate"
        keep(6) = "Campaign"
        keep(7) = "ChangedBy"
        keep(8) = "ChangedOn"
        keep(9) = "ConcurrencyId"
        keep(10) = "DefaultAckLetterSignorCode"
        keep(11) = "DefaultHardCreditAckStandardLetterId"
        keep(12) = "DefaultSalutationCode"
        keep(13) = "DefaultSoftCreditAckStandardLetterId"
        keep(14) = "Description"
        keep(15) = "EndDate"
        keep(16) = "GoalAmount"
        keep(17) = "InTributeToDescription"
        keep(18) = "InTributeToMasterCustomer"
        keep(19) = "InTributeToSubCustomer"
        keep(20) = "Notes"
        keep(21) = "OrganizationId"
        keep(22) = "OrganizationUnitId"
        keep(23) = "SuggestedAmount"
        keep(24) = "TributePrimaryContactAddressId"
        keep(25) = "TributePrimaryContactAddressTypeCode"
        keep(26) = "TributePrimaryContactMasterCustomer"
        keep(27) = "TributePrimaryContactSubCustomer"
        keep(28) = "TributeTypeCode"
        ' The single attribute in attribs is the filter passed to GetProperties.
        attribs(0) = New BindableAttribute(True)
        ' Descriptors are read through the shared type cache for the type App maps
        ' FundRaisingAppeal to, which may be a different type than this class. Sort then applies
        ' the keep order.
        Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingAppeal)), attribs).Sort(keep)
    End Function
#End Region

End Class

End Namespace
