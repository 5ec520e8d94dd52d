' Exposes one order-line record as a BusinessObject with thirty-nine values read by key through
' the inherited Getter. The values combine bill-to, ship-to and employer customer IDs with
' invoice, status, product and rate data. Only CustomerName, CycleBeginDate, ProductId,
' ProductTypeCode and RecordType have setters, and every other value is read-only to callers.
' Construction and the serialization hooks only forward to the base, with debug logging.
' ContainerType ties the item to OrderEmployeeHistoryViewList, and PropertyDescriptors returns the
' bindable descriptors in an explicit name order for data binding.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace OrderInfo
	<Serializable(),DescriptionAttribute("Order Employee History View")>  _
	Public Class  OrderEmployeeHistoryView
		Inherits BusinessObject
		
		''' <summary>
		''' One logger per class, shared by every instance; in this class it is used only by the
		''' debug lines in the serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
        #Region  "Constructors"
		Public Sub New()
			MyBase.New()
		End Sub
		
		
		Public Sub New(ByVal Container AS BusinessObjectCollection)
			' Forwards with Nothing as the row, so the base builds the object without DataRow
			' data.
			MyBase.New(Container, Nothing)
		End Sub
		
		
		Public Sub New(ByVal Container AS BusinessObjectCollection, ByVal Row AS System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub
		
		
		Public Sub New(ByVal Schema AS SCHEMA)
			MyBase.New(Schema)
		End Sub
		
		'Add this constructor to support serialization
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' Hands the serialized state to the base unchanged; this class keeps no separate
			' fields to restore.
			MyBase.New(info, context)
		End Sub
        #End Region
        
        #Region  "Code"
        
        #Region  "Collection Type"
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				' Names OrderEmployeeHistoryViewList as the collection type for this item; keep it
				' in step if that list type is renamed.
				Return GetType(OrderEmployeeHistoryViewList)
			End Get
		End Property
        #End Region
        
        #Region "Transient Properties"
        
        Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' Only the base's transient values are serialized, because this view declares no
            ' non-persistent properties of its own.
            MyBase.AddTransientPropertiesForSerialization()
            
            'List any non-persistent Properties here that should be serialized.
        End Sub
        
        Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' Must stay paired with AddTransientPropertiesForSerialization: anything written there
            ' has to be read back here in the same way.
            MyBase.DeserializeTransientProperties()
            'List any non-persistent Properties here that should be deserialized.
        End Sub
        #End Region
        #End Region
        
		#Region  "Properties"
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ActualTotalAmount() As String
			Get
				' Typed String, so the amount comes back as text; under Option Strict Off a
				' numeric stored value is turned into its string form, and callers doing
				' arithmetic must parse it.
				Return Getter("ActualTotalAmount")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property AdvContractID() As Long
			Get
				' With Option Strict Off, Getter's result is converted to Long at run time; a
				' value that cannot convert throws on this read.
				Return Getter("AdvContractID")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property BalLessDefinitionReceipt() As String
			Get
				Return Getter("BalLessDefinitionReceipt")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property BillLabelName() As String
			Get
				Return Getter("BillLabelName")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property BillMasterCustomerId() As String
			Get
				Return Getter("BillMasterCustomerId")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property BillSubCustomerId() As Integer
			Get
				' Converted to Integer at run time, so a stored number above 2,147,483,647, for
				' example 3,000,000,000, cannot fit and the read raises an overflow.
				Return Getter("BillSubCustomerId")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property CustomerName() As String
			Get
				Return Getter("CustomerName")
			End Get
			Set
				' One of the five writable values; the key must match the getter's "CustomerName"
				' so the written value is the one read back.
				Setter("CustomerName", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property CycleBeginDate() As Date
			Get
				Return Getter("CycleBeginDate")
			End Get
			Set
				' Stores the Date under the same key the getter reads; any conversion or
				' validation is left to the base Setter.
				Setter("CycleBeginDate", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property EmployerMasterCustomerId() As String
			Get
				Return Getter("EmployerMasterCustomerId")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property EmployerName() As String
			Get
				Return Getter("EmployerName")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property EmployerSubCustomerId() As Integer
			Get
				' Same Integer conversion as BillSubCustomerId, with the same overflow limit.
				Return Getter("EmployerSubCustomerId")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property FulfillStatusCode() As String
			Get
				Return Getter("FulfillStatusCode")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property FulfillStatusDescription() As String
			Get
				Return Getter("FulfillStatusDescription")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property InvoiceDate() As Date
			Get
				Return Getter("InvoiceDate")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property InvoiceNumber() As String
			Get
				Return Getter("InvoiceNumber")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property IsDonationFlag() As Boolean
			Get
				' Under Option Strict Off a non-Boolean stored value is converted by VB rules, so
				' a numeric 0 reads as False and any other number as True.
				Return Getter("IsDonationFlag")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property IssuesArchivedFlag() As Boolean
			Get
				Return Getter("IssuesArchivedFlag")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property LineStatusCode() As String
			Get
				Return Getter("LineStatusCode")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property LineStatusDescription() As String
			Get
				Return Getter("LineStatusDescription")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property OpenBalance() As String
			Get
				' Also typed String, like ActualTotalAmount, so the balance is returned as text.
				Return Getter("OpenBalance")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property OrderDate() As Date
			Get
				Return Getter("OrderDate")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property OrderLineNumber() As Decimal
			Get
				' Declared Decimal here, so a whole line number such as 3 comes back as the
				' Decimal 3 rather than an Integer.
				Return Getter("OrderLineNumber")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property OrderNumber() As String
			Get
				Return Getter("OrderNumber")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property OrderQuantity() As Long
			Get
				Return Getter("OrderQuantity")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property OrderStatusCode() As String
			Get
				Return Getter("OrderStatusCode")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property OrganizationId() As String
			Get
				Return Getter("OrganizationId")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property OrganizationUnitId() As String
			Get
				Return Getter("OrganizationUnitId")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ParentProduct() As String
			Get
				Return Getter("ParentProduct")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ProductCode() As String
			Get
				Return Getter("ProductCode")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property ProductId() As Long
			Get
				Return Getter("ProductId")
			End Get
			Set
				' Writable although most identifiers in this view are read-only; the Long value is
				' stored under "ProductId".
				Setter("ProductId", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property ProductTypeCode() As String
			Get
				Return Getter("ProductTypeCode")
			End Get
			Set
				Setter("ProductTypeCode", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ProductTypeDescription() As String
			Get
				Return Getter("ProductTypeDescription")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property RateCode() As String
			Get
				Return Getter("RateCode")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property RateStructure() As String
			Get
				Return Getter("RateStructure")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable Property RecordType() As String
			Get
				Return Getter("RecordType")
			End Get
			Set
				' Writable; the key matches the getter's "RecordType" so a set value reads back
				' unchanged through this property.
				Setter("RecordType", Value)
			End Set
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ShipMasterCustomerId() As String
			Get
				Return Getter("ShipMasterCustomerId")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ShipSubCustomerId() As Integer
			Get
				Return Getter("ShipSubCustomerId")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ShortName() As String
			Get
				Return Getter("ShortName")
			End Get
		End Property
		
		<BindableAttribute(true)>  _
		Public Overridable ReadOnly Property Subsystem() As String
			Get
				Return Getter("Subsystem")
			End Get
		End Property
		#End Region

        #Region "Property Descriptors"

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim ReturnValue As PropertyDescriptorCollection

            ' props(39) has forty slots, 0 to 39; the thirty-nine names below fill 0 to 38 and the
            ' last slot stays Nothing.
            Dim props(39) As String
            Dim attributes(0) As Attribute

            props(0) = "ActualTotalAmount"
            props(1) = "AdvContractID"
            props(2) = "BalLessDefinitionReceipt"
            props(3) = "BillLabelName"
            props(4) = "BillMasterCustomerId"
            props(5) = "BillSubCustomerId"
            props(6) = "CustomerName"
            props(7) = "CycleBeginDate"
            props(8) = "EmployerMasterCustomerId"
            props(9) = "EmployerName"
            props(10) = "EmployerSubCustomerId"
            props(11) = "FulfillStatusCode"
            props(12) = "FulfillStatusDescription"
            props(13) = "InvoiceDate"
            props(14) = "InvoiceNumber"
            props(15) = "IsDonationFlag"
            props(16) = "IssuesArchivedFlag"
            props(17) = "LineStatusCode"
            props(18) = "LineStatusDescription"
            props(19) = "OpenBalance"
            props(20) = "OrderDate"
            props(21) = "OrderLineNumber"
            props(22) = "OrderNumber"
            props(23) = "OrderQuantity"
            props(24) = "OrderStatusCode"
            props(25) = "OrganizationId"
            props(26) = "OrganizationUnitId"
            props(27) = "ParentProduct"
            props(28) = "ProductCode"
            props(29) = "ProductId"
            props(30) = "ProductTypeCode"
            props(31) = "ProductTypeDescription"
            props(32) = "RateCode"
            props(33) = "RateStructure"
            props(34) = "RecordType"
            props(35) = "ShipMasterCustomerId"
            props(36) = "ShipSubCustomerId"
            props(37) = "ShortName"
            props(38) = "Subsystem"

            ' A single Bindable(True) attribute is passed as the filter argument for the
            ' descriptor lookup below.
            attributes(0) = New BindableAttribute(True)

            ' Descriptors are taken from the type App.GetAPITypeForInterface returns for this
            ' class, not from GetType directly.
            ReturnValue = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderEmployeeHistoryView)), attributes)


            ' Sort returns a new collection with the listed names first, in array order, and any
            ' others after them in the default order; the names are already alphabetical, so a new
            ' property should be inserted in the array at its alphabetical place.
            Return ReturnValue.Sort(props)

        End Function

        #End Region

	End Class
	
End Namespace
