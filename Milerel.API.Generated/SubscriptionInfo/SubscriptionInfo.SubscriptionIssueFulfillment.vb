' Wraps one subscription issue fulfillment record as a serializable BusinessObject. Its typed
' properties read and write named fields through the base class's Getter and setter, keyed by
' strings that match each property's name. The constructors only forward to BusinessObject, so an
' instance can start empty, belong to a SubscriptionIssueFulfillments collection, take a DataRow,
' come from a Schema, or be rebuilt during deserialization. The two serialization hooks log a
' Debug line and then defer to the base. PropertyDescriptors prepares the properties for data
' binding: it fetches descriptors for those marked Bindable(True) and orders them by a fixed list
' of names.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace SubscriptionInfo
    <Serializable()> _
    <Description("Subscription Issue Fulfillment")> _
    Public Class SubscriptionIssueFulfillment
    Inherits BusinessObject
		''' <summary>
		''' One logger is shared by all instances. Only the two serialization hooks below use it,
		''' and each passes the object's BusinessContext with its message.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	#Region " Constructors "

		''' <summary>
		''' The body is empty, so the implicit call to the parameterless BusinessObject constructor
		''' does all the setup, and no container or row is attached.
		''' </summary>
		Public Sub New()

		End Sub

		''' <summary>
		''' Creates the object inside the given collection and leaves all field handling to the
		''' base.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		''' <summary>
		''' Passes both the owning collection and a DataRow to the base, and this class adds nothing
		''' beyond forwarding them.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub


		''' <summary>
		''' Builds the object from a Schema instead of from a container or a row, with all the work
		''' done in the base.
		''' </summary>
		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' The SerializationInfo and StreamingContext signature is the shape .NET serialization
		''' calls to rebuild an object from a stream; both arguments go to the base unchanged.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Reports SubscriptionIssueFulfillments as the collection type for these objects, which
		''' matches the constructors that take a BusinessObjectCollection.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(SubscriptionIssueFulfillments)
			End Get
		End Property

	#End Region

	#Region " BusinessObjectBase functions "

		''' <summary>
		''' Logs first and then lets the base register its transient properties. This class marks no
		''' extra properties as transient, so the override adds only the Debug line.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			'Add any property that you do not want serialized here
			MyBase.AddTransientPropertiesForSerialization()
			Exit Sub
		End Sub

		''' <summary>
		''' Counterpart of the hook above, called after deserialization. The base restores its own
		''' transient defaults, and this class adds none of its own.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			'The transient properties' default values will be populated here
			MyBase.DeserializeTransientProperties()
			Exit Sub
		End Sub

	#End Region

	#Region " Strongly Typed Property Accessors "

	   '''<summary>
       '''AddedBy
       '''</summary>
			<Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' AddedBy and AddedOn have only a Get accessor, so callers cannot assign them
                ' through this class. Their values can only be whatever the base holds under those
                ' names.
                Return MyBase.Getter("AddedBy")
            End Get
        End Property

        '''<summary>
       '''AddedOn
       '''</summary>
			<Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return MyBase.Getter("AddedOn")
            End Get
        End Property

        '''<summary>
       '''CustomerAddressId
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property CustomerAddressId() As Long
            Get
                ' Every read-write accessor follows the same pattern, passing its own name as a
                ' string to Getter and setter. If the property is renamed, this string and its
                ' entry in the PropertyDescriptors filter must change with it. Otherwise the
                ' property no longer matches its filter entry and drops out of the fixed order.
                Return MyBase.Getter("CustomerAddressId")
            End Get
            Set(ByVal value As Long)
                 MyBase.setter("CustomerAddressId", value)
            End Set
        End Property

        '''<summary>
       '''DigitalEditionFlag
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property DigitalEditionFlag() As Boolean
            Get
                ' DigitalEditionFlag and PrintEditionFlag are independent Booleans, and no code
                ' here relates them, so both, either or neither may be true.
                Return MyBase.Getter("DigitalEditionFlag")
            End Get
            Set(ByVal value As Boolean)
                 MyBase.setter("DigitalEditionFlag", value)
            End Set
        End Property

        '''<summary>
       '''DigitalSubscriberEmailAddress
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property DigitalSubscriberEmailAddress() As String
            Get
                Return MyBase.Getter("DigitalSubscriberEmailAddress")
            End Get
            Set(ByVal value As String)
                 ' The value goes to the base setter as it is given; this accessor does no format
                 ' or empty-string check.
                 MyBase.setter("DigitalSubscriberEmailAddress", value)
            End Set
        End Property

        '''<summary>
       '''FulfillDate
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property FulfillDate() As Date
            Get
                Return MyBase.Getter("FulfillDate")
            End Get
            Set(ByVal value As Date)
                 MyBase.setter("FulfillDate", value)
            End Set
        End Property

        '''<summary>
       '''FulfilledQuantity
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property FulfilledQuantity() As Long
            Get
                Return MyBase.Getter("FulfilledQuantity")
            End Get
            Set(ByVal value As Long)
                 ' Any Long is passed through, including zero or a negative number, because the
                 ' accessor applies no range check.
                 MyBase.setter("FulfilledQuantity", value)
            End Set
        End Property

        '''<summary>
       '''IssueDate
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property IssueDate() As Date
            Get
                Return MyBase.Getter("IssueDate")
            End Get
            Set(ByVal value As Date)
                 MyBase.setter("IssueDate", value)
            End Set
        End Property

        '''<summary>
       '''IssueSeq
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property IssueSeq() As Long
            Get
                Return MyBase.Getter("IssueSeq")
            End Get
            Set(ByVal value As Long)
                 MyBase.setter("IssueSeq", value)
            End Set
        End Property

        '''<summary>
       '''MasterCustomerId
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                Return MyBase.Getter("MasterCustomerId")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("MasterCustomerId", value)
            End Set
        End Property

        '''<summary>
       '''OrderAddressHistoryId
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property OrderAddressHistoryId() As Long
            Get
                Return MyBase.Getter("OrderAddressHistoryId")
            End Get
            Set(ByVal value As Long)
                 MyBase.setter("OrderAddressHistoryId", value)
            End Set
        End Property

        '''<summary>
       '''OrderLineNumber
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property OrderLineNumber() As System.Int32
            Get
                ' OrderLineNumber is typed Int32, unlike the Long identifiers around it, so values
                ' given to the setter are limited to the Int32 range.
                Return MyBase.Getter("OrderLineNumber")
            End Get
            Set(ByVal value As System.Int32)
                 MyBase.setter("OrderLineNumber", value)
            End Set
        End Property

        '''<summary>
       '''OrderNumber
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return MyBase.Getter("OrderNumber")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("OrderNumber", value)
            End Set
        End Property

        '''<summary>
       '''OrganizationId
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return MyBase.Getter("OrganizationId")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("OrganizationId", value)
            End Set
        End Property

        '''<summary>
       '''OrganizationUnitId
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return MyBase.Getter("OrganizationUnitId")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("OrganizationUnitId", value)
            End Set
        End Property

        '''<summary>
       '''ParentProduct
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property ParentProduct() As String
            Get
                Return MyBase.Getter("ParentProduct")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("ParentProduct", value)
            End Set
        End Property

        '''<summary>
       '''PrintEditionFlag
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property PrintEditionFlag() As Boolean
            Get
                Return MyBase.Getter("PrintEditionFlag")
            End Get
            Set(ByVal value As Boolean)
                 MyBase.setter("PrintEditionFlag", value)
            End Set
        End Property

        '''<summary>
       '''Product Code
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property ProductCode() As String
            Get
                Return MyBase.Getter("ProductCode")
            End Get
            Set(ByVal value As String)
                 ' ProductCode and ProductId are separate fields, and setting one here does not
                 ' update the other.
                 MyBase.setter("ProductCode", value)
            End Set
        End Property

        '''<summary>
       '''Product ID
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return MyBase.Getter("ProductId")
            End Get
            Set(ByVal value As Long)
                 MyBase.setter("ProductId", value)
            End Set
        End Property

        '''<summary>
       '''ReportingJobId
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property ReportingJobId() As Long
            Get
                Return MyBase.Getter("ReportingJobId")
            End Get
            Set(ByVal value As Long)
                 MyBase.setter("ReportingJobId", value)
            End Set
        End Property

        '''<summary>
       '''RevenueAmount
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property RevenueAmount() As System.Decimal
            Get
                ' Decimal keeps amounts exact in base ten; for example, 0.1 plus 0.2 gives exactly
                ' 0.3, with no binary rounding.
                Return MyBase.Getter("RevenueAmount")
            End Get
            Set(ByVal value As System.Decimal)
                 MyBase.setter("RevenueAmount", value)
            End Set
        End Property

        '''<summary>
       '''RevenueRecogTransaction
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property RevenueRecogTransaction() As Long
            Get
                Return MyBase.Getter("RevenueRecogTransaction")
            End Get
            Set(ByVal value As Long)
                 MyBase.setter("RevenueRecogTransaction", value)
            End Set
        End Property

        '''<summary>
       '''SubCustomerId
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property SubCustomerId() As System.Int32
            Get
                Return MyBase.Getter("SubCustomerId")
            End Get
            Set(ByVal value As System.Int32)
                 ' SubCustomerId is also Int32, so it has a narrower range than the Long
                 ' identifiers in this class.
                 MyBase.setter("SubCustomerId", value)
            End Set
        End Property

        '''<summary>
       '''SubIssueFulfillmentId
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property SubIssueFulfillmentId() As Long
            Get
                Return MyBase.Getter("SubIssueFulfillmentId")
            End Get
            Set(ByVal value As Long)
                 MyBase.setter("SubIssueFulfillmentId", value)
            End Set
        End Property

        '''<summary>
       '''Subsystem
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property Subsystem() As String
            Get
                Return MyBase.Getter("Subsystem")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("Subsystem", value)
            End Set
        End Property

        '''<summary>
       '''SupplementSeq
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property SupplementSeq() As Long
            Get
                Return MyBase.Getter("SupplementSeq")
            End Get
            Set(ByVal value As Long)
                 MyBase.setter("SupplementSeq", value)
            End Set
        End Property

        '''<summary>
       '''Address Type Code
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property AddressTypeCode() As String
            Get
                ' AddressTypeCode and the accessors after it are declared after Subsystem.
                ' Declaration order does not affect binding order, which comes only from the
                ' filter list.
                Return MyBase.Getter("AddressTypeCode")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("AddressTypeCode", value)
            End Set
        End Property

        '''<summary>
       '''Issue Fulfill Type Code
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property IssueFulfillTypeCode() As String
            Get
                Return MyBase.Getter("IssueFulfillTypeCode")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("IssueFulfillTypeCode", value)
            End Set
        End Property

        '''<summary>
       '''SubRateCode
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property SubRateCode() As String
            Get
                Return MyBase.Getter("SubRateCode")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("SubRateCode", value)
            End Set
        End Property

        '''<summary>
       '''SubRateStructure
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property SubRateStructure() As String
            Get
                Return MyBase.Getter("SubRateStructure")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("SubRateStructure", value)
            End Set
        End Property

        '''<summary>
       '''TransferPrintDigitalCode
       '''</summary>
			<Bindable(True)> _
        Public Overridable Property TransferPrintDigitalCode() As String
            Get
                Return MyBase.Getter("TransferPrintDigitalCode")
            End Get
            Set(ByVal value As String)
                 MyBase.setter("TransferPrintDigitalCode", value)
            End Set
        End Property


	#End Region

	#Region "Property Descriptors"

		''' <summary>
		''' Combines two inputs to build the descriptor set used for binding. The attributes array
		''' decides which properties are included, and the filter array decides the order in which
		''' they appear.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' VB takes the upper bound here, not the length, so filter(31) allows indices 0
			' through 31. Adding a property means adding its name and checking that this bound
			' still covers it.
			Dim filter(31) As String
			Dim attributes(0) As Attribute

			' The names are in alphabetical order. For example, AddressTypeCode is entry 2 even
			' though its accessor is declared near the end of the class.
			filter(0) = "AddedBy"
			filter(1) = "AddedOn"
			filter(2) = "AddressTypeCode"
			filter(3) = "CustomerAddressId"
			filter(4) = "DigitalEditionFlag"
			filter(5) = "DigitalSubscriberEmailAddress"
			filter(6) = "FulfillDate"
			filter(7) = "FulfilledQuantity"
			filter(8) = "IssueDate"
			filter(9) = "IssueFulfillTypeCode"
			filter(10) = "IssueSeq"
			filter(11) = "MasterCustomerId"
			filter(12) = "OrderAddressHistoryId"
			filter(13) = "OrderLineNumber"
			filter(14) = "OrderNumber"
			filter(15) = "OrganizationId"
			filter(16) = "OrganizationUnitId"
			filter(17) = "ParentProduct"
			filter(18) = "PrintEditionFlag"
			filter(19) = "ProductCode"
			filter(20) = "ProductId"
			filter(21) = "ReportingJobId"
			filter(22) = "RevenueAmount"
			filter(23) = "RevenueRecogTransaction"
			filter(24) = "SubCustomerId"
			filter(25) = "SubIssueFulfillmentId"
			filter(26) = "SubRateCode"
			filter(27) = "SubRateStructure"
			filter(28) = "Subsystem"
			filter(29) = "SupplementSeq"
			filter(30) = "TransferPrintDigitalCode"

			' The single attribute limits the result to properties marked Bindable(True), and each
			' of the 31 accessors declared in this class carries that mark.
			attributes(0) = New BindableAttribute(True)

			' The type is resolved through App.GetAPITypeForInterface rather than taken directly
			' from GetType, so the descriptors describe the type that call returns for this class.
			Dim properties As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(SubscriptionIssueFulfillment)), attributes)

			' Sort with a name array returns a new collection. The named properties come first in
			' the array's order, so AddedBy is first and AddedOn second, and any unlisted bindable
			' property follows in the collection's default order.
			Return properties.Sort(filter)
		End Function

	#End Region


    End Class
End Namespace
