' Exposes one product discount detail record as a typed, data-bindable object. Each property reads
' or writes through the base class Getter and Setter, using a string key equal to the property
' name. The constructors only forward to BusinessObject, so the values themselves are held by the
' base class. The audit and concurrency fields have getters only, while the other fields can also
' be set. PropertyDescriptors gives binding code the Bindable properties in a fixed alphabetical
' order.
Option Explicit On
Option Infer Off
Option Strict On

Imports System
Imports System.Reflection

Imports System.ComponentModel

Imports Milerel.API.Core

Imports Milerel.Logging


Namespace ProductInfo
	<Serializable()> _
	<System.ComponentModel.Description("Product Discount Detail")> _
	Public Class ProductDiscountDetail
		Inherits BusinessObject

		''' <summary>
		''' Shared by all instances and created once for the class, so debug lines from every
		''' discount detail go to the same class logger.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Core.Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Has the standard deserialization constructor signature and hands the stored state
		''' straight to the base class, so nothing extra is restored here.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Reports ProductDiscountDetails as the collection class paired with this item type to any
		''' code that asks the object for its container type.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ProductDiscountDetails)
			End Get
		End Property

		''' <summary>
		''' Only logs and then defers to the base. Logging comes first, so the entry is written even
		''' if the base call throws. A subclass override should still call MyBase to keep the base
		''' behaviour.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()

			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()

			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' CType converts the Object returned by Getter to Boolean: a Nothing result becomes False,
		''' and a value that cannot convert raises InvalidCastException.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ActiveFlag() As Boolean
			Get
				  Return CType(Getter("ActiveFlag"), Boolean)
			End Get
			Set
				Setter("ActiveFlag", Value)
			End Set
		End Property

		''' <summary>
		''' The audit fields from here to ConcurrencyId have no setter, so callers can read them but
		''' cannot assign them through this type.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				  Return CType(Getter("AddedBy"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As DateTime
			Get
				  Return CType(Getter("AddedOn"), DateTime)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				  Return CType(Getter("ChangedBy"), String)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As DateTime
			Get
				  Return CType(Getter("ChangedOn"), DateTime)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				  Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrganizationId() As String
			Get
				  Return CType(Getter("OrganizationId"), String)
			End Get
			Set
				Setter("OrganizationId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property OrganizationUnitId() As String
			Get
				  Return CType(Getter("OrganizationUnitId"), String)
			End Get
			Set
				Setter("OrganizationUnitId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ParentProduct() As String
			Get
				  Return CType(Getter("ParentProduct"), String)
			End Get
			Set
				Setter("ParentProduct", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ProductCode() As String
			Get
				  Return CType(Getter("ProductCode"), String)
			End Get
			Set
				Setter("ProductCode", Value)
			End Set
		End Property

		''' <summary>
		''' A Nothing from Getter converts to 0, so an unset id and a real id of 0 look the same to
		''' callers.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ProductDiscountDetailId() As Long
			Get
				  Return CType(Getter("ProductDiscountDetailId"), Long)
			End Get
			Set
				Setter("ProductDiscountDetailId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ProductDiscountId() As String
			Get
				  Return CType(Getter("ProductDiscountId"), String)
			End Get
		End Property


		''' <summary>
		''' Fetches descriptors from App.TypeCache for the type that App.GetAPITypeForInterface maps
		''' this class to, filtered by the single Bindable(True) attribute held in attrs.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

			Dim attrs(0) As System.Attribute

			attrs(0) = New BindableAttribute(True)
			Dim props As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ProductInfo.ProductDiscountDetail)), attrs)

			Dim names(-1) As String
			' Starting from an empty array, ReDim Preserve with 13 - 1 sets the upper bound to 12,
			' giving 13 elements indexed 0 to 12.
			ReDim Preserve names(13 - 1)
			names(0) = "ActiveFlag"
			names(1) = "AddedBy"
			names(2) = "AddedOn"
			names(3) = "ChangedBy"
			names(4) = "ChangedOn"
			names(5) = "ConcurrencyId"
			names(6) = "OrganizationId"
			names(7) = "OrganizationUnitId"
			names(8) = "ParentProduct"
			names(9) = "ProductCode"
			names(10) = "ProductDiscountDetailId"
			names(11) = "ProductDiscountId"
			' Sort places the named descriptors first, in array order, and puts any others after
			' them in the collection's default order. It returns a new collection instead of
			' reordering props.
			Return props.Sort(names)
		End Function
	End Class
End Namespace
