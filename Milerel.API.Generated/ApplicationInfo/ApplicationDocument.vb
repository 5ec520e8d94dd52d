' Represents one application document record as a BusinessObject. Each property reads through
' Getter and writes through Setter under a key equal to its own name, converting with CStr, CDate,
' CLng or CBool. The constructors just forward to BusinessObject, and ContainerType ties the
' record to ApplicationDocuments. The shared PropertyDescriptors function returns the Bindable
' properties in the order set by its name list.
Imports System.Xml.Serialization
Imports Milerel.API.Core
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports System.Runtime.Serialization
Namespace ApplicationInfo
<Global.System.SerializableAttribute(),  _
 Global.System.ComponentModel.DescriptionAttribute("Application Document")> _
Public Class ApplicationDocument
    Inherits Global.Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' This logger is shared by all instances of the class.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(Container As BusinessObjectCollection)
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
        ' The runtime calls this constructor when rebuilding a Serializable instance, so its
        ' signature must stay exactly as it is.
        MyBase.New(info, context)
    End Sub

    '''<summary>
    ''' The container type for this business object. 
    '''</summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(ApplicationDocuments)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        ' The base call after the log line must stay, or the base class's transient properties
        ' would not be added.
        Call MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

        ' This is the reading counterpart of the hook above, and it too must end in the base call.
        Call MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' Bound views follow the f array, not declaration order. DocumentTypeCode is declared after
    ''' PersonalizationFlag below yet listed before it. Any Bindable property missing from f is
    ''' placed after the listed ones, alphabetically.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        '-- Return selected properties in a fixed and sorted order
        Dim c As System.ComponentModel.PropertyDescriptorCollection
        Dim f(11) As String
        Dim o(0) As Attribute
        f(0) = "ActiveFlag"
        f(1) = "AddedBy"
        f(2) = "AddedOn"
        f(3) = "ChangedBy"
        f(4) = "ChangedOn"
        f(5) = "CompanyNumber"
        f(6) = "ConcurrencyId"
        f(7) = "Description"
        f(8) = "DocumentFileName"
        f(9) = "DocumentTypeCode"
        f(10) = "PersonalizationFlag"
        o(0) = New BindableAttribute(True)
        ' The Bindable(True) attribute goes to App.TypeCache along with the type resolved for
        ' ApplicationDocument, and every property in this class carries that attribute.
        c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationDocument)), o)
        Return c.Sort(f)

    End Function

    <Bindable(True)> _
    Public Overridable Property ActiveFlag() As System.Boolean
        Get
            ' CBool reads a Nothing from Getter as False, so a missing flag and an explicit False
            ' look the same to callers.
            Return CBool(Getter("ActiveFlag"))
        End Get
        Set
            Setter("ActiveFlag", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As System.String
        Get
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
    Public Overridable Property CompanyNumber() As System.String
        Get
            Return CStr(Getter("CompanyNumber"))
        End Get
        Set
            Setter("CompanyNumber", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
        Get
            ' This is read-only, as are the Added and Changed properties, and CLng gives 0 for
            ' Nothing.
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable Property Description() As System.String
        Get
            Return CStr(Getter("Description"))
        End Get
        Set
            Setter("Description", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property DocumentFileName() As System.String
        Get
            ' The file name is kept as plain text, and no path handling happens in this class.
            Return CStr(Getter("DocumentFileName"))
        End Get
        Set
            Setter("DocumentFileName", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property PersonalizationFlag() As System.Boolean
        Get
            ' This follows ActiveFlag's rule, so a Nothing from Getter reads as False.
            Return CBool(Getter("PersonalizationFlag"))
        End Get
        Set
            Setter("PersonalizationFlag", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property DocumentTypeCode() As System.String
        Get
            ' Its slot in bound views comes from f(9), not from being declared last.
            Return CStr(Getter("DocumentTypeCode"))
        End Get
        Set
            Setter("DocumentTypeCode", Value)
        End Set
    End Property

End Class
End Namespace
