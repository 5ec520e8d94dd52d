' Models one currency record as a BusinessObject whose properties read through the base Getter and
' write through the base Setter, each keyed by a string equal to the property name. The five
' constructors only forward to the matching BusinessObject constructor, so the record's values are
' reached through the base class. ContainerType ties the record to its collection type. The shared
' PropertyDescriptors function gives binding code the Bindable properties in a fixed order.
Imports System.Xml.Serialization
Imports Milerel.API.Core
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports System.Runtime.Serialization
Namespace ApplicationInfo
<Global.System.SerializableAttribute(),  _
 Global.System.ComponentModel.DescriptionAttribute("Application Currency")> _
Public Class ApplicationCurrency
    Inherits Global.Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' One logger serves every instance, and only the two serialization hooks below write to it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(Container As BusinessObjectCollection)
        ' This matches the two-argument form with no DataRow, so the object joins the container
        ' without row data being supplied.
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
            ' Ties the record to ApplicationCurrencies, so rename the two together.
            Return GetType(ApplicationCurrencies)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        ' Only a debug line is added here. The base call must stay so the base class still gathers
        ' its transient properties.
        Call MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

        Call MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' Shadows hides the base class's shared PropertyDescriptors, so a call made through
    ''' ApplicationCurrency reaches this one. Descriptors come from App.TypeCache for the type
    ''' App.GetAPITypeForInterface returns, passed with a Bindable(True) attribute. Sort then puts
    ''' the names in f first, in array order, and any other properties after them alphabetically.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        '-- Return selected properties in a fixed and sorted order
        Dim c As System.ComponentModel.PropertyDescriptorCollection
        Dim f(11) As String
        Dim o(0) As Attribute
        f(0) = "AddedBy"
        f(1) = "AddedOn"
        f(2) = "CCPCurrencyCode"
        f(3) = "ChangedBy"
        f(4) = "ChangedOn"
        f(5) = "ConcurrencyId"
        f(6) = "CurrencyCode"
        f(7) = "CurrencyNumber"
        f(8) = "CurrencyPrecision"
        f(9) = "CurrencySymbol"
        f(10) = "Description"
        o(0) = New BindableAttribute(True)
        c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationCurrency)), o)
        Return c.Sort(f)

    End Function

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As System.String
        Get
            Return CStr(Getter("AddedBy"))
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As System.DateTime
        Get
            ' CDate turns a Nothing from Getter into DateTime.MinValue, while a DBNull value would
            ' raise InvalidCastException.
            Return CDate(Getter("AddedOn"))
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable Property CCPCurrencyCode() As System.String
        Get
            Return CStr(Getter("CCPCurrencyCode"))
        End Get
        Set
            ' The key passed to Setter must match the one Getter reads and the entry in f, or
            ' reading, writing and ordering would refer to different entries.
            Setter("CCPCurrencyCode", Value)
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
    Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
        Get
            ' Like AddedBy, AddedOn, ChangedBy and ChangedOn, this has no setter here. CLng widens
            ' the stored value to Int64 and reads Nothing as 0.
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable Property CurrencyCode() As System.String
        Get
            Return CStr(Getter("CurrencyCode"))
        End Get
        Set
            Setter("CurrencyCode", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property CurrencyNumber() As System.String
        Get
            ' CurrencyNumber is a String, so leading zeros or non-digit text pass through CStr
            ' unchanged.
            Return CStr(Getter("CurrencyNumber"))
        End Get
        Set
            Setter("CurrencyNumber", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property CurrencyPrecision() As System.Decimal
        Get
            ' CDec reads Nothing as 0 and throws on text that is not a number.
            Return CDec(Getter("CurrencyPrecision"))
        End Get
        Set
            Setter("CurrencyPrecision", Value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property CurrencySymbol() As System.String
        Get
            Return CStr(Getter("CurrencySymbol"))
        End Get
        Set
            Setter("CurrencySymbol", Value)
        End Set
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

End Class
End Namespace
