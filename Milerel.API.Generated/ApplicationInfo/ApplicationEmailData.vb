' Carries one stored email, with its sender, recipients, subject, body and sent date, plus the
' event code, subsystem and organization fields that go with it. It is a BusinessObject whose
' properties read through Getter and write through Setter under keys equal to their names.
' Constructors forward to BusinessObject, and ContainerType names ApplicationEmailDataList as the
' collection. The shared PropertyDescriptors function gives binding code the Bindable properties
' in the order of a 14-name list.
Imports System.Xml.Serialization
Imports Milerel.API.Core
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports System.Runtime.Serialization
Namespace ApplicationInfo
<Global.System.SerializableAttribute(),  _
 Global.System.ComponentModel.DescriptionAttribute("Application Email Data")> _
Public Class ApplicationEmailData
    Inherits Global.Milerel.API.Core.BusinessObject

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(Container As BusinessObjectCollection)
        ' Nothing is passed for the row, so no DataRow is supplied at construction.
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
            ' Ties the record to ApplicationEmailDataList, so rename the two together.
            Return GetType(ApplicationEmailDataList)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        ' Keep the base call after the debug line so the base class still adds its transient
        ' properties.
        Call MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

        ' The same holds for deserialization, so the base call must remain.
        Call MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' Order comes from f. EventCode is declared last below but listed at f(10), between
    ''' EmailToAddress and OrganizationId. Any Bindable property left out of f is placed after the
    ''' listed ones, alphabetically. Shadows hides the base class's shared function for calls
    ''' through ApplicationEmailData.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        '-- Return selected properties in a fixed and sorted order
        Dim c As System.ComponentModel.PropertyDescriptorCollection
        Dim f(14) As String
        Dim o(0) As Attribute
        f(0) = "AddedBy"
        f(1) = "AddedOn"
        f(2) = "ApplicationEmailDataId"
        f(3) = "EmailBccAddress"
        f(4) = "EmailBody"
        f(5) = "EmailCCAddress"
        f(6) = "EmailFromAddress"
        f(7) = "EmailSentDate"
        f(8) = "EmailSubject"
        f(9) = "EmailToAddress"
        f(10) = "EventCode"
        f(11) = "OrganizationId"
        f(12) = "OrganizationUnitId"
        f(13) = "Subsystem"
        o(0) = New BindableAttribute(True)
        ' Descriptors come from App.TypeCache for the type App.GetAPITypeForInterface returns,
        ' passed with the Bindable(True) attribute that every property here carries.
        c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationEmailData)), o)
        Return c.Sort(f)

    End Function

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As System.String
        Get
            ' AddedBy and AddedOn are the only read-only properties here, and this record has no
            ' ChangedBy, ChangedOn or ConcurrencyId.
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
    Public Overridable Property ApplicationEmailDataId() As System.Int64
        Get
            ' Unlike ConcurrencyId in the other records, this Int64 identifier has a setter, so
            ' callers can assign it. CLng reads Nothing as 0.
            Return CLng(Getter("ApplicationEmailDataId"))
        End Get
        Set
            Setter("ApplicationEmailDataId", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property EmailBccAddress() As System.String
        Get
            ' Each address property is a single String, so any list of several addresses inside it
            ' passes through unchanged.
            Return CStr(Getter("EmailBccAddress"))
        End Get
        Set
            Setter("EmailBccAddress", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property EmailBody() As System.String
        Get
            ' The body is returned as stored, since CStr does no trimming or encoding.
            Return CStr(Getter("EmailBody"))
        End Get
        Set
            Setter("EmailBody", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property EmailCCAddress() As System.String
        Get
            Return CStr(Getter("EmailCCAddress"))
        End Get
        Set
            Setter("EmailCCAddress", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property EmailFromAddress() As System.String
        Get
            Return CStr(Getter("EmailFromAddress"))
        End Get
        Set
            Setter("EmailFromAddress", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property EmailSentDate() As System.DateTime
        Get
            ' This is settable and read with CDate, so a record with no stored date reports
            ' DateTime.MinValue.
            Return CDate(Getter("EmailSentDate"))
        End Get
        Set
            Setter("EmailSentDate", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property EmailSubject() As System.String
        Get
            Return CStr(Getter("EmailSubject"))
        End Get
        Set
            Setter("EmailSubject", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property EmailToAddress() As System.String
        Get
            Return CStr(Getter("EmailToAddress"))
        End Get
        Set
            Setter("EmailToAddress", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property OrganizationId() As System.String
        Get
            ' OrganizationId and OrganizationUnitId are independent keys, each set on its own.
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
    Public Overridable Property Subsystem() As System.String
        Get
            ' Subsystem and EventCode are plain text keys, and f orders them as f(13) and f(10).
            Return CStr(Getter("Subsystem"))
        End Get
        Set
            Setter("Subsystem", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property EventCode() As System.String
        Get
            Return CStr(Getter("EventCode"))
        End Get
        Set
            Setter("EventCode", Value)
        End Set
    End Property

End Class
End Namespace
