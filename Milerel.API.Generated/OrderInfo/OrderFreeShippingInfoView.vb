' Exposes one read-only record of free-shipping display data: currency details, domestic and
' international ship-via descriptions, restriction flags, and line texts and detail links for web
' and mobile. Every property has only a getter, so values come from whatever the base loads, such
' as the row given to the (Container, Row) constructor, and nothing in this class writes them.
' Objects belong to an OrderFreeShippingInfoViewList, and PropertyDescriptors returns the bindable
' properties in the order given by its names array.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace OrderInfo
	<Serializable, Description("Order Free Shipping Info View")>
	Public Class OrderFreeShippingInfoView
		Inherits BusinessObject

		''' <summary>
		''' Shared logger for the class, used only by the serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' With Nothing as the row and no setters anywhere in this class, this class gives no
			' way to fill the properties afterward.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			' Among the constructors, this one and the serialization constructor take data to read
			' from; the properties cannot be set later.
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Core.Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' The constructor that .NET serialization calls for ISerializable types; it forwards
			' to the base.
			MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' The container is OrderFreeShippingInfoViewList, not a plural of the class name;
				' ContainerType must name it exactly.
				Return GetType(OrderFreeShippingInfoViewList)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Logs the call, then runs the base.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		<Bindable(True)>
		Public Overridable ReadOnly Property CurrencyCode() As String
			Get
				Return CType(Getter("CurrencyCode"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property CurrencyPrecision() As Decimal
			Get
				' Read as a Decimal; if Getter returns Nothing, CType gives 0.
				Return CType(Getter("CurrencyPrecision"), Decimal)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property CurrencySymbol() As String
			Get
				Return CType(Getter("CurrencySymbol"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property FreeShippingDomesticOnlyFlag() As Boolean
			Get
				' Each flag reads False when Getter returns Nothing, so a missing
				' FreeShippingDomesticOnlyFlag looks the same as one set to False.
				Return CType(Getter("FreeShippingDomesticOnlyFlag"), Boolean)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property FreeShippingDomesticShipViaDescription() As String
			Get
				Return CType(Getter("FreeShippingDomesticShipViaDescription"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property FreeShippingInternationalShipViaDescription() As String
			Get
				Return CType(Getter("FreeShippingInternationalShipViaDescription"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property FreeShippingOnlineOnlyFlag() As Boolean
			Get
				Return CType(Getter("FreeShippingOnlineOnlyFlag"), Boolean)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property FreeShippingTextId() As Long
			Get
				Return CType(Getter("FreeShippingTextId"), Long)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property MobileLine1Text() As String
			Get
				' MobileLine1Text and MobileLine2Text are separate values and are not joined here;
				' a caller that needs both must read both.
				Return CType(Getter("MobileLine1Text"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property MobileLine2Text() As String
			Get
				Return CType(Getter("MobileLine2Text"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property MobileShippingDetailUrl() As String
			Get
				' Returned as stored text; nothing here checks that it is a well-formed URI.
				Return CType(Getter("MobileShippingDetailUrl"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property OrganizationId() As String
			Get
				Return CType(Getter("OrganizationId"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property OrganizationUnitId() As String
			Get
				Return CType(Getter("OrganizationUnitId"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property UseFreeShippingFlag() As Boolean
			Get
				Return CType(Getter("UseFreeShippingFlag"), Boolean)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property WebLine1Text() As String
			Get
				Return CType(Getter("WebLine1Text"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property WebLine2Text() As String
			Get
				Return CType(Getter("WebLine2Text"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property WebShippingDetailUrl() As String
			Get
				Return CType(Getter("WebShippingDetailUrl"), String)
			End Get
		End Property

		Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim col As PropertyDescriptorCollection
			' Seventeen names, one for each getter above, in alphabetical order; keep this list
			' matched to the properties.
			Dim names(17) As String
			Dim attributes(0) As Attribute
			names(0) = "CurrencyCode"
			names(1) = "CurrencyPrecision"
			names(2) = "CurrencySymbol"
			names(3) = "FreeShippingDomesticOnlyFlag"
			names(4) = "FreeShippingDomesticShipViaDescription"
			names(5) = "FreeShippingInternationalShipViaDescription"
			names(6) = "FreeShippingOnlineOnlyFlag"
			names(7) = "FreeShippingTextId"
			names(8) = "MobileLine1Text"
			names(9) = "MobileLine2Text"
			names(10) = "MobileShippingDetailUrl"
			names(11) = "OrganizationId"
			names(12) = "OrganizationUnitId"
			names(13) = "UseFreeShippingFlag"
			names(14) = "WebLine1Text"
			names(15) = "WebLine2Text"
			names(16) = "WebShippingDetailUrl"
			attributes(0) = New BindableAttribute(True)
			' Filters with BindableAttribute(True) and reads the descriptors from the type
			' resolved for OrderFreeShippingInfoView.
			col = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderFreeShippingInfoView)), attributes)
			' The sorted copy puts the named properties first, in array order.
			Return col.Sort(names)
		End Function

	End Class
End Namespace
