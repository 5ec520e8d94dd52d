' Holds a customer's electronic funds transfer setup: bank name, routing and account numbers,
' account type, prenote and bank-account status codes with their dates, begin and end dates,
' read-only audit fields and a reference to the customer. All values but one are stored in the
' BusinessObject base store and reached by name through Getter and Setter;
' BankAccountNumberEncrypted instead reads a Friend field of this class. PropertyDescriptors
' returns the bindable properties in a fixed order, and the serialization overrides only log and
' call the base class.
Option Strict On
Option Explicit On
Option Compare Binary
Imports System.ComponentModel
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging


Namespace CustomerInfo
	<System.Serializable(), _
	Description("Customer Eft Info")> _
	Public Class CustomerEftInfo
		Inherits BusinessObject
		
		'local variables generated from class attributes
		Friend _BankAccountNumberEncrypted As String = String.Empty
		'local variables generated for references

		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		#Region "Constructors"
		''' <summary>
		''' Each constructor forwards its arguments to the matching BusinessObject constructor and
		''' does nothing else.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub
		
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub
		
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		#End Region
	
		#Region "Type"
		Public Overrides ReadOnly Property ContainerType () As System.Type
		Get
			' Reports CustomerEftInfoList as the collection type for this object.
			Return GetType(CustomerEftInfoList)
		End Get
		End Property
		#End Region
	
		#Region "Serialization code will be moved to Framework"
		'add fields to be serialized to both versions of this method
		Protected Overrides Sub  AddTransientPropertiesForSerialization()
			' This override adds no entries of its own to the transient list; it logs and hands
			' over to the base class.
			_logger.Debug (BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug (BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
		#End Region
		
		''' <summary>
		''' Reads the Friend field, not the base store, and has no setter, so assigning
		''' _BankAccountNumberEncrypted is the only way to change it; it is also left out of
		''' sortOrder.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property BankAccountNumberEncrypted () As String
		Get
			Return _BankAccountNumberEncrypted
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable Property CustomerEftInfoId () As Long
		Get
			Return CType(Getter("CustomerEftInfoId"), Long)
		End Get

		Set (Value As Long)
			Setter("CustomerEftInfoId", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property MasterCustomerId () As String
		Get
			Return CType(Getter("MasterCustomerId"), String)
		End Get

		Set (Value As String)
			Setter("MasterCustomerId", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property SubCustomerId () As Integer
		Get
			' A Nothing from Getter becomes 0 through CType, so an unset SubCustomerId reads as 0.
			Return CType(Getter("SubCustomerId"), Integer)
		End Get

		Set (Value As Integer)
			Setter("SubCustomerId", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property AccountDescription () As String
		Get
			Return CType(Getter("AccountDescription"), String)
		End Get

		Set (Value As String)
			Setter("AccountDescription", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property RoutingNumber () As String
		Get
			Return CType(Getter("RoutingNumber"), String)
		End Get

		Set (Value As String)
			Setter("RoutingNumber", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property BankName () As String
		Get
			Return CType(Getter("BankName"), String)
		End Get

		Set (Value As String)
			Setter("BankName", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property BankAccountNumber () As String
		Get
			' Declared before AccountTypeCode but listed after it in sortOrder, so
			' PropertyDescriptors returns the account type first.
			Return CType(Getter("BankAccountNumber"), String)
		End Get

			Set(ByVal value As String)
				Setter("BankAccountNumber", value)
			End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property BeginDate () As Date
		Get
			Return CType(Getter("BeginDate"), Date)
		End Get

		Set (Value As Date)
			Setter("BeginDate", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property EndDate () As Date
		Get
			Return CType(Getter("EndDate"), Date)
		End Get

		Set (Value As Date)
			Setter("EndDate", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property PrenoteDate () As Date
		Get
			' PrenoteDate, like the other dates here, reads back as Date.MinValue when the store
			' holds Nothing.
			Return CType(Getter("PrenoteDate"), Date)
		End Get

		Set (Value As Date)
			Setter("PrenoteDate", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ActiveFlag () As String
		Get
			' ActiveFlag is typed String and has no setter, so it can only be read from the base
			' store.
			Return CType(Getter("ActiveFlag"), String)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable Property BankAccountStatusDate () As Date
		Get
			Return CType(Getter("BankAccountStatusDate"), Date)
		End Get

		Set (Value As Date)
			Setter("BankAccountStatusDate", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy () As String
		Get
			Return CType(Getter("AddedBy"), String)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn () As Date
		Get
			Return CType(Getter("AddedOn"), Date)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy () As String
		Get
			Return CType(Getter("ChangedBy"), String)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn () As Date
		Get
			Return CType(Getter("ChangedOn"), Date)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId () As String
		Get
			' Typed String here, so a Nothing in the store reads back as Nothing.
			Return CType(Getter("ConcurrencyId"), String)
		End Get

		End Property

		<Bindable(True)> _
		Public Overridable Property AccountTypeCode () As String
		Get
			Return CType(Getter("AccountTypeCode"), String)
		End Get

		Set (Value As String)
			Setter("AccountTypeCode", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property PrenoteStatusCode () As String
		Get
			Return CType(Getter("PrenoteStatusCode"), String)
		End Get

		Set (Value As String)
			Setter("PrenoteStatusCode", Value)
		End Set

		End Property

		<Bindable(True)> _
		Public Overridable Property BankAccountStatusCode () As String
		Get
			Return CType(Getter("BankAccountStatusCode"), String)
		End Get

		Set (Value As String)
			Setter("BankAccountStatusCode", Value)
		End Set

		End Property

		''' <summary>
		''' Customer whose account is set up for EFT
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property CustomerInfo () As Milerel.API.Generated.CustomerInfo.Customer
		Get
			' No setter; the cast converts whatever the base store holds under "CustomerInfo" and
			' throws InvalidCastException if that object is not a Customer.
			Return CType(Getter("CustomerInfo"), Milerel.API.Generated.CustomerInfo.Customer)
		End Get

		End Property

		''' <summary>
		''' This method simply adds different property names to the collection so that they may be sorted using your own
		''' custom sort order. 
		''' - this is optional.  Otherwise the properties will be returned based upon the
		''' order they appear in the XML configuration file.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' Names listed here lead the returned collection in this order;
			' BankAccountNumberEncrypted and CustomerInfo are not named, so they follow these
			' twenty in the collection's default order.
			Dim sortOrder(20) As String
			Dim attributes(0) As Attribute

			sortOrder(0) = "CustomerEftInfoId"
			sortOrder(1) = "MasterCustomerId"
			sortOrder(2) = "SubCustomerId"
			sortOrder(3) = "AccountDescription"
			sortOrder(4) = "RoutingNumber"
			sortOrder(5) = "BankName"
			sortOrder(6) = "AccountTypeCode"
			sortOrder(7) = "BankAccountNumber"
			sortOrder(8) = "BeginDate"
			sortOrder(9) = "EndDate"
			sortOrder(10) = "PrenoteStatusCode"
			sortOrder(11) = "PrenoteDate"
			sortOrder(12) = "ActiveFlag"
			sortOrder(13) = "BankAccountStatusCode"
			sortOrder(14) = "BankAccountStatusDate"
			sortOrder(15) = "AddedBy"
			sortOrder(16) = "AddedOn"
			sortOrder(17) = "ChangedBy"
			sortOrder(18) = "ChangedOn"
			sortOrder(19) = "ConcurrencyId"

			attributes(0) = New BindableAttribute(True)

			' Descriptors come from the type App.GetAPITypeForInterface returns for
			' CustomerEftInfo, filtered to Bindable(True) before sortOrder is applied.
			Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerEftInfo)), attributes).Sort(sortOrder)
		End Function

	End Class

End Namespace
