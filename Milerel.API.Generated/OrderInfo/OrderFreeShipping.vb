' Holds one free-shipping rule record as a BusinessObject: validity dates, two order total
' amounts, several restriction flags and the organization it applies to, each read and written by
' name through the base Getter and Setter. Every property except ActiveFlag is writable, including
' the audit fields and ConcurrencyId, so callers can set them directly. No rule is applied here:
' dates, flags and amounts are stored and returned without being checked against one another.
' Objects sit in an OrderFreeShippings collection, and PropertyDescriptors returns the bindable
' properties in the order given by its names array.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace OrderInfo
	<Serializable, Description("Order Free Shipping")>
	Public Class OrderFreeShipping
		Inherits BusinessObject

		''' <summary>
		''' One logger per class, shared by all instances and used only by the two serialization
		''' hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Nothing is passed as the row, so the object starts in Container without values from
			' a DataRow.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Core.Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' The constructor that .NET serialization calls to rebuild an ISerializable object; it
			' just forwards to the base.
			MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' Collection type reported to the base; it must match OrderFreeShippings exactly.
				Return GetType(OrderFreeShippings)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Logs, then lets the base do all the work.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		<Bindable(True)>
		Public Overridable ReadOnly Property ActiveFlag() As Boolean
			Get
				' ActiveFlag is the one read-only property in this class; if Getter returns
				' Nothing, CType gives False, so an unset flag reads as inactive.
				Return CType(Getter("ActiveFlag"), Boolean)
			End Get
		End Property

		''' <summary>
		''' Unlike in many business objects, the audit fields have setters here; values a caller
		''' sets are stored as given, and nothing in this class fills them in.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property AddedBy() As String
			Get
				Return CType(Getter("AddedBy"), String)
			End Get
			Set(ByVal Value As String)
				Setter("AddedBy", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property AddedOn() As Date
			Get
				Return CType(Getter("AddedOn"), Date)
			End Get
			Set(ByVal Value As Date)
				Setter("AddedOn", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property ChangedBy() As String
			Get
				Return CType(Getter("ChangedBy"), String)
			End Get
			Set(ByVal Value As String)
				Setter("ChangedBy", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property ChangedOn() As Date
			Get
				Return CType(Getter("ChangedOn"), Date)
			End Get
			Set(ByVal Value As Date)
				Setter("ChangedOn", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property ConcurrencyId() As Long
			Get
				Return CType(Getter("ConcurrencyId"), Long)
			End Get
			Set(ByVal Value As Long)
				Setter("ConcurrencyId", Value)
			End Set
		End Property

		''' <summary>
		''' CouponOnlyFlag, MarketCodeOnlyFlag and MembersOnlyFlag are separate Booleans; nothing
		''' here stops more than one from being True at once.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property CouponOnlyFlag() As Boolean
			Get
				Return CType(Getter("CouponOnlyFlag"), Boolean)
			End Get
			Set(ByVal Value As Boolean)
				Setter("CouponOnlyFlag", Value)
			End Set
		End Property

		''' <summary>
		''' This Description property is separate from the DescriptionAttribute on the class: the
		''' attribute text is fixed, while this value comes from Getter.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property Description() As String
			Get
				Return CType(Getter("Description"), String)
			End Get
			Set(ByVal Value As String)
				Setter("Description", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property FreeShippingId() As String
			Get
				' Held as a String, so it compares as text; for example, "10" sorts before "9".
				Return CType(Getter("FreeShippingId"), String)
			End Get
			Set(ByVal Value As String)
				Setter("FreeShippingId", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property MarketCodeOnlyFlag() As Boolean
			Get
				Return CType(Getter("MarketCodeOnlyFlag"), Boolean)
			End Get
			Set(ByVal Value As Boolean)
				Setter("MarketCodeOnlyFlag", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property MembersOnlyFlag() As Boolean
			Get
				Return CType(Getter("MembersOnlyFlag"), Boolean)
			End Get
			Set(ByVal Value As Boolean)
				Setter("MembersOnlyFlag", Value)
			End Set
		End Property

		''' <summary>
		''' Stored separately from OrderTotalAmount; nothing here requires either amount to be below
		''' the other, and a missing value reads back as 0.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property MembersOnlyOrderTotalAmount() As Decimal
			Get
				Return CType(Getter("MembersOnlyOrderTotalAmount"), Decimal)
			End Get
			Set(ByVal Value As Decimal)
				Setter("MembersOnlyOrderTotalAmount", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OrderTotalAmount() As Decimal
			Get
				Return CType(Getter("OrderTotalAmount"), Decimal)
			End Get
			Set(ByVal Value As Decimal)
				Setter("OrderTotalAmount", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OrganizationId() As String
			Get
				Return CType(Getter("OrganizationId"), String)
			End Get
			Set(ByVal Value As String)
				Setter("OrganizationId", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CType(Getter("OrganizationUnitId"), String)
			End Get
			Set(ByVal Value As String)
				Setter("OrganizationUnitId", Value)
			End Set
		End Property

		''' <summary>
		''' ValidFromDate and ValidToDate are not checked against each other, so a from date later
		''' than the to date is stored without error; unset values read as 1 January 0001.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property ValidFromDate() As Date
			Get
				Return CType(Getter("ValidFromDate"), Date)
			End Get
			Set(ByVal Value As Date)
				Setter("ValidFromDate", Value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property ValidToDate() As Date
			Get
				Return CType(Getter("ValidToDate"), Date)
			End Get
			Set(ByVal Value As Date)
				Setter("ValidToDate", Value)
			End Set
		End Property

		Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim col As PropertyDescriptorCollection
			' Seventeen names, one for each property above, in alphabetical order; a property left
			' out of this list is not given an explicit position by the sort.
			Dim names(17) As String
			Dim attributes(0) As Attribute
			names(0) = "ActiveFlag"
			names(1) = "AddedBy"
			names(2) = "AddedOn"
			names(3) = "ChangedBy"
			names(4) = "ChangedOn"
			names(5) = "ConcurrencyId"
			names(6) = "CouponOnlyFlag"
			names(7) = "Description"
			names(8) = "FreeShippingId"
			names(9) = "MarketCodeOnlyFlag"
			names(10) = "MembersOnlyFlag"
			names(11) = "MembersOnlyOrderTotalAmount"
			names(12) = "OrderTotalAmount"
			names(13) = "OrganizationId"
			names(14) = "OrganizationUnitId"
			names(15) = "ValidFromDate"
			names(16) = "ValidToDate"
			attributes(0) = New BindableAttribute(True)
			' Uses the BindableAttribute(True) filter and the type that GetAPITypeForInterface
			' returns for OrderFreeShipping.
			col = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderFreeShipping)), attributes)
			' Returns a new collection ordered by the names array first.
			Return col.Sort(names)
		End Function

	End Class
End Namespace
