Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging


Namespace AdvertisingInfo

	''' <summary>
	''' Business object class for Advertising Customer (VB)
	''' </summary> 
	<Serializable(),
	 System.ComponentModel.Description("Advertising Customer")>
	Public Class AdvertisingCustomer
		Inherits BusinessObject

		''' <summary>
		''' Shared, so one logger serves every instance; each message carries the instance's
		''' BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


#Region " Constructors "

		''' <summary>
		''' Initializes a new instance of the <see cref="AdvertisingCustomer" /> class.
		''' </summary> 
		Public Sub New()
			MyBase.New()
		End Sub
		''' <summary>
		''' Initializes a new instance of the <see cref="AdvertisingCustomer" /> class for a BusinessObjectCollection.
		''' </summary> 
		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Passes Nothing for the row, so the object belongs to the collection before it has
			' any data row.
			MyBase.New(Container, Nothing)
		End Sub
		''' <summary>
		''' Initializes a new instance of the <see cref="AdvertisingCustomer" /> class.
		''' </summary> 
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		''' <summary>
		''' Initializes a new instance of the <see cref="AdvertisingCustomer" /> class for a Schema.
		''' </summary> 
		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

	  ''' <summary>
	 ''' Initializes a new instance of the <see cref="AdvertisingCustomer" /> class.
	 ''' </summary> 
	 ''' <param name="info">The info.</param>
	 ''' <param name="context">The context.</param>
	 Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
	  ' Constructors are not inherited, so this is the only way for deserialization to reach the
	  ' base (info, context) constructor.
	  MyBase.New(info, context)
	 End Sub

#End Region


#Region " Business Object Overrides "

		''' <summary>
		''' Gets the type of the container.
		''' </summary>
		''' <value><see cref="AdvertisingCustomers" />.</value> 
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' Overrides the base member and must name the collection class for this type;
				' update it together with that class.
				Return GetType(AdvertisingCustomers)
			End Get
		End Property


		''' <summary>
		''' Adds the transient properties for serialization.
		''' </summary> 
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Delegates after logging; without the MyBase call, the base transient handling would
			' not run.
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
		Public Overridable Property MasterCustomerId() As String
			Get
				' The key string must equal the field name; renaming the property does not rename
				' the key.
				Return CType(Me.Getter("MasterCustomerId"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("MasterCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property SubCustomerId() As Integer
			Get
				' If Getter returns Nothing, CType gives 0 rather than raising.
				Return CType(Me.Getter("SubCustomerId"), Integer)
			End Get
			Set(ByVal value As integer)
				Me.Setter("SubCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AdvertiserStatusDate() As Date
			Get
				' If Getter returns Nothing, CType gives the default Date value.
				Return CType(Me.Getter("AdvertiserStatusDate"), Date)
			End Get
			Set(ByVal value As date)
				Me.Setter("AdvertiserStatusDate", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property DirectoryName() As String
			Get
				Return CType(Me.Getter("DirectoryName"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("DirectoryName", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property DirectoryDescription() As String
			Get
				Return CType(Me.Getter("DirectoryDescription"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("DirectoryDescription", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property PrimaryAgencyMasterCustomerId() As String
			Get
				Return CType(Me.Getter("PrimaryAgencyMasterCustomerId"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("PrimaryAgencyMasterCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property PrimaryAgencySubCustomerId() As Integer
			Get
				Return CType(Me.Getter("PrimaryAgencySubCustomerId"), Integer)
			End Get
			Set(ByVal value As integer)
				Me.Setter("PrimaryAgencySubCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property GiveAgencyDiscountFlag() As Boolean
			Get
				' If Getter returns Nothing, CType gives False, so an absent value reads the same
				' as an explicit False.
				Return CType(Me.Getter("GiveAgencyDiscountFlag"), Boolean)
			End Get
			Set(ByVal value As boolean)
				Me.Setter("GiveAgencyDiscountFlag", value)
			End Set
		End Property

		''' <summary>
		''' There is no setter, so the audit stamps and ConcurrencyId are read-only through this
		''' class.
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
		''' CustomerAddressId sits among the audit fields in the order list, yet unlike them it has
		''' a setter.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable Property CustomerAddressId() As Long
			Get
				Return CType(Me.Getter("CustomerAddressId"), Long)
			End Get
			Set(ByVal value As long)
				Me.Setter("CustomerAddressId", value)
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

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property PrimaryAdvertisingContactMasterCustomerId() As String
			Get
				Return CType(Me.Getter("PrimaryAdvertisingContactMasterCustomerId"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("PrimaryAdvertisingContactMasterCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property PrimaryAdvertisingContactSubCustomerId() As Integer
			Get
				Return CType(Me.Getter("PrimaryAdvertisingContactSubCustomerId"), Integer)
			End Get
			Set(ByVal value As integer)
				Me.Setter("PrimaryAdvertisingContactSubCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property PrimaryAgencyContactMasterCustomerId() As String
			Get
				Return CType(Me.Getter("PrimaryAgencyContactMasterCustomerId"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("PrimaryAgencyContactMasterCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property PrimaryAgencyContactSubCustomerId() As Integer
			Get
				Return CType(Me.Getter("PrimaryAgencyContactSubCustomerId"), Integer)
			End Get
			Set(ByVal value As integer)
				Me.Setter("PrimaryAgencyContactSubCustomerId", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AdvertiserClassCode() As String
			Get
				Return CType(Me.Getter("AdvertiserClassCode"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("AdvertiserClassCode", value)
			End Set
		End Property

		''' <summary>
		''' This setter writes the field directly. SetAdvertiserStatusCode is a separate method, and
		''' here it only throws.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AdvertiserStatusCode() As String
			Get
				Return CType(Me.Getter("AdvertiserStatusCode"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("AdvertiserStatusCode", value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable Property AddressTypeCode() As String
			Get
				Return CType(Me.Getter("AddressTypeCode"), String)
			End Get
			Set(ByVal value As string)
				Me.Setter("AddressTypeCode", value)
			End Set
		End Property

		''' <summary>
		''' Relation properties are Bindable but are not named in the order list below.
		''' </summary>
		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property Advertisements() As Advertisements
			Get
				Return CType(Me.Getter("Advertisements"), Advertisements)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property Contracts() As AdvertisingContracts
			Get
				Return CType(Me.Getter("Contracts"), AdvertisingContracts)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property Customer() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return CType(Me.Getter("Customer"), Milerel.API.Generated.CustomerInfo.Customer)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)>
		Public Overridable ReadOnly Property PrimaryAgencyCustomer() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return CType(Me.Getter("PrimaryAgencyCustomer"), Milerel.API.Generated.CustomerInfo.Customer)
			End Get
		End Property



		''' <summary>
		''' Returns the property descriptor collection for this type.
		''' </summary>
		''' <returns>System.ComponentModel.PropertyDescriptorCollection</returns>
		Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

			' Only properties marked Bindable(True) pass this filter.
			Dim attrs(0) As Attribute
			' The bound is the last index, so order(22) gives 23 slots. A field added to the list
			' takes the next index, and the bound must cover it.
			Dim order(22) As String
			order(0) = "MasterCustomerId"
			order(1) = "SubCustomerId"
			' The list, not declaration order, sets the display order. For example, the class and
			' status codes come right after the key pair, although they are declared near the end.
			order(2) = "AdvertiserClassCode"
			order(3) = "AdvertiserStatusCode"
			order(4) = "AdvertiserStatusDate"
			order(5) = "DirectoryName"
			order(6) = "DirectoryDescription"
			order(7) = "PrimaryAgencyMasterCustomerId"
			order(8) = "PrimaryAgencySubCustomerId"
			order(9) = "GiveAgencyDiscountFlag"
			order(10) = "AddedBy"
			order(11) = "AddedOn"
			order(12) = "ChangedBy"
			order(13) = "ChangedOn"
			order(14) = "ConcurrencyId"
			order(15) = "CustomerAddressId"
			order(16) = "AddressTypeCode"
			order(17) = "Comments"
			order(18) = "PrimaryAdvertisingContactMasterCustomerId"
			order(19) = "PrimaryAdvertisingContactSubCustomerId"
			order(20) = "PrimaryAgencyContactMasterCustomerId"
			order(21) = "PrimaryAgencyContactSubCustomerId"
			attrs(0) = New System.ComponentModel.BindableAttribute(True)

			' Properties are read from the type that GetAPITypeForInterface returns for this
			' class, then sorted by the names in order.
			Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(AdvertisingCustomer)), attrs).Sort(order)

		End Function

		''' <summary>
		''' Not implemented in the generated layer; use the base layer method.
		''' </summary>
		''' <param name="value">The String value.</param>
		''' <remarks>Implemented in the generated layer when a relation directly or indirectly points to a complex type.</remarks>
		Public Overridable Sub SetAdvertiserStatusCode(ByVal value As String)

			' Always throws, so a derived class must override it before it can be called.
			Throw New NotImplementedException(" SetAdvertiserStatusCode is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub

		''' <summary>
		''' Not implemented in the generated layer; use the base layer method.
		''' </summary>
		''' <param name="strMastCustId">The String mast cust id.</param>
		''' <param name="intSubCustId">The Integer sub cust id.</param>
		''' <remarks>Implemented in the generated layer when a relation directly or indirectly points to a complex type.</remarks>
		Public Overridable Sub SetCustomer(ByVal strMastCustId As String, ByVal intSubCustId As Integer)

			' Takes the master and sub ids as one pair, whereas the MasterCustomerId and
			' SubCustomerId properties set them one at a time. It always throws here.
			Throw New NotImplementedException(" SetCustomer is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub

		''' <summary>
		''' Not implemented in the generated layer; use the base layer method.
		''' </summary>
		''' <param name="value">The String value.</param>
		''' <remarks>Implemented in the generated layer when a relation directly or indirectly points to a complex type.</remarks>
		Public Overridable Sub SetMasterCustomerId(ByVal value As String)

			' Always throws; the MasterCustomerId property setter is the only path in this class
			' that writes the field.
			Throw New NotImplementedException(" SetMasterCustomerId is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub

		''' <summary>
		''' Not implemented in the generated layer; use the base layer method.
		''' </summary>
		''' <param name="strPrimaryAgencyMastCustId">The String primary agency mast cust id.</param>
		''' <param name="intPrimaryAgencySubCustId">The Integer primary agency sub cust id.</param>
		''' <remarks>Implemented in the generated layer when a relation directly or indirectly points to a complex type.</remarks>
		Public Overridable Sub SetPrimaryAgencyCustomer(ByVal strPrimaryAgencyMastCustId As String, ByVal intPrimaryAgencySubCustId As Integer)

			' Takes the agency master and sub ids together as one pair. It always throws until a
			' derived class overrides it.
			Throw New NotImplementedException(" SetPrimaryAgencyCustomer is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub

		''' <summary>
		''' Not implemented in the generated layer; use the base layer method.
		''' </summary>
		''' <param name="value">The Integer value.</param>
		''' <remarks>Implemented in the generated layer when a relation directly or indirectly points to a complex type.</remarks>
		Public Overridable Sub SetSubCustomerId(ByVal value As Integer)

			' Always throws; the SubCustomerId property setter writes the field without going
			' through this method.
			Throw New NotImplementedException(" SetSubCustomerId is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub

#End Region


	End Class

End Namespace
