' Presents one AR batch receipt row as a bindable business object. Each typed property reads and
' writes a field of the same name through the base class's Getter and Setter, so the values live
' in BusinessObject's storage, not in this class. The constructors hand creation to the base,
' whether the object stands alone, sits in a collection, wraps a data row, comes from a schema or
' is being deserialized. Two text properties are the exception: they read Friend string fields
' that only code in the same assembly can fill. PropertyDescriptors gives binding code the
' bindable properties in a fixed order.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging


Imports Milerel.API.Generated.AccountingInfo


Namespace AccountingInfo
	<Serializable> _
	<Description("AR Batch Receipt View")> _
	Public Class ARBatchReceiptView
		Inherits BusinessObject
		#Region "Private Static Fields"
		''' <summary>
		''' One logger shared by all instances; it only writes debug traces from the serialization
		''' overrides.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		#End Region

		#Region "Private Transient Fields"
		''' <summary>
		''' Friend rather than Private because nothing in this class assigns it, so the text behind
		''' ActualAmountString must come from other code in the assembly; until then it reads as an
		''' empty string, never Nothing.
		''' </summary>
		Friend _ActualAmountString As String = String.Empty
		''' <summary>
		''' Backs BaseAmountString the same way; it is independent of the numeric BaseAmount held
		''' through Getter, so setting one does not update the other.
		''' </summary>
		Friend _BaseAmountString As String = String.Empty
		#End Region

		#Region "Constructors"
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' The base receives Nothing for the row, so the object joins Container without
			' starting from existing data.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' This is the constructor signature .NET serialization uses to rebuild such objects; it
		''' adds nothing beyond the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
		#End Region


		#Region "Public Overrides Properties"
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ARBatchReceiptViewList)
			End Get
		End Property

		#End Region
		#Region "Protected Overrides Methods"
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Adds only a trace and then defers to the base; keep the base call so the base's own
			' transient handling still runs.
			_logger.Debug(Me.BusinessContext,"Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext,"Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		#End Region
		#Region "Public Properties"

		''' <summary>
		''' Actual Amount Text
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ActualAmountString() As String
			Get
				Return _ActualAmountString
			End Get
		End Property

		''' <summary>
		''' Base Amount Text
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property BaseAmountString() As String
			Get
				Return _BaseAmountString
			End Get
		End Property

		''' <summary>
		''' Batch Number
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property Batch() As String
			Get
				' The key string, the property name and the PropertyDescriptors entry all match,
				' so a rename must change all three together.
				Return CType(Getter("Batch"),String)
			End Get
			Set
				Setter("Batch", value)
			End Set
		End Property

		''' <summary>
		''' Receipt Number
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ReceiptNumber() As Long
			Get
				' If Getter returns Nothing, CType gives 0 here; a value that cannot convert to
				' Long raises InvalidCastException when read.
				Return CType(Getter("ReceiptNumber"),Long)
			End Get
			Set
				Setter("ReceiptNumber", value)
			End Set
		End Property

		''' <summary>
		''' Receipt PostDate
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ReceiptDate() As DateTime
			Get
				Return CType(Getter("ReceiptDate"),DateTime)
			End Get
			Set
				Setter("ReceiptDate", value)
			End Set
		End Property

		''' <summary>
		''' Base Amount
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property BaseAmount() As Decimal
			Get
				Return CType(Getter("BaseAmount"),Decimal)
			End Get
			Set
				Setter("BaseAmount", value)
			End Set
		End Property

		''' <summary>
		''' Master Customer Id
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return CType(Getter("MasterCustomerId"),String)
			End Get
			Set
				Setter("MasterCustomerId", value)
			End Set
		End Property

		''' <summary>
		''' Sub Customer Id
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property SubCustomerId() As Integer
			Get
				' Integer, while ReceiptNumber is Long; a stored value beyond Integer range throws
				' OverflowException on this cast.
				Return CType(Getter("SubCustomerId"),Integer)
			End Get
			Set
				Setter("SubCustomerId", value)
			End Set
		End Property

		''' <summary>
		''' Payor Name
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property PayorName() As String
			Get
				Return CType(Getter("PayorName"),String)
			End Get
			Set
				Setter("PayorName", value)
			End Set
		End Property

		''' <summary>
		''' Currency Code
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property CurrencyCode() As String
			Get
				Return CType(Getter("CurrencyCode"),String)
			End Get
			Set
				Setter("CurrencyCode", value)
			End Set
		End Property

		''' <summary>
		''' Exchange Rate
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ExchangeRate() As Decimal
			Get
				Return CType(Getter("ExchangeRate"),Decimal)
			End Get
			Set
				Setter("ExchangeRate", value)
			End Set
		End Property

		''' <summary>
		''' Actual Amount
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ActualAmount() As Decimal
			Get
				Return CType(Getter("ActualAmount"),Decimal)
			End Get
			Set
				Setter("ActualAmount", value)
			End Set
		End Property

		''' <summary>
		''' Check Reference
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property CheckReference() As String
			Get
				Return CType(Getter("CheckReference"),String)
			End Get
			Set
				Setter("CheckReference", value)
			End Set
		End Property

		''' <summary>
		''' Credit Card Reference
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property CCReference() As String
			Get
				Return CType(Getter("CCReference"),String)
			End Get
			Set
				Setter("CCReference", value)
			End Set
		End Property

		''' <summary>
		''' Organization Id
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property OrganizationId() As String
			Get
				Return CType(Getter("OrganizationId"),String)
			End Get
			Set
				Setter("OrganizationId", value)
			End Set
		End Property

		''' <summary>
		''' Organization Unit Id
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return CType(Getter("OrganizationUnitId"),String)
			End Get
			Set
				Setter("OrganizationUnitId", value)
			End Set
		End Property

		''' <summary>
		''' Receipt Type Code
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ReceiptTypeCode() As String
			Get
				Return CType(Getter("ReceiptTypeCode"),String)
			End Get
			Set
				Setter("ReceiptTypeCode", value)
			End Set
		End Property

		''' <summary>
		''' Receipt Status Code
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ReceiptStatusCode() As String
			Get
				Return CType(Getter("ReceiptStatusCode"),String)
			End Get
			Set
				Setter("ReceiptStatusCode", value)
			End Set
		End Property

		#End Region
		#Region "Public Shared Methods"
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim _Tmp As PropertyDescriptorCollection
			' The index order is the order Sort applies, and it is not the declaration order:
			' ReceiptTypeCode follows ReceiptDate and ReceiptStatusCode follows BaseAmount.
			Dim _List(16) As String
			Dim _Attributes(0) as Attribute
			' The filter holds a single attribute, and every property in this class carries
			' Bindable(True).
			_Attributes(0) = New BindableAttribute(True)
			_List(0) = "Batch"
			_List(1) = "ReceiptNumber"
			_List(2) = "ReceiptDate"
			_List(3) = "ReceiptTypeCode"
			_List(4) = "BaseAmount"
			_List(5) = "ReceiptStatusCode"
			_List(6) = "MasterCustomerId"
			_List(7) = "SubCustomerId"
			_List(8) = "PayorName"
			_List(9) = "CurrencyCode"
			_List(10) = "ExchangeRate"
			_List(11) = "ActualAmount"
			_List(12) = "CheckReference"
			_List(13) = "CCReference"
			_List(14) = "OrganizationId"
			_List(15) = "OrganizationUnitId"

			' The descriptors come from whatever type GetAPITypeForInterface returns for this
			' class, looked up through the shared TypeCache, rather than straight from
			' GetType(ARBatchReceiptView).
			_Tmp = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ARBatchReceiptView)),_Attributes)
			' Sort places the named descriptors first in _List order and any others after them in
			' the collection's default order, so ActualAmountString and BaseAmountString, which
			' the list leaves out, come last if they are returned.
			Return _Tmp.Sort(_List)
		End Function
		#End Region

	End Class

End Namespace
