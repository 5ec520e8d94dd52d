' Represents one product's web-storefront settings as a bindable business object. Its data
' properties read and write named values through the inherited Getter and Setter, each keyed by
' the property's own name. Three image-upload flags live in ordinary fields instead. They survive
' serialization only because AddTransientPropertiesForSerialization copies them into
' TransientPropertyList under fixed keys and DeserializeTransientProperties copies them back, so
' both methods must use the same key strings. PropertyDescriptors returns the bindable properties
' in a fixed order, and the image Set/Clear methods are overridable entry points that throw at
' this level.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Generated.ProductInfo
Imports Milerel.Logging

Namespace ProductInfo
''' <summary>
''' Serializable lets the runtime formatters include instances of this class, and the Description
''' text is what TypeDescriptor-based tools report as the type's description.
''' </summary>
<Serializable()> _
<Description("Product Web Control")> _
Public Class ProductWebControl
    Inherits BusinessObject
    ''' <summary>
    ''' One logger for the whole class, shared by every instance and created once when the type is
    ''' first initialised. It is used only by the Debug traces in the two serialization overrides.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "
    ''' <summary>
    ''' Creates an object with no collection, row or schema; all setup is left to the base
    ''' constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Attaches the object to a collection without a backing row by passing Nothing for the row
    ''' argument.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Binds the object to a given collection and DataRow, handing both unchanged to the base
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    ''' <summary>
    ''' Builds the object from a Schema instead of a collection.
    ''' </summary>
    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Uses the constructor signature the runtime serializer looks for when rebuilding an object.
    ''' Restoring the data is left entirely to the base class.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)

    End Sub
#End Region

#Region " Override "
    ''' <summary>
    ''' Reports ProductWebControls as the collection type paired with this object, so code holding
    ''' only a BusinessObject can find its matching container type.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(ProductWebControls)
        End Get
    End Property

    ''' <summary>
    ''' Runs the base step first so the inherited entries are already in TransientPropertyList, then
    ''' writes the three upload flags under their fixed keys.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
        ' Updates the entry when the key is present and adds it otherwise. Running the method
        ' twice on the same object therefore still leaves one entry per key holding the latest
        ' value; for example, True on the first run and False on the second ends with False.
        If TransientPropertyList.ContainsKey("IsAlt1ImageUploadRequired") Then
            TransientPropertyList("IsAlt1ImageUploadRequired") = IsAlt1ImageUploadRequired
        Else
            TransientPropertyList.Add("IsAlt1ImageUploadRequired", IsAlt1ImageUploadRequired)
        End If
        ' Same update-or-add step for the second alternate image. The key text must match the one
        ' read back in DeserializeTransientProperties exactly, or the flag is not restored under
        ' that name.
        If TransientPropertyList.ContainsKey("IsAlt2ImageUploadRequired") Then
            TransientPropertyList("IsAlt2ImageUploadRequired") = IsAlt2ImageUploadRequired
        Else
            TransientPropertyList.Add("IsAlt2ImageUploadRequired", IsAlt2ImageUploadRequired)
        End If
        ' Same step for the default image flag, again keyed by the property name.
        If TransientPropertyList.ContainsKey("IsDefaultImageUploadRequired") Then
            TransientPropertyList("IsDefaultImageUploadRequired") = IsDefaultImageUploadRequired
        Else
            TransientPropertyList.Add("IsDefaultImageUploadRequired", IsDefaultImageUploadRequired)
        End If
    End Sub

    ''' <summary>
    ''' Lets the base class restore its own transient state first, then reads the three flags back
    ''' by the keys AddTransientPropertiesForSerialization wrote.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
        ' Assigns through the overridable properties rather than the backing fields, so a derived
        ' class's setter override also runs during restore. Each stored value is converted to
        ' Boolean on assignment.
        IsAlt1ImageUploadRequired = TransientPropertyList("IsAlt1ImageUploadRequired")
        IsAlt2ImageUploadRequired = TransientPropertyList("IsAlt2ImageUploadRequired")
        IsDefaultImageUploadRequired = TransientPropertyList("IsDefaultImageUploadRequired")
    End Sub
#End Region

