' Wraps one product-directory record as a serializable business object: a description plus two
' search-term fields, each with a matching type-code field. Every property hands its own name as a
' string to the inherited Getter or Setter and converts the result with a VB conversion function.
' The audit fields and ConcurrencyId have no setter here, and ConcurrencyId is read as Decimal
' rather than Long. PropertyDescriptors returns the bindable properties in a preset order, while
' ContainerType ties these objects to ProductDirectories.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data

Imports Milerel.API.Core

Imports Milerel.Logging

Namespace ProductInfo
	<Serializable(), System.ComponentModel.Description("Product Directory")> _
	Public Class ProductDirectory
		Inherits Milerel.API.Core.BusinessObject
		
		''' <summary>
		''' Created once per class when the type initializes, and shared by every ProductDirectory
		''' instance.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()
		
		Public Sub New()
			MyBase.New()
		End Sub
		
		''' <summary>
		''' Supplying Nothing for the row makes this equivalent to the two-argument constructor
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
		''' Needed because VB does not inherit constructors. Deserializing a ProductDirectory
		''' reaches the base only through this forwarding constructor.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(ProductDirectories)
			End Get
		End Property
		
		''' <summary>
		''' The debug entry is logged first, so it appears even when the base call fails. This class
		''' adds nothing of its own to serialize.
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
		''' CDec keeps the value as Decimal, so a stored 12 reads back as 12D. Nothing becomes 0,
		''' and a DBNull throws InvalidCastException.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable ReadOnly Property ConcurrencyId() As Decimal
			Get
				Return CDec(Getter("ConcurrencyId"))
			End Get
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property Description() As String
			Get
				Return CStr(Getter("Description"))
			End Get
			Set(ByVal value As String)
				Setter("Description", value)
			End Set
		End Property
		''' <summary>
		''' Settable, unlike ConcurrencyId. CLng rounds a fractional value to the even neighbour, so
		''' 7.5 becomes 8 and 6.5 becomes 6.
		''' </summary>
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property ProductDirectoryId() As Long
			Get
				Return CLng(Getter("ProductDirectoryId"))
			End Get
			Set(ByVal value As Long)
				Setter("ProductDirectoryId", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property SearchTerm1() As String
			Get
				' CStr formats a non-string field with the current culture, so a numeric 1001
				' comes back as "1001".
				Return CStr(Getter("SearchTerm1"))
			End Get
			Set(ByVal value As String)
				Setter("SearchTerm1", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property SearchTerm2() As String
			Get
				Return CStr(Getter("SearchTerm2"))
			End Get
			Set(ByVal value As String)
				Setter("SearchTerm2", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property SearchTerm1typeCode() As String
			Get
				Return CStr(Getter("SearchTerm1typeCode"))
			End Get
			Set(ByVal value As String)
				Setter("SearchTerm1typeCode", value)
			End Set
		End Property
		<Global.System.ComponentModel.BindableAttribute(true)>  _
		Public Overridable Property SearchTerm2typeCode() As String
			Get
				Return CStr(Getter("SearchTerm2typeCode"))
			End Get
			Set(ByVal value As String)
				Setter("SearchTerm2typeCode", value)
			End Set
		End Property

		''' <summary>
		''' Shared helper that filters the properties of the API type mapped from ProductDirectory
		''' by the attribute array through TypeCache. It then orders the result by sortList.
		''' </summary>
		Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection

			' The order is alphabetical, so SearchTerm1typeCode falls between SearchTerm1 and
			' SearchTerm2 even though it is declared after SearchTerm2.
			Dim sortList(11) As String
			sortList(0) = "AddedBy"
			sortList(1) = "AddedOn"
			sortList(2) = "ChangedBy"
			sortList(3) = "ChangedOn"
			sortList(4) = "ConcurrencyId"
			sortList(5) = "Description"
			sortList(6) = "ProductDirectoryId"
			sortList(7) = "SearchTerm1"
			sortList(8) = "SearchTerm1typeCode"
			sortList(9) = "SearchTerm2"
			sortList(10) = "SearchTerm2typeCode"

			' The single Bindable(True) attribute used as the filter matches the attribute placed
			' on each data property above.
			Dim attributes(0) As Global.System.Attribute
			attributes(0) = New Global.System.ComponentModel.BindableAttribute(True)

			Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ProductDirectory)), attributes).Sort(sortList)
		End Function
		
	End Class
End Namespace
