Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace AdvertisingInfo

	''' <summary>
	''' Business object class for Advertising Contract Sales Rep (VB)
	''' </summary> 
	<Serializable(),
	 System.ComponentModel.Description("Advertising Contract Sales Rep")>
	Public Class AdvertisingContractSalesRep
		Inherits BusinessObject

		''' <summary>
		''' Shared, so one logger serves every instance; each call passes the instance's own
		''' BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


#Region " Constructors "

		''' <summary>
		''' Initializes a new instance of the <see cref="AdvertisingContractSalesRep" /> class.
		''' </summary> 
		Public Sub New()
			MyBase.New()
		End Sub
		''' <summary>
		''' Initializes a new instance of the <see cref="AdvertisingContractSalesRep" /> class for a BusinessObjectCollection.
		''' </summary> 
		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Passes Nothing for the row, so the object is tied to its collection before any data
			' row exists.
			MyBase.New(Container, Nothing)
		End Sub
		''' <summary>
		''' Initializes a new instance of the <see cref="AdvertisingContractSalesRep" /> class.
		''' </summary> 
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		''' <summary>
		''' Initializes a new instance of the <see cref="AdvertisingContractSalesRep" /> class for a Schema.
		''' </summary> 
		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

	  ''' <summary>
	 ''' Initializes a new instance of the <see cref="AdvertisingContractSalesRep" /> class.
	 ''' </summary> 
	 ''' <param name="info">The info.</param>
	 ''' <param name="context">The context.</param>
	 Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
	  ' Constructors are not inherited, so the base (info, context) constructor can be reached
	  ' during deserialization only through this one.
	  MyBase.New(info, context)
	 End Sub

#End Region


#Region " Business Object Overrides "

		''' <summary>
		''' Gets the type of the container.
		''' </summary>
		''' <value><see cref="AdvertisingContractSalesReps" />.</value> 
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' Overrides the base member, so it must name the collection class that holds this
				' type; keep it in step if that class is renamed.
				Return GetType(AdvertisingContractSalesReps)
			End Get
		End Property


		''' <summary>
		''' Adds the transient properties for serialization.
		''' </summary> 
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Logs first, then delegates; leaving out the MyBase call would skip the base class's
			' own transient handling.
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' Deserializes the transient properties.
		''' </summary> 
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

#End Region


#Region "Property methods and accessors"


		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AdvertisingContractSalesRepId() As Long
			Get
				' The string key must match the field name exactly; renaming the property alone
				' leaves this key unchanged. If Getter returns Nothing, CType gives 0 instead of
				' raising.
				Return CType(Me.Getter("AdvertisingContractSalesRepId"), Long)
			End Get
			Set(ByVal value As long)
				Me.Setter("AdvertisingContractSalesRepId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property OrganizationId() As String
			Get
				Return CType(Me.Getter("OrganizationId"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("OrganizationId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CType(Me.Getter("OrganizationUnitId"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("OrganizationUnitId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property ContractId() As Long
			Get
				Return CType(Me.Getter("ContractId"), Long)
			End Get
			Set(ByVal value As long)
				Me.Setter("ContractId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property OrderSalesRepCustomerId() As Long
			Get
				Return CType(Me.Getter("OrderSalesRepCustomerId"), Long)
			End Get
			Set(ByVal value As long)
				Me.Setter("OrderSalesRepCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property SalesRepMasterCustomerId() As String
			Get
				Return CType(Me.Getter("SalesRepMasterCustomerId"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("SalesRepMasterCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property SalesRepSubCustomerId() As Integer
			Get
				Return CType(Me.Getter("SalesRepSubCustomerId"), Integer)
			End Get
			Set(ByVal value As integer)
				Me.Setter("SalesRepSubCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property BeginDate() As Date
			Get
				' If Getter returns Nothing, CType gives the default Date value rather than an
				' error.
				Return CType(Me.Getter("BeginDate"), Date)
			End Get
			Set(ByVal value As date)
				Me.Setter("BeginDate", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property EndDate() As Date
			Get
				Return CType(Me.Getter("EndDate"), Date)
			End Get
			Set(ByVal value As date)
				Me.Setter("EndDate", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property Comments() As String
			Get
				Return CType(Me.Getter("Comments"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("Comments", value)
			End Set
		End Property

		''' <summary>
		''' There is no setter, so the audit stamps and ConcurrencyId can be read through this class
		''' but not assigned.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CType(Me.Getter("AddedBy"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CType(Me.Getter("AddedOn"), Date)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(Me.Getter("ChangedBy"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CType(Me.Getter("ChangedOn"), Date)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CType(Me.Getter("ConcurrencyId"), Long)
			End Get
		End Property

		''' <summary>
		''' Relation properties are Bindable too, but they are not named in the order list below.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property AdvertisingContract() As AdvertisingContract
			Get
				Return CType(Me.Getter("AdvertisingContract"), AdvertisingContract)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property OrderSalesRepCustomers() As Milerel.API.Generated.OrderInfo.OrderSalesRepCustomers
			Get
				Return CType(Me.Getter("OrderSalesRepCustomers"), Milerel.API.Generated.OrderInfo.OrderSalesRepCustomers)
			End Get
		End Property



		''' <summary>
		''' Returns the property descriptor collection for this type.
		''' </summary>
		''' <returns>System.ComponentModel.PropertyDescriptorCollection</returns>
		Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

			' This attribute filters the result, so only properties marked Bindable(True) are
			' returned.
			Dim attrs(0) As Attribute
			' The bound is the last index, not the count, so order(15) has 16 slots. A new field
			' takes the next index, and the bound must cover it.
			Dim order(15) As String
			order(0) = "AdvertisingContractSalesRepId"
			order(1) = "OrganizationId"
			order(2) = "OrganizationUnitId"
			order(3) = "ContractId"
			order(4) = "OrderSalesRepCustomerId"
			order(5) = "SalesRepMasterCustomerId"
			order(6) = "SalesRepSubCustomerId"
			order(7) = "BeginDate"
			order(8) = "EndDate"
			order(9) = "Comments"
			order(10) = "AddedBy"
			order(11) = "AddedOn"
			order(12) = "ChangedBy"
			order(13) = "ChangedOn"
			order(14) = "ConcurrencyId"
			attrs(0) = New System.ComponentModel.BindableAttribute(True)

			' Descriptors come from the type that GetAPITypeForInterface returns for this class,
			' not from this class itself. They are then sorted by the names in order.
			Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(AdvertisingContractSalesRep)), attrs).Sort(order)

		End Function

		''' <summary>
		''' Not implemented in the generated layer; use the base layer method.
		''' </summary>
		''' <param name="strSalesRepMastCustId">The String sales rep mast cust id.</param>
		''' <param name="intSalesRepSubCustId">The Integer sales rep sub cust id.</param>
		''' <remarks>Implemented in the generated layer when a relation directly or indirectly points to a complex type.</remarks>
		Public Overridable Sub SetSalesRepCustomer(ByVal strSalesRepMastCustId As String, ByVal intSalesRepSubCustId As Integer)

			' Always throws, so callers need a derived class that overrides it.
			Throw New NotImplementedException(" SetSalesRepCustomer is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub

#End Region


	End Class

End Namespace
