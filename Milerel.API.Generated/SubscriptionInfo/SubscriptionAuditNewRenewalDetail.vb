' Wraps one record of SubscriptionAuditNewRenewalDetail data as a bindable business object whose
' values are held by the BusinessObject base and reached by field name through Getter and Setter.
' Each constructor hands its arguments straight to the base, so a record can start empty, belong
' to a collection, wrap a DataRow, follow a Schema or be rebuilt by serialization. ContainerType
' ties the record to its collection class, and PropertyDescriptors gives data binding the Bindable
' properties in a fixed alphabetical order.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports System.Runtime.Serialization
Namespace SubscriptionInfo
<System.Serializable()> _
<System.ComponentModel.Description("Subscription Audit New Renewal Detail")> _
Public Class SubscriptionAuditNewRenewalDetail
	Inherits Milerel.API.Core.BusinessObject

	''' <summary>
	''' Shared by every instance, so the logger is created once per class; each Debug call passes
	''' BusinessContext along with the message.
	''' </summary>
	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

	Public Sub New()
	End Sub

	''' <summary>
	''' Passes Nothing as the row, so the record joins Container without a DataRow behind its
	''' values.
	''' </summary>
	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
		MyBase.New(Container, Nothing)
	End Sub

	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
		MyBase.New(Container, Row)
	End Sub


	Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
		MyBase.New(Schema)
	End Sub

	''' <summary>
	''' Used by .NET serialization to rebuild the object, handing info and context to the base.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	Public Overrides ReadOnly Property ContainerType() As System.Type
		Get
			Return GetType(SubscriptionAuditNewRenewalDetails)
		End Get
	End Property

	''' <summary>
	''' Adds only a debug entry; the transient-property work itself stays in the base.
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
	''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter here, so callers can
	''' read them but cannot assign them through this class.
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
	Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return Getter("ChangedBy")
		End Get
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ChangedOn() As Date
		Get
			Return Getter("ChangedOn")
		End Get
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			Return Getter("ConcurrencyId")
		End Get
	End Property

	''' <summary>
	''' Each read/write property passes the same name string to Getter and Setter, and a misspelt
	''' name is not caught by the compiler.
	''' </summary>
	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property Detail1() As String
		Get
			Return Getter("Detail1")
		End Get
		Set(value As String)
			Setter("Detail1", value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property Paragraph() As String
		Get
			Return Getter("Paragraph")
		End Get
		Set(value As String)
			Setter("Paragraph", value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property StatementDate() As Date
		Get
			Return Getter("StatementDate")
		End Get
		Set(value As Date)
			Setter("StatementDate", value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property SubAuditNewRenewalDetailId() As Long
		Get
			Return Getter("SubAuditNewRenewalDetailId")
		End Get
		Set(value As Long)
			Setter("SubAuditNewRenewalDetailId", value)
		End Set
	End Property

	<System.ComponentModel.Bindable(True)> _
	Public Overridable Property SubAuditNewRenewalId() As Long
		Get
			Return Getter("SubAuditNewRenewalId")
		End Get
		Set(value As Long)
			Setter("SubAuditNewRenewalId", value)
		End Set
	End Property

	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim descriptors As System.ComponentModel.PropertyDescriptorCollection
		Dim props(10) As String
		Dim attributes(0) As System.Attribute
		props(0) = "AddedBy"
		props(1) = "AddedOn"
		props(2) = "ChangedBy"
		props(3) = "ChangedOn"
		props(4) = "ConcurrencyId"
		props(5) = "Detail1"
		props(6) = "Paragraph"
		props(7) = "StatementDate"
		props(8) = "SubAuditNewRenewalDetailId"
		props(9) = "SubAuditNewRenewalId"
		' The single BindableAttribute(True) filter limits GetProperties to properties marked
		' Bindable(True), which every property in this class carries.
		attributes(0) = New System.ComponentModel.BindableAttribute(True)
		descriptors = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(SubscriptionAuditNewRenewalDetail)), attributes)
		' Sort puts descriptors in the order of props, so Detail1 comes sixth and
		' SubAuditNewRenewalId last, whatever order the properties are declared in.
		Return descriptors.Sort(props)
	End Function

End Class
End Namespace
