' Holds one stored booth record for an order line as a BusinessObject, with most values paired as
' a current value and a New value (Length and NewLength, BoothNumber and NewBoothNumber, and so
' on). Each property reads or writes its value by name through the base Getter and Setter, so the
' class keeps no fields of its own beyond the logger. Nothing here compares the pairs or derives
' one value from another; for example, SquareUnits is not worked out from Length and Width.
' Objects are created through the base constructors, often inside an OrderExhibitionBoothHistories
' collection, and PropertyDescriptors returns the bindable properties in a fixed order.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace OrderInfo
	<Serializable, Description("Order Exhibition Booth History")>
	Public Class OrderExhibitionBoothHistory
		Inherits BusinessObject

		''' <summary>
		''' One logger for the whole class, shared by every instance; only the two serialization
		''' hooks write to it.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Each constructor hands its arguments straight to BusinessObject, so callers pick the
		''' overload that matches what they already hold: nothing, a container, a container and row,
		''' a schema, or serialized data.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Passes Nothing as the row, so the object joins Container without taking values from
			' an existing DataRow.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			' Binds the object to an existing DataRow in Container; the properties then read and
			' write through the base rather than through fields in this class.
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Core.Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' This (info, context) signature is the one .NET serialization calls when it rebuilds
			' an ISerializable type, so it has to stay for this subclass to deserialize when
			' BusinessObject uses that mechanism.
			MyBase.New(info, context)
		End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' Tells the base which collection type holds these objects; it must name
				' OrderExhibitionBoothHistories exactly and change with it if that class is
				' renamed.
				Return GetType(OrderExhibitionBoothHistories)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Logs before delegating, so the debug trace shows the call even if the base throws;
			' this override adds no transient properties of its own.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			' Counterpart of the save hook: it logs, then defers entirely to the base.
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		''' <summary>
		''' AddedBy and AddedOn have no setter, so nothing in this class can change them; their
		''' values come only from what the base has loaded.
		''' </summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CType(Getter("AddedBy"), String)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				' If Getter returns Nothing, CType yields the default Date (1 January 0001) rather
				' than throwing.
				Return CType(Getter("AddedOn"), Date)
			End Get
		End Property

		<Bindable(True)>
		Public Overridable Property AdjustmentSquareUnits() As Decimal
			Get
				' Getter returns Object and CType converts it to Decimal, so a stored Nothing
				' reads back as 0, not as a missing value.
				Return CType(Getter("AdjustmentSquareUnits"), Decimal)
			End Get
			Set(ByVal value As Decimal)
				' Setter stores under the same key the getter reads; the two string literals must
				' match exactly, or a written value will not be seen on the next read.
				Setter("AdjustmentSquareUnits", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property BoothNumber() As String
			Get
				Return CType(Getter("BoothNumber"), String)
			End Get
			Set(ByVal value As String)
				Setter("BoothNumber", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property BoothProductId() As Long
			Get
				Return CType(Getter("BoothProductId"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("BoothProductId", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property BoothTypeCode() As String
			Get
				Return CType(Getter("BoothTypeCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("BoothTypeCode", value)
			End Set
		End Property

		''' <summary>
		''' No check here that ChangeDate falls after AddedOn or inside any range; the value is
		''' stored as given.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property ChangeDate() As Date
			Get
				Return CType(Getter("ChangeDate"), Date)
			End Get
			Set(ByVal value As Date)
				Setter("ChangeDate", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property ChangeTypeCode() As String
			Get
				Return CType(Getter("ChangeTypeCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("ChangeTypeCode", value)
			End Set
		End Property

		''' <summary>
		''' Length, Width and SquareUnits are independent stored values; setting Length leaves
		''' SquareUnits unchanged, so a caller that changes a dimension must also set the area if
		''' the two should agree.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property Length() As Decimal
			Get
				Return CType(Getter("Length"), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Setter("Length", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property Location() As String
			Get
				Return CType(Getter("Location"), String)
			End Get
			Set(ByVal value As String)
				Setter("Location", value)
			End Set
		End Property

		''' <summary>
		''' Each New property uses its own key, separate from its unprefixed partner; writing
		''' NewWidth leaves Width untouched, which is what keeps the old and new values side by
		''' side.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property NewAdjustmentSquareUnits() As Decimal
			Get
				Return CType(Getter("NewAdjustmentSquareUnits"), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Setter("NewAdjustmentSquareUnits", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property NewBoothNumber() As String
			Get
				Return CType(Getter("NewBoothNumber"), String)
			End Get
			Set(ByVal value As String)
				Setter("NewBoothNumber", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property NewBoothProductId() As Long
			Get
				Return CType(Getter("NewBoothProductId"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("NewBoothProductId", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property NewBoothTypeCode() As String
			Get
				Return CType(Getter("NewBoothTypeCode"), String)
			End Get
			Set(ByVal value As String)
				Setter("NewBoothTypeCode", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property NewLength() As Decimal
			Get
				Return CType(Getter("NewLength"), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Setter("NewLength", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property NewLocation() As String
			Get
				Return CType(Getter("NewLocation"), String)
			End Get
			Set(ByVal value As String)
				Setter("NewLocation", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property NewSquareUnits() As Decimal
			Get
				Return CType(Getter("NewSquareUnits"), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Setter("NewSquareUnits", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property NewWidth() As Decimal
			Get
				Return CType(Getter("NewWidth"), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Setter("NewWidth", value)
			End Set
		End Property

		''' <summary>
		''' The identifier is writable like any other field, and nothing in this class stops two
		''' objects from holding the same value.
		''' </summary>
		<Bindable(True)>
		Public Overridable Property OrderExhibitionBoothHistoryId() As Long
			Get
				Return CType(Getter("OrderExhibitionBoothHistoryId"), Long)
			End Get
			Set(ByVal value As Long)
				Setter("OrderExhibitionBoothHistoryId", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property OrderLineNumber() As Integer
			Get
				' Converted to Integer rather than Long, so a stored value outside the Int32 range
				' makes CType throw OverflowException on read.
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
		Public Overridable Property SquareUnits() As Decimal
			Get
				Return CType(Getter("SquareUnits"), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Setter("SquareUnits", value)
			End Set
		End Property

		<Bindable(True)>
		Public Overridable Property Width() As Decimal
			Get
				Return CType(Getter("Width"), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Setter("Width", value)
			End Set
		End Property

		''' <summary>
		''' Shared and Shadows: it hides any base member of this name, and because it is not
		''' virtual, the version that runs depends on the type written at the call, such as
		''' OrderExhibitionBoothHistory.PropertyDescriptors(), not on an object's runtime type.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim col As PropertyDescriptorCollection
			' Sets the order of the returned collection; each property above appears here once in
			' alphabetical order, so a new property needs an entry here too, with the array bound
			' raised to fit.
			Dim names(23) As String
			Dim attributes(0) As Attribute
			names(0) = "AddedBy"
			names(1) = "AddedOn"
			names(2) = "AdjustmentSquareUnits"
			names(3) = "BoothNumber"
			names(4) = "BoothProductId"
			names(5) = "BoothTypeCode"
			names(6) = "ChangeDate"
			names(7) = "ChangeTypeCode"
			names(8) = "Length"
			names(9) = "Location"
			names(10) = "NewAdjustmentSquareUnits"
			names(11) = "NewBoothNumber"
			names(12) = "NewBoothProductId"
			names(13) = "NewBoothTypeCode"
			names(14) = "NewLength"
			names(15) = "NewLocation"
			names(16) = "NewSquareUnits"
			names(17) = "NewWidth"
			names(18) = "OrderExhibitionBoothHistoryId"
			names(19) = "OrderLineNumber"
			names(20) = "OrderNumber"
			names(21) = "SquareUnits"
			names(22) = "Width"
			' This single attribute goes to GetProperties together with the type, matching the
			' <Bindable(True)> placed on each property.
			attributes(0) = New BindableAttribute(True)
			' The descriptors are read from the type that GetAPITypeForInterface returns for this
			' class.
			col = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderExhibitionBoothHistory)), attributes)
			' PropertyDescriptorCollection.Sort(names) returns a new collection with the named
			' properties first, in array order, and any others after them in the default order.
			Return col.Sort(names)
		End Function

	End Class
End Namespace
