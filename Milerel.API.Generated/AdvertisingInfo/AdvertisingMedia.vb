' Exposes one advertising media record as a serializable business object whose typed properties
' all read and write through the base class Getter and Setter, keyed by a string that matches the
' property name. Each constructor forwards to the base constructor with the same parameters, so
' the object can start empty, join a collection, wrap a DataRow, follow a schema or be rebuilt
' from serialization data. The shared PropertyDescriptors function gives UI binding the bindable
' properties in a fixed display order, and ContainerType reports AdvertisingMediaList as the
' collection type. The three Set methods at the end throw on every call, so in this class values
' change only through the property setters.
Imports System.ComponentModel
Namespace AdvertisingInfo

''' <summary>
''' Advertising Media
''' </summary>
<Serializable()> _
<Description("Advertising Media")> _
Public Class AdvertisingMedia
    Inherits API.Core.BusinessObject

    ''' <summary>
    ''' Shared by every instance and used only by the two serialization overrides below, which tag
    ''' each debug entry with the calling object's BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"

    ''' <summary>
    ''' Empty body, but VB still calls the parameterless base constructor implicitly, so the object
    ''' starts with whatever state that constructor sets up.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Joins the new object to an owning collection through the base constructor; this class
    ''' declares no instance fields, so there is nothing else to set.
    ''' </summary>
    Public Sub New(ByVal Container As API.Core.BusinessObjectCollection)
        MyBase.new(Container)
    End Sub

    ''' <summary>
    ''' Wraps an existing DataRow, so the property getters below return that row's values as the
    ''' base class maps them.
    ''' </summary>
    Public Sub New(ByVal Container As API.Core.BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.new(Container, Row)
    End Sub

    ''' <summary>
    ''' Builds the object from a schema alone, leaving the base class to lay out its storage.
    ''' </summary>
    Public Sub New(ByVal Schema As API.Core.Schema)
        MyBase.new(Schema)
    End Sub

    ''' <summary>
    ''' Deserialization constructor: it has the SerializationInfo and StreamingContext signature the
    ''' runtime serializer looks for and hands both to the base, where the data is restored.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.new(info, context)
    End Sub
#End Region

    ''' <summary>
    ''' Overrides the base member so that the collection type reported for this object is
    ''' AdvertisingMediaList.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(AdvertisingMediaList)
        End Get
    End Property

    ''' <summary>
    ''' Adds no transient values of its own; it logs first and then delegates, so the debug entry is
    ''' written even if the base call throws.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Mirror of the method above for the read side; the log line comes before the base call for
    ''' the same reason.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub


    ''' <summary>
    ''' Every property here follows one pattern: the getter fetches the value stored under the
    ''' literal name and converts it with CType, and the setter passes the value to Setter under the
    ''' same name. The string must match the stored name exactly; a mismatch still compiles and can
    ''' only surface at run time inside the base class.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return CType(Getter("OrganizationId"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return CType(Getter("OrganizationUnitId"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationUnitId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MediaCode() As String
        Get
            Return CType(Getter("MediaCode"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("MediaCode", value)
        End Set
    End Property

    ''' <summary>
    ''' Boolean, so if Getter yields Nothing, CType turns it into False instead of failing. The
    ''' other value-type properties behave the same way, reading 0 for numbers and DateTime.MinValue
    ''' for dates.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ActiveFlag() As Boolean
        Get
            Return CType(Getter("ActiveFlag"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("ActiveFlag", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Description() As String
        Get
            Return CType(Getter("Description"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("Description", value)
        End Set
    End Property

    ''' <summary>
    ''' SetLinkedProductId at the end of the class throws, so this setter is the way to store a
    ''' linked product id here.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property LinkedProductId() As Long
        Get
            Return CType(Getter("LinkedProductId"), Long)
        End Get
        Set(ByVal value As Long)
            Me.Setter("LinkedProductId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property LinkedParentProduct() As String
        Get
            Return CType(Getter("LinkedParentProduct"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("LinkedParentProduct", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property LinkedProductCode() As String
        Get
            Return CType(Getter("LinkedProductCode"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("LinkedProductCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property LinkedProductSubsystem() As String
        Get
            Return CType(Getter("LinkedProductSubsystem"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("LinkedProductSubsystem", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property AvailableToInvoiceDate() As DateTime
        Get
            Return CType(Getter("AvailableToInvoiceDate"), DateTime)
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("AvailableToInvoiceDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property PublisherMasterCustomerId() As String
        Get
            Return CType(Getter("PublisherMasterCustomerId"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("PublisherMasterCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property PublisherSubCustomerId() As Integer
        Get
            Return CType(Getter("PublisherSubCustomerId"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.Setter("PublisherSubCustomerId", value)
        End Set
    End Property

    ''' <summary>
    ''' The five audit members AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId expose no
    ''' setter, so nothing in this class can change them; only Getter is used.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Getter("AddedBy"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            Return CType(Getter("AddedOn"), DateTime)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return CType(Getter("ChangedOn"), DateTime)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property LinkedProductShortName() As String
        Get
            Return CType(Getter("LinkedProductShortName"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("LinkedProductShortName", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RequiresContractFlag() As Boolean
        Get
            Return CType(Getter("RequiresContractFlag"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("RequiresContractFlag", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property AutoAddToNewContractFlag() As Boolean
        Get
            Return CType(Getter("AutoAddToNewContractFlag"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("AutoAddToNewContractFlag", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property AdSpaceCloseDate() As DateTime
        Get
            Return CType(Getter("AdSpaceCloseDate"), DateTime)
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("AdSpaceCloseDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DigitalFileDueDate() As DateTime
        Get
            Return CType(Getter("DigitalFileDueDate"), DateTime)
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("DigitalFileDueDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ArtDueDate() As DateTime
        Get
            Return CType(Getter("ArtDueDate"), DateTime)
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("ArtDueDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CopyDueDate() As DateTime
        Get
            Return CType(Getter("CopyDueDate"), DateTime)
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("CopyDueDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CameraReadyDueDate() As DateTime
        Get
            Return CType(Getter("CameraReadyDueDate"), DateTime)
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("CameraReadyDueDate", value)
        End Set
    End Property

    ''' <summary>
    ''' Decimal, so a fractional count such as 0.5 is kept as given; StartPage and the other page
    ''' counts below use the same type.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property Pages() As Decimal
        Get
            Return CType(Getter("Pages"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me.Setter("Pages", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property StartPage() As Decimal
        Get
            Return CType(Getter("StartPage"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me.Setter("StartPage", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property AdvertisingPages() As Decimal
        Get
            Return CType(Getter("AdvertisingPages"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me.Setter("AdvertisingPages", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DaysBeforeStartWebAdMaterialDue() As Decimal
        Get
            Return CType(Getter("DaysBeforeStartWebAdMaterialDue"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me.Setter("DaysBeforeStartWebAdMaterialDue", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property AdvertisingDisplayAdPages() As Decimal
        Get
            Return CType(Getter("AdvertisingDisplayAdPages"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me.Setter("AdvertisingDisplayAdPages", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property AdvertisingClassifiedAdPages() As Decimal
        Get
            Return CType(Getter("AdvertisingClassifiedAdPages"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me.Setter("AdvertisingClassifiedAdPages", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property InternetMediaFlag() As Boolean
        Get
            Return CType(Getter("InternetMediaFlag"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("InternetMediaFlag", value)
        End Set
    End Property

    ''' <summary>
    ''' Long, unlike the Decimal page counts above, so a fractional value cannot be held here.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ClassifiedAdUnitsPerPage() As Long
        Get
            Return CType(Getter("ClassifiedAdUnitsPerPage"), Long)
        End Get
        Set(ByVal value As Long)
            Me.Setter("ClassifiedAdUnitsPerPage", value)
        End Set
    End Property

    ''' <summary>
    ''' SetMediaTypeCode throws, so this setter, like the MediaCode setter, is the path that stores
    ''' the value.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property MediaTypeCode() As String
        Get
            Return CType(Getter("MediaTypeCode"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("MediaTypeCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MediaClassCode() As String
        Get
            Return CType(Getter("MediaClassCode"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("MediaClassCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property InvoiceRuleCode() As String
        Get
            Return CType(Getter("InvoiceRuleCode"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("InvoiceRuleCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ClassifiedAdSaleUnitCode() As String
        Get
            Return CType(Getter("ClassifiedAdSaleUnitCode"), String)
        End Get
        Set(ByVal value As String)
            Me.Setter("ClassifiedAdSaleUnitCode", value)
        End Set
    End Property

    ''' <summary>
    ''' CType here is a reference conversion to Product: a stored object of another type throws
    ''' InvalidCastException, while Nothing comes back as Nothing.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property LinkedProductInfo() As ProductInfo.Product
        Get
            Return CType(Getter("LinkedProductInfo"), API.Generated.ProductInfo.Product)
        End Get
    End Property

    ''' <summary>
    ''' Same pattern with the Products type. Neither this property nor LinkedProductInfo is named in
    ''' the sort list in PropertyDescriptors.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductInfo() As ProductInfo.Products
        Get
            Return CType(Getter("ProductInfo"), API.Generated.ProductInfo.Products)
        End Get
    End Property

    ''' <summary>
    ''' The property descriptors are primarily used for UI binding.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' Builds the binding list in four steps: fix a name order, set a Bindable(True) attribute
        ' filter, fetch the matching descriptors from the type cache, then sort them by the names.
        Dim coll As PropertyDescriptorCollection

        ' Display order for the descriptors, which differs from declaration order. For example,
        ' MediaTypeCode, MediaClassCode and InvoiceRuleCode are declared near the end but appear
        ' 10th to 12th, right after LinkedProductSubsystem, and ClassifiedAdSaleUnitCode comes
        ' before ClassifiedAdUnitsPerPage. A new bindable property needs its name added here, or
        ' it is placed after every listed name.
        Dim sortOrder(37) As String
        sortOrder(0) = "OrganizationId"
        sortOrder(1) = "OrganizationUnitId"
        sortOrder(2) = "MediaCode"
        sortOrder(3) = "ActiveFlag"
        sortOrder(4) = "Description"
        sortOrder(5) = "LinkedProductId"
        sortOrder(6) = "LinkedParentProduct"
        sortOrder(7) = "LinkedProductCode"
        sortOrder(8) = "LinkedProductSubsystem"
        sortOrder(9) = "MediaTypeCode"
        sortOrder(10) = "MediaClassCode"
        sortOrder(11) = "InvoiceRuleCode"
        sortOrder(12) = "AvailableToInvoiceDate"
        sortOrder(13) = "PublisherMasterCustomerId"
        sortOrder(14) = "PublisherSubCustomerId"
        sortOrder(15) = "AddedBy"
        sortOrder(16) = "AddedOn"
        sortOrder(17) = "ChangedBy"
        sortOrder(18) = "ChangedOn"
        sortOrder(19) = "ConcurrencyId"
        sortOrder(20) = "LinkedProductShortName"
        sortOrder(21) = "RequiresContractFlag"
        sortOrder(22) = "AutoAddToNewContractFlag"
        sortOrder(23) = "AdSpaceCloseDate"
        sortOrder(24) = "DigitalFileDueDate"
        sortOrder(25) = "ArtDueDate"
        sortOrder(26) = "CopyDueDate"
        sortOrder(27) = "CameraReadyDueDate"
        sortOrder(28) = "Pages"
        sortOrder(29) = "StartPage"
        sortOrder(30) = "AdvertisingPages"
        sortOrder(31) = "DaysBeforeStartWebAdMaterialDue"
        sortOrder(32) = "AdvertisingDisplayAdPages"
        sortOrder(33) = "AdvertisingClassifiedAdPages"
        sortOrder(34) = "InternetMediaFlag"
        sortOrder(35) = "ClassifiedAdSaleUnitCode"
        sortOrder(36) = "ClassifiedAdUnitsPerPage"

        ' Single attribute used as the filter, so the lookup asks for properties marked
        ' Bindable(True); every property in this class carries that mark.
        Dim attrs(0) As Attribute
        attrs(0) = New BindableAttribute(True)
        ' Resolves the type through App.GetAPITypeForInterface instead of using GetType directly,
        ' so the descriptors describe whatever type that call maps AdvertisingMedia to.
        coll = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingMedia)), attrs)

        ' Sort puts the descriptors whose names are in sortOrder first, in array order, and the
        ' rest after them in the collection's default order. LinkedProductInfo and ProductInfo, if
        ' returned, land in that trailing group.
        Return coll.Sort(sortOrder)
    End Function

#Region "Base class method overrides"
    ''' <summary>
    ''' Overridable and throws on every call without touching the stored value; a derived class that
    ''' overrides it replaces the throw. Assigning the LinkedProductId property goes through Setter
    ''' and never reaches this method.
    ''' </summary>
    Public Overridable Sub SetLinkedProductId(ByVal value As Long)
        '--// This method should never be called on this class. Call the base class method instead.
        Throw New System.NotImplementedException(" SetLinkedProductId is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub
    ''' <summary>
    ''' Same unconditional throw for the media code; the MediaCode property setter is not affected.
    ''' </summary>
    Public Overridable Sub SetMediaCode(ByVal value As String)
        '--// This method should never be called on this class. Call the base class method instead.
        Throw New System.NotImplementedException(" SetMediaCode is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub
    ''' <summary>
    ''' Same unconditional throw for the media type code; the MediaTypeCode property setter still
    ''' works.
    ''' </summary>
    Public Overridable Sub SetMediaTypeCode(ByVal value As String)
        '--// This method should never be called on this class. Call the base class method instead.
        Throw New System.NotImplementedException(" SetMediaTypeCode is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub
#End Region


End Class
End Namespace
