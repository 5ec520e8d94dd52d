' Holds a product's page URL mask, title, description, keywords and Twitter username, plus
' read-only audit fields, as a bindable business object. Each property reads and writes its value
' through the base class's Getter and Setter, using the property's own name as the key. The
' constructors only forward to BusinessObject. They cover a bare object, one attached to a
' container, one filled from a DataRow, one built from a Schema, and one rebuilt during
' deserialization. The shared PropertyDescriptors function returns these properties' descriptors
' in a fixed order. A shared logger records the two serialization hooks before they defer to the
' base.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports System.ComponentModel

Namespace ProductInfo

<Serializable(),
Description("Product Seo")>
Partial Public Class ProductSeo
    Inherits BusinessObject
    ''' <summary>
    ''' Shared by every instance. Because it is ReadOnly, only the shared constructor can assign it.
    ''' </summary>
    Private Shared Readonly _logger as Milerel.Logging.Logger
    
    ''' <summary>
    ''' Runs once before the type is first used, so _logger is set before any instance can log
    ''' through it.
    ''' </summary>
    Shared Sub New()
        _logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
    End Sub
    
    Public Sub New
    End Sub

    ''' <summary>
    ''' Passes Nothing as the row, so the object joins the container without data from a DataRow.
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

    ''' <summary>
    ''' Has the signature the runtime looks for when deserializing an ISerializable type, and passes
    ''' both arguments to the base unchanged.
    ''' </summary>
    Public Sub New(ByVal   info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Names ProductSeoList as the collection type that goes with this item.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(ProductSeoList)
        End Get
    End Property

    ''' <summary>
    ''' Logs before calling the base, so the entry is written even if base serialization throws.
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
    ''' Each property uses its literal name as the key for Getter and Setter. Renaming a property
    ''' therefore means changing its string and its PropertyDescriptors entry as well.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property ProductId As Long
        Get
            Return Getter("ProductId")
        End Get
        Set
            Setter("ProductId",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property PageUrlMask As String
        Get
            Return Getter("PageUrlMask")
        End Get
        Set
            Setter("PageUrlMask",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property TitleContent As String
        Get
            Return Getter("TitleContent")
        End Get
        Set
            Setter("TitleContent",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property DescriptionContent As String
        Get
            Return Getter("DescriptionContent")
        End Get
        Set
            Setter("DescriptionContent",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property KeywordsContent As String
        Get
            Return Getter("KeywordsContent")
        End Get
        Set
            Setter("KeywordsContent",Value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property TwitterUsername As String
        Get
            Return Getter("TwitterUsername")
        End Get
        Set
            Setter("TwitterUsername",Value)
        End Set
    End Property

    ''' <summary>
    ''' None of the properties from AddedBy to ConcurrencyId has a setter, so callers cannot assign
    ''' them through this class.
    ''' </summary>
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

    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
            Return Getter("ConcurrencyId")
        End Get
    End Property

    ''' <summary>
    ''' Shared, so binding code can fetch descriptors without an instance. Descriptors are taken
    ''' from the type App.GetAPITypeForInterface returns for this class, not from
    ''' GetType(ProductSeo) directly.
    ''' </summary>
    Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim propertyNames(11) As String
        Dim attributes(0) As Attribute
        propertyNames(0) = "ProductId"
        propertyNames(1) = "PageUrlMask"
        propertyNames(2) = "TitleContent"
        propertyNames(3) = "DescriptionContent"
        propertyNames(4) = "KeywordsContent"
        propertyNames(5) = "TwitterUsername"
        propertyNames(6) = "AddedBy"
        propertyNames(7) = "AddedOn"
        propertyNames(8) = "ChangedBy"
        propertyNames(9) = "ChangedOn"
        propertyNames(10) = "ConcurrencyId"
        ' Bindable(True) is the attribute argument, which matches the attribute on each property
        ' above.
        attributes(0) = New BindableAttribute(True)
        ' PropertyDescriptorCollection.Sort(names) puts the listed names first, in array order.
        ' Here they follow declaration order, so ProductId leads and ConcurrencyId comes last
        ' among them.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductSeo)),attributes).Sort(propertyNames)
    End Function

End Class
End Namespace
