' Represents one deferred-receipt record of an order as a bindable business object whose values go
' through the BusinessObject base class by name-keyed Getter and Setter calls. Each constructor
' forwards its arguments to the matching base constructor, so the object can be created empty,
' attached to a collection, loaded from a DataRow, built from a Schema or restored from
' serialization. Audit and concurrency fields are read-only, while the payment and order fields
' can be set. PropertyDescriptors gives data-binding consumers the Bindable properties in a fixed
' order.
Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports System.Security
Imports System.Reflection
Imports Milerel.Logging
Imports Milerel.Contract

Namespace OrderInfo

	<Serializable(), Description("Order Deferred Receipts")>
	Public Class OrderDeferredReceipts
    
		Inherits Milerel.API.Core.BusinessObject
        ''' <summary>
        ''' Shared, so one logger serves every instance; the two transient-property overrides below
        ''' are its only users.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		 ''' <summary>
		 ''' Adds no setup of its own, so a new object starts with whatever state the base default
		 ''' constructor leaves.
		 ''' </summary>
		 Public Sub New()

		End Sub

		Public Sub New(Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		''' <summary>
		''' Passes both the owning collection and the source DataRow unchanged to the base
		''' constructor.
		''' </summary>
		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Has the (SerializationInfo, StreamingContext) signature that .NET formatter-based
		''' serialization calls when it restores an object; all restoring is left to the base.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Names OrderDeferredReceiptes as the container type for this business object.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType As Type
			Get
				Return GetType(OrderDeferredReceiptes)
			End Get
		End Property

		''' <summary>
		''' Logs before it delegates, so the debug entry is written even if the base work throws;
		''' without the MyBase call the base handling of transient values would be skipped.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
			 End Sub
		Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
				End Sub

		''' <summary>
		''' Properties that have only a Get cannot be assigned through this class, which covers
		''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return Me.Getter("AddedBy")
			End Get
			'important place for a Read-Only or BusinessRule setter
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property AddedOn() As DateTime
			Get
				Return Me.Getter("AddedOn")
			End Get
			'important place for a Read-Only or BusinessRule setter
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return Me.Getter("ChangedBy")
			End Get
			'important place for a Read-Only or BusinessRule setter
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ChangedOn() As DateTime
			Get
				Return Me.Getter("ChangedOn")
			End Get
			'important place for a Read-Only or BusinessRule setter
		End Property

		''' <summary>
		''' ConcurrencyId is typed String in this class.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId() As String
			Get
				Return Me.Getter("ConcurrencyId")
			End Get
			'important place for a Read-Only or BusinessRule setter
		End Property

		''' <summary>
		''' Each settable property reads and writes under the same string key, so renaming a
		''' property means keeping its key and its PropertyDescriptors entry in step.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable Property CustomerCreditCardProfileId() As Long
			Get
				Return Me.Getter("CustomerCreditCardProfileId")
			End Get
			Set
				Me.Setter("CustomerCreditCardProfileId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property DeferredAuthReference() As String
			Get
				Return Me.Getter("DeferredAuthReference")
			End Get
			Set
				Me.Setter("DeferredAuthReference", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property DeferredCCAuthExpDate() As DateTime
			Get
				Return Me.Getter("DeferredCCAuthExpDate")
			End Get
			Set
				Me.Setter("DeferredCCAuthExpDate", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property DeferredReceiptNumber() As Long
			Get
				Return Me.Getter("DeferredReceiptNumber")
			End Get
			Set
				Me.Setter("DeferredReceiptNumber", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property OrderLineNumber() As Integer
			Get
				Return Me.Getter("OrderLineNumber")
			End Get
			Set
				Me.Setter("OrderLineNumber", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property OrderNumber() As String
			Get
				Return Me.Getter("OrderNumber")
			End Get
			Set
				Me.Setter("OrderNumber", Value)
			End Set
		End Property


		''' <summary>
		''' Builds an ordered name list and a one-item attribute filter, asks App.TypeCache for the
		''' properties of the API type mapped to this class that carry BindableAttribute(True), and
		''' then calls Sort with the name list.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim p_PropertyNames(11) As String
			Dim p_Attributes(0) As Attribute

			' The order of the list is the order handed to Sort; for example,
			' CustomerCreditCardProfileId is at index 5, so it comes sixth, after the five audit
			' fields.
			p_PropertyNames(0) = "AddedBy"
			p_PropertyNames(1) = "AddedOn"
			p_PropertyNames(2) = "ChangedBy"
			p_PropertyNames(3) = "ChangedOn"
			p_PropertyNames(4) = "ConcurrencyId"
			p_PropertyNames(5) = "CustomerCreditCardProfileId"
			p_PropertyNames(6) = "DeferredAuthReference"
			p_PropertyNames(7) = "DeferredCCAuthExpDate"
			p_PropertyNames(8) = "DeferredReceiptNumber"
			p_PropertyNames(9) = "OrderLineNumber"
			p_PropertyNames(10) = "OrderNumber"


			p_Attributes(0) = New BindableAttribute(True)


			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderDeferredReceipts)), p_Attributes).Sort(p_PropertyNames)
		End Function

	End Class

End Namespace
