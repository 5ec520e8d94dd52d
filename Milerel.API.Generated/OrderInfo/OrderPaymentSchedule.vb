' Represents one payment-schedule entry of an order as a business object whose values sit in the
' BusinessObject base storage and are reached through string-keyed Getter and Setter calls, not
' private fields. Every constructor only forwards to the base, whether the object starts empty,
' inside a BusinessObjectCollection (with or without a DataRow), from a Schema, or from serialized
' data. ContainerType ties the object to the OrderPaymentSchedules collection type. The shared
' PropertyDescriptors function returns the bindable properties in a fixed order, so a property
' name used in an accessor must match the name in that list.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.ApplicationFramework
Imports Milerel.ApplicationFramework.Interfaces
Imports Milerel.Contract
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace OrderInfo

    '''<summary>Order Payment Schedule</summary>
    <Serializable, Description("Order Payment Schedule")>
    Public Class OrderPaymentSchedule
        Inherits BusinessObject

        ''' <summary>
        ''' Unlike the other values, this flag is a plain field and not kept in the base storage. It
        ''' is Friend, so other code in the same assembly can assign it, but nothing in this class
        ''' does. Until it is assigned it holds the Boolean default False.
        ''' </summary>
        Friend _CanEditSchedule As Boolean
		''' <summary>
		''' One logger is shared by all instances of this class and is created when the type is
		''' first used.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
		
        #Region "Constructors"

        ' Do not add code to this region.
        Public Sub New()
            ' Builds a detached object with no container and no row.
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passes Nothing as the row, so the object belongs to the collection without being
            ' bound to an existing DataRow.
            MyBase.New(Container, Nothing)
        End Sub
		
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            ' Binds the object to an existing DataRow of the collection, which then supplies the
            ' values read by Getter.
            MyBase.New(Container, Row)
        End Sub
		
        Public Sub New(ByVal Schema As API.Core.Schema)
            ' Builds the object from a Schema instead of a container.
            MyBase.New(Schema)
        End Sub

        ' Deserializing constructor.
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' The runtime calls this signature when it rebuilds a serialized object, so the
            ' parameter list must stay exactly as it is.
            MyBase.New(info, context)
        End Sub

        #End Region
        
		#Region "Public Properties"
		
        Public Overrides ReadOnly Property ContainerType() as Type
            Get
                ' Returns the collection type that holds these objects, not an instance of it.
                Return GetType(OrderPaymentSchedules)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
           ' The class adds no transient values of its own. The Debug call runs first, and then
           ' the base does all the work; removing the MyBase call would skip the base's handling.
           _logger.Debug(BusinessContext,"Executing AddTransientPropertiesForSerialization()") 
		   MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
           ' Mirrors AddTransientPropertiesForSerialization on the read side: it logs, then
           ' delegates the whole restore to the base.
           _logger.Debug(BusinessContext,"Executing DeserializeTransientProperties()") 
		   MyBase.DeserializeTransientProperties()
        End Sub

        <Bindable(true)> _
        Public Overridable ReadOnly Property CanEditSchedule() As Boolean
            Get
                ' Reads the Friend field and not the base storage, so this value comes only from
                ' direct assignment to _CanEditSchedule.
                Return Me._CanEditSchedule
            End Get
        End Property
		
        <Bindable(true)> _
        Public Overridable Property ActualDueAmount() As Decimal
            Get
                ' The string key must match the stored field name and the entry in BOPropertyList
                ' exactly. A misspelt key would fail at run time, not at compile time.
                Return MyBase.Getter("ActualDueAmount")
            End Get
            Set
                MyBase.Setter("ActualDueAmount", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' This property and the other audit values below it (AddedOn, ChangedBy,
                ' ChangedOn, ConcurrencyId) have no setter. They can only be filled through the
                ' base storage, for example from a bound row.
                Return MyBase.Getter("AddedBy")
            End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return MyBase.Getter("AddedOn")
            End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return MyBase.Getter("ChangedBy")
            End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return MyBase.Getter("ChangedOn")
            End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Typed Long here, while OrderPayorAudit types its ConcurrencyId as String.
                Return MyBase.Getter("ConcurrencyId")
            End Get
        End Property

        <Bindable(true)> _
        Public Overridable Property CurrencyCode() As String
            Get
                Return MyBase.Getter("CurrencyCode")
            End Get
            Set
                MyBase.Setter("CurrencyCode", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property DueAmount() As Decimal
            Get
                Return MyBase.Getter("DueAmount")
            End Get
            Set
                MyBase.Setter("DueAmount", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property DueDate() As DateTime
            Get
                Return MyBase.Getter("DueDate")
            End Get
            Set
                MyBase.Setter("DueDate", value)
            End Set
        End Property

        '''<Summary>Invoice Date when the Invoice Fee is taken at the time of Notice Invoice</Summary>
        <Bindable(true)> _
        Public Overridable Property NoticeInvoiceDate() As DateTime
            Get
                Return MyBase.Getter("NoticeInvoiceDate")
            End Get
            Set
                MyBase.Setter("NoticeInvoiceDate", value)
            End Set
        End Property

        '''<Summary>Order Detail Line Number</Summary>
        <Bindable(true)> _
        Public Overridable Property OrderLineNumber() As Integer
            Get
                Return MyBase.Getter("OrderLineNumber")
            End Get
            Set
                MyBase.Setter("OrderLineNumber", value)
            End Set
        End Property

        '''<Summary>Order Number</Summary>
        <Bindable(true)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return MyBase.Getter("OrderNumber")
            End Get
            Set
                MyBase.Setter("OrderNumber", value)
            End Set
        End Property

        '''<Summary>Order Payment Schedule Number</Summary>
        <Bindable(true)> _
        Public Overridable Property OrderPaymentScheduleNumber() As Long
            Get
                Return MyBase.Getter("OrderPaymentScheduleNumber")
            End Get
            Set
                MyBase.Setter("OrderPaymentScheduleNumber", value)
            End Set
        End Property

        '''<Summary>Order Payment Schedule Sequence number</Summary>
        <Bindable(true)> _
        Public Overridable Property OrderPaymentScheduleSequence() As Integer
            Get
                Return MyBase.Getter("OrderPaymentScheduleSequence")
            End Get
            Set
                MyBase.Setter("OrderPaymentScheduleSequence", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property PercentageDue() As Decimal
            Get
                Return MyBase.Getter("PercentageDue")
            End Get
            Set
                MyBase.Setter("PercentageDue", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property ProcessDate() As DateTime
            Get
                ' Read-only like the audit fields, so callers cannot set ProcessDate through this
                ' class.
                Return MyBase.Getter("ProcessDate")
            End Get
        End Property

        <Bindable(true)> _
        Public Overridable Property ProcessMethodCode() As String
            Get
                Return MyBase.Getter("ProcessMethodCode")
            End Get
            Set
                MyBase.Setter("ProcessMethodCode", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property RejectedPaymentFlag() As Boolean
            Get
                Return MyBase.Getter("RejectedPaymentFlag")
            End Get
            Set
                MyBase.Setter("RejectedPaymentFlag", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property PaymentStatusCode() As String
            Get
                Return MyBase.Getter("PaymentStatusCode")
            End Get
            Set
                MyBase.Setter("PaymentStatusCode", value)
            End Set
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property OrderDetail() As OrderDetail
            Get
                ' Has Bindable(true) but is not named in BOPropertyList. The same is true of
                ' CanEditSchedule.
                Return MyBase.Getter("OrderDetail")
            End Get
        End Property

		#End Region
		
		#Region "Property Descriptors"
		
        ''' <summary>
        ''' Retrieves the property descriptors for the members exposed by this class.
        ''' </summary>
        ''' <returns>A collection of PropertyDescriptor derived classes describing the exposed members.</returns>
		Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim Properties As PropertyDescriptorCollection
			' The array is declared with upper bound 19, so it has 20 slots. The names are in
			' alphabetical order, which is why PaymentStatusCode comes before PercentageDue even
			' though the properties are declared in the other order.
			Dim BOPropertyList(19) as string
			Dim ListOfAttributes(0) as Attribute
			
			BOPropertyList(0 ) = "ActualDueAmount"
			BOPropertyList(1 ) = "AddedBy"
			BOPropertyList(2 ) = "AddedOn"
			BOPropertyList(3 ) = "ChangedBy"
			BOPropertyList(4 ) = "ChangedOn"
			BOPropertyList(5 ) = "ConcurrencyId"
			BOPropertyList(6 ) = "CurrencyCode"
			BOPropertyList(7 ) = "DueAmount"
			BOPropertyList(8 ) = "DueDate"
			BOPropertyList(9 ) = "NoticeInvoiceDate"
			BOPropertyList(10 ) = "OrderLineNumber"
			BOPropertyList(11 ) = "OrderNumber"
			BOPropertyList(12 ) = "OrderPaymentScheduleNumber"
			BOPropertyList(13 ) = "OrderPaymentScheduleSequence"
			BOPropertyList(14 ) = "PaymentStatusCode"
			BOPropertyList(15 ) = "PercentageDue"
			BOPropertyList(16 ) = "ProcessDate"
			BOPropertyList(17 ) = "ProcessMethodCode"
			BOPropertyList(18 ) = "RejectedPaymentFlag"
			
			' Passed as the attribute filter, so only properties marked Bindable(true) are asked
			' for.
			ListOfAttributes(0) = New BindableAttribute(True)
			
			' The descriptors are looked up for the type that App maps from OrderPaymentSchedule,
			' not taken straight from GetType.
			Properties = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderPaymentSchedule)),ListOfAttributes)
			
			' PropertyDescriptorCollection.Sort(String()) puts the named properties first, in
			' array order, and then the rest in the collection's default order. For example,
			' ActualDueAmount comes first and RejectedPaymentFlag comes nineteenth. Any bindable
			' descriptor not named in the list, such as CanEditSchedule, follows after them.
			Return Properties.Sort(BOPropertyList)
		End Function
		
		#End Region
		
		#Region "Public Methods"

		Public Overridable Function SetAmount(ByVal Amount As Decimal) As Boolean
			Throw New System.NotImplementedException(" SetAmount is not implemeted in the generated layer.  Please use the base layer method.")
			
		End Function

		Public Overridable Function SetPercentage(ByVal Percentage As Decimal) As Boolean
			Throw New System.NotImplementedException(" SetPercentage is not implemeted in the generated layer.  Please use the base layer method.")
			
		End Function

		#End Region
    End Class

End Namespace
