' Represents one named piece of content tied to a product, with read-only audit fields, as a
' bindable business object. ProductId, Name and Content are read and written through the base
' Getter and Setter, each keyed by the property's name. Every constructor only forwards its
' arguments to BusinessObject. PropertyDescriptors returns the bindable descriptors in the order
' the properties are declared.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports System.ComponentModel

Namespace ProductInfo

<Serializable(),
Description("Product Seo Metadata")>
Partial Public Class ProductSeoMetadata
    Inherits BusinessObject
    ''' <summary>
    ''' Set once by the shared constructor and used only by the two serialization hooks.
    ''' </summary>
    Private Shared Readonly _logger as Milerel.Logging.Logger
    
    Shared Sub New()
        _logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
    End Sub
    
    Public Sub New
    End Sub

    ''' <summary>
    ''' Nothing is passed as the row, so the object is attached to its container without DataRow
    ''' values.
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
    ''' Points the base at ProductSeoMetadataList as the matching collection type.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(ProductSeoMetadataList)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization() 
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Writes the debug entry first, then lets the base restore its transient state.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties() 
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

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
    ''' Name and Content are writable. Each key string must stay identical to the matching name in
    ''' PropertyDescriptors so that both refer to the same property.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property Name As String
        Get
            Return Getter("Name")
        End Get
        Set
            Setter("Name",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property Content As String
        Get
            Return Getter("Content")
        End Get
        Set
            Setter("Content",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property AddedBy As String
        Get
            Return Getter("AddedBy")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property AddedOn As DateTime
        Get
            Return Getter("AddedOn")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedBy As String
        Get
            Return Getter("ChangedBy")
        End Get
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ChangedOn As DateTime
        Get
            Return Getter("ChangedOn")
        End Get
    End Property

    ''' <summary>
    ''' ConcurrencyId has no setter, so callers can read it here but cannot assign it.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
            Return Getter("ConcurrencyId")
        End Get
    End Property

    ''' <summary>
    ''' Eight names are listed in declaration order. Sort applies that order first, so ProductId,
    ''' Name and Content come before the audit fields.
    ''' </summary>
    Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim propertyNames(8) As String
        Dim attributes(0) As Attribute
        propertyNames(0) = "ProductId"
        propertyNames(1) = "Name"
        propertyNames(2) = "Content"
        propertyNames(3) = "AddedBy"
        propertyNames(4) = "AddedOn"
        propertyNames(5) = "ChangedBy"
        propertyNames(6) = "ChangedOn"
        propertyNames(7) = "ConcurrencyId"
        attributes(0) = New BindableAttribute(True)
        ' The descriptors come from the type App maps from ProductSeoMetadata, with Bindable(True)
        ' as the attribute argument.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductSeoMetadata)),attributes).Sort(propertyNames)
    End Function

End Class
End Namespace
