' Wraps one row of order data as a bindable business object. Each data property reads through the
' inherited Getter under a string key equal to its own name, converting with CStr or CDate, and
' writable ones store through Setter under the same key. The audit and concurrency values AddedBy,
' AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only. The constructors pass a
' collection, a data row, a schema or serialization data to the base, and ContainerType ties each
' instance to the OrderPocOrderMasterAsyncs collection type. PropertyDescriptors builds the
' ordered descriptor list that binding code can use to lay out these properties.
Imports Milerel.API.Core
Namespace OrderInfo
    <Serializable(), ComponentModel.Description("Order Poc Order Master Async")> _
    Public Class OrderPocOrderMasterAsync
        Inherits BusinessObject
        ''' <summary>
        ''' One logger is shared by all instances and created once when the type initializes. In
        ''' this class, only the two serialization hooks near the end write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' There is no setter, so AddedBy cannot be assigned through this class. If Getter returns
        ''' Nothing, CStr passes Nothing through rather than turning it into an empty string, so
        ''' callers must allow for a null result.
        ''' </summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                ' If Getter returns Nothing, CDate yields the default DateTime, midnight on 1
                ' January of year 1, instead of failing. A missing date therefore reads as that
                ' value. A string value would be parsed using the current culture.
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        '''<summary>
        '''Description of Application
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property Application() As String
            Get
                ' The key given to Getter and Setter is the same text as the property name and as
                ' its entry in PropertyDescriptors. These three are kept in step by hand, so
                ' renaming one without the others leaves them pointing at different names.
                Return CStr(Getter("Application"))
            End Get
            Set
                ' The value goes to the inherited Setter unchanged. This class does no checking or
                ' conversion on the way in, only on the way out through CStr or CDate.
                Setter("Application", value)
            End Set
        End Property

        '''<summary>
        '''Description of Batch
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property Batch() As String
            Get
                Return CStr(Getter("Batch"))
            End Get
            Set
                Setter("Batch", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property BillAddressId() As String
            Get
                ' Although named as an id, the value is held as text and read back with CStr.
                ' Leading zeros or letters in it survive as they are.
                Return CStr(Getter("BillAddressId"))
            End Get
            Set
                Setter("BillAddressId", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property BillAddressTypeCode() As String
            Get
                Return CStr(Getter("BillAddressTypeCode"))
            End Get
            Set
                Setter("BillAddressTypeCode", value)
            End Set
        End Property

        '''<summary>
        '''Customer Class code of billing
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property BillCustomerClassCode() As String
            Get
                Return CStr(Getter("BillCustomerClassCode"))
            End Get
            Set
                Setter("BillCustomerClassCode", value)
            End Set
        End Property

        '''<summary>
        '''Customer Status code of billing
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property BillCustomerStatusCode() As String
            Get
                Return CStr(Getter("BillCustomerStatusCode"))
            End Get
            Set
                Setter("BillCustomerStatusCode", value)
            End Set
        End Property

        '''<summary>
        '''Master Customer ID of billing
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property BillMasterCustomerId() As String
            Get
                ' The billing, shipping and payor parties each have their own master and sub
                ' customer id pair, set independently. Nothing in this class keeps them equal or
                ' fills one from another.
                Return CStr(Getter("BillMasterCustomerId"))
            End Get
            Set
                Setter("BillMasterCustomerId", value)
            End Set
        End Property

        '''<summary>
        '''Sub ID of billing
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property BillSubCustomerId() As String
            Get
                Return CStr(Getter("BillSubCustomerId"))
            End Get
            Set
                Setter("BillSubCustomerId", value)
            End Set
        End Property

        '''<summary>
        '''Credit Card Transaction ID
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property CCTransactionId() As String
            Get
                ' This is stored and returned as plain text, with no format check here.
                Return CStr(Getter("CCTransactionId"))
            End Get
            Set
                Setter("CCTransactionId", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                ' Like AddedOn, this has no setter. A missing value reads as the default DateTime
                ' because of CDate.
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        '''<summary>
        '''Description of Check Reference
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property CheckReference() As String
            Get
                Return CStr(Getter("CheckReference"))
            End Get
            Set
                Setter("CheckReference", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As String
            Get
                ' In this class the concurrency value is text read with CStr. OrderProductQuestion
                ' and OrderProductQuestionAnswer in this document read their ConcurrencyId as Long
                ' with CLng instead.
                Return CStr(Getter("ConcurrencyId"))
            End Get
        End Property

        '''<summary>
        '''Currency Code
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property CurrencyCode() As String
            Get
                Return CStr(Getter("CurrencyCode"))
            End Get
            Set
                Setter("CurrencyCode", value)
            End Set
        End Property

        '''<summary>
        '''Foreign currency exchange rate against local currency
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ExchangeRate() As String
            Get
                ' The rate is kept and returned as a string, with no numeric conversion. For
                ' example, a stored "1.25" comes back as the text "1.25", and any arithmetic needs
                ' the caller to parse it first.
                Return CStr(Getter("ExchangeRate"))
            End Get
            Set
                Setter("ExchangeRate", value)
            End Set
        End Property

        '''<summary>
        '''Exchange Rate Date
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ExchangeRateDate() As DateTime
            Get
                ' This is read through CDate like the other dates, so an unset value appears as
                ' the default DateTime rather than as Nothing.
                Return CDate(Getter("ExchangeRateDate"))
            End Get
            Set
                Setter("ExchangeRateDate", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property OrderDate() As DateTime
            Get
                Return CDate(Getter("OrderDate"))
            End Get
            Set
                Setter("OrderDate", value)
            End Set
        End Property

        '''<summary>
        '''Order Master Async ID - Primary Key
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property OrderMasterAsyncId() As String
            Get
                ' Unlike the audit fields, this key has a setter, so the identifier can be
                ' assigned directly on the object.
                Return CStr(Getter("OrderMasterAsyncId"))
            End Get
            Set
                Setter("OrderMasterAsyncId", value)
            End Set
        End Property

        '''<summary>
        '''order.order_number is a Master Customer Id
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return CStr(Getter("OrderNumber"))
            End Get
            Set
                Setter("OrderNumber", value)
            End Set
        End Property

        '''<summary>
        '''Reason of order reject
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property OrderRejectReason() As String
            Get
                Return CStr(Getter("OrderRejectReason"))
            End Get
            Set
                Setter("OrderRejectReason", value)
            End Set
        End Property

        '''<summary>
        '''Order Status Code
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property OrderStatusCode() As String
            Get
                ' The status code is free text here. No set of allowed codes is checked in this
                ' class.
                Return CStr(Getter("OrderStatusCode"))
            End Get
            Set
                Setter("OrderStatusCode", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set
                Setter("OrganizationId", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        '''<summary>
        '''Payer Master Customer ID
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property PayorMasterCustomerId() As String
            Get
                Return CStr(Getter("PayorMasterCustomerId"))
            End Get
            Set
                Setter("PayorMasterCustomerId", value)
            End Set
        End Property

        '''<summary>
        '''Description of Payor Sub Customer Id
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property PayorSubCustomerId() As String
            Get
                Return CStr(Getter("PayorSubCustomerId"))
            End Get
            Set
                Setter("PayorSubCustomerId", value)
            End Set
        End Property

        '''<summary>
        '''Description of Processed To Production Date
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ProcessedToProductionDate() As DateTime
            Get
                ' An unset processing date reads as the default DateTime, so that value cannot be
                ' told apart from a missing date.
                Return CDate(Getter("ProcessedToProductionDate"))
            End Get
            Set
                Setter("ProcessedToProductionDate", value)
            End Set
        End Property

        '''<summary>
        '''Description of Processed To Production Flag
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ProcessedToProductionFlag() As String
            Get
                ' This flag is a String read with CStr, not a Boolean. OrderProductQuestion in
                ' this document reads its flags with CBool instead.
                Return CStr(Getter("ProcessedToProductionFlag"))
            End Get
            Set
                Setter("ProcessedToProductionFlag", value)
            End Set
        End Property

        '''<summary>
        '''Record processing status on master table
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ProcessingStatusCode() As String
            Get
                Return CStr(Getter("ProcessingStatusCode"))
            End Get
            Set
                Setter("ProcessingStatusCode", value)
            End Set
        End Property

        '''<summary>
        '''Rate structure that used to decide the price
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property RateStructure() As String
            Get
                Return CStr(Getter("RateStructure"))
            End Get
            Set
                Setter("RateStructure", value)
            End Set
        End Property

        '''<summary>
        '''Receipt number for creating ar_invoice
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ReceiptNumber() As String
            Get
                Return CStr(Getter("ReceiptNumber"))
            End Get
            Set
                Setter("ReceiptNumber", value)
            End Set
        End Property

        '''<summary>
        '''Payment type like Cash, Credit, Check 
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ReceiptTypeCode() As String
            Get
                Return CStr(Getter("ReceiptTypeCode"))
            End Get
            Set
                Setter("ReceiptTypeCode", value)
            End Set
        End Property

        '''<summary>
        '''Address ID of shipping customer
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ShipAddressId() As String
            Get
                Return CStr(Getter("ShipAddressId"))
            End Get
            Set
                Setter("ShipAddressId", value)
            End Set
        End Property

        '''<summary>
        '''Address Type Code of shipping customer
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ShipAddressTypeCode() As String
            Get
                Return CStr(Getter("ShipAddressTypeCode"))
            End Get
            Set
                Setter("ShipAddressTypeCode", value)
            End Set
        End Property

        '''<summary>
        '''Customer Class Code of shipping sustomer
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ShipCustomerClassCode() As String
            Get
                Return CStr(Getter("ShipCustomerClassCode"))
            End Get
            Set
                Setter("ShipCustomerClassCode", value)
            End Set
        End Property

        '''<summary>
        '''Customer Status Code of shipping customer
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ShipCustomerStatusCode() As String
            Get
                Return CStr(Getter("ShipCustomerStatusCode"))
            End Get
            Set
                Setter("ShipCustomerStatusCode", value)
            End Set
        End Property

        '''<summary>
        '''Master Customer ID of shipping customer
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ShipMasterCustomerId() As String
            Get
                Return CStr(Getter("ShipMasterCustomerId"))
            End Get
            Set
                Setter("ShipMasterCustomerId", value)
            End Set
        End Property

        '''<summary>
        '''Sub Customer ID of shipping customer
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ShipSubCustomerId() As String
            Get
                Return CStr(Getter("ShipSubCustomerId"))
            End Get
            Set
                Setter("ShipSubCustomerId", value)
            End Set
        End Property
        ''' <summary>
        ''' Calls the parameterless base constructor, with no collection, row or schema supplied.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' This uses the same two-argument base constructor as the next overload, but passes
        ''' Nothing for the row, so the base decides what an absent row means.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' The row passed here becomes the data source the inherited Getter and Setter work against
        ''' in the base.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This signature of SerializationInfo plus StreamingContext is the one used to rebuild an
        ''' object during deserialization. All state restoration is left to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Reports the plural collection type that holds this kind of object. Base code can use it
        ''' without knowing this class by name.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderPocOrderMasterAsyncs)
            End Get
        End Property

        ''' <summary>
        ''' Writes a debug entry and then defers to the base. The log call comes first, so the entry
        ''' is written even if the base call throws. This class adds no transient properties of its
        ''' own.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This mirrors the hook above for the reading side. It logs first and then lets the base
        ''' restore whatever transient values it saved.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' This is a Shared method, so descriptors can be fetched without creating an instance, for
        ''' example to set up grid columns before any row is loaded.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            ' The order of names in this array, not the order of the property declarations, sets
            ' the order of the returned descriptors.
            Dim properties(39) As String
            Dim attributes(0) As Attribute

            properties(0) = "AddedBy"
            properties(1) = "AddedOn"
            properties(2) = "Application"
            properties(3) = "Batch"
            properties(4) = "BillAddressId"
            properties(5) = "BillAddressTypeCode"
            properties(6) = "BillCustomerClassCode"
            properties(7) = "BillCustomerStatusCode"
            properties(8) = "BillMasterCustomerId"
            properties(9) = "BillSubCustomerId"
            properties(10) = "CCTransactionId"
            properties(11) = "ChangedBy"
            properties(12) = "ChangedOn"
            properties(13) = "CheckReference"
            properties(14) = "ConcurrencyId"
            properties(15) = "CurrencyCode"
            properties(16) = "ExchangeRate"
            properties(17) = "ExchangeRateDate"
            properties(18) = "OrderDate"
            properties(19) = "OrderMasterAsyncId"
            properties(20) = "OrderNumber"
            properties(21) = "OrderRejectReason"
            properties(22) = "OrderStatusCode"
            properties(23) = "OrganizationId"
            properties(24) = "OrganizationUnitId"
            properties(25) = "PayorMasterCustomerId"
            properties(26) = "PayorSubCustomerId"
            properties(27) = "ProcessedToProductionDate"
            properties(28) = "ProcessedToProductionFlag"
            properties(29) = "ProcessingStatusCode"
            properties(30) = "RateStructure"
            properties(31) = "ReceiptNumber"
            properties(32) = "ReceiptTypeCode"
            properties(33) = "ShipAddressId"
            properties(34) = "ShipAddressTypeCode"
            properties(35) = "ShipCustomerClassCode"
            properties(36) = "ShipCustomerStatusCode"
            properties(37) = "ShipMasterCustomerId"
            properties(38) = "ShipSubCustomerId"
            ' The single attribute asks for properties marked Bindable(True). Every data property
            ' above carries that attribute, while ContainerType does not.
            attributes(0) = New ComponentModel.BindableAttribute(True)
            ' PropertyDescriptorCollection.Sort with a name array returns a new collection in
            ' which the named descriptors come first, in array order. Any descriptors not named
            ' follow in default alphabetical order.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderPocOrderMasterAsync)), attributes).Sort(properties)
        End Function
    End Class
End Namespace
