' Exposes one product-coupon record as a serializable business object. Each typed property passes
' its own name as a string to the inherited Getter or Setter and converts the result with a VB
' conversion function, so renaming a property does not change the field it reads unless that
' string is edited too. The audit fields and ConcurrencyId have getters only and cannot be
' assigned through this type. The shared PropertyDescriptors function returns the bindable
' properties in a fixed order, and ContainerType names ProductCoupons as the collection type.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data

Imports Milerel.API.Core

Imports Milerel.Logging

Namespace ProductInfo
	<Serializable(), System.ComponentModel.Description("Product Coupon")> _
	Public Class ProductCoupon
		Inherits Milerel.API.Core.BusinessObject
		
		''' <summary>
		''' One logger for the whole class, shared by every instance and created when the type is
		''' first initialized.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()
		
		Public Sub New()
			MyBase.New()
		End Sub
		
		''' <summary>
		''' Passes Nothing as the row, so this behaves like the two-argument constructor called
		''' without a DataRow.
		''' </summary>
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub
		
		Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
		    MyBase.New(Container, Row)
		End Sub
		
		Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub
		
		''' <summary>
		''' Constructors are not inherited in VB, so this one forwards the serialization info and
		''' context to the base. That lets a serialized ProductCoupon be rebuilt as this type.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ProductCoupons)
			End Get
		End Property
		
		''' <summary>
		''' Logs before delegating, so the entry is written even if the base call throws. No
		''' coupon-specific transient properties are added.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CStr(Getter("AddedBy"))
			End Get
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CDate(Getter("AddedOn"))
			End Get
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CStr(Getter("ChangedBy"))
			End Get
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CDate(Getter("ChangedOn"))
			End Get
		End Property
		''' <summary>
		''' CLng turns Nothing into 0 and throws InvalidCastException on DBNull. It rounds a
		''' fractional value to the even neighbour, so 2.5 gives 2 and 3.5 gives 4.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property CouponCode() As String
			Get
				Return CStr(Getter("CouponCode"))
			End Get
			Set(ByVal value As String)
				Setter("CouponCode", value)
			End Set
		End Property
		''' <summary>
		''' CDate turns Nothing into the default Date, midnight on 1 January of year 1, instead of
		''' failing. A DBNull throws InvalidCastException.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property LinkStatusDate() As Date
			Get
				Return CDate(Getter("LinkStatusDate"))
			End Get
			Set(ByVal value As Date)
				Setter("LinkStatusDate", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property OrganizationId() As String
			Get
				Return CStr(Getter("OrganizationId"))
			End Get
			Set(ByVal value As String)
				Setter("OrganizationId", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CStr(Getter("OrganizationUnitId"))
			End Get
			Set(ByVal value As String)
				Setter("OrganizationUnitId", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property ProductId() As Long
			Get
				Return CLng(Getter("ProductId"))
			End Get
			Set(ByVal value As Long)
				Setter("ProductId", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property LinkStatusCode() As String
			Get
				Return CStr(Getter("LinkStatusCode"))
			End Get
			Set(ByVal value As String)
				Setter("LinkStatusCode", value)
			End Set
		End Property

		''' <summary>
		''' Needs no instance. It asks TypeCache for the properties of the API type that
		''' [Global].App maps ProductCoupon to, filters them by the attribute array, and returns
		''' them ordered by sortList.
		''' </summary>
		Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection

			' The names are alphabetical, so LinkStatusCode comes before LinkStatusDate even
			' though it is declared after ProductId.
			Dim sortList(11) As String
			sortList(0) = "AddedBy"
			sortList(1) = "AddedOn"
			sortList(2) = "ChangedBy"
			sortList(3) = "ChangedOn"
			sortList(4) = "ConcurrencyId"
			sortList(5) = "CouponCode"
			sortList(6) = "LinkStatusCode"
			sortList(7) = "LinkStatusDate"
			sortList(8) = "OrganizationId"
			sortList(9) = "OrganizationUnitId"
			sortList(10) = "ProductId"

			' A one-element filter holding the same Bindable(True) attribute that each data
			' property above carries.
			Dim attributes(0) As Global.System.Attribute
			attributes(0) = New Global.System.ComponentModel.BindableAttribute(True)

			Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ProductCoupon)), attributes).Sort(sortList)
		End Function
		
	End Class
End Namespace
