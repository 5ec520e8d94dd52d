' Declares five serializable advertising record types. Each inherits BusinessObject and stores
' every field through the base class's Getter and Setter, keyed by the field's name as a string.
' Each type names its collection type through ContainerType and passes its constructors straight
' to the base. It also only logs around the base's transient-property serialization steps. A
' shared PropertyDescriptors function per type fetches the Bindable(True) properties of the type
' App resolves for it and returns them in a fixed order. Audit fields and ConcurrencyId are
' read-only here, and the Set... methods in this layer always throw, so their behaviour must come
' from overriding types.
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Logging

Namespace AdvertisingInfo

    ''' <summary>
    ''' Record for one advertisement's text, special instructions and comments, identified by a Long
    ''' AdvertisementId. Its values live in the base BusinessObject's storage, not in fields of this
    ''' class, so the only state declared here is the shared logger.
    ''' </summary>
    <Serializable()> _
    <Description("Advertisement Text")> _
    Public Class AdvertisementText
        Inherits BusinessObject

        ''' <summary>
        ''' One logger per class, shared by every instance of AdvertisementText. Only the two
        ''' serialization hooks below use it, to trace that they ran, tagged with the object's
        ''' BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Parameterless constructor; all setup is left to BusinessObject.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates an object owned by the given collection with no backing row. The base receives
        ''' Nothing for the DataRow, so values are whatever the base supplies until they are set.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Wraps an existing DataRow owned by the given collection. Getter and Setter then work
        ''' against that row by the same string names used in the properties below, such as
        ''' AdvertisementId.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a Schema rather than from a collection or row.
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Constructor with the SerializationInfo and StreamingContext signature that .NET
        ''' serialization calls when rebuilding an ISerializable object. It hands both arguments to
        ''' the base, which restores the stored values.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Tells the base which collection type holds objects of this class, here
        ''' AdvertisementTextList. Generic container code that asks for it gets the matching list
        ''' type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(AdvertisementTextList)
            End Get
        End Property
        ''' <summary>
        ''' Serialization hook that only writes a debug line and then runs the base step, so
        ''' transient values are handled entirely by BusinessObject. Logging first means the trace
        ''' is written even if the base step throws.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Counterpart used on deserialization: logs, then lets the base restore transient values.
        ''' Any transient state added to this class would need handling in both this hook and the
        ''' one above.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub


        ''' <summary>
        ''' Key of the record. Like every property here, the getter and setter pass the column name
        ''' as a string literal. The literal must match the stored field name exactly, because a
        ''' misspelling is not caught at compile time.
        ''' </summary>
        <Bindable(True)> Public Overridable Property AdvertisementId() As Long
            Get
                Return Getter("AdvertisementId")
            End Get
            Set(value As Long)
                Setter("AdvertisementId", value)
            End Set
        End Property

        ''' <summary>
        ''' The advertisement's text body, stored under the key AdvertisementText and writable
        ''' through the base Setter.
        ''' </summary>
        <Bindable(True)> Public Overridable Property AdvertisementText() As String
            Get
                Return Getter("AdvertisementText")
            End Get
            Set(value As String)
                Setter("AdvertisementText", value)
            End Set
        End Property

        ''' <summary>
        ''' Free-text fields with no length or content checks in this class. Any string, including
        ''' Nothing, is handed to the base Setter as given.
        ''' </summary>
        <Bindable(True)> Public Overridable Property SpecialInstructions() As String
            Get
                Return Getter("SpecialInstructions")
            End Get
            Set(value As String)
                Setter("SpecialInstructions", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property Comments() As String
            Get
                Return Getter("Comments")
            End Get
            Set(value As String)
                Setter("Comments", value)
            End Set
        End Property


        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy and ChangedOn have getters only, so callers cannot set them
        ''' through this class. They expose whatever the base holds under those names.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return Getter("AddedBy")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return Getter("AddedOn")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return Getter("ChangedOn")
            End Get
        End Property

        ''' <summary>
        ''' ConcurrencyId is read-only here and exposed for binding and display. With no setter,
        ''' nothing in this class changes it.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property


        ''' <summary>
        ''' Returns the bindable property descriptors for this record in a fixed order. It asks
        ''' App.TypeCache for the properties on the type that App.GetAPITypeForInterface returns for
        ''' AdvertisementText, which need not be this class itself, and then orders them by the name
        ''' list.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            Dim additionalFields(9) As String
            ' Filter passed to GetProperties, so only properties marked Bindable(True) come back.
            ' A new property added without that attribute would be missing from the result.
            Dim attributeFields() As Attribute = {New BindableAttribute(True)}

            ' Names in the order they should appear. PropertyDescriptorCollection.Sort places
            ' matching descriptors first in this order, with any others after in the collection's
            ' default order. For example, AdvertisementId comes out first and ConcurrencyId ninth.
            additionalFields(0) = "AdvertisementId"
            additionalFields(1) = "AdvertisementText"
            additionalFields(2) = "SpecialInstructions"
            additionalFields(3) = "Comments"
            additionalFields(4) = "AddedBy"
            additionalFields(5) = "AddedOn"
            additionalFields(6) = "ChangedBy"
            additionalFields(7) = "ChangedOn"
            additionalFields(8) = "ConcurrencyId"

            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisementText)), attributeFields)
            ' Sort returns a new collection; the pdc obtained from the cache is not reordered in
            ' place.
            Return pdc.Sort(additionalFields)
        End Function

    End Class


    ''' <summary>
    ''' Lookup record for a web-media ad color, keyed by AdColorWebmediaCode. It carries flags for
    ''' which product kinds it applies to and whether it is active, and follows the same
    ''' BusinessObject storage pattern as AdvertisementText.
    ''' </summary>
    <Serializable> _
    <Description("Advertising Ad Color Webmedia")> _
    Public Class AdvertisingAdColorWebmedia
        Inherits BusinessObject

        ''' <summary>
        ''' Each class declares its own shared logger, so entries from this type are kept apart from
        ''' AdvertisementText's.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Collection-owned constructors: the first passes Nothing as the row, the second binds to
        ''' an existing DataRow.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Objects of this class belong to AdvertisingAdColorWebmediaList.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(AdvertisingAdColorWebmediaList)
            End Get
        End Property
        ''' <summary>
        ''' Logs, then runs the base serialization step; no state of its own is added.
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
        ''' Code identifying the color. It is the first name in this class's sort order.
        ''' </summary>
        <Bindable(True)> Public Overridable Property AdColorWebmediaCode() As String
            Get
                Return Getter("AdColorWebmediaCode")
            End Get
            Set(value As String)
                Setter("AdColorWebmediaCode", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property Description() As String
            Get
                Return Getter("Description")
            End Get
            Set(value As String)
                Setter("Description", value)
            End Set
        End Property

        ''' <summary>
        ''' Each of the three product-scope flags is stored on its own through Setter. Setting one
        ''' of them does not touch the other two.
        ''' </summary>
        <Bindable(True)> Public Overridable Property EnableForPrintProductFlag() As Boolean
            Get
                Return Getter("EnableForPrintProductFlag")
            End Get
            Set(value As Boolean)
                Setter("EnableForPrintProductFlag", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property EnableForWebProductFlag() As Boolean
            Get
                Return Getter("EnableForWebProductFlag")
            End Get
            Set(value As Boolean)
                Setter("EnableForWebProductFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Writable through this setter straight into the base, even though the separate
        ''' SetEnableForAllProductsFlag method below throws in this class.
        ''' </summary>
        <Bindable(True)> Public Overridable Property EnableForAllProductsFlag() As Boolean
            Get
                Return Getter("EnableForAllProductsFlag")
            End Get
            Set(value As Boolean)
                Setter("EnableForAllProductsFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' ActiveFlag is stored like the other flags; this class does not filter inactive records
        ''' out of anything.
        ''' </summary>
        <Bindable(True)> Public Overridable Property ActiveFlag() As Boolean
            Get
                Return Getter("ActiveFlag")
            End Get
            Set(value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property


        ''' <summary>
        ''' Audit fields read-only, as in AdvertisementText.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return Getter("AddedBy")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return Getter("AddedOn")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return Getter("ChangedOn")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property


        ''' <summary>
        ''' Same approach as AdvertisementText.PropertyDescriptors, with eleven names: the code and
        ''' description, then the four flags, then the audit fields and ConcurrencyId last.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            Dim additionalFields(11) As String
            Dim attributeFields() As Attribute = {New BindableAttribute(True)}

            additionalFields(0) = "AdColorWebmediaCode"
            additionalFields(1) = "Description"
            additionalFields(2) = "EnableForPrintProductFlag"
            additionalFields(3) = "EnableForWebProductFlag"
            additionalFields(4) = "EnableForAllProductsFlag"
            additionalFields(5) = "ActiveFlag"
            additionalFields(6) = "AddedBy"
            additionalFields(7) = "AddedOn"
            additionalFields(8) = "ChangedBy"
            additionalFields(9) = "ChangedOn"
            additionalFields(10) = "ConcurrencyId"

            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingAdColorWebmedia)), attributeFields)

            Return pdc.Sort(additionalFields)
        End Function

        ''' <summary>
        ''' Always throws NotImplementedException in this class. Because it is Overridable, it works
        ''' only through an override in a derived type, and calling it on a plain
        ''' AdvertisingAdColorWebmedia fails at run time.
        ''' </summary>
        Public Overridable Sub SetEnableForAllProductsFlag(ByVal value As Boolean)
            Throw New System.NotImplementedException(" SetEnableForAllProductsFlag is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub


    End Class


    ''' <summary>
    ''' Lookup record for an ad size, keyed by AdSizeCode. It adds a Decimal size percentage and a
    ''' Long FrequencyCreditQuantity to the same product-scope and active flags used by the color
    ''' record.
    ''' </summary>
    <Serializable> _
    <Description("Advertising Ad Size")> _
    Public Class AdvertisingAdSize
        Inherits BusinessObject

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Objects of this class belong to AdvertisingAdSizes.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(AdvertisingAdSizes)
            End Get
        End Property
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub


        <Bindable(True)> Public Overridable Property AdSizeCode() As String
            Get
                Return Getter("AdSizeCode")
            End Get
            Set(value As String)
                Setter("AdSizeCode", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property Description() As String
            Get
                Return Getter("Description")
            End Get
            Set(value As String)
                Setter("Description", value)
            End Set
        End Property

        ''' <summary>
        ''' Decimal percentage with no range check here. A value such as 150 or -5 is passed to the
        ''' base exactly as set.
        ''' </summary>
        <Bindable(True)> Public Overridable Property AdSizePercent() As Decimal
            Get
                Return Getter("AdSizePercent")
            End Get
            Set(value As Decimal)
                Setter("AdSizePercent", value)
            End Set
        End Property

        ''' <summary>
        ''' Print, web and all-products flags are stored independently, as in
        ''' AdvertisingAdColorWebmedia.
        ''' </summary>
        <Bindable(True)> Public Overridable Property EnableForPrintProductFlag() As Boolean
            Get
                Return Getter("EnableForPrintProductFlag")
            End Get
            Set(value As Boolean)
                Setter("EnableForPrintProductFlag", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property EnableForWebProductFlag() As Boolean
            Get
                Return Getter("EnableForWebProductFlag")
            End Get
            Set(value As Boolean)
                Setter("EnableForWebProductFlag", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property EnableForAllProductsFlag() As Boolean
            Get
                Return Getter("EnableForAllProductsFlag")
            End Get
            Set(value As Boolean)
                Setter("EnableForAllProductsFlag", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property ActiveFlag() As Boolean
            Get
                Return Getter("ActiveFlag")
            End Get
            Set(value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return Getter("AddedBy")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return Getter("AddedOn")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return Getter("ChangedOn")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property

        ''' <summary>
        ''' Declared after the audit fields and also last, at index 12, in the sort list below. For
        ''' this class the sorted order therefore matches declaration order.
        ''' </summary>
        <Bindable(True)> Public Overridable Property FrequencyCreditQuantity() As Long
            Get
                Return Getter("FrequencyCreditQuantity")
            End Get
            Set(value As Long)
                Setter("FrequencyCreditQuantity", value)
            End Set
        End Property


        ''' <summary>
        ''' Thirteen names here; AdSizePercent sits third, between Description and the flags, and
        ''' FrequencyCreditQuantity comes after ConcurrencyId.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            Dim additionalFields(13) As String
            Dim attributeFields() As Attribute = {New BindableAttribute(True)}

            additionalFields(0) = "AdSizeCode"
            additionalFields(1) = "Description"
            additionalFields(2) = "AdSizePercent"
            additionalFields(3) = "EnableForPrintProductFlag"
            additionalFields(4) = "EnableForWebProductFlag"
            additionalFields(5) = "EnableForAllProductsFlag"
            additionalFields(6) = "ActiveFlag"
            additionalFields(7) = "AddedBy"
            additionalFields(8) = "AddedOn"
            additionalFields(9) = "ChangedBy"
            additionalFields(10) = "ChangedOn"
            additionalFields(11) = "ConcurrencyId"
            additionalFields(12) = "FrequencyCreditQuantity"

            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingAdSize)), attributeFields)

            Return pdc.Sort(additionalFields)
        End Function

        ''' <summary>
        ''' Always throws here; the EnableForAllProductsFlag property setter above is the path that
        ''' works in this class.
        ''' </summary>
        Public Overridable Sub SetEnableForAllProductsFlag(ByVal value As Boolean)
            Throw New System.NotImplementedException(" SetEnableForAllProductsFlag is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub


    End Class


    ''' <summary>
    ''' Lookup record for an ad type, keyed by AdTypeCode. It adds IncludeInDisplayAdPageCountFlag
    ''' to the shared product-scope and active flags.
    ''' </summary>
    <Serializable()> _
    <Description("Advertising Ad Type")> _
    Public Class AdvertisingAdType
        Inherits BusinessObject

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Objects of this class belong to AdvertisingAdTypes.
                Return GetType(AdvertisingAdTypes)
            End Get
        End Property
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub


        ''' <summary>
        ''' AdTypeCode has a plain setter that writes straight to the base, while the SetAdTypeCode
        ''' method below throws in this class.
        ''' </summary>
        <Bindable(True)> Public Overridable Property AdTypeCode() As String
            Get
                Return Getter("AdTypeCode")
            End Get
            Set(value As String)
                Setter("AdTypeCode", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property Description() As String
            Get
                Return Getter("Description")
            End Get
            Set(value As String)
                Setter("Description", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property EnableForPrintProductFlag() As Boolean
            Get
                Return Getter("EnableForPrintProductFlag")
            End Get
            Set(value As Boolean)
                Setter("EnableForPrintProductFlag", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property EnableForWebProductFlag() As Boolean
            Get
                Return Getter("EnableForWebProductFlag")
            End Get
            Set(value As Boolean)
                Setter("EnableForWebProductFlag", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property EnableForAllProductsFlag() As Boolean
            Get
                Return Getter("EnableForAllProductsFlag")
            End Get
            Set(value As Boolean)
                Setter("EnableForAllProductsFlag", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property ActiveFlag() As Boolean
            Get
                Return Getter("ActiveFlag")
            End Get
            Set(value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return Getter("AddedBy")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return Getter("AddedOn")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return Getter("ChangedOn")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property

        ''' <summary>
        ''' Extra flag for this type, stored like the others and listed last, at index 11, in the
        ''' sort order.
        ''' </summary>
        <Bindable(True)> Public Overridable Property IncludeInDisplayAdPageCountFlag() As Boolean
            Get
                Return Getter("IncludeInDisplayAdPageCountFlag")
            End Get
            Set(value As Boolean)
                Setter("IncludeInDisplayAdPageCountFlag", value)
            End Set
        End Property


        ''' <summary>
        ''' Twelve names, in declaration order: code, description, four flags, audit fields and
        ''' ConcurrencyId, then IncludeInDisplayAdPageCountFlag.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            Dim additionalFields(12) As String
            Dim attributeFields() As Attribute = {New BindableAttribute(True)}

            additionalFields(0) = "AdTypeCode"
            additionalFields(1) = "Description"
            additionalFields(2) = "EnableForPrintProductFlag"
            additionalFields(3) = "EnableForWebProductFlag"
            additionalFields(4) = "EnableForAllProductsFlag"
            additionalFields(5) = "ActiveFlag"
            additionalFields(6) = "AddedBy"
            additionalFields(7) = "AddedOn"
            additionalFields(8) = "ChangedBy"
            additionalFields(9) = "ChangedOn"
            additionalFields(10) = "ConcurrencyId"
            additionalFields(11) = "IncludeInDisplayAdPageCountFlag"

            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingAdType)), attributeFields)

            Return pdc.Sort(additionalFields)
        End Function

        ''' <summary>
        ''' Both Set methods throw NotImplementedException unconditionally. Only a derived type's
        ''' override gives them behaviour, and the property setters above stay usable either way.
        ''' </summary>
        Public Overridable Sub SetAdTypeCode(ByVal value As String)
            Throw New System.NotImplementedException(" SetAdTypeCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        Public Overridable Sub SetEnableForAllProductsFlag(ByVal value As Boolean)
            Throw New System.NotImplementedException(" SetEnableForAllProductsFlag is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub


    End Class


    ''' <summary>
    ''' Links a customer, identified by MasterCustomerId plus SubCustomerId, to agency data. That
    ''' data covers class and status codes, status date, override discount and commission
    ''' percentages, address choice and comments. It also exposes read-only related advertisements,
    ''' contracts and the customer record.
    ''' </summary>
    <Serializable()> _
    <Description("Advertising Agency Customer")> _
    Public Class AdvertisingAgencyCustomer
        Inherits BusinessObject

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Objects of this class belong to AdvertisingAgencyCustomers.
                Return GetType(AdvertisingAgencyCustomers)
            End Get
        End Property
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub


        ''' <summary>
        ''' The customer key has two parts, each set separately here. The SetCustomer method below,
        ''' which takes both parts together, throws in this class.
        ''' </summary>
        <Bindable(True)> Public Overridable Property MasterCustomerId() As String
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property SubCustomerId() As Integer
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' AgencyStatusDate is stored on its own; setting AgencyStatusCode through its property
        ''' does not update this date.
        ''' </summary>
        <Bindable(True)> Public Overridable Property AgencyStatusDate() As Date
            Get
                Return Getter("AgencyStatusDate")
            End Get
            Set(value As Date)
                Setter("AgencyStatusDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Override percentages are plain Decimals with no range or sign checks here; each setter
        ''' passes the value unchanged.
        ''' </summary>
        <Bindable(True)> Public Overridable Property OverrideAgencyDiscountPercent() As Decimal
            Get
                Return Getter("OverrideAgencyDiscountPercent")
            End Get
            Set(value As Decimal)
                Setter("OverrideAgencyDiscountPercent", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return Getter("AddedBy")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return Getter("AddedOn")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return Getter("ChangedOn")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property

        ''' <summary>
        ''' CustomerAddressId and AddressTypeCode are separate properties with independent setters;
        ''' this class does not check that they agree.
        ''' </summary>
        <Bindable(True)> Public Overridable Property CustomerAddressId() As Long
            Get
                Return Getter("CustomerAddressId")
            End Get
            Set(value As Long)
                Setter("CustomerAddressId", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property Comments() As String
            Get
                Return Getter("Comments")
            End Get
            Set(value As String)
                Setter("Comments", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property OverrideAgencyCommissionPercent() As Decimal
            Get
                Return Getter("OverrideAgencyCommissionPercent")
            End Get
            Set(value As Decimal)
                Setter("OverrideAgencyCommissionPercent", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property AgencyClassCode() As String
            Get
                Return Getter("AgencyClassCode")
            End Get
            Set(value As String)
                Setter("AgencyClassCode", value)
            End Set
        End Property

        ''' <summary>
        ''' The property setter writes the code straight to the base, while SetAgencyStatusCode
        ''' below throws in this class.
        ''' </summary>
        <Bindable(True)> Public Overridable Property AgencyStatusCode() As String
            Get
                Return Getter("AgencyStatusCode")
            End Get
            Set(value As String)
                Setter("AgencyStatusCode", value)
            End Set
        End Property

        <Bindable(True)> Public Overridable Property AddressTypeCode() As String
            Get
                Return Getter("AddressTypeCode")
            End Get
            Set(value As String)
                Setter("AddressTypeCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Related data exposed read-only. Each getter returns what the base holds under that name,
        ''' and none of these three has a setter here.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property Advertisements() As Advertisements
            Get
                Return Getter("Advertisements")
            End Get
        End Property

        <Bindable(True)> Public Overridable ReadOnly Property Contracts() As AdvertisingContracts
            Get
                Return Getter("Contracts")
            End Get
        End Property

        ''' <summary>
        ''' The type is written from the root with Global, so the name cannot be confused with this
        ''' property, which is also called CustomerInfo.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property CustomerInfo() As Global.Milerel.API.Generated.CustomerInfo.Customer
            Get
                Return Getter("CustomerInfo")
            End Get
        End Property


        ''' <summary>
        ''' Fifteen names, in an order that differs from declaration order. AgencyClassCode and
        ''' AgencyStatusCode come right after the customer key and before AgencyStatusDate, and
        ''' AddressTypeCode comes right after CustomerAddressId. Advertisements, Contracts and
        ''' CustomerInfo are Bindable but unlisted, so they follow the named ones in the
        ''' collection's default order.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            Dim additionalFields(15) As String
            Dim attributeFields() As Attribute = {New BindableAttribute(True)}

            additionalFields(0) = "MasterCustomerId"
            additionalFields(1) = "SubCustomerId"
            additionalFields(2) = "AgencyClassCode"
            additionalFields(3) = "AgencyStatusCode"
            additionalFields(4) = "AgencyStatusDate"
            additionalFields(5) = "OverrideAgencyDiscountPercent"
            additionalFields(6) = "AddedBy"
            additionalFields(7) = "AddedOn"
            additionalFields(8) = "ChangedBy"
            additionalFields(9) = "ChangedOn"
            additionalFields(10) = "ConcurrencyId"
            additionalFields(11) = "CustomerAddressId"
            additionalFields(12) = "AddressTypeCode"
            additionalFields(13) = "Comments"
            additionalFields(14) = "OverrideAgencyCommissionPercent"

            ' Descriptors come from the type App resolves for AdvertisingAgencyCustomer, filtered
            ' to Bindable(True).
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingAgencyCustomer)), attributeFields)

            Return pdc.Sort(additionalFields)
        End Function

        ''' <summary>
        ''' Always throws NotImplementedException here; use the AgencyStatusCode property or an
        ''' override in a derived type.
        ''' </summary>
        Public Overridable Sub SetAgencyStatusCode(ByVal value As String)
            Throw New System.NotImplementedException(" SetAgencyStatusCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' Always throws NotImplementedException here; the two key parts can still be set through
        ''' MasterCustomerId and SubCustomerId.
        ''' </summary>
        Public Overridable Sub SetCustomer(ByVal strMastCustId As String, ByVal intSubCustId As Integer)
            Throw New System.NotImplementedException(" SetCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub


    End Class


End Namespace