#Region "Transient"

    ''' <summary>
    ''' Held in a plain field instead of a Getter/Setter value, so the flag is not among the named
    ''' values and crosses serialization only through TransientPropertyList. Friend access lets
    ''' other code in the same assembly set the field directly, bypassing the overridable property.
    ''' </summary>
    Friend _IsAlt1ImageUploadRequired As Boolean
    ''' <summary>
    ''' Marked Bindable(True) like the data properties, so the Bindable filter used in
    ''' PropertyDescriptors can return it as well.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property IsAlt1ImageUploadRequired() As Boolean
        Get
            Return _IsAlt1ImageUploadRequired
        End Get
        Set(ByVal value As Boolean)
            _IsAlt1ImageUploadRequired = value
        End Set
    End Property

    ''' <summary>
    ''' Second transient flag; it is stored, serialized and restored exactly like the Alt1 flag.
    ''' </summary>
    Friend _IsAlt2ImageUploadRequired As Boolean
    <Bindable(True)> _
    Public Overridable Property IsAlt2ImageUploadRequired() As Boolean
        Get
            Return _IsAlt2ImageUploadRequired
        End Get
        Set(ByVal value As Boolean)
            _IsAlt2ImageUploadRequired = value
        End Set
    End Property

    ''' <summary>
    ''' Transient flag for the default image, handled the same way as the two alternate flags.
    ''' </summary>
    Friend _IsDefaultImageUploadRequired As Boolean
    <Bindable(True)> _
    Public Overridable Property IsDefaultImageUploadRequired() As Boolean
        Get
            Return _IsDefaultImageUploadRequired
        End Get
        Set(ByVal value As Boolean)
            _IsDefaultImageUploadRequired = value
        End Set
    End Property
#End Region

