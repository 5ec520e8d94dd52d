' Exposes one record of 26 typed fields as a bindable business object built on BusinessObject.
' Each data property reads its value from the base class through Getter, using a string key equal
' to the property name, and converts it with CType. The settable properties write back through
' Setter under the same key. All constructors forward to the base, so storage, container and
' schema handling happen there. The shared PropertyDescriptors function returns the Bindable(true)
' property descriptors in the fixed name order given by its filter array, and needs no instance.
Imports System.Data
Imports Milerel.API.Core

Namespace OrderInfo

    ''' <summary>
    ''' Serializable lets the runtime serialize instances, and the matching (info, context)
    ''' constructor below handles the reverse direction. The Description text names the type for
    ''' component-model tools.
    ''' </summary>
    <Serializable(), System.ComponentModel.Description("Order Master Async")> _
    Public Class OrderMasterAsync
        Inherits BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances of this class. It is read only by the two
        ''' serialization hooks below, which pass the instance's BusinessContext along with each
        ''' message.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Builds an empty object. Every field is initialized by the base constructor, because this
        ''' class declares no instance fields of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Ties the new object to a BusinessObjectCollection. ContainerType names the collection
        ''' type that belongs with this class.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Builds the object over an existing DataRow inside a collection. The Getter calls below
        ''' then read through the base, which holds that row.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, Byval Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a Schema and leaves all interpretation of it to the base class.
        ''' </summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This signature is the one .NET runtime serialization uses to rebuild an object from
        ''' SerializationInfo. It adds nothing beyond the base, so any state restored comes from
        ''' BusinessObject.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Returns the collection type paired with this class, OrderMasterAsyncs. It is the same
        ''' family of type that the Container constructors accept.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() as Type
            Get
                Return GetType(OrderMasterAsyncs)
            End Get
        End Property

        ''' <summary>
        ''' The override only writes a debug line and then calls the base. The base call must stay,
        ''' because removing it would skip whatever the base adds for serialization.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirrors the hook above for the deserializing side. It logs first and then lets the base
        ''' restore transient state, adding no properties of its own.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub


		''' <summary>
		''' The Bindable(true) attribute on each property is the same marker that
		''' PropertyDescriptors passes in attrs, so a property without it would fall outside that
		''' lookup. AddedBy has no setter, and this class cannot change it.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property AddedBy As String
          Get
            Return CType(Me.Getter("AddedBy"), string)
          End Get
        End Property

		''' <summary>
		''' CType from Object unboxes a stored DateTime. If Getter returns Nothing, VB yields
		''' DateTime.MinValue rather than raising an error.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property AddedOn As DateTime
          Get
            Return CType(Me.Getter("AddedOn"), DateTime)
          End Get
        End Property

		''' <summary>
		''' The getter and the setter use the identical key "Batch". Renaming the property means
		''' changing both literals and the matching entry in filter.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property Batch As String
          Get
            Return CType(Me.Getter("Batch"), string)
          End Get
          Set(value As string)
            Me.Setter("Batch", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property BillMasterCustomerId As String
          Get
            Return CType(Me.Getter("BillMasterCustomerId"), string)
          End Get
          Set(value As string)
            Me.Setter("BillMasterCustomerId", value)
          End Set
        End Property

		''' <summary>
		''' CType to Integer unboxes a stored Integer. A Nothing result becomes 0, so a caller
		''' cannot tell an absent value from a real 0 through this property.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property BillSubCustomerId As Integer
          Get
            Return CType(Me.Getter("BillSubCustomerId"), Integer)
          End Get
          Set(value As Integer)
            Me.Setter("BillSubCustomerId", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property CCTransactionId As String
          Get
            Return CType(Me.Getter("CCTransactionId"), string)
          End Get
          Set(value As string)
            Me.Setter("CCTransactionId", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ChangedBy As String
          Get
            Return CType(Me.Getter("ChangedBy"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ChangedOn As DateTime
          Get
            Return CType(Me.Getter("ChangedOn"), DateTime)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property CheckReference As String
          Get
            Return CType(Me.Getter("CheckReference"), string)
          End Get
          Set(value As string)
            Me.Setter("CheckReference", value)
          End Set
        End Property

		''' <summary>
		''' ConcurrencyId is read-only here, alongside AddedBy, AddedOn, ChangedBy and ChangedOn.
		''' These five are the only properties in this class without a setter.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ConcurrencyId As Long
          Get
            Return CType(Me.Getter("ConcurrencyId"), Long)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property CurrencyCode As String
          Get
            Return CType(Me.Getter("CurrencyCode"), string)
          End Get
          Set(value As string)
            Me.Setter("CurrencyCode", value)
          End Set
        End Property

		''' <summary>
		''' The value is passed to Setter as a DateTime and read back through CType. A Nothing read
		''' gives DateTime.MinValue.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property OrderDate As DateTime
          Get
            Return CType(Me.Getter("OrderDate"), DateTime)
          End Get
          Set(value As DateTime)
            Me.Setter("OrderDate", value)
          End Set
        End Property

		''' <summary>
		''' The getter returns a Long and the setter accepts one under the same "OrderMasterAsyncId"
		''' key. Nothing in this class checks the value's range or uniqueness.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property OrderMasterAsyncId As Long
          Get
            Return CType(Me.Getter("OrderMasterAsyncId"), Long)
          End Get
          Set(value As Long)
            Me.Setter("OrderMasterAsyncId", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property OrderNumber As String
          Get
            Return CType(Me.Getter("OrderNumber"), string)
          End Get
          Set(value As string)
            Me.Setter("OrderNumber", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property OrderRejectReason As String
          Get
            Return CType(Me.Getter("OrderRejectReason"), string)
          End Get
          Set(value As string)
            Me.Setter("OrderRejectReason", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property OrganizationId As String
          Get
            Return CType(Me.Getter("OrganizationId"), string)
          End Get
          Set(value As string)
            Me.Setter("OrganizationId", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property OrganizationUnitId As String
          Get
            Return CType(Me.Getter("OrganizationUnitId"), string)
          End Get
          Set(value As string)
            Me.Setter("OrganizationUnitId", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property PayorMasterCustomerId As String
          Get
            Return CType(Me.Getter("PayorMasterCustomerId"), string)
          End Get
          Set(value As string)
            Me.Setter("PayorMasterCustomerId", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property PayorSubCustomerId As Integer
          Get
            Return CType(Me.Getter("PayorSubCustomerId"), Integer)
          End Get
          Set(value As Integer)
            Me.Setter("PayorSubCustomerId", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property ProcessedToProductionDate As DateTime
          Get
            Return CType(Me.Getter("ProcessedToProductionDate"), DateTime)
          End Get
          Set(value As DateTime)
            Me.Setter("ProcessedToProductionDate", value)
          End Set
        End Property

		''' <summary>
		''' CType to Boolean turns a Nothing value into False, so an unset flag reads the same as a
		''' cleared one.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property ProcessedToProductionFlag As Boolean
          Get
            Return CType(Me.Getter("ProcessedToProductionFlag"), Boolean)
          End Get
          Set(value As Boolean)
            Me.Setter("ProcessedToProductionFlag", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property ProcessingStatusCode As String
          Get
            Return CType(Me.Getter("ProcessingStatusCode"), string)
          End Get
          Set(value As string)
            Me.Setter("ProcessingStatusCode", value)
          End Set
        End Property

		''' <summary>
		''' ReceiptNumber is typed Decimal, not an integer type. For example, a stored 1042D comes
		''' back as 1042D, and Nothing comes back as 0D.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property ReceiptNumber As Decimal
          Get
            Return CType(Me.Getter("ReceiptNumber"), Decimal)
          End Get
          Set(value As Decimal)
            Me.Setter("ReceiptNumber", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property ReceiptTypeCode As String
          Get
            Return CType(Me.Getter("ReceiptTypeCode"), string)
          End Get
          Set(value As string)
            Me.Setter("ReceiptTypeCode", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property ShipMasterCustomerId As String
          Get
            Return CType(Me.Getter("ShipMasterCustomerId"), string)
          End Get
          Set(value As string)
            Me.Setter("ShipMasterCustomerId", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property ShipSubCustomerId As Integer
          Get
            Return CType(Me.Getter("ShipSubCustomerId"), Integer)
          End Get
          Set(value As Integer)
            Me.Setter("ShipSubCustomerId", value)
          End Set
        End Property


        ''' <summary>
        ''' Shared, so callers can list the bindable properties without an instance. The result is
        ''' looked up for the API type that GetAPITypeForInterface maps this class to.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' The filter holds property names, not values. Its order decides the order of the returned
        ' descriptors, so filter(0) "AddedBy" comes first and filter(25) "ShipSubCustomerId"
        ' follows the rest.
        Dim filter(26) As String
        ' The single Bindable(true) attribute is passed as the selection criterion. It is the same
        ' attribute every data property above carries.
        Dim attrs() as System.Attribute = { _
          new System.ComponentModel.BindableAttribute(true)
        }

        filter(0) = "AddedBy"
        filter(1) = "AddedOn"
        filter(2) = "Batch"
        filter(3) = "BillMasterCustomerId"
        filter(4) = "BillSubCustomerId"
        filter(5) = "CCTransactionId"
        filter(6) = "ChangedBy"
        filter(7) = "ChangedOn"
        filter(8) = "CheckReference"
        filter(9) = "ConcurrencyId"
        filter(10) = "CurrencyCode"
        filter(11) = "OrderDate"
        filter(12) = "OrderMasterAsyncId"
        filter(13) = "OrderNumber"
        filter(14) = "OrderRejectReason"
        filter(15) = "OrganizationId"
        filter(16) = "OrganizationUnitId"
        filter(17) = "PayorMasterCustomerId"
        filter(18) = "PayorSubCustomerId"
        filter(19) = "ProcessedToProductionDate"
        filter(20) = "ProcessedToProductionFlag"
        filter(21) = "ProcessingStatusCode"
        filter(22) = "ReceiptNumber"
        filter(23) = "ReceiptTypeCode"
        filter(24) = "ShipMasterCustomerId"
        filter(25) = "ShipSubCustomerId"
        
      ' Sort is called with the filter array, so the descriptor collection comes back ordered by
      ' the names above. A property added to the class but not to filter is not placed by that
      ' list.
      Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderMasterAsync)), attrs).Sort(filter)
        End Function
      
    End Class

End Namespace
