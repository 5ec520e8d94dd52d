' Exposes one record of 39 typed fields as a bindable business object built on BusinessObject.
' Each property reads through the base Getter, keyed by its own name, and converts the value with
' CType. Only eight properties also write back through Setter under the same key; the other 31 are
' read-only. PropertyDescriptors returns the Bindable(true) descriptors ordered by a 39-entry name
' list. The constructors and the two serialization hooks forward to the base, and the hooks add a
' debug log line.
Imports System.Data
Imports Milerel.API.Core

Namespace OrderInfo

    ''' <summary>
    ''' Serializable works together with the (info, context) constructor. The Description text
    ''' labels the type for component-model tools.
    ''' </summary>
    <Serializable(), System.ComponentModel.Description("Order Master Async Details View")> _
    Public Class OrderMasterAsyncDetailsView
        Inherits BusinessObject

        ''' <summary>
        ''' A logger shared by all instances, written to only from the serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Builds the object over a DataRow in a collection. All 39 getters then read through the
        ''' base rather than through fields here.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, Byval Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This is the signature runtime serialization calls to rebuild an instance. Any restored
        ''' state comes from the base.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Returns OrderMasterAsyncDetailsViewList as the paired collection type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() as Type
            Get
                Return GetType(OrderMasterAsyncDetailsViewList)
            End Get
        End Property

        ''' <summary>
        ''' The debug line is written before the base call, so the log entry appears even if the
        ''' base then throws.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Logs the deserializing step and then hands all restoring to the base.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub


		''' <summary>
		''' CType unboxes a stored Decimal. For example, 25.50D is returned unchanged, and Nothing
		''' becomes 0D.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property Amount As Decimal
          Get
            Return CType(Me.Getter("Amount"), Decimal)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property Appeal As String
          Get
            Return CType(Me.Getter("Appeal"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property Batch As String
          Get
            Return CType(Me.Getter("Batch"), string)
          End Get
        End Property

		''' <summary>
		''' BillCustomerName can be set, while BillMasterCustomerId and BillSubCustomerId next to it
		''' are read-only. Setter receives the key "BillCustomerName", which must stay equal to the
		''' filter entry.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property BillCustomerName As String
          Get
            Return CType(Me.Getter("BillCustomerName"), string)
          End Get
          Set(value As string)
            Me.Setter("BillCustomerName", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property BillMasterCustomerId As String
          Get
            Return CType(Me.Getter("BillMasterCustomerId"), string)
          End Get
        End Property

		''' <summary>
		''' An Integer read in which Nothing becomes 0. There is no setter here, unlike the
		''' same-named property on OrderMasterAsync.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property BillSubCustomerId As Integer
          Get
            Return CType(Me.Getter("BillSubCustomerId"), Integer)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property Campaign As String
          Get
            Return CType(Me.Getter("Campaign"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property CCTransactionId As String
          Get
            Return CType(Me.Getter("CCTransactionId"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property CheckReference As String
          Get
            Return CType(Me.Getter("CheckReference"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property Comments As String
          Get
            Return CType(Me.Getter("Comments"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property Description As String
          Get
            Return CType(Me.Getter("Description"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property Fund As String
          Get
            Return CType(Me.Getter("Fund"), string)
          End Get
        End Property

		''' <summary>
		''' Both fund-raising event IDs are Long and read-only. A Nothing value reads as 0L.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property FundRaisingEventDetailId As Long
          Get
            Return CType(Me.Getter("FundRaisingEventDetailId"), Long)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property FundRaisingEventId As Long
          Get
            Return CType(Me.Getter("FundRaisingEventId"), Long)
          End Get
        End Property

		''' <summary>
		''' GiftFrequencyCode is one of the eight settable properties. The others are
		''' BillCustomerName, NextRecurringGiftDate, OrderNumber, OrderRejectReason, ProductCode,
		''' RecurringGiftFlag and RecurringGiftStatusCode.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property GiftFrequencyCode As String
          Get
            Return CType(Me.Getter("GiftFrequencyCode"), string)
          End Get
          Set(value As string)
            Me.Setter("GiftFrequencyCode", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property KeyCode As String
          Get
            Return CType(Me.Getter("KeyCode"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ListCode As String
          Get
            Return CType(Me.Getter("ListCode"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property MarketCode As String
          Get
            Return CType(Me.Getter("MarketCode"), string)
          End Get
        End Property

		''' <summary>
		''' The setter passes a DateTime to Setter. The getter returns DateTime.MinValue when Getter
		''' yields Nothing.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property NextRecurringGiftDate As DateTime
          Get
            Return CType(Me.Getter("NextRecurringGiftDate"), DateTime)
          End Get
          Set(value As DateTime)
            Me.Setter("NextRecurringGiftDate", value)
          End Set
        End Property

		''' <summary>
		''' A read-only Integer where Nothing converts to 0.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property OnsiteOrderLineNo As Integer
          Get
            Return CType(Me.Getter("OnsiteOrderLineNo"), Integer)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property OrderDate As DateTime
          Get
            Return CType(Me.Getter("OrderDate"), DateTime)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property OrderMasterAsyncId As Long
          Get
            Return CType(Me.Getter("OrderMasterAsyncId"), Long)
          End Get
        End Property

		''' <summary>
		''' The getter and setter share the "OrderNumber" key. Renaming the property requires both
		''' literals and filter(22) to change together.
		''' </summary>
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
        Public Overridable ReadOnly Property OrganizationId As String
          Get
            Return CType(Me.Getter("OrganizationId"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property OrganizationUnitId As String
          Get
            Return CType(Me.Getter("OrganizationUnitId"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property PayorMasterCustomerId As String
          Get
            Return CType(Me.Getter("PayorMasterCustomerId"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property PayorSubCustomerId As Integer
          Get
            Return CType(Me.Getter("PayorSubCustomerId"), Integer)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ProcessedToProductionDate As DateTime
          Get
            Return CType(Me.Getter("ProcessedToProductionDate"), DateTime)
          End Get
        End Property

		''' <summary>
		''' CType to Boolean, in which a Nothing value reads as False.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ProcessedToProductionFlag As Boolean
          Get
            Return CType(Me.Getter("ProcessedToProductionFlag"), Boolean)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ProcessingStatusCode As String
          Get
            Return CType(Me.Getter("ProcessingStatusCode"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property ProductCode As String
          Get
            Return CType(Me.Getter("ProductCode"), string)
          End Get
          Set(value As string)
            Me.Setter("ProductCode", value)
          End Set
        End Property

		''' <summary>
		''' ProductId is read-only, while ProductCode above can be set. Each keeps its own key
		''' string.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ProductId As Long
          Get
            Return CType(Me.Getter("ProductId"), Long)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ReceiptTypeCode As String
          Get
            Return CType(Me.Getter("ReceiptTypeCode"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ReceivedAtSiteFlag As Boolean
          Get
            Return CType(Me.Getter("ReceivedAtSiteFlag"), Boolean)
          End Get
        End Property

		''' <summary>
		''' The setter stores a Boolean under "RecurringGiftFlag". A Nothing read comes back as
		''' False.
		''' </summary>
		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property RecurringGiftFlag As Boolean
          Get
            Return CType(Me.Getter("RecurringGiftFlag"), Boolean)
          End Get
          Set(value As Boolean)
            Me.Setter("RecurringGiftFlag", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable Property RecurringGiftStatusCode As String
          Get
            Return CType(Me.Getter("RecurringGiftStatusCode"), string)
          End Get
          Set(value As string)
            Me.Setter("RecurringGiftStatusCode", value)
          End Set
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ShipMasterCustomerId As String
          Get
            Return CType(Me.Getter("ShipMasterCustomerId"), string)
          End Get
        End Property

		<System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ShipSubCustomerId As Integer
          Get
            Return CType(Me.Getter("ShipSubCustomerId"), Integer)
          End Get
        End Property


        ''' <summary>
        ''' Shared lookup of the Bindable(true) descriptors for the API type mapped from this class,
        ''' returned in the filter order.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' The filter lists all 39 property names, one per property, so its order decides where
        ' each descriptor lands: "Amount" at index 0 through "ShipSubCustomerId" at index 38.
        Dim filter(39) As String
        ' The single Bindable(true) attribute is the selection criterion. Every property in this
        ' class carries it.
        Dim attrs() as System.Attribute = { _
          new System.ComponentModel.BindableAttribute(true)
        }

        filter(0) = "Amount"
        filter(1) = "Appeal"
        filter(2) = "Batch"
        filter(3) = "BillCustomerName"
        filter(4) = "BillMasterCustomerId"
        filter(5) = "BillSubCustomerId"
        filter(6) = "Campaign"
        filter(7) = "CCTransactionId"
        filter(8) = "CheckReference"
        filter(9) = "Comments"
        filter(10) = "Description"
        filter(11) = "Fund"
        filter(12) = "FundRaisingEventDetailId"
        filter(13) = "FundRaisingEventId"
        filter(14) = "GiftFrequencyCode"
        filter(15) = "KeyCode"
        filter(16) = "ListCode"
        filter(17) = "MarketCode"
        filter(18) = "NextRecurringGiftDate"
        filter(19) = "OnsiteOrderLineNo"
        filter(20) = "OrderDate"
        filter(21) = "OrderMasterAsyncId"
        filter(22) = "OrderNumber"
        filter(23) = "OrderRejectReason"
        filter(24) = "OrganizationId"
        filter(25) = "OrganizationUnitId"
        filter(26) = "PayorMasterCustomerId"
        filter(27) = "PayorSubCustomerId"
        filter(28) = "ProcessedToProductionDate"
        filter(29) = "ProcessedToProductionFlag"
        filter(30) = "ProcessingStatusCode"
        filter(31) = "ProductCode"
        filter(32) = "ProductId"
        filter(33) = "ReceiptTypeCode"
        filter(34) = "ReceivedAtSiteFlag"
        filter(35) = "RecurringGiftFlag"
        filter(36) = "RecurringGiftStatusCode"
        filter(37) = "ShipMasterCustomerId"
        filter(38) = "ShipSubCustomerId"
        
      ' Sort applies the filter order to the collection returned for this type. Adding a property
      ' means adding its name to filter as well, or the list will not place it.
      Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderMasterAsyncDetailsView)), attrs).Sort(filter)
        End Function
      
    End Class

End Namespace