#Region " BusinessObjectBinders "

    ''' <summary>
    ''' Each property in this region passes its own name as the key to Getter and Setter. The key,
    ''' the property name and the matching entry in PropertyDescriptors must stay identical, or Sort
    ''' stops placing the property by that entry.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ActiveFlag As Boolean
        Get
            Return Getter("ActiveFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("ActiveFlag", value)
        End Set
    End Property
    ''' <summary>
    ''' Has a getter only, so callers using this class cannot assign it. The same holds for AddedOn,
    ''' ChangedBy, ChangedOn and ConcurrencyId.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy As String
        Get
            Return Getter("AddedBy")
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn As DateTime
        Get
            Return Getter("AddedOn")
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable Property AddToCartFlag As Boolean
        Get
            Return Getter("AddToCartFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("AddToCartFlag", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property AllowBillMeFlag As Boolean
        Get
            Return Getter("AllowBillMeFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("AllowBillMeFlag", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property AllowGroupPurchase As Boolean
        Get
            Return Getter("AllowGroupPurchase")
        End Get
        Set(ByVal value As Boolean)
            Setter("AllowGroupPurchase", value)
        End Set
    End Property
    ''' <summary>
    ''' The image file names for each slot (default, Alt1, Alt2; large and small) are plain strings.
    ''' Setting one only records the name, and nothing in this class links these values to the
    ''' transient upload flags.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property Alt1LargeImageFileName As String
        Get
            Return Getter("Alt1LargeImageFileName")
        End Get
        Set(ByVal value As String)
            Setter("Alt1LargeImageFileName", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property Alt1SmallImageFileName As String
        Get
            Return Getter("Alt1SmallImageFileName")
        End Get
        Set(ByVal value As String)
            Setter("Alt1SmallImageFileName", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property Alt2LargeImageFileName As String
        Get
            Return Getter("Alt2LargeImageFileName")
        End Get
        Set(ByVal value As String)
            Setter("Alt2LargeImageFileName", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property Alt2SmallImageFileName As String
        Get
            Return Getter("Alt2SmallImageFileName")
        End Get
        Set(ByVal value As String)
            Setter("Alt2SmallImageFileName", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy As String
        Get
            Return Getter("ChangedBy")
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn As DateTime
        Get
            Return Getter("ChangedOn")
        End Get
    End Property
    ''' <summary>
    ''' The name is used exactly as written, because it is also the key passed to Getter, Setter and
    ''' PropertyDescriptors.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property DRATATIXDynQuesWebEditFlag As Boolean
        Get
            Return Getter("DRATATIXDynQuesWebEditFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("DRATATIXDynQuesWebEditFlag", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property DRATATIXDynQuesWebEndDate As DateTime
        Get
            Return Getter("DRATATIXDynQuesWebEndDate")
        End Get
        Set(ByVal value As DateTime)
            Setter("DRATATIXDynQuesWebEndDate", value)
        End Set
    End Property
    ''' <summary>
    ''' PropertyDescriptors lists ConcurrencyId right after the two DRATATIX entries, following its
    ''' place in this class rather than alphabetical order.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
            Return Getter("ConcurrencyId")
        End Get
    End Property
    <Bindable(True)> _
    Public Overridable Property DisplayGroupSalePriceFlag As Boolean
        Get
            Return Getter("DisplayGroupSalePriceFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("DisplayGroupSalePriceFlag", value)
        End Set
    End Property
    ''' <summary>
    ''' Begin and end dates have separate setters and are stored independently. Keeping
    ''' EcommerceBeginDate before EcommerceEndDate is up to the caller; the same applies to the
    ''' group sale, special feature and special promo dates.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property EcommerceBeginDate As DateTime
        Get
            Return Getter("EcommerceBeginDate")
        End Get
        Set(ByVal value As DateTime)
            Setter("EcommerceBeginDate", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property EcommerceEndDate As DateTime
        Get
            Return Getter("EcommerceEndDate")
        End Get
        Set(ByVal value As DateTime)
            Setter("EcommerceEndDate", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property EcommerceFlag As Boolean
        Get
            Return Getter("EcommerceFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("EcommerceFlag", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property GraphicOnlyFlag As Boolean
        Get
            Return Getter("GraphicOnlyFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("GraphicOnlyFlag", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property GroupSaleEndDate As DateTime
        Get
            Return Getter("GroupSaleEndDate")
        End Get
        Set(ByVal value As DateTime)
            Setter("GroupSaleEndDate", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property LargeImageFileName As String
        Get
            Return Getter("LargeImageFileName")
        End Get
        Set(ByVal value As String)
            Setter("LargeImageFileName", value)
        End Set
    End Property
    ''' <summary>
    ''' Comparison prices are stored as given. The Minimum and Maximum values are independent
    ''' properties, and this class does not require a minimum to stay at or below its maximum.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property MaximumGroupListComparisonPrice As Decimal
        Get
            Return Getter("MaximumGroupListComparisonPrice")
        End Get
        Set(ByVal value As Decimal)
            Setter("MaximumGroupListComparisonPrice", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property MaximumGroupMemberComparisonPrice As Decimal
        Get
            Return Getter("MaximumGroupMemberComparisonPrice")
        End Get
        Set(ByVal value As Decimal)
            Setter("MaximumGroupMemberComparisonPrice", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property MembersOnlyFlag As Boolean
        Get
            Return Getter("MembersOnlyFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("MembersOnlyFlag", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property MinimumGroupListComparisonPrice As Decimal
        Get
            Return Getter("MinimumGroupListComparisonPrice")
        End Get
        Set(ByVal value As Decimal)
            Setter("MinimumGroupListComparisonPrice", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property MinimumGroupMemberComparisonPrice As Decimal
        Get
            Return Getter("MinimumGroupMemberComparisonPrice")
        End Get
        Set(ByVal value As Decimal)
            Setter("MinimumGroupMemberComparisonPrice", value)
        End Set
    End Property
    ''' <summary>
    ''' Stored and read like the other named values. The read-only Product property further down
    ''' reads its own named value "Product" and does not look anything up from this id.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ProductId As Long
        Get
            Return Getter("ProductId")
        End Get
        Set(ByVal value As Long)
            Setter("ProductId", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ProductUrl As String
        Get
            Return Getter("ProductUrl")
        End Get
        Set(ByVal value As String)
            Setter("ProductUrl", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property RandomDisplayCounter As Integer
        Get
            Return Getter("RandomDisplayCounter")
        End Get
        Set(ByVal value As Integer)
            Setter("RandomDisplayCounter", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property RequireLoginForPurchase As Boolean
        Get
            Return Getter("RequireLoginForPurchase")
        End Get
        Set(ByVal value As Boolean)
            Setter("RequireLoginForPurchase", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ShippableFlag As Boolean
        Get
            Return Getter("ShippableFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("ShippableFlag", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property ShowEmployeesToNonManagersFlag As Boolean
        Get
            Return Getter("ShowEmployeesToNonManagersFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("ShowEmployeesToNonManagersFlag", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property SmallImageFileName As String
        Get
            Return Getter("SmallImageFileName")
        End Get
        Set(ByVal value As String)
            Setter("SmallImageFileName", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property SpecialFeatureBeginDate As DateTime
        Get
            Return Getter("SpecialFeatureBeginDate")
        End Get
        Set(ByVal value As DateTime)
            Setter("SpecialFeatureBeginDate", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property SpecialFeatureEndDate As DateTime
        Get
            Return Getter("SpecialFeatureEndDate")
        End Get
        Set(ByVal value As DateTime)
            Setter("SpecialFeatureEndDate", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property SpecialFeatureFlag As Boolean
        Get
            Return Getter("SpecialFeatureFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("SpecialFeatureFlag", value)
        End Set
    End Property
    ''' <summary>
    ''' The sort value is an Integer kept as given. The PropertyDescriptors order does not depend on
    ''' it.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property SpecialFeatureSort As Integer
        Get
            Return Getter("SpecialFeatureSort")
        End Get
        Set(ByVal value As Integer)
            Setter("SpecialFeatureSort", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property SpecialPromoBeginDate As DateTime
        Get
            Return Getter("SpecialPromoBeginDate")
        End Get
        Set(ByVal value As DateTime)
            Setter("SpecialPromoBeginDate", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property SpecialPromoEndDate As DateTime
        Get
            Return Getter("SpecialPromoEndDate")
        End Get
        Set(ByVal value As DateTime)
            Setter("SpecialPromoEndDate", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property SpecialPromoFlag As Boolean
        Get
            Return Getter("SpecialPromoFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("SpecialPromoFlag", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property SpecialPromoSort As Integer
        Get
            Return Getter("SpecialPromoSort")
        End Get
        Set(ByVal value As Integer)
            Setter("SpecialPromoSort", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property TaxableFlag As Boolean
        Get
            Return Getter("TaxableFlag")
        End Get
        Set(ByVal value As Boolean)
            Setter("TaxableFlag", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property WebLongTextId As Long
        Get
            Return Getter("WebLongTextId")
        End Get
        Set(ByVal value As Long)
            Setter("WebLongTextId", value)
        End Set
    End Property
    <Bindable(True)> _
    Public Overridable Property WebShortTextId As Long
        Get
            Return Getter("WebShortTextId")
        End Get
        Set(ByVal value As Long)
            Setter("WebShortTextId", value)
        End Set
    End Property
    ''' <summary>
    ''' Declared after WebShortTextId but listed before it in PropertyDescriptors, so a collection
    ''' sorted from that list puts WebShippingMessageCode first.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property WebShippingMessageCode As String
        Get
            Return Getter("WebShippingMessageCode")
        End Get
        Set(ByVal value As String)
            Setter("WebShippingMessageCode", value)
        End Set
    End Property

    ''' <summary>
    ''' The three alt-text values are the last named entries in the PropertyDescriptors order, at
    ''' indices 46 to 48.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property DefaultImageAltText As String
        Get
            Return Getter("DefaultImageAltText")
        End Get
        Set(ByVal value As String)
            Setter("DefaultImageAltText", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Alt1ImageAltText As String
        Get
            Return Getter("Alt1ImageAltText")
        End Get
        Set(ByVal value As String)
            Setter("Alt1ImageAltText", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Alt2ImageAltText As String
        Get
            Return Getter("Alt2ImageAltText")
        End Get
        Set(ByVal value As String)
            Setter("Alt2ImageAltText", value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Read-only and Bindable, but not named in PropertyDescriptors. If the type cache returns it,
    ''' Sort places it after every named entry, as it does with the three transient upload flags.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property Product() As Product
        Get
            Return Getter("Product")
        End Get
    End Property

#Region " Property Descriptors "

    ''' <summary>
    ''' Returns a property collection containing custom property descriptors for this class
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

        ' The names set the order of the returned collection by index. ActiveFlag at index 0 comes
        ' first, and Alt2ImageAltText at index 48 is last among the named ones.
        Dim companyDescriptions As String() = New String(49) {}
        ' Holds the single attribute used as the property filter.
        Dim companyAttributes As Attribute() = New Attribute(0) {}

        companyDescriptions(0) = "ActiveFlag"
        companyDescriptions(1) = "AddedBy"
        companyDescriptions(2) = "AddedOn"
        companyDescriptions(3) = "AddToCartFlag"
        companyDescriptions(4) = "AllowBillMeFlag"
        companyDescriptions(5) = "AllowGroupPurchase"
        companyDescriptions(6) = "Alt1LargeImageFileName"
        companyDescriptions(7) = "Alt1SmallImageFileName"
        companyDescriptions(8) = "Alt2LargeImageFileName"
        companyDescriptions(9) = "Alt2SmallImageFileName"
        companyDescriptions(10) = "ChangedBy"
        companyDescriptions(11) = "ChangedOn"
        companyDescriptions(12) = "DRATATIXDynQuesWebEditFlag"
        companyDescriptions(13) = "DRATATIXDynQuesWebEndDate"
        companyDescriptions(14) = "ConcurrencyId"
        companyDescriptions(15) = "DisplayGroupSalePriceFlag"
        companyDescriptions(16) = "EcommerceBeginDate"
        companyDescriptions(17) = "EcommerceEndDate"
        companyDescriptions(18) = "EcommerceFlag"
        companyDescriptions(19) = "GraphicOnlyFlag"
        companyDescriptions(20) = "GroupSaleEndDate"
        companyDescriptions(21) = "LargeImageFileName"
        companyDescriptions(22) = "MaximumGroupListComparisonPrice"
        companyDescriptions(23) = "MaximumGroupMemberComparisonPrice"
        companyDescriptions(24) = "MembersOnlyFlag"
        companyDescriptions(25) = "MinimumGroupListComparisonPrice"
        companyDescriptions(26) = "MinimumGroupMemberComparisonPrice"
        companyDescriptions(27) = "ProductId"
        companyDescriptions(28) = "ProductUrl"
        companyDescriptions(29) = "RandomDisplayCounter"
        companyDescriptions(30) = "RequireLoginForPurchase"
        companyDescriptions(31) = "ShippableFlag"
        companyDescriptions(32) = "ShowEmployeesToNonManagersFlag"
        companyDescriptions(33) = "SmallImageFileName"
        companyDescriptions(34) = "SpecialFeatureBeginDate"
        companyDescriptions(35) = "SpecialFeatureEndDate"
        companyDescriptions(36) = "SpecialFeatureFlag"
        companyDescriptions(37) = "SpecialFeatureSort"
        companyDescriptions(38) = "SpecialPromoBeginDate"
        companyDescriptions(39) = "SpecialPromoEndDate"
        companyDescriptions(40) = "SpecialPromoFlag"
        companyDescriptions(41) = "SpecialPromoSort"
        companyDescriptions(42) = "TaxableFlag"
        companyDescriptions(43) = "WebLongTextId"
        companyDescriptions(44) = "WebShippingMessageCode"
        companyDescriptions(45) = "WebShortTextId"
        companyDescriptions(46) = "DefaultImageAltText"
        companyDescriptions(47) = "Alt1ImageAltText"
        companyDescriptions(48) = "Alt2ImageAltText"

        ' The filter is the same BindableAttribute(True) that marks each data property and each
        ' transient flag in this class.
        companyAttributes(0) = New BindableAttribute(True)

        ' Obtain Property Collection for the Type and Sort
        Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ProductWebControl)), companyAttributes)
        ' Sort returns a new collection with the named descriptors first, in array order, followed
        ' by any others in the collection's default order. pdc itself is left unchanged.
        Return pdc.Sort(companyDescriptions)

    End Function

#End Region

    ''' <summary>
    ''' Overridable entry point that always throws NotImplementedException here, so callers need an
    ''' instance of a type that overrides it. The other five image Set/Clear methods below behave
    ''' the same way.
    ''' </summary>
    Public Overridable Sub ClearAlt1Image()
        Throw New NotImplementedException(" ClearAlt1Image is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub
    Public Overridable Sub ClearAlt2Image()
        Throw New NotImplementedException(" ClearAlt2Image is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub
    Public Overridable Sub ClearDefaultImage()
        Throw New NotImplementedException(" ClearDefaultImage is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub
    Public Overridable Sub SetAlt1Image(FilePath As String)
        Throw New NotImplementedException(" SetAlt1Image is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub
    Public Overridable Sub SetAlt2Image(FilePath As String)
        Throw New NotImplementedException(" SetAlt2Image is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub
    Public Overridable Sub SetDefaultImage(FilePath As String)
        Throw New NotImplementedException(" SetDefaultImage is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub
End Class
End Namespace
