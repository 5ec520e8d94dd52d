' Defines a serializable business object for an exhibition product booth. Its fields live in the
' BusinessObject base store: every data property reads through Getter and writes through Setter,
' using its field name as the key, then casts the result with CType to the declared type. The
' constructors only forward to the base, so a booth can be built empty, attached to a collection,
' loaded from a DataRow, shaped by a Schema, or rebuilt during deserialization.
' PropertyDescriptors gives binding code the Bindable properties in a fixed order, and the method
' stubs at the end throw unless a derived type overrides them.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ExhibitionInfo

	''' <summary>
	''' Serializable marks the type for .NET serialization, and Description supplies the display
	''' text that component-model tools read for this class.
	''' </summary>
	<Serializable(), Description("Exhibition Product Booth")> _
	Public Class ExhibitionProductBooth
		Inherits BusinessObject

		''' <summary>
		''' One logger is shared by every instance; only the two transient-property overrides below
		''' use it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		'****************************************************************************************
		' ----- Each object has its own constructor.  However, we have to be able to work with
		' ----- serialization which is supported by the BusinessObject base class.
		'****************************************************************************************
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes Nothing as the row, so the object is tied to its collection but starts with no
		''' DataRow behind it.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.new(Schema)
		End Sub

		''' <summary>
		''' This is the signature .NET serialization calls when it rebuilds an object that handles
		''' its own serialization; without it, deserialization would have no constructor to call.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Overrides the base member so that the base class sees ExhibitionProductBooths as the
		''' collection type for booths.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ExhibitionProductBooths)
			End Get
		End Property

		'****************************************************************************************
		' ----- This object implements both Serialization and Deserialization.  They handle the
		'		requirements for properties that are not saved to the database.
		'****************************************************************************************

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Logs with the BusinessContext and then delegates; no booth field is added here, so
			' anything transient is left to the base implementation, which has to run for
			' serialization to be complete.
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			' ----- Must call for base object to process correctly.
			MyBase.AddTransientPropertiesForSerialization()

		End Sub

		''' <summary>
		''' Reading-side counterpart of the method above; if a transient field is ever handled in
		''' one of the two, it must be handled in the other as well.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

			' ----- Must call base implementation.
			MyBase.DeserializeTransientProperties()

		End Sub

		'****************************************************************************************
		'	PROPERTIES
		'****************************************************************************************
		<Bindable(true)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so code
				' using this class can read them but not assign them; their values come only from
				' whatever fills the base field store.
				Return CType(Getter("AddedBy"), String)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return CType(Getter("AddedOn"), Date)
			End Get
		End Property

		''' <summary>
		''' Like every settable property here, the value goes to Setter under the same key the
		''' getter reads, so the key strings in a getter and its setter must match exactly, or the
		''' property would write one field and read another.
		''' </summary>
		<Bindable(true)> _
		Public Overridable Property AdjustmentSquareUnits() As Decimal
			Get
				Return CType(Getter("AdjustmentSquareUnits"), Decimal)
			End Get
			Set(ByVal Value As Decimal)
				Setter("AdjustmentSquareUnits", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property BoothNumber() As String
			Get
				Return CType(Getter("BoothNumber"), String)
			End Get
			Set(ByVal Value As String)
				Setter("BoothNumber", Value)
			End Set
		End Property

		''' <summary>
		''' CType must be able to convert whatever Getter returns under this key to Long; a value it
		''' cannot convert raises InvalidCastException when the property is read.
		''' </summary>
		<Bindable(true)> _
		Public Overridable Property BoothProductId() As Long
			Get
				Return CType(Getter("BoothProductId"), Long)
			End Get
			Set(ByVal Value As Long)
				Setter("BoothProductId", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property BoothRateLinkFlag() As Boolean
			Get
				Return CType(Getter("BoothRateLinkFlag"), Boolean)
			End Get
			Set(ByVal Value As Boolean)
				Setter("BoothRateLinkFlag", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(Getter("ChangedBy"), String)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CType(Getter("ChangedOn"), Date)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable Property DirectoryDescription() As String
			Get
				Return CType(Getter("DirectoryDescription"), String)
			End Get
			Set(ByVal Value As String)
				Setter("DirectoryDescription", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property DirectoryName() As String
			Get
				Return CType(Getter("DirectoryName"), String)
			End Get
			Set(ByVal Value As String)
				Setter("DirectoryName", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property ExhibitionProductBoothId() As Long
			Get
				Return CType(Getter("ExhibitionProductBoothId"), Long)
			End Get
			Set(ByVal Value As Long)
				Setter("ExhibitionProductBoothId", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property FreeBadges() As Integer
			Get
				Return CType(Getter("FreeBadges"), Integer)
			End Get
			Set(ByVal Value As Integer)
				Setter("FreeBadges", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property Length() As Decimal
			Get
				Return CType(Getter("Length"), Decimal)
			End Get
			Set(ByVal Value As Decimal)
				Setter("Length", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return CType(Getter("MasterCustomerId"), String)
			End Get
			Set(ByVal Value As String)
				Setter("MasterCustomerId", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property OrderLineNumber() As Integer
			Get
				Return CType(Getter("OrderLineNumber"), Integer)
			End Get
			Set(ByVal Value As Integer)
				Setter("OrderLineNumber", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property OrderNumber() As String
			Get
				Return CType(Getter("OrderNumber"), String)
			End Get
			Set(ByVal Value As String)
				Setter("OrderNumber", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property ProductId() As Long
			Get
				Return CType(Getter("ProductId"), Long)
			End Get
			Set(ByVal Value As Long)
				Setter("ProductId", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property Signage() As String
			Get
				Return CType(Getter("Signage"), String)
			End Get
			Set(ByVal Value As String)
				Setter("Signage", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property SortAs() As String
			Get
				Return CType(Getter("SortAs"), String)
			End Get
			Set(ByVal Value As String)
				Setter("SortAs", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property SquareUnits() As Decimal
			Get
				Return CType(Getter("SquareUnits"), Decimal)
			End Get
			Set(ByVal Value As Decimal)
				Setter("SquareUnits", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property SubCustomerId() As Integer
			Get
				Return CType(Getter("SubCustomerId"), Integer)
			End Get
			Set(ByVal Value As Integer)
				Setter("SubCustomerId", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property Width() As Decimal
			Get
				Return CType(Getter("Width"), Decimal)
			End Get
			Set(ByVal Value As Decimal)
				Setter("Width", Value)
			End Set
		End Property

		'****************************************************************************************
		' ----- Properties from Related Objects
		'****************************************************************************************
		<Bindable(true)> _
		Public Overridable Property BoothPricingCode() As String
			Get
				' BoothPricingCode, BoothTypeCode and Location are read and written through Getter
				' and Setter keys in the same way as the booth's own fields, so callers see no
				' difference between them.
				Return CType(Getter("BoothPricingCode"), String)
			End Get
			Set(ByVal Value As String)
				Setter("BoothPricingCode", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property BoothTypeCode() As String
			Get
				Return CType(Getter("BoothTypeCode"), String)
			End Get
			Set(ByVal Value As String)
				Setter("BoothTypeCode", Value)
			End Set
		End Property

		<Bindable(true)> _
		Public Overridable Property Location() As String
			Get
				Return CType(Getter("Location"), String)
			End Get
			Set(ByVal Value As String)
				Setter("Location", Value)
			End Set
		End Property

		'****************************************************************************************
		' ----- Child Collections (1:M)
		'****************************************************************************************
		<Bindable(true)> _
		Public Overridable ReadOnly Property BoothRequests() As ExhibitionBoothRequests
			Get
				' The property has no setter, so callers cannot replace this child collection
				' through it; it returns whatever Getter holds under BoothRequests, cast to
				' ExhibitionBoothRequests.
				Return CType(Getter("BoothRequests"), ExhibitionBoothRequests)
			End Get
		End Property

		'****************************************************************************************
		' ----- 1:1 Reference Fields
		'****************************************************************************************

		<Bindable(true)> _
		Public Overridable ReadOnly Property OrderInfo() As Milerel.API.Generated.OrderInfo.OrderDetail
			Get
				' OrderInfo and ProductInfo are read-only references cast from Getter; a value of
				' another type under either key would make the CType cast throw
				' InvalidCastException.
				Return CType(Getter("OrderInfo"), Milerel.API.Generated.OrderInfo.OrderDetail)
			End Get
		End Property

		<Bindable(true)> _
		Public Overridable ReadOnly Property ProductInfo() As Milerel.API.Generated.ProductInfo.Product
			Get
				Return CType(Getter("ProductInfo"), Milerel.API.Generated.ProductInfo.Product)
			End Get
		End Property

		''' <summary>
		''' Because this function is Shared and Shadows, it hides the base member of the same name
		''' instead of overriding it; which version runs depends on the type named in the call, not
		''' on an instance.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

			'****************************************************************************************
			' ----- Sorting the columns makes the column chooser look nicer, and doesn't hurt anything
			'****************************************************************************************
			Dim propInfoList As PropertyDescriptorCollection
			' attributes holds one BindableAttribute(True), which is passed to GetProperties as
			' the filter, so only properties marked Bindable(true) should come back.
			Dim columnList(26) As String, attributes(0) As Attribute
			' The names are in case-insensitive alphabetical order and mix the related-object
			' fields in with the booth's own; for example, BoothPricingCode sits between
			' BoothNumber and BoothProductId, and Location between Length and MasterCustomerId.
			columnList(0) = "AddedBy"
			columnList(1) = "AddedOn"
			columnList(2) = "AdjustmentSquareUnits"
			columnList(3) = "BoothNumber"
			columnList(4) = "BoothPricingCode"
			columnList(5) = "BoothProductId"
			columnList(6) = "BoothRateLinkFlag"
			columnList(7) = "BoothTypeCode"
			columnList(8) = "ChangedBy"
			columnList(9) = "ChangedOn"
			columnList(10) = "ConcurrencyId"
			columnList(11) = "DirectoryDescription"
			columnList(12) = "DirectoryName"
			columnList(13) = "ExhibitionProductBoothId"
			columnList(14) = "FreeBadges"
			columnList(15) = "Length"
			columnList(16) = "Location"
			columnList(17) = "MasterCustomerId"
			columnList(18) = "OrderLineNumber"
			columnList(19) = "OrderNumber"
			columnList(20) = "ProductId"
			columnList(21) = "Signage"
			columnList(22) = "SortAs"
			columnList(23) = "SquareUnits"
			columnList(24) = "SubCustomerId"
			columnList(25) = "Width"
			attributes(0) = New BindableAttribute(True)
			' Descriptors are read from the type that GetAPITypeForInterface maps this class to,
			' which need not be ExhibitionProductBooth itself; because the properties are
			' Overridable, a mapped subtype can supply its own.
			propInfoList = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ExhibitionProductBooth)), attributes)
			' Sort puts the listed names first, in the given order; Bindable properties not in the
			' list, such as BoothRequests, OrderInfo and ProductInfo, follow them in the
			' collection's default order.
			Return propInfoList.Sort(columnList)
		End Function

		'****************************************************************************************
		'	METHOD STUBS
		'****************************************************************************************
		Public Overridable Function CreateBoothHistoryRecords() As Boolean
			' Every stub in this section throws NotImplementedException on each call; they are
			' Overridable, so only a derived type that overrides them gives them behavior, and
			' calling one on a plain ExhibitionProductBooth always fails.
			Throw New NotImplementedException(" CreateBoothHistoryRecords is not implemeted in the generated layer.  Please use the base layer method.")
		End Function

		Public Overridable Function IsBoothValid() As Boolean
			Throw New NotImplementedException(" IsBoothValid is not implemeted in the generated layer.  Please use the base layer method.")
		End Function

		''' <summary>
		''' SetAdjustmentSquareUnits, SetLength and SetWidth sit beside the plain
		''' AdjustmentSquareUnits, Length and Width setters, which write the field directly and do
		''' not pass through these stubs.
		''' </summary>
		Public Overridable Sub SetAdjustmentSquareUnits(ByVal AdjustmentSqUnits As Decimal)
			Throw New NotImplementedException(" SetAdjustmentSquareUnits is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub

		Public Overridable Sub SetBoothInfo(ByVal BoothNumber As String, ByVal ExistingBoothNumber As String)
			Throw New NotImplementedException(" SetBoothInfo is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub

		Public Overridable Sub SetLength(ByVal Length As Decimal)
			Throw New NotImplementedException(" SetLength is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub

		Public Overridable Sub SetWidth(ByVal Width As Decimal)
			Throw New NotImplementedException(" SetWidth is not implemeted in the generated layer.  Please use the base layer method.")
		End Sub

	End Class
End Namespace
