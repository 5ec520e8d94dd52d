Imports System.ComponentModel

Namespace InventoriedProductInfo
''' <summary>
''' INV610 Mapping Detail
''' </summary>
<Serializable> _
<Description("INV610 Mapping Detail")> _
Public Class INV610MappingDetail
    Inherits Milerel.API.Core.BusinessObject 

    ''' <summary>
    ''' Shared across all instances of this class, so every log line is tagged with this class name
    ''' regardless of which record writes it.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

    Public Sub New()
    End Sub

    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        ' Passes Nothing for the row, so this constructor supplies a container but no data row.
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        ' Binds the record to an existing DataRow inside the given container.
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' The runtime looks up this exact signature when rebuilding a serialized instance, so it
        ' must keep these two parameters.
        MyBase.New(info, context)
    End Sub

    ' Override these methods if you need to add properties that should persist and/or do custom property serialization
    Public Overrides ReadOnly Property ContainerType As System.Type
        Get
            ' Must name the collection type that holds these records. Returning another type would
            ' pair this record with the wrong container.
            Return GetType(INV610MappingDetails)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' The log line runs before the base call. The base call must stay, so that the base class
        ' still adds its own transient properties.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ' override this method if you need to add custom deserialization
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        ' Keep the base call. Without it, the base class's transient state is not restored after
        ' deserialization.
        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            ' The audit properties above ConcurrencyId are read-only for the same reason. They are
            ' filled from the row, never set through this class.
            Return CType(Getter("AddedBy"), String)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            ' When Getter yields Nothing, a DateTime property returns DateTime.MinValue rather
            ' than failing.
            Return CType(Getter("AddedOn"), DateTime)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"), String)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return CType(Getter("ChangedOn"), DateTime)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            ' ConcurrencyId has no setter, so it can only come from the underlying row and not be
            ' assigned through this object.
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property FieldLength() As Decimal
        Get
            ' An unset FieldLength reads as 0 through CType. A zero length and a missing length
            ' look identical.
            Return CType(Getter("FieldLength"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            [Setter]("FieldLength", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return CType(Getter("OrganizationId"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return CType(Getter("OrganizationUnitId"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("OrganizationUnitId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property SequenceNumber() As Decimal
        Get
            Return CType(Getter("SequenceNumber"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            [Setter]("SequenceNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property WarehouseId() As String
        Get
            Return CType(Getter("WarehouseId"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("WarehouseId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property FieldNameCode() As String
        Get
            Return CType(Getter("FieldNameCode"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("FieldNameCode", value)
        End Set
    End Property

    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim c As PropertyDescriptorCollection
        ' VB sizes an array by its upper bound, so f(11) holds twelve slots (0 to 11) and only
        ' slots 0 to 10 are filled below.
        Dim f(11) As String
        Dim o(0) As System.Attribute
        f(0) = "AddedBy"
        f(1) = "AddedOn"
        f(2) = "ChangedBy"
        f(3) = "ChangedOn"
        f(4) = "ConcurrencyId"
        f(5) = "FieldLength"
        f(6) = "FieldNameCode"
        f(7) = "OrganizationId"
        f(8) = "OrganizationUnitId"
        f(9) = "SequenceNumber"
        f(10) = "WarehouseId"
        o(0) = New BindableAttribute(True)
        ' Descriptors are read from the type GetAPITypeForInterface returns, which need not be
        ' INV610MappingDetail itself. The single BindableAttribute(True) is the filter handed to
        ' the type cache, so a new property needs the same attribute to be returned here.
        c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(INV610MappingDetail)), o)
        ' PropertyDescriptorCollection.Sort(String()) returns a new collection with the named
        ' properties first, in array order, and any others after them alphabetically. Each name
        ' must match the property name exactly, or that property drops out of the fixed order.
        Return c.Sort(f)
    End Function

End Class

''' <summary>
''' INV610 Mapping Master
''' </summary>
<Serializable> _
<Description("INV610 Mapping Master")> _
Public Class INV610MappingMaster
    Inherits Milerel.API.Core.BusinessObject 

    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

    Public Sub New()
    End Sub

    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Needed for deserialization with the same signature as the base constructor. Removing it
        ' stops stored instances from being rebuilt.
        MyBase.New(info, context)
    End Sub

    ' Override these methods if you need to add properties that should persist and/or do custom property serialization
    Public Overrides ReadOnly Property ContainerType As System.Type
        Get
            ' Must stay INV610MappingMasters so the record and its collection type match.
            Return GetType(INV610MappingMasters)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ' override this method if you need to add custom deserialization
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Getter("AddedBy"), String)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            Return CType(Getter("AddedOn"), DateTime)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"), String)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return CType(Getter("ChangedOn"), DateTime)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property FixedFieldLength() As Decimal
        Get
            ' Like FieldLength on the detail record, an unset FixedFieldLength reads as 0.
            Return CType(Getter("FixedFieldLength"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            [Setter]("FixedFieldLength", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return CType(Getter("OrganizationId"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return CType(Getter("OrganizationUnitId"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("OrganizationUnitId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property WarehouseId() As String
        Get
            Return CType(Getter("WarehouseId"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("WarehouseId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DateFormatCode() As String
        Get
            Return CType(Getter("DateFormatCode"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("DateFormatCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property DelimiterCode() As String
        Get
            Return CType(Getter("DelimiterCode"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("DelimiterCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property EnclosedByCode() As String
        Get
            Return CType(Getter("EnclosedByCode"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("EnclosedByCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property FileFormatCode() As String
        Get
            Return CType(Getter("FileFormatCode"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("FileFormatCode", value)
        End Set
    End Property

    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim c As PropertyDescriptorCollection
        ' f(13) gives fourteen slots. Thirteen names fill slots 0 to 12, and slot 13 stays
        ' Nothing.
        Dim f(13) As String
        Dim o(0) As System.Attribute
        f(0) = "AddedBy"
        f(1) = "AddedOn"
        f(2) = "ChangedBy"
        f(3) = "ChangedOn"
        f(4) = "ConcurrencyId"
        f(5) = "DateFormatCode"
        f(6) = "DelimiterCode"
        f(7) = "EnclosedByCode"
        f(8) = "FileFormatCode"
        f(9) = "FixedFieldLength"
        f(10) = "OrganizationId"
        f(11) = "OrganizationUnitId"
        f(12) = "WarehouseId"
        o(0) = New BindableAttribute(True)
        ' Uses INV610MappingMaster as the lookup key, so each class must pass its own type here.
        ' Copying the method without changing it returns another record's fields.
        c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(INV610MappingMaster)), o)
        ' The names run alphabetically, so a new field should be inserted in its sorted position
        ' and every later index shifted up by one.
        Return c.Sort(f)
    End Function

End Class

''' <summary>
''' INV610 Shipvia Mapping
''' </summary>
<Serializable> _
<Description("INV610 Shipvia Mapping")> _
Public Class INV610ShipviaMapping
    Inherits Milerel.API.Core.BusinessObject 

    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

    Public Sub New()
    End Sub

    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ' Override these methods if you need to add properties that should persist and/or do custom property serialization
    Public Overrides ReadOnly Property ContainerType As System.Type
        Get
            ' Pairs this record with INV610ShipviaMappings, and the two must change together.
            Return GetType(INV610ShipviaMappings)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ' override this method if you need to add custom deserialization
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Getter("AddedBy"), String)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            Return CType(Getter("AddedOn"), DateTime)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"), String)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return CType(Getter("ChangedOn"), DateTime)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return CType(Getter("OrganizationId"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return CType(Getter("OrganizationUnitId"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("OrganizationUnitId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property VendorShipViaCode() As String
        Get
            Return CType(Getter("VendorShipViaCode"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("VendorShipViaCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property WarehouseId() As String
        Get
            Return CType(Getter("WarehouseId"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("WarehouseId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MilerelShipviaCode() As String
        Get
            Return CType(Getter("MilerelShipviaCode"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("MilerelShipviaCode", value)
        End Set
    End Property

    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim c As PropertyDescriptorCollection
        ' f(10) gives eleven slots. Slots 0 to 9 are filled and slot 10 stays Nothing.
        Dim f(10) As String
        Dim o(0) As System.Attribute
        f(0) = "AddedBy"
        f(1) = "AddedOn"
        f(2) = "ChangedBy"
        f(3) = "ChangedOn"
        f(4) = "ConcurrencyId"
        f(5) = "OrganizationId"
        f(6) = "OrganizationUnitId"
        ' MilerelShipviaCode is listed ahead of VendorShipViaCode, which breaks the alphabetical
        ' pattern. The array order, not the property name, decides where each field appears.
        f(7) = "MilerelShipviaCode"
        f(8) = "VendorShipViaCode"
        f(9) = "WarehouseId"
        o(0) = New BindableAttribute(True)
        ' The key type must be INV610ShipviaMapping. A wrong type yields a different property set,
        ' which the names in f would then fail to match.
        c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(INV610ShipviaMapping)), o)
        ' Sort keeps this exact order for the listed names, so reordering these assignments
        ' changes the field order that bound consumers see.
        Return c.Sort(f)
    End Function

End Class

''' <summary>
''' INV610 Upload
''' </summary>
<Serializable> _
<Description("INV610 Upload")> _
Public Class INV610Upload
    Inherits Milerel.API.Core.BusinessObject 

    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

    Public Sub New()
    End Sub

    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ' Override these methods if you need to add properties that should persist and/or do custom property serialization
    Public Overrides ReadOnly Property ContainerType As System.Type
        Get
            ' Pairs each upload line with the INV610Uploads collection.
            Return GetType(INV610Uploads)
        End Get
    End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ' override this method if you need to add custom deserialization
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Getter("AddedBy"), String)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            Return CType(Getter("AddedOn"), DateTime)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"), String)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return CType(Getter("ChangedOn"), DateTime)
        End Get
    End Property

    ''' <summary>
    '''This property supports the Milerel infrastructure and is not intended to be used directly from your code.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property ErrorText() As String
        Get
            Return CType(Getter("ErrorText"), String)
        End Get
        Set(ByVal value As String)
            ' The string passed to Setter is the same key Getter reads. Renaming one without the
            ' other splits the value across two keys.
            [Setter]("ErrorText", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrderLineNumber() As Decimal
        Get
            ' CType(Nothing, Decimal) is 0, so an unset line number reads the same as line zero.
            Return CType(Getter("OrderLineNumber"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            [Setter]("OrderLineNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrderNumber() As String
        Get
            Return CType(Getter("OrderNumber"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("OrderNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrderQuantity() As Long
        Get
            ' If Getter returns Nothing, CType gives 0, so a missing quantity cannot be told apart
            ' from a real zero.
            Return CType(Getter("OrderQuantity"), Long)
        End Get
        Set(ByVal value As Long)
            [Setter]("OrderQuantity", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ParentProduct() As String
        Get
            Return CType(Getter("ParentProduct"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("ParentProduct", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ProductCode() As String
        Get
            Return CType(Getter("ProductCode"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("ProductCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ReportingJobId() As Long
        Get
            ' An unset job id reads as 0, the same as any value-type property on Nothing.
            Return CType(Getter("ReportingJobId"), Long)
        End Get
        Set(ByVal value As Long)
            [Setter]("ReportingJobId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ShipDate() As DateTime
        Get
            ' A Nothing from Getter comes back as DateTime.MinValue, not as an empty date. Callers
            ' checking for "no ship date" must test for that value.
            Return CType(Getter("ShipDate"), DateTime)
        End Get
        Set(ByVal value As DateTime)
            [Setter]("ShipDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ShipMasterCustomerId() As String
        Get
            Return CType(Getter("ShipMasterCustomerId"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("ShipMasterCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ShipSubCustomerId() As Integer
        Get
            ' CType to Integer throws OverflowException if the stored value is a Long or Decimal
            ' outside the Integer range. It also truncates nothing: a fractional value is rounded,
            ' for example 2.5 gives 2 and 3.5 gives 4.
            Return CType(Getter("ShipSubCustomerId"), Integer)
        End Get
        Set(ByVal value As Integer)
            [Setter]("ShipSubCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ShipViaCode() As String
        Get
            Return CType(Getter("ShipViaCode"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("ShipViaCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TrackingNumber() As String
        Get
            Return CType(Getter("TrackingNumber"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("TrackingNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property RecordStatusCode() As String
        Get
            Return CType(Getter("RecordStatusCode"), String)
        End Get
        Set(ByVal value As String)
            [Setter]("RecordStatusCode", value)
        End Set
    End Property

    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim c As PropertyDescriptorCollection
        ' f(18) gives nineteen slots for eighteen names, which fill slots 0 to 17.
        Dim f(18) As String
        Dim o(0) As System.Attribute
        f(0) = "AddedBy"
        f(1) = "AddedOn"
        f(2) = "ChangedBy"
        f(3) = "ChangedOn"
        f(4) = "ConcurrencyId"
        f(5) = "ErrorText"
        f(6) = "OrderLineNumber"
        f(7) = "OrderNumber"
        f(8) = "OrderQuantity"
        f(9) = "ParentProduct"
        f(10) = "ProductCode"
        ' RecordStatusCode sits in its alphabetical place here, although its property is declared
        ' last in the class.
        f(11) = "RecordStatusCode"
        f(12) = "ReportingJobId"
        f(13) = "ShipDate"
        f(14) = "ShipMasterCustomerId"
        f(15) = "ShipSubCustomerId"
        f(16) = "ShipViaCode"
        f(17) = "TrackingNumber"
        o(0) = New BindableAttribute(True)
        ' The key is INV610Upload, and the names in f are sorted against the properties of the
        ' type this returns.
        c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(INV610Upload)), o)
        ' Every name from ErrorText to TrackingNumber must keep the exact spelling of its property
        ' and of the key passed to Getter and Setter.
        Return c.Sort(f)
    End Function

End Class

End Namespace
