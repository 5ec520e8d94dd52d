' Holds one record of bank, routing, collection-attempt, date-range, contact and shipping data as
' a BusinessObject. Its properties read through Getter and write through Setter under string keys
' equal to their names. Constructors forward unchanged to BusinessObject, and ContainerType ties
' the record to ApplicationEftInfoList. The two transient-serialization hooks log a debug line
' before deferring to the base. The shared PropertyDescriptors function returns the Bindable
' properties ordered by a list of 35 names, which is the order binding code sees.
Imports System.Xml.Serialization
Imports Milerel.API.Core
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports System.Runtime.Serialization
Namespace ApplicationInfo
<Global.System.SerializableAttribute(),  _
 Global.System.ComponentModel.DescriptionAttribute("Application Eft Info")> _
Public Class ApplicationEftInfo
    Inherits Global.Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' This logger is shared by every instance and written to only by the serialization hooks.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(Container As BusinessObjectCollection)
        ' Passes Nothing as the row, so the object joins the container without a DataRow.
        MyBase.New(Container,Nothing)
    End Sub

    Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub

    '''<summary>
    ''' Constructor: Creates an instance of the business object based on a custom schema
    '''</summary>
    '''<param name="Schema">BusinessObject schema</param>
    Public Sub New(Schema As Schema)
        ' Forwards a caller-chosen Schema to the base class unchanged.
        MyBase.New(Schema)
    End Sub

    '''<summary>
    ''' Constructor used to implement custom serialization (ISerializable)
    '''</summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    '''<summary>
    ''' The container type for this business object. 
    '''</summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Ties the record to ApplicationEftInfoList, so rename the two together.
            Return GetType(ApplicationEftInfoList)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        ' The base call must stay after the debug line so the base class still adds its transient
        ' properties.
        Call MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

        ' This is the deserialization counterpart of the hook above, so keep the base call.
        Call MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' Shadows hides the base class's shared function of the same name for calls made through
    ''' ApplicationEftInfo. Sort follows f, not declaration order. CompanyNumber and ReceiptTypeCode
    ''' are declared last in the class yet sit at f(9) and f(22). Any Bindable property not named in
    ''' f is placed after the 35 listed ones, sorted by name.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        '-- Return selected properties in a fixed and sorted order
        Dim c As System.ComponentModel.PropertyDescriptorCollection
        Dim f(35) As String
        Dim o(0) As Attribute
        f(0) = "AddedBy"
        f(1) = "AddedOn"
        f(2) = "BankAccountNumber"
        f(3) = "BankName"
        f(4) = "BankRejPaymentCollectionAttempts"
        f(5) = "BeginDate"
        f(6) = "ChangedBy"
        f(7) = "ChangedOn"
        f(8) = "CompanyIdentification"
        f(9) = "CompanyNumber"
        f(10) = "ConcurrencyId"
        f(11) = "ContactEmail"
        f(12) = "ContactFormattedPhone"
        f(13) = "ContactLabelName"
        f(14) = "CorporateName"
        f(15) = "DebitAccount"
        f(16) = "EndDate"
        f(17) = "MaxRejectPaymentCollectionAttempts"
        f(18) = "ModemNumber"
        f(19) = "OrganizationId"
        f(20) = "OrganizationUnitId"
        f(21) = "ProfileCode"
        f(22) = "ReceiptTypeCode"
        f(23) = "RoutingNumber"
        f(24) = "ShipAddress1"
        f(25) = "ShipAddress2"
        f(26) = "ShipAddress3"
        f(27) = "ShipAddress4"
        f(28) = "ShipCity"
        f(29) = "ShipEmail"
        f(30) = "ShipLabelName"
        f(31) = "ShipPhone"
        f(32) = "ShipPostalCode"
        f(33) = "ShipStateCode"
        f(34) = "TaxId"
        ' Every property declared below carries Bindable(True), the same attribute handed to
        ' App.TypeCache with the type.
        o(0) = New BindableAttribute(True)
        ' Descriptors are read from the type App.GetAPITypeForInterface returns for
        ' ApplicationEftInfo.
        c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationEftInfo)), o)
        Return c.Sort(f)

    End Function

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As System.String
        Get
            ' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so through
            ' this class they can only be read.
            Return CStr(Getter("AddedBy"))
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As System.DateTime
        Get
            Return CDate(Getter("AddedOn"))
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable Property BankAccountNumber() As System.String
        Get
            ' The account number is kept as a String, so leading zeros are not lost to a numeric
            ' conversion.
            Return CStr(Getter("BankAccountNumber"))
        End Get
        Set
            Setter("BankAccountNumber", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property BankName() As System.String
        Get
            Return CStr(Getter("BankName"))
        End Get
        Set
            Setter("BankName", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property BankRejPaymentCollectionAttempts() As System.Int32
        Get
            ' CInt returns Int32 and reads Nothing as 0. A fractional stored value is rounded to
            ' even, so 2.5 becomes 2 and 3.5 becomes 4.
            Return CInt(Getter("BankRejPaymentCollectionAttempts"))
        End Get
        Set
            Setter("BankRejPaymentCollectionAttempts", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property BeginDate() As System.DateTime
        Get
            ' CDate reads Nothing as DateTime.MinValue, so an unset BeginDate reports the earliest
            ' DateTime.
            Return CDate(Getter("BeginDate"))
        End Get
        Set
            Setter("BeginDate", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As System.String
        Get
            Return CStr(Getter("ChangedBy"))
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As System.DateTime
        Get
            Return CDate(Getter("ChangedOn"))
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable Property CompanyIdentification() As System.String
        Get
            Return CStr(Getter("CompanyIdentification"))
        End Get
        Set
            Setter("CompanyIdentification", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
        Get
            ' CLng widens the stored value to Int64 and reads Nothing as 0.
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable Property ContactEmail() As System.String
        Get
            Return CStr(Getter("ContactEmail"))
        End Get
        Set
            Setter("ContactEmail", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ContactFormattedPhone() As System.String
        Get
            Return CStr(Getter("ContactFormattedPhone"))
        End Get
        Set
            ' Phone text is stored exactly as given, and no formatting is applied by this class.
            Setter("ContactFormattedPhone", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ContactLabelName() As System.String
        Get
            Return CStr(Getter("ContactLabelName"))
        End Get
        Set
            Setter("ContactLabelName", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property CorporateName() As System.String
        Get
            Return CStr(Getter("CorporateName"))
        End Get
        Set
            Setter("CorporateName", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property DebitAccount() As System.String
        Get
            Return CStr(Getter("DebitAccount"))
        End Get
        Set
            Setter("DebitAccount", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property EndDate() As System.DateTime
        Get
            ' EndDate is set independently of BeginDate. An unset EndDate also reads as
            ' DateTime.MinValue, which compares earlier than any real BeginDate.
            Return CDate(Getter("EndDate"))
        End Get
        Set
            Setter("EndDate", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property MaxRejectPaymentCollectionAttempts() As System.Int32
        Get
            ' This uses the same Int32 conversion as BankRejPaymentCollectionAttempts. Both read 0
            ' when Getter returns Nothing, so on an unset record the two compare equal.
            Return CInt(Getter("MaxRejectPaymentCollectionAttempts"))
        End Get
        Set
            Setter("MaxRejectPaymentCollectionAttempts", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ModemNumber() As System.String
        Get
            Return CStr(Getter("ModemNumber"))
        End Get
        Set
            ' The modem number is held as text, so any dialling characters or leading zeros pass
            ' through CStr unchanged.
            Setter("ModemNumber", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property OrganizationId() As System.String
        Get
            ' OrganizationId and OrganizationUnitId are separate keys and are set independently.
            Return CStr(Getter("OrganizationId"))
        End Get
        Set
            Setter("OrganizationId", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As System.String
        Get
            Return CStr(Getter("OrganizationUnitId"))
        End Get
        Set
            Setter("OrganizationUnitId", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ProfileCode() As System.String
        Get
            Return CStr(Getter("ProfileCode"))
        End Get
        Set
            Setter("ProfileCode", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property RoutingNumber() As System.String
        Get
            ' The routing number is held as a String, so any leading zeros are kept.
            Return CStr(Getter("RoutingNumber"))
        End Get
        Set
            Setter("RoutingNumber", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ShipAddress1() As System.String
        Get
            ' The four ShipAddress lines are separate keys, each read and written on its own, and
            ' f lists them in numeric order after RoutingNumber.
            Return CStr(Getter("ShipAddress1"))
        End Get
        Set
            Setter("ShipAddress1", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ShipAddress2() As System.String
        Get
            Return CStr(Getter("ShipAddress2"))
        End Get
        Set
            Setter("ShipAddress2", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ShipAddress3() As System.String
        Get
            Return CStr(Getter("ShipAddress3"))
        End Get
        Set
            Setter("ShipAddress3", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ShipAddress4() As System.String
        Get
            Return CStr(Getter("ShipAddress4"))
        End Get
        Set
            Setter("ShipAddress4", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ShipCity() As System.String
        Get
            Return CStr(Getter("ShipCity"))
        End Get
        Set
            Setter("ShipCity", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ShipEmail() As System.String
        Get
            Return CStr(Getter("ShipEmail"))
        End Get
        Set
            Setter("ShipEmail", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ShipLabelName() As System.String
        Get
            Return CStr(Getter("ShipLabelName"))
        End Get
        Set
            Setter("ShipLabelName", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ShipPhone() As System.String
        Get
            Return CStr(Getter("ShipPhone"))
        End Get
        Set
            Setter("ShipPhone", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ShipPostalCode() As System.String
        Get
            ' The postal code stays text, so letters and leading zeros are kept.
            Return CStr(Getter("ShipPostalCode"))
        End Get
        Set
            Setter("ShipPostalCode", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ShipStateCode() As System.String
        Get
            Return CStr(Getter("ShipStateCode"))
        End Get
        Set
            Setter("ShipStateCode", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property TaxId() As System.String
        Get
            ' TaxId is text read with CStr, so a DBNull stored value would raise
            ' InvalidCastException rather than give Nothing.
            Return CStr(Getter("TaxId"))
        End Get
        Set
            Setter("TaxId", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property CompanyNumber() As System.String
        Get
            ' Declared after TaxId, but f(9) places it between CompanyIdentification and
            ' ConcurrencyId in bound views.
            Return CStr(Getter("CompanyNumber"))
        End Get
        Set
            Setter("CompanyNumber", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ReceiptTypeCode() As System.String
        Get
            ' Likewise listed at f(22), between ProfileCode and RoutingNumber, despite being
            ' declared last.
            Return CStr(Getter("ReceiptTypeCode"))
        End Get
        Set
            Setter("ReceiptTypeCode", Value)
        End Set
    End Property

End Class
End Namespace
