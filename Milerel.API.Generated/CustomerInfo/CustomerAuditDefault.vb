' Exposes a customer record's qualification fields and a set of code-and-date pairs (industry,
' company size, job title, job function and SIC) as a business object backed by the base class
' value store. Each writable property passes its value to Setter and reads it back through Getter
' under the same key string, so the two halves of a property must spell the key identically. The
' added and changed user and time fields and ConcurrencyId have only getters, so this class gives
' callers no way to write them. Constructors forward to the base. PropertyDescriptors produces the
' bindable property list in a fixed order that places each code next to its date.
Imports System.ComponentModel

Namespace CustomerInfo
'************************************************************************
' ProjectSection section of the configuration file 
' is used to define Project specific information.
'
' For customizations add a CustomerAuditDefault.vb file in ..\Customer
'
' Properties:
' Customer - Customer specific logic goes here (.vb file only)
' Create Path - Path where new entity code will be generated
' Use <Entity> - enables or disables the class for 
'  this project.
' Projection - used to control the projected property
'	names and include joined parent table relationships 
'	in the generated projection.
'************************************************************************

<System.Serializable(),  _
 Description("Customer Audit Default")>  _
Public Class CustomerAuditDefault
	Inherits Milerel.API.Core.BusinessObject
    ''' <summary>
    ''' Shared by all instances: one logger, created once for the type, receives every debug line
    ''' below.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Creates an object with no container and no row.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Ties the object to a collection without a row by passing Nothing for the row to the
    ''' two-argument base constructor.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Hands both the collection and the existing data row to the base unchanged.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub

    ''' <summary>
    ''' Builds the object from a schema alone, with no container.
    ''' </summary>
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.new(Schema)
    End Sub

    ''' <summary>
    ''' Matches the constructor signature that .NET custom serialization uses to rebuild an object;
    ''' all restored state is handled by the base.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            ' CustomerAuditDefaults is reported as the collection type for these objects.
            Return GetType(CustomerAuditDefaults)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logs, then defers to the base. No transient values are added here, so serialized content
        ' is whatever the base writes.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        ' The reading-side counterpart of the hook above: it logs, then lets the base restore the
        ' transient values.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    <Bindable(True)> Public Overridable Property MasterCustomerId() As String
        Get
            Dim Value As String
            ' The assignment converts Getter's result to String. Every getter in this class
            ' follows the same pattern, and a Nothing result becomes 0 for numbers and the minimum
            ' Date for dates.
            Value = MyBase.Getter("MasterCustomerId")
            Return Value
        End Get
        Set(ByVal Value As String)
            ' The setter does no checking of its own. Whatever the base Setter does with the value
            ' is the only handling it gets, and the key here must stay identical to the getter's
            ' key.
            MyBase.Setter("MasterCustomerId", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property SubCustomerId() As Integer
        Get
            Dim Value As Integer
            Value = MyBase.Getter("SubCustomerId")
            Return Value
        End Get
        Set(ByVal Value As Integer)
            MyBase.Setter("SubCustomerId", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property OrganizationId() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("OrganizationId")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("OrganizationId", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property OrganizationUnitId() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("OrganizationUnitId")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("OrganizationUnitId", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property QualificationDate() As Date
        Get
            Dim Value As Date
            ' Date is a value type, so this getter cannot return Nothing. A Nothing from Getter
            ' becomes Date.MinValue (1/1/0001), so an unset date cannot be told apart from that
            ' value through this property.
            Value = MyBase.Getter("QualificationDate")
            Return Value
        End Get
        Set(ByVal Value As Date)
            MyBase.Setter("QualificationDate", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property QualificationBatch() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("QualificationBatch")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("QualificationBatch", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property ResponderName() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("ResponderName")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("ResponderName", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property PersonalInfo() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("PersonalInfo")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("PersonalInfo", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property IndustryDate() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("IndustryDate")
            Return Value
        End Get
        Set(ByVal Value As Date)
            MyBase.Setter("IndustryDate", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property CompanySizeDate() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("CompanySizeDate")
            Return Value
        End Get
        Set(ByVal Value As Date)
            MyBase.Setter("CompanySizeDate", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property JobTitleDate() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("JobTitleDate")
            Return Value
        End Get
        Set(ByVal Value As Date)
            MyBase.Setter("JobTitleDate", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property JobFunctionDate() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("JobFunctionDate")
            Return Value
        End Get
        Set(ByVal Value As Date)
            MyBase.Setter("JobFunctionDate", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property SicCodeDate() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("SicCodeDate")
            Return Value
        End Get
        Set(ByVal Value As Date)
            MyBase.Setter("SicCodeDate", Value)
        End Set
    End Property

    ''' <summary>
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no Set block. Their values can
    ''' change only through the base store, never through this class.
    ''' </summary>
    <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("AddedBy")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("AddedOn")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("ChangedBy")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Dim Value As Date
            Value = MyBase.Getter("ChangedOn")
            Return Value
        End Get
    End Property

    <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Dim Value As Long
            ' Read as a Long; a Nothing result converts to 0.
            Value = MyBase.Getter("ConcurrencyId")
            Return Value
        End Get
    End Property

    ''' <summary>
    ''' Declared after the audit fields, but PropertyDescriptors sorts it at index 6, beside the
    ''' other qualification values.
    ''' </summary>
    <Bindable(True)> Public Overridable Property QualificationMethodCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("QualificationMethodCode")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("QualificationMethodCode", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property QualificationSourceCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("QualificationSourceCode")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("QualificationSourceCode", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property IndustryCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("IndustryCode")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("IndustryCode", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property CompanySizeCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("CompanySizeCode")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("CompanySizeCode", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property JobTitleCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("JobTitleCode")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("JobTitleCode", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property JobFunctionCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("JobFunctionCode")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("JobFunctionCode", Value)
        End Set
    End Property

    <Bindable(True)> Public Overridable Property SicCode() As String
        Get
            Dim Value As String
            Value = MyBase.Getter("SicCode")
            Return Value
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("SicCode", Value)
        End Set
    End Property

    ''' <summary>
    ''' Shadows hides the base's shared PropertyDescriptors, so only a call made through
    ''' CustomerAuditDefault reaches this version. Properties are read from the type that
    ''' App.GetAPITypeForInterface maps this class to. Sort then puts the names in propertyOrder
    ''' first, in array order.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim descriptors As PropertyDescriptorCollection
        ' Bounds are inclusive upper indices in VB, so this allocates indices 0 through 25. To
        ' move a property in the display, change its index here; its position in the class has no
        ' effect.
        Dim propertyOrder(25) As String
        Dim attributes(0) As Attribute
        propertyOrder(0) = "MasterCustomerId"
        propertyOrder(1) = "SubCustomerId"
        propertyOrder(2) = "OrganizationId"
        propertyOrder(3) = "OrganizationUnitId"
        propertyOrder(4) = "QualificationDate"
        propertyOrder(5) = "QualificationBatch"
        ' For example, the class declares ResponderName before QualificationMethodCode, yet here
        ' QualificationMethodCode takes index 6 and ResponderName index 8. The display follows
        ' this array, not the declaration order.
        propertyOrder(6) = "QualificationMethodCode"
        propertyOrder(7) = "QualificationSourceCode"
        propertyOrder(8) = "ResponderName"
        propertyOrder(9) = "PersonalInfo"
        propertyOrder(10) = "IndustryCode"
        ' Each code is followed by its matching date: IndustryCode at 10 then IndustryDate at 11,
        ' through to SicCode at 18 and SicCodeDate at 19.
        propertyOrder(11) = "IndustryDate"
        propertyOrder(12) = "CompanySizeCode"
        propertyOrder(13) = "CompanySizeDate"
        propertyOrder(14) = "JobTitleCode"
        propertyOrder(15) = "JobTitleDate"
        propertyOrder(16) = "JobFunctionCode"
        propertyOrder(17) = "JobFunctionDate"
        propertyOrder(18) = "SicCode"
        propertyOrder(19) = "SicCodeDate"
        ' The read-only audit fields take indices 20 to 24, so they sort after every editable
        ' value.
        propertyOrder(20) = "AddedBy"
        propertyOrder(21) = "AddedOn"
        propertyOrder(22) = "ChangedBy"
        propertyOrder(23) = "ChangedOn"
        propertyOrder(24) = "ConcurrencyId"
        ' The filter array holds one Bindable(True) attribute. Every property in this class
        ' carries that mark.
        attributes(0) = New BindableAttribute(True)
        descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerAuditDefault)), attributes)
        ' Sort returns a new, reordered collection, and that is what callers receive.
        Return descriptors.Sort(propertyOrder)
    End Function

End Class
End Namespace
