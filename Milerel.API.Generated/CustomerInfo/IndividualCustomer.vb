' Defines the individual-customer business object, a Customer subclass that exposes its data in
' several ways: fields held directly on the object, values kept in the base class under string
' keys through Getter and Setter, and related objects read through Getter with no setter.
' Transient values that are not part of the stored row cross serialization in the inherited
' TransientPropertyList. AddTransientPropertiesForSerialization copies them into that list and
' DeserializeTransientProperties copies them back, each after the base class has done its own
' share. PropertyDescriptors gives data binding the Bindable properties in a fixed order, and four
' Overridable operations throw at this level.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports System.Runtime.Serialization
Namespace CustomerInfo

''' <summary>
''' Marked Serializable and given a SerializationInfo constructor. Values that live only in fields
''' or transient properties survive a round trip only if they are copied through
''' TransientPropertyList in the two ITransientSerializer overrides below.
''' </summary>
<Serializable()> _
<Description("Individual Customer")> _
Public Class IndividualCustomer
	Inherits Customer
	''' <summary>
	''' Friend, so other code in this assembly can write it, while outside callers only read it
	''' through Age. Nothing in this class assigns it, and it is not among the transient keys, so
	''' the serialization overrides here do not carry it.
	''' </summary>
	Friend _Age As Integer
	''' <summary>
	''' Read through the read-only CanCreateSSOLogin. Like _Age, it is never assigned here and is
	''' not copied through TransientPropertyList.
	''' </summary>
	Friend _CanCreateSSOLogin As Boolean
	''' <summary>
	''' Exposed read-only as ChildAge18. Nothing in this class sets it or carries it across
	''' serialization.
	''' </summary>
	Friend _ChildAge18 As Boolean
	''' <summary>
	''' Starts as an empty string rather than Nothing, so a fresh object reports "" until something
	''' assigns it. It is one of the four fields of this class that the transient overrides carry.
	''' </summary>
	Friend _DRATATIXAge As String = String.Empty
	''' <summary>
	''' Read-only through IsNickNameSameAsFirstName. It is set only by code outside this class and
	''' is not among the transient keys.
	''' </summary>
	Friend _IsNickNameSameAsFirstName As Boolean
	''' <summary>
	''' Backing field for a read/write property and carried through the transient list, unlike the
	''' read-only flags above it.
	''' </summary>
	Friend _IsPrimaryJobTitleChangedByAddress As Boolean
	''' <summary>
	''' Holds a string value kept apart from the PrimaryFamilyContactMasterCustomerId and
	''' PrimaryFamilyContactSubCustomerId pair stored through Setter. Writing one does not change
	''' the others in the shown code.
	''' </summary>
	Friend _PrimaryFamilyContact As String = String.Empty
	''' <summary>
	''' Read-only to outside callers and absent from the transient keys, so after deserialization it
	''' keeps its initial empty string unless other code sets it.
	''' </summary>
	Friend _PrimaryFamilyContactCaption As String = String.Empty
	''' <summary>
	''' Separate storage from the Ssn property, which reads and writes the "Ssn" key through Getter
	''' and Setter. Setting either one leaves the other unchanged in this class.
	''' </summary>
	Friend _SsnEncrypted As String = String.Empty
	''' <summary>
	''' Shared by all instances. The two serialization overrides use it to log a debug line that
	''' carries the base class's BusinessContext.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	''' <summary>
	''' Implicitly runs the base parameterless constructor and sets only the field initializers
	''' above.
	''' </summary>
	Public Sub New()
	End Sub
	''' <summary>
	''' Constructors are not inherited in VB, so each base overload that callers use is declared
	''' again here and passed straight through. This one ties the object to an owning collection.
	''' </summary>
	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
		MyBase.New(Container)
	End Sub
	''' <summary>
	''' Passes both the owning collection and a DataRow to the base constructor, which is where
	''' row-backed values behind Getter come from.
	''' </summary>
	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
		MyBase.New(Container, Row)
	End Sub
	''' <summary>
	''' Builds the object from a Schema through the base constructor. No fields of this class are
	''' set beyond their initializers.
	''' </summary>
	Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
		MyBase.New(Schema)
	End Sub
	''' <summary>
	''' Has the SerializationInfo and StreamingContext signature used when rebuilding a serialized
	''' object. It only forwards to the base constructor, and transient values are restored
	''' separately by DeserializeTransientProperties.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' Names IndividualCustomers as the collection type this object belongs in. A subclass that
	''' needs a different container overrides this property.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType() As System.Type
		Get
			Return GetType(IndividualCustomers)
		End Get
	End Property

