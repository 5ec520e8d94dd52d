' Stores one product entry for a customer, with its own CustomerProductId plus the customer key
' pair, as a bindable business object. Every value moves through the inherited Getter and Setter
' under string keys equal to the property names. The brand, description, category codes and the
' two Boolean flags can be set, while the audit and concurrency fields are get-only.
' PropertyDescriptors returns the bindable properties in a fixed order for data binding.
Imports System
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging

Namespace CustomerInfo
	<Serializable()>
	<Description("Customer Product")>
	Partial Public Class CustomerProduct
		Inherits BusinessObject

		''' <summary>
		''' Shared by every instance; only the two serialization hooks log through it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' The base receives Nothing as the row.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub
		
		''' <summary>
		''' This is the constructor signature .NET serialization calls when it restores an object;
		''' it passes both arguments to the base.
		''' </summary>
		Public Sub New(info as SerializationInfo, context as StreamingContext)
				Call MyBase.New(info, context)
		End Sub
		
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				' Names CustomerProducts as the collection type that holds these records.
				Return GetType(CustomerProducts)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
        	' Adds no transient values; it records a debug message and lets the base class do the
        	' work.
        	_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub
		
		Protected Overrides Sub DeserializeTransientProperties()
        	_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub
	
		''' <summary>
		''' Has a setter like the other keys, so the identifier can be changed through this class as
		''' well as read.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property CustomerProductId() As Long
			Get
				Return Getter("CustomerProductId")
			End Get
			Set 
				Setter("CustomerProductId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return Getter("MasterCustomerId")
			End Get
			Set 
				Setter("MasterCustomerId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property SubCustomerId() As Integer
			Get
				Return Getter("SubCustomerId")
			End Get
			Set 
				Setter("SubCustomerId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property ProductBrandName() As String
			Get
				Return Getter("ProductBrandName")
			End Get
			Set 
				Setter("ProductBrandName", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DirectoryDescription() As String
			Get
				Return Getter("DirectoryDescription")
			End Get
			Set 
				Setter("DirectoryDescription", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property DefaultToShowsFlag() As Boolean
			Get
				Return Getter("DefaultToShowsFlag")
			End Get
			Set 
				Setter("DefaultToShowsFlag", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return Getter("AddedBy")
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As DateTime
			Get
				Return Getter("AddedOn")
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return Getter("ChangedBy")
			End Get
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As DateTime
			Get
				Return Getter("ChangedOn")
			End Get
		End Property

		''' <summary>
		''' Get-only like the audit fields above it; its value only arrives through Getter.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return Getter("ConcurrencyId")
			End Get
		End Property

		''' <summary>
		''' Declared after the audit fields and also listed last (index 13) in PropertyDescriptors,
		''' so it shows after ConcurrencyId.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DefaultToAdvFlag() As Boolean
			Get
				Return Getter("DefaultToAdvFlag")
			End Get
			Set 
				Setter("DefaultToAdvFlag", value)
			End Set
		End Property

        ''' <summary>
        ''' The category code and sub-code are declared last but listed at indices 3 and 4, so
        ''' binding shows them right after the three key fields.
        ''' </summary>
        <Bindable(True)> _
		Public Overridable Property ProductCategoryCode() As String
			Get
				Return Getter("ProductCategoryCode")
			End Get
			Set 
				Setter("ProductCategoryCode", value)
			End Set
        End Property

        <Bindable(True)> _
		Public Overridable Property ProductCategorySubCode() As String
			Get
				Return Getter("ProductCategorySubCode")
			End Get
			Set 
				Setter("ProductCategorySubCode", value)
			End Set
        End Property

		''' <summary>
		''' Builds the ordered bindable property list: GetProperties keeps only the Bindable(True)
		''' properties, and PropertyDescriptorCollection.Sort(names) puts the listed names first in
		''' array order, with any others after them in default order.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim props as PropertyDescriptorCollection
			Dim names as String()
			Dim attribs as Attribute()
            ReDim names(14)
            ReDim attribs(0)
            names(0) = "CustomerProductId"
            names(1) = "MasterCustomerId"
            names(2) = "SubCustomerId"
            names(3) = "ProductCategoryCode"
            names(4) = "ProductCategorySubCode"
            names(5) = "ProductBrandName"
            names(6) = "DirectoryDescription"
            names(7) = "DefaultToShowsFlag"
            names(8) = "AddedBy"
            names(9) = "AddedOn"
            names(10) = "ChangedBy"
            names(11) = "ChangedOn"
            names(12) = "ConcurrencyId"
            names(13) = "DefaultToAdvFlag"

			' This single attribute is the filter that GetProperties matches against.
			attribs(0) = New BindableAttribute(True)
			props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerProduct)), attribs)
			Return props.Sort(names)
		End Function

	End Class
End Namespace
