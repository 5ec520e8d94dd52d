' Defines the AR transaction detail business object, whose properties read and write named fields
' through the inherited Getter and Setter. Its fields cover an account, a base amount, a company,
' order references, and two parallel groups, consolidated and intercompany, each holding a GL
' transaction number, an Xrate and a currency. ContainerType pairs it with ARTransactionDetails.
' PropertyDescriptors returns its bindable properties in alphabetical order.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Ud = Milerel.API.UserDefinedFields
Imports Milerel.Logging


Namespace AccountingInfo
''' <summary>
''' Serializable with a matching deserialization constructor; the Description text "AR Transaction
''' Detail" is the readable name exposed through component metadata.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("AR Transaction Detail")> _
Public Class ARTransactionDetail
	Inherits Milerel.API.Core.BusinessObject
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

	''' <summary>
	''' The constructors add nothing of their own: each one forwards its container, row, schema or
	''' serialized state to BusinessObject.
	''' </summary>
	Public Sub New()
	End Sub

	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
		MyBase.New(Container)
	End Sub

	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
		MyBase.New(Container, Row)
	End Sub

	Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
		MyBase.New(Schema)
	End Sub

	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' Reports ARTransactionDetails as the paired collection type; keep it in step with that class.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType() As System.Type
		Get
			Return GetType(ARTransactionDetails)
		End Get
	End Property


	''' <summary>
	''' Adds no transient values, because every field here goes through Getter and Setter. A field
	''' held outside the base store would have to be written here and read back in
	''' DeserializeTransientProperties under the same key, as ARTransaction does.
	''' </summary>
	Protected Overrides Sub AddTransientPropertiesForSerialization()
		_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		MyBase.AddTransientPropertiesForSerialization()
	End Sub


	Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
		MyBase.DeserializeTransientProperties()
	End Sub


	''' <summary>
	''' Each key string equals its property name; the base class resolves the field by that string,
	''' so renaming a property must leave the string intact unless the field name changes too.
	''' </summary>
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property Account() As String
		Get
			Return Getter("Account")
		End Get
		Set(ByVal Value As String)
			Setter("Account", Value)
		End Set
	End Property

	''' <summary>
	''' AddedBy and AddedOn have no setter here. Unlike the other two classes, this one exposes no
	''' ChangedBy, ChangedOn or ConcurrencyId.
	''' </summary>
	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			Return Getter("AddedBy")
		End Get
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property AddedOn() As Date
		Get
			Return Getter("AddedOn")
		End Get
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ARTransactionNumber() As Long
		Get
			Return Getter("ARTransactionNumber")
		End Get
		Set(ByVal Value As Long)
			Setter("ARTransactionNumber", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property BaseAmount() As Decimal
		Get
			Return Getter("BaseAmount")
		End Get
		Set(ByVal Value As Decimal)
			Setter("BaseAmount", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property CompanyNumber() As String
		Get
			Return Getter("CompanyNumber")
		End Get
		Set(ByVal Value As String)
			Setter("CompanyNumber", Value)
		End Set
	End Property

	''' <summary>
	''' The consolidated and intercompany groups are set independently, and nothing in this class
	''' checks that a transaction number, its Xrate and its currency agree.
	''' </summary>
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ConsolidatedGLTransactionNumber() As Long
		Get
			Return Getter("ConsolidatedGLTransactionNumber")
		End Get
		Set(ByVal Value As Long)
			Setter("ConsolidatedGLTransactionNumber", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ConsolidatedGLXrate() As Decimal
		Get
			Return Getter("ConsolidatedGLXrate")
		End Get
		Set(ByVal Value As Decimal)
			Setter("ConsolidatedGLXrate", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property IntercompanyGLTransactionNumber() As Long
		Get
			Return Getter("IntercompanyGLTransactionNumber")
		End Get
		Set(ByVal Value As Long)
			Setter("IntercompanyGLTransactionNumber", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property IntercompanyGLXrate() As Decimal
		Get
			Return Getter("IntercompanyGLXrate")
		End Get
		Set(ByVal Value As Decimal)
			Setter("IntercompanyGLXrate", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrderLineNumber() As Integer
		Get
			Return Getter("OrderLineNumber")
		End Get
		Set(ByVal Value As Integer)
			Setter("OrderLineNumber", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrderNumber() As String
		Get
			Return Getter("OrderNumber")
		End Get
		Set(ByVal Value As String)
			Setter("OrderNumber", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property OrganizationId() As String
		Get
			Return Getter("OrganizationId")
		End Get
		Set(ByVal Value As String)
			Setter("OrganizationId", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property TransactionFunctionCode() As String
		Get
			Return Getter("TransactionFunctionCode")
		End Get
		Set(ByVal Value As String)
			Setter("TransactionFunctionCode", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property ConsolidatedGLCurrency() As String
		Get
			Return Getter("ConsolidatedGLCurrency")
		End Get
		Set(ByVal Value As String)
			Setter("ConsolidatedGLCurrency", Value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property IntercompanyGLCurrency() As String
		Get
			Return Getter("IntercompanyGLCurrency")
		End Get
		Set(ByVal Value As String)
			Setter("IntercompanyGLCurrency", Value)
		End Set
	End Property


	''' <summary>
	''' Sixteen names in alphabetical order, so ConsolidatedGLCurrency and IntercompanyGLCurrency,
	''' declared last, come just before their transaction-number siblings. Sort places these first
	''' and any unnamed bindable descriptor after them.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim PropertyNameList(16) As String
		Dim AttributeList(0) As Attribute
		PropertyNameList(0) = "Account"
		PropertyNameList(1) = "AddedBy"
		PropertyNameList(2) = "AddedOn"
		PropertyNameList(3) = "ARTransactionNumber"
		PropertyNameList(4) = "BaseAmount"
		PropertyNameList(5) = "CompanyNumber"
		PropertyNameList(6) = "ConsolidatedGLCurrency"
		PropertyNameList(7) = "ConsolidatedGLTransactionNumber"
		PropertyNameList(8) = "ConsolidatedGLXrate"
		PropertyNameList(9) = "IntercompanyGLCurrency"
		PropertyNameList(10) = "IntercompanyGLTransactionNumber"
		PropertyNameList(11) = "IntercompanyGLXrate"
		PropertyNameList(12) = "OrderLineNumber"
		PropertyNameList(13) = "OrderNumber"
		PropertyNameList(14) = "OrganizationId"
		PropertyNameList(15) = "TransactionFunctionCode"
		AttributeList(0) = New System.ComponentModel.BindableAttribute(True)
		' The bindable filter and App.TypeCache lookup work as in ARTransaction, here on the type
		' resolved for ARTransactionDetail.
		Dim oPDC As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ARTransactionDetail)), AttributeList)
		Return oPDC.Sort(PropertyNameList)
	End Function
#Region "UserDefinedFields"
#End Region
End Class

End Namespace
