' Records one use of a social control on a product by a customer as a bindable business object.
' Its ids, customer ids, control type and AddedBy are all writable, and AddedOn is read-only.
' Every value goes through the base Getter and Setter keyed by the property name. The constructors
' forward to BusinessObject, and PropertyDescriptors returns the bindable descriptors in
' alphabetical order.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports System.ComponentModel

Namespace ProductInfo

<Serializable(),
Description("Product Social Control Usage")>
Partial Public Class ProductSocialUsage
    Inherits BusinessObject
    ''' <summary>
    ''' Shared logger, assigned once in the shared constructor.
    ''' </summary>
    Private Shared Readonly _logger as Milerel.Logging.Logger
    
    Shared Sub New()
        _logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
    End Sub
    
    Public Sub New
    End Sub

    ''' <summary>
    ''' Only the container is given. Row is passed to the base as Nothing.
    ''' </summary>
    Public Sub New(Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(Schema As Schema)
        MyBase.new(Schema)
    End Sub

    Public Sub New(ByVal   info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Names ProductSocialUsages as this item's collection type.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(ProductSocialUsages)
        End Get
    End Property

    ''' <summary>
    ''' Logs first and then defers to the base, so the message precedes any base failure.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization() 
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties() 
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' Unlike the other files' classes and unlike AddedOn here, AddedBy has a setter, so callers
    ''' can assign it.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property AddedBy As String
        Get
            Return Getter("AddedBy")
        End Get
        Set
            Setter("AddedBy",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property AddedOn As DateTime
        Get
            Return Getter("AddedOn")
        End Get
    End Property

    ''' <summary>
    ''' MasterCustomerId is a String and SubCustomerId is an Integer. Each is written on its own
    ''' through Setter, with no check that they are set together.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property MasterCustomerId As String
        Get
            Return Getter("MasterCustomerId")
        End Get
        Set
            Setter("MasterCustomerId",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ProductId As Long
        Get
            Return Getter("ProductId")
        End Get
        Set
            Setter("ProductId",Value)
        End Set
    End Property

    ''' <summary>
    ''' ProductSocialUsageId has a setter, so callers can assign the record's id themselves.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property ProductSocialUsageId As Long
        Get
            Return Getter("ProductSocialUsageId")
        End Get
        Set
            Setter("ProductSocialUsageId",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property SubCustomerId As Integer
        Get
            Return Getter("SubCustomerId")
        End Get
        Set
            Setter("SubCustomerId",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property SocialControlType As String
        Get
            Return Getter("SocialControlType")
        End Get
        Set
            Setter("SocialControlType",Value)
        End Set
    End Property

    ''' <summary>
    ''' Seven names are listed alphabetically, so SocialControlType comes before SubCustomerId even
    ''' though it is declared after it.
    ''' </summary>
    Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim propertyNames(7) As String
        Dim attributes(0) As Attribute
        propertyNames(0) = "AddedBy"
        propertyNames(1) = "AddedOn"
        propertyNames(2) = "MasterCustomerId"
        propertyNames(3) = "ProductId"
        propertyNames(4) = "ProductSocialUsageId"
        propertyNames(5) = "SocialControlType"
        propertyNames(6) = "SubCustomerId"
        attributes(0) = New BindableAttribute(True)
        ' Bindable(True) is passed as the attribute argument, and the result is reordered by the
        ' name array.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductSocialUsage)),attributes).Sort(propertyNames)
    End Function

End Class
End Namespace
