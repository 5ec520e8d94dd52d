' Represents one product-discount-category record as a serializable business object: an active
' flag, a category code, organization identifiers and a product identifier. Each property forwards
' its own name to the inherited Getter or Setter and converts the value with a VB conversion
' function. The audit fields and ConcurrencyId expose getters only. PropertyDescriptors returns
' the bindable properties in a preset order, and ContainerType points to
' ProductDiscountCategories.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data

Imports Milerel.API.Core

Imports Milerel.Logging

Namespace ProductInfo
	<Serializable(), System.ComponentModel.Description("Product Discount Category")> _
	Public Class ProductDiscountCategory
		Inherits Milerel.API.Core.BusinessObject
		
		''' <summary>
		''' Shared by all instances and created once when the class is first initialized.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()
		
		Public Sub New()
			MyBase.New()
		End Sub
		
		''' <summary>
		''' Because Nothing is passed as the row, this matches the two-argument constructor with no
		''' DataRow.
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
		''' VB does not inherit constructors, so deserializing this type depends on this one
		''' forwarding to the base.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ProductDiscountCategories)
			End Get
		End Property
		
		''' <summary>
		''' The log entry is written before the base runs, so it is kept even if the base throws.
		''' Nothing category-specific is added.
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
		Public Overridable Property ActiveFlag() As Boolean
			Get
				' CBool reads Nothing as False, and any nonzero number, such as 5, as True.
				Return CBool(Getter("ActiveFlag"))
			End Get
			Set(ByVal value As Boolean)
				Setter("ActiveFlag", value)
			End Set
		End Property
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
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				' Read-only here. CLng turns Nothing into 0 and throws InvalidCastException on
				' DBNull.
				Return CLng(Getter("ConcurrencyId"))
			End Get
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property DiscountCategoryCode() As String
			Get
				' ProductDiscount uses the same field name string. Both read it with CStr, so a
				' numeric value comes back as its culture-formatted text.
				Return CStr(Getter("DiscountCategoryCode"))
			End Get
			Set(ByVal value As String)
				Setter("DiscountCategoryCode", value)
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
				' CLng rounds a fractional value to the even neighbour, so 8.5 gives 8 and 9.5
				' gives 10.
				Return CLng(Getter("ProductId"))
			End Get
			Set(ByVal value As Long)
				Setter("ProductId", value)
			End Set
		End Property

		''' <summary>
		''' Shared helper that takes the mapped API type's properties from TypeCache, keeps those
		''' matching the attribute array, and orders them by sortList.
		''' </summary>
		Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection

			' The names are alphabetical, so ActiveFlag leads and ProductId closes the list.
			Dim sortList(10) As String
			sortList(0) = "ActiveFlag"
			sortList(1) = "AddedBy"
			sortList(2) = "AddedOn"
			sortList(3) = "ChangedBy"
			sortList(4) = "ChangedOn"
			sortList(5) = "ConcurrencyId"
			sortList(6) = "DiscountCategoryCode"
			sortList(7) = "OrganizationId"
			sortList(8) = "OrganizationUnitId"
			sortList(9) = "ProductId"

			' The filter holds the same Bindable(True) attribute found on each data property
			' above.
			Dim attributes(0) As Global.System.Attribute
			attributes(0) = New Global.System.ComponentModel.BindableAttribute(True)

			Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ProductDiscountCategory)), attributes).Sort(sortList)
		End Function
		
	End Class
End Namespace
