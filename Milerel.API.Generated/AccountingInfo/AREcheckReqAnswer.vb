' Presents one echeck request-and-answer record as a bindable business object. Every value is kept
' in the base class's field storage and reached through Getter and Setter under the property's own
' name. The constructors pass creation to the base, whether the object stands alone, belongs to a
' collection, wraps a data row, is built from a schema or is being deserialized. Five properties
' (AddedBy, AddedOn, ChangedBy, ChangedOn, ConcurrencyId) have getters only, so callers cannot
' assign them through this class. PropertyDescriptors returns the bindable properties ordered by a
' name list that follows the declaration order.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging


Imports Milerel.API.Generated.AccountingInfo


Namespace AccountingInfo
	''' <summary>
	''' The only field is the shared logger, which belongs to the type and not to any instance, so
	''' all per-object state serialized with this class sits in the base.
	''' </summary>
	<Serializable> _
	<Description("AR Echeck Req Answer")> _
	Public Class AREcheckReqAnswer
		Inherits BusinessObject
		#Region "Private Static Fields"
		''' <summary>
		''' Used only for the debug traces in the two serialization overrides.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		#End Region


		#Region "Constructors"
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			' Row is passed as Nothing, so the new object is attached to Container without
			' existing data.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			' Used when the object should start from a DataRow belonging to Container; the base
			' decides how the row is held.
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			' This is the signature .NET serialization calls to rebuild the object; it only
			' forwards to the base.
			MyBase.New(info, context)
		End Sub
		#End Region


		#Region "Public Overrides Properties"
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				' Reports AREcheckReqAnswers as the collection type that holds objects of this
				' class.
				Return GetType(AREcheckReqAnswers)
			End Get
		End Property

		#End Region
		#Region "Protected Overrides Methods"
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' This class declares no transient fields of its own, so the override only traces and
			' keeps the base behaviour through the base call.
			_logger.Debug(Me.BusinessContext,"Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			' Mirrors the override above: a trace, then the base restores whatever it handles.
			_logger.Debug(Me.BusinessContext,"Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		#End Region
		#Region "Public Properties"

		''' <summary>
		''' Actual Amount
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ActualAmount() As Decimal
			Get
				' Decimal keeps the amount exact. A Nothing from Getter reads as 0, so here an
				' unset amount cannot be told apart from a zero amount.
				Return CType(Getter("ActualAmount"),Decimal)
			End Get
			Set
				Setter("ActualAmount", value)
			End Set
		End Property

		''' <summary>
		''' There is no setter, so AddedBy can be read and bound but not assigned through this
		''' class; its value comes from the base storage.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return CType(Getter("AddedBy"),String)
			End Get
		End Property

		''' <summary>
		''' Read-only like AddedBy. With no stored value, the DateTime cast gives DateTime.MinValue
		''' instead of failing.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As DateTime
			Get
				Return CType(Getter("AddedOn"),DateTime)
			End Get
		End Property

		''' <summary>
		''' Address 1
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property Address1() As String
			Get
				Return CType(Getter("Address1"),String)
			End Get
			Set
				Setter("Address1", value)
			End Set
		End Property

		''' <summary>
		''' Answer Timestamp
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property AnswerTimestamp() As DateTime
			Get
				Return CType(Getter("AnswerTimestamp"),DateTime)
			End Get
			Set
				Setter("AnswerTimestamp", value)
			End Set
		End Property

		''' <summary>
		''' Application
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property Application() As String
			Get
				Return CType(Getter("Application"),String)
			End Get
			Set
				Setter("Application", value)
			End Set
		End Property

		''' <summary>
		''' Approved Flag
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ApprovedFlag() As Boolean
			Get
				' CType to Boolean turns Nothing into False and numeric values into False for zero
				' and True otherwise, so an unset flag reads as not approved.
				Return CType(Getter("ApprovedFlag"),Boolean)
			End Get
			Set
				Setter("ApprovedFlag", value)
			End Set
		End Property

		''' <summary>
		''' Authorization Reference for online payments
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property AuthReference() As String
			Get
				Return CType(Getter("AuthReference"),String)
			End Get
			Set
				Setter("AuthReference", value)
			End Set
		End Property

		''' <summary>
		''' Bank Account Number
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property BankAccountNumber() As String
			Get
				Return CType(Getter("BankAccountNumber"),String)
			End Get
			Set
				Setter("BankAccountNumber", value)
			End Set
		End Property

		''' <summary>
		''' Account type code (Checking or saving)
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property BankAccountTypeCode() As String
			Get
				Return CType(Getter("BankAccountTypeCode"),String)
			End Get
			Set
				Setter("BankAccountTypeCode", value)
			End Set
		End Property

		''' <summary>
		''' Bank Routing Number
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property BankRoutingNumber() As String
			Get
				Return CType(Getter("BankRoutingNumber"),String)
			End Get
			Set
				Setter("BankRoutingNumber", value)
			End Set
		End Property

		''' <summary>
		''' Base Amount
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property BaseAmount() As Decimal
			Get
				' Stored separately from ActualAmount; nothing in this class derives one from the
				' other, so each has to be set on its own.
				Return CType(Getter("BaseAmount"),Decimal)
			End Get
			Set
				Setter("BaseAmount", value)
			End Set
		End Property

		''' <summary>
		''' Batch Number
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property Batch() As String
			Get
				' CType to String does not replace Nothing, so string properties such as this one
				' can return Nothing rather than an empty string.
				Return CType(Getter("Batch"),String)
			End Get
			Set
				Setter("Batch", value)
			End Set
		End Property

		''' <summary>
		''' Birth Date (for people suspected of fraud)
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property BirthDate() As DateTime
			Get
				Return CType(Getter("BirthDate"),DateTime)
			End Get
			Set
				Setter("BirthDate", value)
			End Set
		End Property

		''' <summary>
		''' Read-only counterpart to AddedBy; only a getter is defined.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(Getter("ChangedBy"),String)
			End Get
		End Property

		''' <summary>
		''' Read-only like AddedOn, and it also reads as DateTime.MinValue when nothing is stored.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As DateTime
			Get
				Return CType(Getter("ChangedOn"),DateTime)
			End Get
		End Property

		''' <summary>
		''' Check Number
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property CheckNumber() As String
			Get
				Return CType(Getter("CheckNumber"),String)
			End Get
			Set
				Setter("CheckNumber", value)
			End Set
		End Property

		''' <summary>
		''' Check Type Code (for first Data services checks, it's narrow vs wide) 
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property CheckTypeCode() As String
			Get
				Return CType(Getter("CheckTypeCode"),String)
			End Get
			Set
				Setter("CheckTypeCode", value)
			End Set
		End Property

		''' <summary>
		''' City
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property City() As String
			Get
				Return CType(Getter("City"),String)
			End Get
			Set
				Setter("City", value)
			End Set
		End Property

		''' <summary>
		''' Comments
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property Comments() As String
			Get
				Return CType(Getter("Comments"),String)
			End Get
			Set
				Setter("Comments", value)
			End Set
		End Property

		''' <summary>
		''' There is no setter, so callers cannot change ConcurrencyId through this class; a missing
		''' value reads as 0.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return CType(Getter("ConcurrencyId"),Long)
			End Get
		End Property

		''' <summary>
		''' Country Code (2 letter) 
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property CountryCode() As String
			Get
				Return CType(Getter("CountryCode"),String)
			End Get
			Set
				Setter("CountryCode", value)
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
		''' Drivers license number (used for people suspected of check fraud) 
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DriversLicenseNumber() As String
			Get
				Return CType(Getter("DriversLicenseNumber"),String)
			End Get
			Set
				Setter("DriversLicenseNumber", value)
			End Set
		End Property

		''' <summary>
		''' Driver's license Code
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property DriversLicenseStateCode() As String
			Get
				Return CType(Getter("DriversLicenseStateCode"),String)
			End Get
			Set
				Setter("DriversLicenseStateCode", value)
			End Set
		End Property

		''' <summary>
		''' AR_Payment_Echeck_Request_Answer Id
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property EcheckReqAnswerId() As Long
			Get
				' Unlike ConcurrencyId, this Long identifier can be written through the property.
				Return CType(Getter("EcheckReqAnswerId"),Long)
			End Get
			Set
				Setter("EcheckReqAnswerId", value)
			End Set
		End Property

		''' <summary>
		''' email address of responder (to conduct the authorization)
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property EmailAddress() As String
			Get
				Return CType(Getter("EmailAddress"),String)
			End Get
			Set
				Setter("EmailAddress", value)
			End Set
		End Property

		''' <summary>
		''' Error Code
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ErrorCode() As String
			Get
				Return CType(Getter("ErrorCode"),String)
			End Get
			Set
				Setter("ErrorCode", value)
			End Set
		End Property

		''' <summary>
		''' Federal Tax ID (Business Checks only.)
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property FederalTaxId() As String
			Get
				Return CType(Getter("FederalTaxId"),String)
			End Get
			Set
				Setter("FederalTaxId", value)
			End Set
		End Property

		''' <summary>
		''' Rejection Description
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property LogMessage() As String
			Get
				Return CType(Getter("LogMessage"),String)
			End Get
			Set
				Setter("LogMessage", value)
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
		''' Credit Card Pass (validated gateway merchant) Id
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property MerchantId() As String
			Get
				Return CType(Getter("MerchantId"),String)
			End Get
			Set
				Setter("MerchantId", value)
			End Set
		End Property

		''' <summary>
		''' Payee Name on Check
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property Name() As String
			Get
				Return CType(Getter("Name"),String)
			End Get
			Set
				Setter("Name", value)
			End Set
		End Property

		''' <summary>
		''' Organization ID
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
		''' Payment Handler
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property PaymentHandler() As String
			Get
				Return CType(Getter("PaymentHandler"),String)
			End Get
			Set
				Setter("PaymentHandler", value)
			End Set
		End Property

		''' <summary>
		''' Phone Number
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property PhoneNumber() As String
			Get
				Return CType(Getter("PhoneNumber"),String)
			End Get
			Set
				Setter("PhoneNumber", value)
			End Set
		End Property

		''' <summary>
		''' Postal Code
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property PostalCode() As String
			Get
				Return CType(Getter("PostalCode"),String)
			End Get
			Set
				Setter("PostalCode", value)
			End Set
		End Property

		''' <summary>
		''' Receipt Number
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ReceiptNumber() As Long
			Get
				Return CType(Getter("ReceiptNumber"),Long)
			End Get
			Set
				Setter("ReceiptNumber", value)
			End Set
		End Property

		''' <summary>
		''' Rejection Reason
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property RejectReason() As String
			Get
				Return CType(Getter("RejectReason"),String)
			End Get
			Set
				Setter("RejectReason", value)
			End Set
		End Property

		''' <summary>
		''' Request Status Code (pending, answered)
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ReqStatusCode() As String
			Get
				Return CType(Getter("ReqStatusCode"),String)
			End Get
			Set
				Setter("ReqStatusCode", value)
			End Set
		End Property

		''' <summary>
		''' Request Timestamp
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ReqTimestamp() As DateTime
			Get
				' Kept separately from AnswerTimestamp; this class neither compares nor orders the
				' two.
				Return CType(Getter("ReqTimestamp"),DateTime)
			End Get
			Set
				Setter("ReqTimestamp", value)
			End Set
		End Property

		''' <summary>
		''' Description of Echeck Request Answer
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ReqTypeCode() As String
			Get
				Return CType(Getter("ReqTypeCode"),String)
			End Get
			Set
				Setter("ReqTypeCode", value)
			End Set
		End Property

		''' <summary>
		''' Requesters User_Name
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property Requester() As String
			Get
				Return CType(Getter("Requester"),String)
			End Get
			Set
				Setter("Requester", value)
			End Set
		End Property

		''' <summary>
		''' Ip Address of requester
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property RequesterIpAddress() As String
			Get
				Return CType(Getter("RequesterIpAddress"),String)
			End Get
			Set
				Setter("RequesterIpAddress", value)
			End Set
		End Property

		''' <summary>
		''' Response Code (overall processing)
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ResponseCode() As String
			Get
				Return CType(Getter("ResponseCode"),String)
			End Get
			Set
				Setter("ResponseCode", value)
			End Set
		End Property

		''' <summary>
		''' response message (overall processing error messages)
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property ResponseMessage() As String
			Get
				Return CType(Getter("ResponseMessage"),String)
			End Get
			Set
				Setter("ResponseMessage", value)
			End Set
		End Property

		''' <summary>
		''' AR Settlement Number
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property SettlementNumber() As Long
			Get
				Return CType(Getter("SettlementNumber"),Long)
			End Get
			Set
				Setter("SettlementNumber", value)
			End Set
		End Property

		''' <summary>
		''' State
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property State() As String
			Get
				Return CType(Getter("State"),String)
			End Get
			Set
				Setter("State", value)
			End Set
		End Property

		''' <summary>
		''' Sub Customer Id
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property SubCustomerId() As Integer
			Get
				' Integer, whereas ReceiptNumber and SettlementNumber are Long; a stored value
				' beyond Integer range throws OverflowException on this cast.
				Return CType(Getter("SubCustomerId"),Integer)
			End Get
			Set
				Setter("SubCustomerId", value)
			End Set
		End Property

		#End Region
		#Region "Public Shared Methods"
		''' <summary>
		''' Builds the descriptor collection that binding code uses for this type, filtered by
		''' Bindable(True) and ordered by _List.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim _Tmp As PropertyDescriptorCollection
			' Entries 0 to 49 name all 50 properties of the class in declaration order, so the
			' returned order matches the source; a new property should be added here in the same
			' position.
			Dim _List(50) As String
			Dim _Attributes(0) as Attribute
			' One-attribute filter; every property here carries Bindable(True), including the five
			' read-only ones.
			_Attributes(0) = New BindableAttribute(True)
			_List(0) = "ActualAmount"
			_List(1) = "AddedBy"
			_List(2) = "AddedOn"
			_List(3) = "Address1"
			_List(4) = "AnswerTimestamp"
			_List(5) = "Application"
			_List(6) = "ApprovedFlag"
			_List(7) = "AuthReference"
			_List(8) = "BankAccountNumber"
			_List(9) = "BankAccountTypeCode"
			_List(10) = "BankRoutingNumber"
			_List(11) = "BaseAmount"
			_List(12) = "Batch"
			_List(13) = "BirthDate"
			_List(14) = "ChangedBy"
			_List(15) = "ChangedOn"
			_List(16) = "CheckNumber"
			_List(17) = "CheckTypeCode"
			_List(18) = "City"
			_List(19) = "Comments"
			_List(20) = "ConcurrencyId"
			_List(21) = "CountryCode"
			_List(22) = "CurrencyCode"
			_List(23) = "DriversLicenseNumber"
			_List(24) = "DriversLicenseStateCode"
			_List(25) = "EcheckReqAnswerId"
			_List(26) = "EmailAddress"
			_List(27) = "ErrorCode"
			_List(28) = "FederalTaxId"
			_List(29) = "LogMessage"
			_List(30) = "MasterCustomerId"
			_List(31) = "MerchantId"
			_List(32) = "Name"
			_List(33) = "OrganizationId"
			_List(34) = "OrganizationUnitId"
			_List(35) = "PaymentHandler"
			_List(36) = "PhoneNumber"
			_List(37) = "PostalCode"
			_List(38) = "ReceiptNumber"
			_List(39) = "RejectReason"
			_List(40) = "ReqStatusCode"
			_List(41) = "ReqTimestamp"
			_List(42) = "ReqTypeCode"
			_List(43) = "Requester"
			_List(44) = "RequesterIpAddress"
			_List(45) = "ResponseCode"
			_List(46) = "ResponseMessage"
			_List(47) = "SettlementNumber"
			_List(48) = "State"
			_List(49) = "SubCustomerId"

			' The descriptors come from the type that GetAPITypeForInterface maps this class to,
			' through the shared TypeCache, not directly from GetType(AREcheckReqAnswer).
			_Tmp = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(AREcheckReqAnswer)),_Attributes)
			' Named descriptors come first in _List order, and any properties that type has beyond
			' the 50 follow in the collection's default order.
			Return _Tmp.Sort(_List)
		End Function
		#End Region

	End Class

End Namespace
