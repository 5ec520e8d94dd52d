' Wraps one product file record as a typed, data-bindable business object. Each property maps to a
' base class Getter or Setter key spelled exactly like the property name, so renaming a property
' without its key breaks the mapping. The audit and concurrency fields are read-only, while the
' descriptive, path, ordering and flag fields can be set. The serialization overrides log and then
' call the base. PropertyDescriptors returns the Bindable properties sorted alphabetically for
' binding.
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
	<System.ComponentModel.Description("Product File")> _
	Public Class ProductFile
		Inherits BusinessObject

		''' <summary>
		''' Class-wide logger shared by all instances.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container)
		End Sub

		''' <summary>
		''' Builds the item from a DataRow within a collection, leaving all field handling to the
		''' base constructor.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Core.Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Returns ProductFiles as the collection type for this item.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ProductFiles)
			End Get
		End Property

		''' <summary>
		''' Adds no transient properties of its own. It logs, then lets the base class do the real
		''' work.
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
		''' Long conversion maps a Nothing from Getter to 0, and a value that cannot convert raises
		''' InvalidCastException.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property AbstractSubmissionFileId() As Long
			Get
				  Return CType(Getter("AbstractSubmissionFileId"), Long)
			End Get
			Set
				Setter("AbstractSubmissionFileId", Value)
			End Set
		End Property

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
		''' These audit values have getters only, so this type gives callers no way to write them.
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

		''' <summary>
		''' The key string "Description" must match the property name; each Get and Set in this file
		''' relies on that pairing.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property Description() As String
			Get
				  Return CType(Getter("Description"), String)
			End Get
			Set
				Setter("Description", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property DisplayName() As String
			Get
				  Return CType(Getter("DisplayName"), String)
			End Get
			Set
				Setter("DisplayName", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property FileSpec() As String
			Get
				  Return CType(Getter("FileSpec"), String)
			End Get
			Set
				Setter("FileSpec", Value)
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
		''' SortOrder is only stored and returned here; no code in this class sorts anything by it.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property SortOrder() As Integer
			Get
				  Return CType(Getter("SortOrder"), Integer)
			End Get
			Set
				Setter("SortOrder", Value)
			End Set
		End Property

		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property UNCPath() As String
			Get
				  Return CType(Getter("UNCPath"), String)
			End Get
			Set
				Setter("UNCPath", Value)
			End Set
		End Property

		''' <summary>
		''' Boolean conversion makes a Nothing from Getter read as False, the same as an explicit
		''' False.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property WebEnabledFlag() As Boolean
			Get
				  Return CType(Getter("WebEnabledFlag"), Boolean)
			End Get
			Set
				Setter("WebEnabledFlag", Value)
			End Set
		End Property

		''' <summary>
		''' Declared last but placed at index 10 in PropertyDescriptors, between FileSpec and
		''' ProductId, to keep the alphabetical order.
		''' </summary>
		<System.ComponentModel.Bindable(True)> _
		Public Overridable Property FileTypeCode() As String
			Get
				  Return CType(Getter("FileTypeCode"), String)
			End Get
			Set
				Setter("FileTypeCode", Value)
			End Set
		End Property


		''' <summary>
		''' Filters the descriptors of the type that App.GetAPITypeForInterface maps this class to,
		''' down to those carrying Bindable(True).
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

			Dim attrs(0) As System.Attribute

			attrs(0) = New BindableAttribute(True)
			Dim props As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ProductInfo.ProductFile)), attrs)

			Dim names(-1) As String
			' With 16 - 1 as the new upper bound, the array grows from empty to 16 elements
			' indexed 0 to 15.
			ReDim Preserve names(16 - 1)
			names(0) = "AbstractSubmissionFileId"
			names(1) = "ActiveFlag"
			names(2) = "AddedBy"
			names(3) = "AddedOn"
			names(4) = "ChangedBy"
			names(5) = "ChangedOn"
			names(6) = "ConcurrencyId"
			names(7) = "Description"
			names(8) = "DisplayName"
			names(9) = "FileSpec"
			names(10) = "FileTypeCode"
			names(11) = "ProductId"
			names(12) = "SortOrder"
			names(13) = "UNCPath"
			names(14) = "WebEnabledFlag"
			' Sort returns a new collection: the named descriptors come first in array order, and
			' any others follow in default order.
			Return props.Sort(names)
		End Function
	End Class
End Namespace
