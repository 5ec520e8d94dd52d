' Holds one stored product entry for a booth on an order line, reading and writing each value by
' name through the base Getter and Setter of BusinessObject. The audit fields (AddedBy, AddedOn,
' ChangedBy, ChangedOn) and ConcurrencyId are read-only here, so only the base or the loaded data
' can supply them. Objects belong to an OrderExhibitionBoothProducts collection, and
' PropertyDescriptors returns the bindable properties in the order given by its names array.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace OrderInfo
	<Serializable, Description("Order Exhibition Booth Product")>
	Public Class OrderExhibitionBoothProduct
		Inherits BusinessObject

		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Container only; the row passed to the base is Nothing.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Core.Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' Required by .NET serialization to rebuild an ISerializable object from a stream; all
			' the work happens in the base.
			MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' Must name the collection class that holds these objects,
				' OrderExhibitionBoothProducts.
				Return GetType(OrderExhibitionBoothProducts)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Writes the debug message first, then runs the base; this override adds nothing else.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		<Bindable(True)>
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CType(Getter("AddedBy"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CType(Getter("AddedOn"), Date)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(Getter("ChangedBy"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CType(Getter("ChangedOn"), Date)
			End Get
		End Property

		''' <summary>
		''' ConcurrencyId has no setter, so nothing in this class can change it; if Getter returns
		''' Nothing, CType reads it back as 0.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable Property CustomerProductId() As Long
			Get
				Return CType(Getter("CustomerProductId"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("CustomerProductId", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property DirectoryDescription() As String
			Get
				Return CType(Getter("DirectoryDescription"), String)
			End Get
			Set(ByVal value As String)
				Setter("DirectoryDescription", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OrderExhibitionBoothProductId() As Long
			Get
				Return CType(Getter("OrderExhibitionBoothProductId"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("OrderExhibitionBoothProductId", value)
			End Set
		End Property

		''' <summary>
		''' OrderNumber and OrderLineNumber are plain stored values; this class makes no link to an
		''' order object.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property OrderLineNumber() As Integer
			Get
				Return CType(Getter("OrderLineNumber"), Integer)
			End Get
			Set(ByVal value As Integer)
				Setter("OrderLineNumber", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OrderNumber() As String
			Get
				Return CType(Getter("OrderNumber"), String)
			End Get
			Set(ByVal value As String)
				Setter("OrderNumber", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property ProductBrandName() As String
			Get
				Return CType(Getter("ProductBrandName"), String)
			End Get
			Set(ByVal value As String)
				Setter("ProductBrandName", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property ProductCategoryCode() As String
			Get
				Return CType(Getter("ProductCategoryCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("ProductCategoryCode", value)
			End Set
		End Property

		''' <summary>
		''' Code and subcode are stored independently; nothing here checks that the subcode belongs
		''' to the code.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property ProductCategorySubcode() As String
			Get
				Return CType(Getter("ProductCategorySubcode"), String)
			End Get
			Set(ByVal value As String)
				Setter("ProductCategorySubcode", value)
			End Set
		End Property

		Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim col As PropertyDescriptorCollection
			' Thirteen names, one for each property above, in the same alphabetical order; keep
			' this list in step when properties are added or removed.
			Dim names(13) As String
			Dim attributes(0) As Attribute
			names(0) = "AddedBy"
			names(1) = "AddedOn"
			names(2) = "ChangedBy"
			names(3) = "ChangedOn"
			names(4) = "ConcurrencyId"
			names(5) = "CustomerProductId"
			names(6) = "DirectoryDescription"
			names(7) = "OrderExhibitionBoothProductId"
			names(8) = "OrderLineNumber"
			names(9) = "OrderNumber"
			names(10) = "ProductBrandName"
			names(11) = "ProductCategoryCode"
			names(12) = "ProductCategorySubcode"
			attributes(0) = New BindableAttribute(True)
			' Filters with the one BindableAttribute(True) and reads the descriptors from the type
			' resolved for OrderExhibitionBoothProduct.
			col = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderExhibitionBoothProduct)), attributes)
			' The returned collection follows the names array first.
			Return col.Sort(names)
		End Function

	End Class
End Namespace