#Region " ITransientSerializer Methods "

	''' <summary>
	''' Writes each transient value into TransientPropertyList under a key equal to its property
	''' name. The keys written here must match the keys read in DeserializeTransientProperties, so a
	''' property added to one list has to be added to the other under the same string.
	''' </summary>
	Protected Overrides Sub AddTransientPropertiesForSerialization()
		_logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
		' The base runs first, so if it has already written any key of the same name, the value
		' from this class replaces it in the branches below.
		MyBase.AddTransientPropertiesForSerialization()
		' Checking the key before writing overwrites an existing entry instead of calling Add a
		' second time. This lets the method run more than once on the same list, and it also
		' covers entries left by the base call.
		If TransientPropertyList.ContainsKey("AcknowledgementName") Then
			TransientPropertyList("AcknowledgementName") = Me.AcknowledgementName
		Else
			TransientPropertyList.Add("AcknowledgementName", Me.AcknowledgementName)
		End If
		If TransientPropertyList.ContainsKey("AdditionalRequestCommand") Then
			TransientPropertyList("AdditionalRequestCommand") = Me.AdditionalRequestCommand
		Else
			TransientPropertyList.Add("AdditionalRequestCommand", Me.AdditionalRequestCommand)
		End If
		If TransientPropertyList.ContainsKey("AnonymousFlag") Then
			TransientPropertyList("AnonymousFlag") = Me.AnonymousFlag
		Else
			TransientPropertyList.Add("AnonymousFlag", Me.AnonymousFlag)
		End If
		If TransientPropertyList.ContainsKey("CreateSSOLoginFlag") Then
			TransientPropertyList("CreateSSOLoginFlag") = Me.CreateSSOLoginFlag
		Else
			TransientPropertyList.Add("CreateSSOLoginFlag", Me.CreateSSOLoginFlag)
		End If
		If TransientPropertyList.ContainsKey("CustomerProfileTempUploadSharedFilePath") Then
			TransientPropertyList("CustomerProfileTempUploadSharedFilePath") = Me.CustomerProfileTempUploadSharedFilePath
		Else
			TransientPropertyList.Add("CustomerProfileTempUploadSharedFilePath", Me.CustomerProfileTempUploadSharedFilePath)
		End If
		If TransientPropertyList.ContainsKey("FundEventDetailID") Then
			TransientPropertyList("FundEventDetailID") = Me.FundEventDetailID
		Else
			TransientPropertyList.Add("FundEventDetailID", Me.FundEventDetailID)
		End If
		If TransientPropertyList.ContainsKey("IsDuplicateMatchCheckCompleteFlag") Then
			TransientPropertyList("IsDuplicateMatchCheckCompleteFlag") = Me.IsDuplicateMatchCheckCompleteFlag
		Else
			TransientPropertyList.Add("IsDuplicateMatchCheckCompleteFlag", Me.IsDuplicateMatchCheckCompleteFlag)
		End If
		If TransientPropertyList.ContainsKey("IsRelatedDocumentDeleteRequired") Then
			TransientPropertyList("IsRelatedDocumentDeleteRequired") = Me.IsRelatedDocumentDeleteRequired
		Else
			TransientPropertyList.Add("IsRelatedDocumentDeleteRequired", Me.IsRelatedDocumentDeleteRequired)
		End If
		If TransientPropertyList.ContainsKey("IsTransactionCC") Then
			TransientPropertyList("IsTransactionCC") = Me.IsTransactionCC
		Else
			TransientPropertyList.Add("IsTransactionCC", Me.IsTransactionCC)
		End If
		If TransientPropertyList.ContainsKey("MapCategory") Then
			TransientPropertyList("MapCategory") = Me.MapCategory
		Else
			TransientPropertyList.Add("MapCategory", Me.MapCategory)
		End If
		If TransientPropertyList.ContainsKey("MapType") Then
			TransientPropertyList("MapType") = Me.MapType
		Else
			TransientPropertyList.Add("MapType", Me.MapType)
		End If
		If TransientPropertyList.ContainsKey("OptionType") Then
			TransientPropertyList("OptionType") = Me.OptionType
		Else
			TransientPropertyList.Add("OptionType", Me.OptionType)
		End If
		If TransientPropertyList.ContainsKey("OverrideDuplicateCheck") Then
			TransientPropertyList("OverrideDuplicateCheck") = Me.OverrideDuplicateCheck
		Else
			TransientPropertyList.Add("OverrideDuplicateCheck", Me.OverrideDuplicateCheck)
		End If
		If TransientPropertyList.ContainsKey("PrimaryAddressIDForNewSubCustomer") Then
			TransientPropertyList("PrimaryAddressIDForNewSubCustomer") = Me.PrimaryAddressIDForNewSubCustomer
		Else
			TransientPropertyList.Add("PrimaryAddressIDForNewSubCustomer", Me.PrimaryAddressIDForNewSubCustomer)
		End If
		If TransientPropertyList.ContainsKey("ReciprocalIDs") Then
			TransientPropertyList("ReciprocalIDs") = Me.ReciprocalIDs
		Else
			TransientPropertyList.Add("ReciprocalIDs", Me.ReciprocalIDs)
		End If
		If TransientPropertyList.ContainsKey("RegisteringToEventId") Then
			TransientPropertyList("RegisteringToEventId") = Me.RegisteringToEventId
		Else
			TransientPropertyList.Add("RegisteringToEventId", Me.RegisteringToEventId)
		End If
		If TransientPropertyList.ContainsKey("SavedCreditCardRemoved") Then
			TransientPropertyList("SavedCreditCardRemoved") = Me.SavedCreditCardRemoved
		Else
			TransientPropertyList.Add("SavedCreditCardRemoved", Me.SavedCreditCardRemoved)
		End If
		If TransientPropertyList.ContainsKey("SkipSave") Then
			TransientPropertyList("SkipSave") = Me.SkipSave
		Else
			TransientPropertyList.Add("SkipSave", Me.SkipSave)
		End If
		If TransientPropertyList.ContainsKey("SSOCustomerToken") Then
			TransientPropertyList("SSOCustomerToken") = Me.SSOCustomerToken
		Else
			TransientPropertyList.Add("SSOCustomerToken", Me.SSOCustomerToken)
		End If
		If TransientPropertyList.ContainsKey("SSOCustomerTokenNeeded") Then
			TransientPropertyList("SSOCustomerTokenNeeded") = Me.SSOCustomerTokenNeeded
		Else
			TransientPropertyList.Add("SSOCustomerTokenNeeded", Me.SSOCustomerTokenNeeded)
		End If
		If TransientPropertyList.ContainsKey("SSONewCustomerChoosePassword") Then
			TransientPropertyList("SSONewCustomerChoosePassword") = Me.SSONewCustomerChoosePassword
		Else
			TransientPropertyList.Add("SSONewCustomerChoosePassword", Me.SSONewCustomerChoosePassword)
		End If
		If TransientPropertyList.ContainsKey("TotalAmountForOrderHistoryRecords") Then
			TransientPropertyList("TotalAmountForOrderHistoryRecords") = Me.TotalAmountForOrderHistoryRecords
		Else
			TransientPropertyList.Add("TotalAmountForOrderHistoryRecords", Me.TotalAmountForOrderHistoryRecords)
		End If
		If TransientPropertyList.ContainsKey("TotalBalanceForOrderHistoryRecords") Then
			TransientPropertyList("TotalBalanceForOrderHistoryRecords") = Me.TotalBalanceForOrderHistoryRecords
		Else
			TransientPropertyList.Add("TotalBalanceForOrderHistoryRecords", Me.TotalBalanceForOrderHistoryRecords)
		End If
		If TransientPropertyList.ContainsKey("TotalBalancePlusTotalDeferredForOrderHistoryRecords") Then
			TransientPropertyList("TotalBalancePlusTotalDeferredForOrderHistoryRecords") = Me.TotalBalancePlusTotalDeferredForOrderHistoryRecords
		Else
			TransientPropertyList.Add("TotalBalancePlusTotalDeferredForOrderHistoryRecords", Me.TotalBalancePlusTotalDeferredForOrderHistoryRecords)
		End If
		If TransientPropertyList.ContainsKey("TotalDeferredPledgeAmountForOrderHistoryRecords") Then
			TransientPropertyList("TotalDeferredPledgeAmountForOrderHistoryRecords") = Me.TotalDeferredPledgeAmountForOrderHistoryRecords
		Else
			TransientPropertyList.Add("TotalDeferredPledgeAmountForOrderHistoryRecords", Me.TotalDeferredPledgeAmountForOrderHistoryRecords)
		End If
		If TransientPropertyList.ContainsKey("TotalNonPledgeAmountForOrderHistoryRecords") Then
			TransientPropertyList("TotalNonPledgeAmountForOrderHistoryRecords") = Me.TotalNonPledgeAmountForOrderHistoryRecords
		Else
			TransientPropertyList.Add("TotalNonPledgeAmountForOrderHistoryRecords", Me.TotalNonPledgeAmountForOrderHistoryRecords)
		End If
		If TransientPropertyList.ContainsKey("TotalPledgeAmountForOrderHistoryRecords") Then
			TransientPropertyList("TotalPledgeAmountForOrderHistoryRecords") = Me.TotalPledgeAmountForOrderHistoryRecords
		Else
			TransientPropertyList.Add("TotalPledgeAmountForOrderHistoryRecords", Me.TotalPledgeAmountForOrderHistoryRecords)
		End If
		If TransientPropertyList.ContainsKey("UpdateSubCustomerStatusCodeFlag") Then
			TransientPropertyList("UpdateSubCustomerStatusCodeFlag") = Me.UpdateSubCustomerStatusCodeFlag
		Else
			TransientPropertyList.Add("UpdateSubCustomerStatusCodeFlag", Me.UpdateSubCustomerStatusCodeFlag)
		End If
		If TransientPropertyList.ContainsKey("WalkEmployerMasterCustomerID") Then
			TransientPropertyList("WalkEmployerMasterCustomerID") = Me.WalkEmployerMasterCustomerID
		Else
			TransientPropertyList.Add("WalkEmployerMasterCustomerID", Me.WalkEmployerMasterCustomerID)
		End If
		If TransientPropertyList.ContainsKey("WalkEmployerSubCustomerID") Then
			TransientPropertyList("WalkEmployerSubCustomerID") = Me.WalkEmployerSubCustomerID
		Else
			TransientPropertyList.Add("WalkEmployerSubCustomerID", Me.WalkEmployerSubCustomerID)
		End If
		If TransientPropertyList.ContainsKey("WebConfirmPassword") Then
			TransientPropertyList("WebConfirmPassword") = Me.WebConfirmPassword
		Else
			TransientPropertyList.Add("WebConfirmPassword", Me.WebConfirmPassword)
		End If
		If TransientPropertyList.ContainsKey("WebCustomerRegistrationFlag") Then
			TransientPropertyList("WebCustomerRegistrationFlag") = Me.WebCustomerRegistrationFlag
		Else
			TransientPropertyList.Add("WebCustomerRegistrationFlag", Me.WebCustomerRegistrationFlag)
		End If
		If TransientPropertyList.ContainsKey("WebPassword") Then
			TransientPropertyList("WebPassword") = Me.WebPassword
		Else
			TransientPropertyList.Add("WebPassword", Me.WebPassword)
		End If
		If TransientPropertyList.ContainsKey("WebUserID") Then
			TransientPropertyList("WebUserID") = Me.WebUserID
		Else
			TransientPropertyList.Add("WebUserID", Me.WebUserID)
		End If
		' From here on the keys carry this class's own backing fields: DRATATIXAge,
		' IsPrimaryJobTitleChangedByAddress, PrimaryFamilyContact and SsnEncrypted. The other own
		' fields are not included.
		If TransientPropertyList.ContainsKey("DRATATIXAge") Then
			TransientPropertyList("DRATATIXAge") = Me.DRATATIXAge
		Else
			TransientPropertyList.Add("DRATATIXAge", Me.DRATATIXAge)
		End If
		If TransientPropertyList.ContainsKey("IsPrimaryJobTitleChangedByAddress") Then
			TransientPropertyList("IsPrimaryJobTitleChangedByAddress") = Me.IsPrimaryJobTitleChangedByAddress
		Else
			TransientPropertyList.Add("IsPrimaryJobTitleChangedByAddress", Me.IsPrimaryJobTitleChangedByAddress)
		End If
		If TransientPropertyList.ContainsKey("PrimaryFamilyContact") Then
			TransientPropertyList("PrimaryFamilyContact") = Me.PrimaryFamilyContact
		Else
			TransientPropertyList.Add("PrimaryFamilyContact", Me.PrimaryFamilyContact)
		End If
		' The value goes in exactly as held in _SsnEncrypted. The plain Ssn property is not in
		' this list, because it is stored through Getter and Setter instead.
		If TransientPropertyList.ContainsKey("SsnEncrypted") Then
			TransientPropertyList("SsnEncrypted") = Me.SsnEncrypted
		Else
			TransientPropertyList.Add("SsnEncrypted", Me.SsnEncrypted)
		End If
	End Sub

	''' <summary>
	''' Mirror of AddTransientPropertiesForSerialization. It reads every key by direct index, with
	''' no ContainsKey check, so the list must hold each key the write side adds before this runs.
	''' </summary>
	Protected Overrides Sub DeserializeTransientProperties()
		_logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
		' The base restores its own transient values first. Any property also assigned below ends
		' up with the value read here.
		MyBase.DeserializeTransientProperties()
		' Each entry is assigned through the property setter, so the stored object converts to the
		' property's type on assignment. A value of an unconvertible type fails at that line.
		Me.AcknowledgementName = TransientPropertyList("AcknowledgementName")
		Me.AdditionalRequestCommand = TransientPropertyList("AdditionalRequestCommand")
		Me.AnonymousFlag = TransientPropertyList("AnonymousFlag")
		Me.CreateSSOLoginFlag = TransientPropertyList("CreateSSOLoginFlag")
		Me.CustomerProfileTempUploadSharedFilePath = TransientPropertyList("CustomerProfileTempUploadSharedFilePath")
		Me.FundEventDetailID = TransientPropertyList("FundEventDetailID")
		Me.IsDuplicateMatchCheckCompleteFlag = TransientPropertyList("IsDuplicateMatchCheckCompleteFlag")
		Me.IsRelatedDocumentDeleteRequired = TransientPropertyList("IsRelatedDocumentDeleteRequired")
		Me.IsTransactionCC = TransientPropertyList("IsTransactionCC")
		Me.MapCategory = TransientPropertyList("MapCategory")
		Me.MapType = TransientPropertyList("MapType")
		Me.OptionType = TransientPropertyList("OptionType")
		Me.OverrideDuplicateCheck = TransientPropertyList("OverrideDuplicateCheck")
		Me.PrimaryAddressIDForNewSubCustomer = TransientPropertyList("PrimaryAddressIDForNewSubCustomer")
		Me.ReciprocalIDs = TransientPropertyList("ReciprocalIDs")
		Me.RegisteringToEventId = TransientPropertyList("RegisteringToEventId")
		Me.SavedCreditCardRemoved = TransientPropertyList("SavedCreditCardRemoved")
		Me.SkipSave = TransientPropertyList("SkipSave")
		Me.SSOCustomerToken = TransientPropertyList("SSOCustomerToken")
		Me.SSOCustomerTokenNeeded = TransientPropertyList("SSOCustomerTokenNeeded")
		Me.SSONewCustomerChoosePassword = TransientPropertyList("SSONewCustomerChoosePassword")
		Me.TotalAmountForOrderHistoryRecords = TransientPropertyList("TotalAmountForOrderHistoryRecords")
		Me.TotalBalanceForOrderHistoryRecords = TransientPropertyList("TotalBalanceForOrderHistoryRecords")
		Me.TotalBalancePlusTotalDeferredForOrderHistoryRecords = TransientPropertyList("TotalBalancePlusTotalDeferredForOrderHistoryRecords")
		Me.TotalDeferredPledgeAmountForOrderHistoryRecords = TransientPropertyList("TotalDeferredPledgeAmountForOrderHistoryRecords")
		Me.TotalNonPledgeAmountForOrderHistoryRecords = TransientPropertyList("TotalNonPledgeAmountForOrderHistoryRecords")
		Me.TotalPledgeAmountForOrderHistoryRecords = TransientPropertyList("TotalPledgeAmountForOrderHistoryRecords")
		Me.UpdateSubCustomerStatusCodeFlag = TransientPropertyList("UpdateSubCustomerStatusCodeFlag")
		Me.WalkEmployerMasterCustomerID = TransientPropertyList("WalkEmployerMasterCustomerID")
		Me.WalkEmployerSubCustomerID = TransientPropertyList("WalkEmployerSubCustomerID")
		Me.WebConfirmPassword = TransientPropertyList("WebConfirmPassword")
		Me.WebCustomerRegistrationFlag = TransientPropertyList("WebCustomerRegistrationFlag")
		Me.WebPassword = TransientPropertyList("WebPassword")
		Me.WebUserID = TransientPropertyList("WebUserID")
		' These four assignments go through the setters declared in this class, which write
		' straight to the backing fields with no checks.
		Me.DRATATIXAge = TransientPropertyList("DRATATIXAge")
		Me.IsPrimaryJobTitleChangedByAddress = TransientPropertyList("IsPrimaryJobTitleChangedByAddress")
		Me.PrimaryFamilyContact = TransientPropertyList("PrimaryFamilyContact")
		Me.SsnEncrypted = TransientPropertyList("SsnEncrypted")
	End Sub

#End Region

	''' <summary>
	''' Returns the stored field only. Age is not computed from BirthDate anywhere in this class.
	''' </summary>
	<Bindable(True)> _
	Public Overridable ReadOnly Property Age() As Integer
		Get
			Return _Age
		End Get
	End Property

	<Bindable(True)> _
	Public Overridable ReadOnly Property CanCreateSSOLogin() As Boolean
		Get
			Return Me._CanCreateSSOLogin
		End Get
	End Property

	<Bindable(True)> _
	Public Overridable ReadOnly Property ChildAge18() As Boolean
		Get
			Return Me._ChildAge18
		End Get
	End Property

	''' <summary>
	''' The setter accepts any string, including Nothing, and replaces the empty-string default with
	''' no validation.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property DRATATIXAge() As String
		Get
			Return Me._DRATATIXAge
		End Get
		Set(Value As String)
			_DRATATIXAge = Value
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable ReadOnly Property IsNickNameSameAsFirstName() As Boolean
		Get
			Return Me._IsNickNameSameAsFirstName
		End Get
	End Property

	''' <summary>
	''' The value is stored as given. Nothing in this class reads it to decide anything, and
	''' PropagatePrimaryJobTitle throws at this level.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property IsPrimaryJobTitleChangedByAddress() As Boolean
		Get
			Return Me._IsPrimaryJobTitleChangedByAddress
		End Get
		Set(Value As Boolean)
			_IsPrimaryJobTitleChangedByAddress = Value
		End Set
	End Property

	''' <summary>
	''' A plain field-backed property. It does not read or update the PrimaryFamilyContact id keys
	''' kept through Getter.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property PrimaryFamilyContact() As String
		Get
			Return Me._PrimaryFamilyContact
		End Get
		Set(Value As String)
			_PrimaryFamilyContact = Value
		End Set
	End Property

	''' <summary>
	''' Has no setter, so its value comes only from code that writes _PrimaryFamilyContactCaption
	''' directly. Otherwise it stays "".
	''' </summary>
	<Bindable(True)> _
	Public Overridable ReadOnly Property PrimaryFamilyContactCaption() As String
		Get
			Return Me._PrimaryFamilyContactCaption
		End Get
	End Property

	''' <summary>
	''' Reads and writes only _SsnEncrypted. It does no encryption or decryption of Ssn itself.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property SsnEncrypted() As String
		Get
			Return Me._SsnEncrypted
		End Get
		Set(Value As String)
			_SsnEncrypted = Value
		End Set
	End Property

	''' <summary>
	''' From here down, values are kept by the base class under the quoted key, which matches the
	''' property name. Renaming a property therefore also means changing this key, the matching
	''' entry in PropertyDescriptors and any code that reads the same key.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property DRATATIXDefaultBillToFlag() As Boolean
		Get
			Return Getter("DRATATIXDefaultBillToFlag")
		End Get
		Set(value As Boolean)
			Setter("DRATATIXDefaultBillToFlag", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property DRATATIXDefaultBillToLabelName() As String
		Get
			Return Getter("DRATATIXDefaultBillToLabelName")
		End Get
		Set(value As String)
			Setter("DRATATIXDefaultBillToLabelName", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property DRATATIXDefaultBillToMasterCustomerId() As String
		Get
			Return Getter("DRATATIXDefaultBillToMasterCustomerId")
		End Get
		Set(value As String)
			Setter("DRATATIXDefaultBillToMasterCustomerId", value)
		End Set
	End Property

	''' <summary>
	''' The Getter result is converted to Integer on return. A stored value that cannot convert
	''' fails at this line.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property DRATATIXDefaultBillToSubCustomerId() As Integer
		Get
			Return Getter("DRATATIXDefaultBillToSubCustomerId")
		End Get
		Set(value As Integer)
			Setter("DRATATIXDefaultBillToSubCustomerId", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property DRATATIXMaidenName() As String
		Get
			Return Getter("DRATATIXMaidenName")
		End Get
		Set(value As String)
			Setter("DRATATIXMaidenName", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property BillPrimaryAccountFlag() As Boolean
		Get
			Return Getter("BillPrimaryAccountFlag")
		End Get
		Set(value As Boolean)
			Setter("BillPrimaryAccountFlag", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property MiddleName() As String
		Get
			Return Getter("MiddleName")
		End Get
		Set(value As String)
			Setter("MiddleName", value)
		End Set
	End Property

	''' <summary>
	''' Stored under the "Ssn" key, independent of the SsnEncrypted field, which is the only one of
	''' the two carried through the transient list.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property Ssn() As String
		Get
			Return Getter("Ssn")
		End Get
		Set(value As String)
			Setter("Ssn", value)
		End Set
	End Property

	''' <summary>
	''' Returned as a DateTime converted from the stored value. Changing it does not update the Age
	''' field in this class.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property BirthDate() As System.DateTime
		Get
			Return Getter("BirthDate")
		End Get
		Set(value As System.DateTime)
			Setter("BirthDate", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property HomePhone() As String
		Get
			Return Getter("HomePhone")
		End Get
		Set(value As String)
			Setter("HomePhone", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property PublishHomePhoneFlag() As Boolean
		Get
			Return Getter("PublishHomePhoneFlag")
		End Get
		Set(value As Boolean)
			Setter("PublishHomePhoneFlag", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property SpouseFirstName() As String
		Get
			Return Getter("SpouseFirstName")
		End Get
		Set(value As String)
			Setter("SpouseFirstName", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property FamilyFlag() As Boolean
		Get
			Return Getter("FamilyFlag")
		End Get
		Set(value As Boolean)
			Setter("FamilyFlag", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property NameCredentialsDesc() As String
		Get
			Return Getter("NameCredentialsDesc")
		End Get
		Set(value As String)
			Setter("NameCredentialsDesc", value)
		End Set
	End Property

	''' <summary>
	''' Paired with PrimaryFamilyContactSubCustomerId to identify the contact customer. Both are
	''' plain stored values here, and AssignPrimaryFamilyContact and RemovePrimaryFamilyContact
	''' throw at this level.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property PrimaryFamilyContactMasterCustomerId() As String
		Get
			Return Getter("PrimaryFamilyContactMasterCustomerId")
		End Get
		Set(value As String)
			Setter("PrimaryFamilyContactMasterCustomerId", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property PrimaryFamilyContactSubCustomerId() As Integer
		Get
			Return Getter("PrimaryFamilyContactSubCustomerId")
		End Get
		Set(value As Integer)
			Setter("PrimaryFamilyContactSubCustomerId", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property NamePrefix() As String
		Get
			Return Getter("NamePrefix")
		End Get
		Set(value As String)
			Setter("NamePrefix", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property NameSuffix() As String
		Get
			Return Getter("NameSuffix")
		End Get
		Set(value As String)
			Setter("NameSuffix", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property NameCredentials() As String
		Get
			Return Getter("NameCredentials")
		End Get
		Set(value As String)
			Setter("NameCredentials", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property GenderCode() As String
		Get
			Return Getter("GenderCode")
		End Get
		Set(value As String)
			Setter("GenderCode", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property EthnicityCode() As String
		Get
			Return Getter("EthnicityCode")
		End Get
		Set(value As String)
			Setter("EthnicityCode", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property AnnualIncomeRangeCode() As String
		Get
			Return Getter("AnnualIncomeRangeCode")
		End Get
		Set(value As String)
			Setter("AnnualIncomeRangeCode", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property JobFunctionCode() As String
		Get
			Return Getter("JobFunctionCode")
		End Get
		Set(value As String)
			Setter("JobFunctionCode", value)
		End Set
	End Property

	<Bindable(True)>
	Public Overridable Property MaritalStatusCode() As String
		Get
			Return Getter("MaritalStatusCode")
		End Get
		Set(value As String)
			Setter("MaritalStatusCode", value)
		End Set
	End Property

	''' <summary>
	''' These related objects are exposed with no setter. They change only through whatever fills
	''' the "DRATATIX..." keys behind Getter.
	''' </summary>
	<Bindable(True)>
	Public Overridable ReadOnly Property DRATATIXCusDemographics() As Milerel.API.Generated.CommunityInfo.DRATATIXCustomerDemographic
		Get
			Return Getter("DRATATIXCusDemographics")
		End Get

	End Property

	<Bindable(True)>
	Public Overridable ReadOnly Property DRATATIXCustomerHealthIncentives() As Milerel.API.Generated.CommunityInfo.DRATATIXCustomerHealthIncentive
		Get
			Return Getter("DRATATIXCustomerHealthIncentives")
		End Get

	End Property

	<Bindable(True)>
	Public Overridable ReadOnly Property DRATATIXCustomerHealthInfos() As Milerel.API.Generated.CommunityInfo.DRATATIXCustomerHealthInfo
		Get
			Return Getter("DRATATIXCustomerHealthInfos")
		End Get

	End Property

	<Bindable(True)>
	Public Overridable ReadOnly Property DRATATIXCustomerSaleCamphistInfos() As Milerel.API.Generated.CommunityInfo.DRATATIXCustomerSaleCamphistInfo
		Get
			Return Getter("DRATATIXCustomerSaleCamphistInfos")
		End Get

	End Property

	<Bindable(True)>
	Public Overridable ReadOnly Property DRATATIXUsedGuestPasses() As Milerel.API.Generated.CommunityInfo.DRATATIXGuestInfoList
		Get
			Return Getter("DRATATIXUsedGuestPasses")
		End Get

	End Property

	''' <summary>
	''' Typed as the general Customer rather than IndividualCustomer, so whatever Getter holds under
	''' this key is returned as that base type.
	''' </summary>
	<Bindable(True)>
	Public Overridable ReadOnly Property PrimaryFamilyContactInfo() As Milerel.API.Generated.CustomerInfo.Customer
		Get
			Return Getter("PrimaryFamilyContactInfo")
		End Get

	End Property

	''' <summary>
	''' Builds the descriptor set that data binding sees for this class. It takes every
	''' Bindable(True) property from the type cache and returns it reordered by the names below.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim pdc As PropertyDescriptorCollection
		' The order of this array is the display order. For example, "Nickname" at position 6
		' comes before "MasterCustomerId" at 7, although alphabetical order would put
		' MasterCustomerId first.
		Dim propertyNames(122) As String
		' A one-element filter. Only properties carrying BindableAttribute(True) pass
		' GetProperties, so a property without that attribute is missing from the result even if
		' it is named in the array.
		Dim propertyAttributes(0) As Attribute

		propertyNames(0) = "DRATATIXBranch"
		propertyNames(1) = "DRATATIXCardIssuedate"
		propertyNames(2) = "DRATATIXFacilityCardNumber"
		propertyNames(3) = "DRATATIXIssuingBranch"
		propertyNames(4) = "DrataTixPrevFacilityCardno"
		propertyNames(5) = "DRATATIXTotalGuestPassCount"
		propertyNames(6) = "Nickname"
		propertyNames(7) = "MasterCustomerId"
		propertyNames(8) = "SubCustomerId"
		propertyNames(9) = "OrganizationId"
		propertyNames(10) = "OrganizationUnitId"
		propertyNames(11) = "RecordType"
		propertyNames(12) = "SearchName"
		propertyNames(13) = "LabelName"
		propertyNames(14) = "CanPlaceOrderFlag"
		propertyNames(15) = "FirstName"
		propertyNames(16) = "LastName"
		propertyNames(17) = "FormalSalutation"
		propertyNames(18) = "InformalSalutation"
		propertyNames(19) = "CustomerClassCode"
		propertyNames(20) = "CustomerStatusCode"
		propertyNames(21) = "CustomerStatusDate"
		propertyNames(22) = "AllowFaxFlag"
		propertyNames(23) = "AllowEmailFlag"
		propertyNames(24) = "AllowPhoneFlag"
		propertyNames(25) = "AllowLabelSalesFlag"
		propertyNames(26) = "AllowSolicitationFlag"
		propertyNames(27) = "AllowInternalMailFlag"
		propertyNames(28) = "SolicitationRemovalDate"
		propertyNames(29) = "TaxableFlag"
		propertyNames(30) = "FederalTaxId"
		propertyNames(31) = "VATId"
		propertyNames(32) = "TaxExemptId"
		propertyNames(33) = "FoundationFlag"
		propertyNames(34) = "FundRaisingMatchingFlag"
		propertyNames(35) = "FundRaisingMatchingPercent"
		propertyNames(36) = "FundRaisingMatchingLimit"
		propertyNames(37) = "ListCode"
		propertyNames(38) = "NotADuplicateFlag"
		propertyNames(39) = "MergedToMasterCustomer"
		propertyNames(40) = "MergedToSubCustomer"
		propertyNames(41) = "ExhibitorFlag"
		propertyNames(42) = "WorkPhone"
		propertyNames(43) = "PrimaryMobilePhone"
		propertyNames(44) = "PrimaryPhone"
		propertyNames(45) = "PrimaryFax"
		propertyNames(46) = "PrimaryEmailAddress"
		propertyNames(47) = "PrimaryUrl"
		propertyNames(48) = "PrimaryJobTitle"
		propertyNames(49) = "PrimaryMobilePhoneLocationCode"
		propertyNames(50) = "PrimaryPhoneLocationCode"
		propertyNames(51) = "PrimaryEmailLocationCode"
		propertyNames(52) = "PrimaryFaxLocationCode"
		propertyNames(53) = "PublishPrimaryFaxFlag"
		propertyNames(54) = "PublishPrimaryMobilePhoneFlag"
		propertyNames(55) = "PublishPrimaryPhoneFlag"
		propertyNames(56) = "PublishPrimaryEmailFlag"
		propertyNames(57) = "PublishWorkPhoneFlag"
		propertyNames(58) = "DefaultLanguageCode"
		propertyNames(59) = "AddedBy"
		propertyNames(60) = "AddedOn"
		propertyNames(61) = "ChangedBy"
		propertyNames(62) = "ChangedOn"
		propertyNames(63) = "ConcurrencyId"
		propertyNames(64) = "ImageId"
		propertyNames(65) = "PreferredCommMethodCode"
		propertyNames(66) = "BillPrimaryEmployerFlag"
		propertyNames(67) = "LastFirstName"
		propertyNames(68) = "TranscriptCountryCode"
		propertyNames(69) = "TranscriptStateCode"
		propertyNames(70) = "OriginalCustomerAddressId"
		propertyNames(71) = "OriginalCustomerAddressTypeCode"
		propertyNames(72) = "WebSegmentCreationFlag"
		propertyNames(73) = "SegmentRuleCode"
		propertyNames(74) = "SegmentQualifier1"
		propertyNames(75) = "SegmentQualifier2"
		propertyNames(76) = "IncludeInDirectoryFlag"
		propertyNames(77) = "SegmentDescription"
		propertyNames(78) = "CanCreateSegmentsFlag"
		propertyNames(79) = "PrimaryContactMasterCustomerId"
		propertyNames(80) = "PrimaryContactSubCustomerId"
		propertyNames(81) = "VolunteerFlag"
		propertyNames(82) = "AdvertiserFlag"
		propertyNames(83) = "BpaTitleOnlyFlag"
		propertyNames(84) = "ProspectId"
		propertyNames(85) = "PotentialDuplicateReviewFlag"
		propertyNames(86) = "DuplicateReason"
		propertyNames(87) = "DuplicateMatchProbability"
		propertyNames(88) = "OriginalOrganizationId"
		propertyNames(89) = "OriginalOrganizationUnitId"
		propertyNames(90) = "OriginalSourceCode"
		propertyNames(91) = "AllowSystemNotificationFlag"
		propertyNames(92) = "AllowAdvocacyFlag"
		propertyNames(93) = "CurrencyCode"
		propertyNames(94) = "PrimarySearchGroup"
		propertyNames(95) = "PrimarySearchGroupOverrideFlag"
		propertyNames(96) = "IncludeInWebMobileDirectoryFlag"
		propertyNames(97) = "GuestCheckoutFlag"
		propertyNames(98) = "DRATATIXDefaultBillToFlag"
		propertyNames(99) = "DRATATIXDefaultBillToLabelName"
		propertyNames(100) = "DRATATIXDefaultBillToMasterCustomerId"
		propertyNames(101) = "DRATATIXDefaultBillToSubCustomerId"
		propertyNames(102) = "DRATATIXMaidenName"
		propertyNames(103) = "BillPrimaryAccountFlag"
		propertyNames(104) = "NamePrefix"
		propertyNames(105) = "MiddleName"
		propertyNames(106) = "NameSuffix"
		propertyNames(107) = "NameCredentials"
		propertyNames(108) = "Ssn"
		propertyNames(109) = "GenderCode"
		propertyNames(110) = "BirthDate"
		propertyNames(111) = "EthnicityCode"
		propertyNames(112) = "AnnualIncomeRangeCode"
		propertyNames(113) = "JobFunctionCode"
		propertyNames(114) = "HomePhone"
		propertyNames(115) = "PublishHomePhoneFlag"
		propertyNames(116) = "SpouseFirstName"
		propertyNames(117) = "MaritalStatusCode"
		propertyNames(118) = "FamilyFlag"
		propertyNames(119) = "NameCredentialsDesc"
		propertyNames(120) = "PrimaryFamilyContactMasterCustomerId"
		propertyNames(121) = "PrimaryFamilyContactSubCustomerId"
		propertyAttributes(0) = New BindableAttribute(True)

		' Descriptors are looked up for the type App.GetAPITypeForInterface returns for
		' IndividualCustomer, not necessarily for this class itself, so properties declared on the
		' returned type are included too.
		pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(IndividualCustomer)), propertyAttributes)
		' PropertyDescriptorCollection.Sort puts the named properties first, in array order, then
		' the rest by the default, usually alphabetical. Age, CanCreateSSOLogin and DRATATIXAge are
		' bindable but unnamed, so they come after PrimaryFamilyContactSubCustomerId. Sort returns
		' a new collection and leaves pdc unchanged.
		Return pdc.Sort(propertyNames)
	End Function

	''' <summary>
	''' Calling this class's own version always throws NotImplementedException. Useful behaviour
	''' exists only in a subclass that overrides it.
	''' </summary>
	Public Overridable Sub AssignPrimaryFamilyContact(MasterCustomerId As String, SubCustomerId As Integer)
		Throw New NotImplementedException(" AssignPrimaryFamilyContact is not implemeted in the generated layer.  Please use the base layer method.")
	End Sub

	''' <summary>
	''' Never returns a value at this level. Any caller that reaches this implementation gets
	''' NotImplementedException, not False.
	''' </summary>
	Public Overridable Function IsNameCredentialsValid(NameCredentials As String) As Boolean
		Throw New NotImplementedException(" IsNameCredentialsValid is not implemeted in the generated layer.  Please use the base layer method.")
	End Function

	''' <summary>
	''' Throws instead of acting on IsPrimaryJobTitleChangedByAddress or any job title value. An
	''' override must supply the propagation.
	''' </summary>
	Public Overridable Sub PropagatePrimaryJobTitle()
		Throw New NotImplementedException(" PropagatePrimaryJobTitle is not implemeted in the generated layer.  Please use the base layer method.")
	End Sub

	''' <summary>
	''' Throws just as AssignPrimaryFamilyContact does, so neither this method nor its counterpart
	''' changes the stored primary family contact ids at this level.
	''' </summary>
	Public Overridable Sub RemovePrimaryFamilyContact(MasterCustomerId As String, SubCustomerId As Integer)
		Throw New NotImplementedException(" RemovePrimaryFamilyContact is not implemeted in the generated layer.  Please use the base layer method.")
	End Sub

End Class
End Namespace
