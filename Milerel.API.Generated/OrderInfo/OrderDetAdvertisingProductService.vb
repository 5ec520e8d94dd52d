' Represents one advertising product service line of an order as a bindable business object whose
' values go through the BusinessObject base class by name-keyed Getter and Setter calls. Each
' constructor passes its arguments straight to the matching base constructor, so the object can be
' created empty, attached to a collection, loaded from a DataRow, built from a Schema or rebuilt
' from serialization data. Audit and concurrency fields can only be read, while the service,
' order, product category and ship-to customer fields can be set. PropertyDescriptors returns the
' Bindable properties in the order of its name list.
Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports System.Security
Imports System.Reflection
Imports Milerel.Logging
Imports Milerel.Contract

Namespace OrderInfo

	<Serializable(), Description("Order Det Advertising Product Service")>
	Public Class OrderDetAdvertisingProductService
    
		Inherits Milerel.API.Core.BusinessObject
        ''' <summary>
        ''' One shared logger for all instances; only the transient-property overrides write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		 ''' <summary>
		 ''' Relies entirely on the base default constructor.
		 ''' </summary>
		 Public Sub New()

		End Sub

		Public Sub New(Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		''' <summary>
		''' Hands both the owning collection and the DataRow to the base constructor without change.
		''' </summary>
		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Gives .NET formatter-based serialization the constructor signature it calls when it
		''' restores an object; the base constructor does all the work.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Names OrderDetAdvertisingProductServices as the container type for this object.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType As Type
			Get
				Return GetType(OrderDetAdvertisingProductServices)
			End Get
		End Property

		''' <summary>
		''' The debug line comes first, so it is logged even if the base call fails; the base call
		''' must stay, or the base handling of transient values is lost.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
			 End Sub
		''' <summary>
		''' Follows the same log-then-delegate order on the way back in.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
				End Sub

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
		Public Overridable Property AdvertisingCustomerProductServiceId() As Long
			Get
				Return Me.Getter("AdvertisingCustomerProductServiceId")
			End Get
			Set
				Me.Setter("AdvertisingCustomerProductServiceId", Value)
			End Set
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
		''' ConcurrencyId is typed Long here and, like the audit fields, has no setter.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return Me.Getter("ConcurrencyId")
			End Get
			'important place for a Read-Only or BusinessRule setter
		End Property

		''' <summary>
		''' OrderLineNumber is typed Decimal in this class, so callers assign a Decimal value.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable Property OrderLineNumber() As Decimal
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

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property ProductBrandName() As String
			Get
				Return Me.Getter("ProductBrandName")
			End Get
			Set
				Me.Setter("ProductBrandName", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property ProductCategoryCode() As String
			Get
				Return Me.Getter("ProductCategoryCode")
			End Get
			Set
				Me.Setter("ProductCategoryCode", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property ProductCategorySubcode() As String
			Get
				Return Me.Getter("ProductCategorySubcode")
			End Get
			Set
				Me.Setter("ProductCategorySubcode", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property ShipMasterCustomerId() As String
			Get
				Return Me.Getter("ShipMasterCustomerId")
			End Get
			Set
				Me.Setter("ShipMasterCustomerId", Value)
			End Set
		End Property

		''' <summary>
		''' ShipSubCustomerId is an Integer, while ShipMasterCustomerId above is a String.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable Property ShipSubCustomerId() As Integer
			Get
				Return Me.Getter("ShipSubCustomerId")
			End Get
			Set
				Me.Setter("ShipSubCustomerId", Value)
			End Set
		End Property


		''' <summary>
		''' Filters the properties of the API type mapped to this class down to those marked
		''' BindableAttribute(True) through App.TypeCache, then calls Sort with the thirteen names
		''' listed here.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim p_PropertyNames(13) As String
			Dim p_Attributes(0) As Attribute

			' The index sets the place in the sorted result; for example,
			' AdvertisingCustomerProductServiceId at index 2 comes third, right after AddedBy and
			' AddedOn. A new bindable property needs both the attribute on the property and an
			' entry in this list.
			p_PropertyNames(0) = "AddedBy"
			p_PropertyNames(1) = "AddedOn"
			p_PropertyNames(2) = "AdvertisingCustomerProductServiceId"
			p_PropertyNames(3) = "ChangedBy"
			p_PropertyNames(4) = "ChangedOn"
			p_PropertyNames(5) = "ConcurrencyId"
			p_PropertyNames(6) = "OrderLineNumber"
			p_PropertyNames(7) = "OrderNumber"
			p_PropertyNames(8) = "ProductBrandName"
			p_PropertyNames(9) = "ProductCategoryCode"
			p_PropertyNames(10) = "ProductCategorySubcode"
			p_PropertyNames(11) = "ShipMasterCustomerId"
			p_PropertyNames(12) = "ShipSubCustomerId"


			p_Attributes(0) = New BindableAttribute(True)


			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderDetAdvertisingProductService)), p_Attributes).Sort(p_PropertyNames)
		End Function

	End Class

End Namespace
