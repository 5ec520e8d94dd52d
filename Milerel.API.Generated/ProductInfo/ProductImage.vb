' Represents one product image as a typed, data-bindable business object. Its properties wrap base
' class Getter and Setter calls keyed by the property name. ResourceInfo returns a linked
' ApplicationResource object, kept under its own key separate from ResourceId. PropertyDescriptors
' orders the Bindable properties alphabetically for binding. AddResource is an overridable method
' that throws at this level, so only a subclass can give it a working body.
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
	<System.ComponentModel.Description("Product Image")> _
	Public Class ProductImage
		Inherits BusinessObject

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
		''' Standard deserialization constructor signature. All restoring is done by the base
		''' constructor.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Reports ProductImages as the container type for this item.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ProductImages)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()

			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' Logs, then hands deserialization to the base class; no extra fields are restored here.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()

			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

			MyBase.DeserializeTransientProperties()
		End Sub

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

		''' <summary>
		''' Integer conversion turns a Nothing from Getter into 0, so an unset order and an explicit
		''' 0 read alike.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property DisplayOrder() As Integer
			Get
				  Return CType(Getter("DisplayOrder"), Integer)
			End Get
			Set
				Setter("DisplayOrder", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ProductId() As Long
			Get
				  Return CType(Getter("ProductId"), Long)
			End Get
			Set
				Setter("ProductId", Value)
			End Set
		End Property

		''' <summary>
		''' Setting ResourceId in this class writes only the "ResourceId" key. ResourceInfo is read
		''' through its own separate key.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ResourceId() As Long
			Get
				  Return CType(Getter("ResourceId"), Long)
			End Get
			Set
				Setter("ResourceId", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property ProductImageTypeCode() As String
			Get
				  Return CType(Getter("ProductImageTypeCode"), String)
			End Get
			Set
				Setter("ProductImageTypeCode", Value)
			End Set
		End Property

		''' <summary>
		''' CType raises InvalidCastException if Getter returns an object that is not an
		''' ApplicationResource, and passes Nothing through as Nothing.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable ReadOnly Property ResourceInfo() As Generated.ApplicationInfo.ApplicationResource
			Get
				  Return CType(Getter("ResourceInfo"), Generated.ApplicationInfo.ApplicationResource)
			End Get
		End Property


		''' <summary>
		''' Takes the Bindable(True) descriptors of the type App.GetAPITypeForInterface maps this
		''' class to and reorders them using names.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

			Dim attrs(0) As System.Attribute

			attrs(0) = New BindableAttribute(True)
			Dim props As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ProductInfo.ProductImage)), attrs)

			Dim names(-1) As String
			' 10 - 1 sets the upper bound to 9, so the names array holds 10 elements indexed 0 to
			' 9.
			ReDim Preserve names(10 - 1)
			names(0) = "AddedBy"
			names(1) = "AddedOn"
			names(2) = "ChangedBy"
			names(3) = "ChangedOn"
			names(4) = "ConcurrencyId"
			names(5) = "DisplayOrder"
			names(6) = "ProductId"
			names(7) = "ProductImageTypeCode"
			names(8) = "ResourceId"
			' Named descriptors lead in array order, and any other descriptor follows in the
			' default order of the new collection that Sort returns.
			Return props.Sort(names)
		End Function

		'Need to create a "stub" for this method so the Custom Layer can implement it
		Public Overridable Sub AddResource(ByVal FilePath As String)
			' Every call on this type throws NotImplementedException. An override must not call
			' MyBase.AddResource, or it will throw as well.
			Throw New NotImplementedException(" AddResource is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub
	End Class
End Namespace
