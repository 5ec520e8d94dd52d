' CommitteeCustomer extends Customer with committee fields: flags, a priority, a short name code
' and a link to a COM subgroup. Column-backed properties read and write through the inherited
' Getter and Setter, keyed by name. Values that are not columns are copied into
' TransientPropertyList by AddTransientPropertiesForSerialization and read back by
' DeserializeTransientProperties, so the two methods must use the same keys and types.
' PropertyDescriptors returns this class's bindable properties, with the names in its list ordered
' first.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Data

Namespace CustomerInfo

	''' <summary>
	''' The Serializable attribute, together with the SerializationInfo constructor below, lets
	''' instances be serialized, for example when passed between processes. The description text is
	''' what a designer or property grid shows for this type.
	''' </summary>
	<Serializable()> _
	<DescriptionAttribute("Committee Customer")> _
	Public Class CommitteeCustomer
		Inherits Customer
		''' <summary>
		''' One shared logger serves every instance. Each debug entry is tagged with the object's
		''' BusinessContext, so entries can be traced back to their context.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Friend so that other code in this assembly can fill it. This class never assigns it, so
    ''' CommitteeMembersCurrent returns Nothing until some other code does.
    ''' </summary>
    Friend _CommitteeMembersCurrent As Milerel.API.Generated.CommitteeInfo.CommitteeMembers
    ''' <summary>
    ''' Starts as String.Empty rather than Nothing, so readers of DisplayVIPCommitteePriority get an
    ''' empty string before anything is set. It is carried across serialization through the
    ''' transient list, not through Getter and Setter.
    ''' </summary>
    Friend _DisplayVIPCommitteePriority As String = String.Empty
    ''' <summary>
    ''' A Boolean field defaults to False, and nothing in this class sets it. The read-only property
    ''' therefore reports False unless other code in the assembly assigns it.
    ''' </summary>
    Friend _IsSegmentationExistsForCOMSubgroupCommittee As Boolean

    ''' <summary>
    ''' Each constructor only forwards to the matching Customer constructor, so all setup happens in
    ''' the base class.
    ''' </summary>
    Public Sub New()
			MyBase.New()
		End Sub

    ''' <summary>
    ''' Creates the object as a member of the given collection.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
      MyBase.New(Container)
    End Sub

    ''' <summary>
    ''' Creates the object bound to an existing DataRow in the given collection, so Getter and
    ''' Setter read from and write to that row.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
      MyBase.New(Container, Row)
    End Sub

    ''' <summary>
    ''' Creates the object from a Schema, without a container or row.
    ''' </summary>
    Public Sub New(ByVal Schema As Schema)
      MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Deserialization constructor. The base rebuilds the object from the SerializationInfo; the
    ''' transient values are then put back through DeserializeTransientProperties.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Tells callers which collection type holds objects of this class.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As System.Type
      Get
        ' Returns the plural CommitteeCustomers type, not Customers, so containers built from this
        ' type hold committee customers.
        Return GetType(Milerel.API.Generated.CustomerInfo.CommitteeCustomers)
      End Get
    End Property

		''' <summary>
		''' Copies each transient property value into TransientPropertyList before serialization.
		''' DeserializeTransientProperties reads them back under the same keys. If a transient
		''' property is added to one method but not the other, it is lost or the read fails.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' The base runs first. Any key it already wrote under the same name is overwritten
			' below with this object's current value.
			MyBase.AddTransientPropertiesForSerialization()
			' The ContainsKey test on each key lets this method run more than once on the same
			' object: later runs update the existing entry in place instead of adding a second one
			' under that key.
			If TransientPropertyList.ContainsKey("AcknowledgementName") Then
				TransientPropertyList("AcknowledgementName") = AcknowledgementName
			Else
				TransientPropertyList.Add("AcknowledgementName", AcknowledgementName)
			End If
			' Every block below follows the same pattern. Only the key and the inherited property
			' it reads differ.
			If TransientPropertyList.ContainsKey("AdditionalRequestCommand") Then
				TransientPropertyList("AdditionalRequestCommand") = AdditionalRequestCommand
			Else
				TransientPropertyList.Add("AdditionalRequestCommand", AdditionalRequestCommand)
			End If
			If TransientPropertyList.ContainsKey("AnonymousFlag") Then
				TransientPropertyList("AnonymousFlag") = AnonymousFlag
			Else
				TransientPropertyList.Add("AnonymousFlag", AnonymousFlag)
			End If
			If TransientPropertyList.ContainsKey("CreateSSOLoginFlag") Then
				TransientPropertyList("CreateSSOLoginFlag") = CreateSSOLoginFlag
			Else
				TransientPropertyList.Add("CreateSSOLoginFlag", CreateSSOLoginFlag)
			End If
			If TransientPropertyList.ContainsKey("CustomerProfileTempUploadSharedFilePath") Then
				TransientPropertyList("CustomerProfileTempUploadSharedFilePath") = CustomerProfileTempUploadSharedFilePath
			Else
				TransientPropertyList.Add("CustomerProfileTempUploadSharedFilePath", CustomerProfileTempUploadSharedFilePath)
			End If
			' FundEventDetailID is stored as whatever the property returns, and it is read back as
			' a Long. The stored value and the cast on the reading side must stay compatible.
			If TransientPropertyList.ContainsKey("FundEventDetailID") Then
				TransientPropertyList("FundEventDetailID") = FundEventDetailID
			Else
				TransientPropertyList.Add("FundEventDetailID", FundEventDetailID)
			End If
			If TransientPropertyList.ContainsKey("IsDuplicateMatchCheckCompleteFlag") Then
				TransientPropertyList("IsDuplicateMatchCheckCompleteFlag") = IsDuplicateMatchCheckCompleteFlag
			Else
				TransientPropertyList.Add("IsDuplicateMatchCheckCompleteFlag", IsDuplicateMatchCheckCompleteFlag)
			End If
			If TransientPropertyList.ContainsKey("IsRelatedDocumentDeleteRequired") Then
				TransientPropertyList("IsRelatedDocumentDeleteRequired") = IsRelatedDocumentDeleteRequired
			Else
				TransientPropertyList.Add("IsRelatedDocumentDeleteRequired", IsRelatedDocumentDeleteRequired)
			End If
			If TransientPropertyList.ContainsKey("IsTransactionCC") Then
				TransientPropertyList("IsTransactionCC") = IsTransactionCC
			Else
				TransientPropertyList.Add("IsTransactionCC", IsTransactionCC)
			End If
			If TransientPropertyList.ContainsKey("MapCategory") Then
				TransientPropertyList("MapCategory") = MapCategory
			Else
				TransientPropertyList.Add("MapCategory", MapCategory)
			End If
			If TransientPropertyList.ContainsKey("MapType") Then
				TransientPropertyList("MapType") = MapType
			Else
				TransientPropertyList.Add("MapType", MapType)
			End If
			If TransientPropertyList.ContainsKey("OptionType") Then
				TransientPropertyList("OptionType") = OptionType
			Else
				TransientPropertyList.Add("OptionType", OptionType)
			End If
			If TransientPropertyList.ContainsKey("OverrideDuplicateCheck") Then
				TransientPropertyList("OverrideDuplicateCheck") = OverrideDuplicateCheck
			Else
				TransientPropertyList.Add("OverrideDuplicateCheck", OverrideDuplicateCheck)
			End If
			If TransientPropertyList.ContainsKey("PrimaryAddressIDForNewSubCustomer") Then
				TransientPropertyList("PrimaryAddressIDForNewSubCustomer") = PrimaryAddressIDForNewSubCustomer
			Else
				TransientPropertyList.Add("PrimaryAddressIDForNewSubCustomer", PrimaryAddressIDForNewSubCustomer)
			End If
			If TransientPropertyList.ContainsKey("ReciprocalIDs") Then
				TransientPropertyList("ReciprocalIDs") = ReciprocalIDs
			Else
				TransientPropertyList.Add("ReciprocalIDs", ReciprocalIDs)
			End If
			If TransientPropertyList.ContainsKey("RegisteringToEventId") Then
				TransientPropertyList("RegisteringToEventId") = RegisteringToEventId
			Else
				TransientPropertyList.Add("RegisteringToEventId", RegisteringToEventId)
			End If
			If TransientPropertyList.ContainsKey("SavedCreditCardRemoved") Then
				TransientPropertyList("SavedCreditCardRemoved") = SavedCreditCardRemoved
			Else
				TransientPropertyList.Add("SavedCreditCardRemoved", SavedCreditCardRemoved)
			End If
			If TransientPropertyList.ContainsKey("SkipSave") Then
				TransientPropertyList("SkipSave") = SkipSave
			Else
				TransientPropertyList.Add("SkipSave", SkipSave)
			End If
			If TransientPropertyList.ContainsKey("SSOCustomerToken") Then
				TransientPropertyList("SSOCustomerToken") = SSOCustomerToken
			Else
				TransientPropertyList.Add("SSOCustomerToken", SSOCustomerToken)
			End If
			If TransientPropertyList.ContainsKey("SSOCustomerTokenNeeded") Then
				TransientPropertyList("SSOCustomerTokenNeeded") = SSOCustomerTokenNeeded
			Else
				TransientPropertyList.Add("SSOCustomerTokenNeeded", SSOCustomerTokenNeeded)
			End If
			If TransientPropertyList.ContainsKey("SSONewCustomerChoosePassword") Then
				TransientPropertyList("SSONewCustomerChoosePassword") = SSONewCustomerChoosePassword
			Else
				TransientPropertyList.Add("SSONewCustomerChoosePassword", SSONewCustomerChoosePassword)
			End If
			' The six order-history totals are stored one by one. None of them is recomputed here,
			' so the values restored later are whatever the properties held at serialization time.
			If TransientPropertyList.ContainsKey("TotalAmountForOrderHistoryRecords") Then
				TransientPropertyList("TotalAmountForOrderHistoryRecords") = TotalAmountForOrderHistoryRecords
			Else
				TransientPropertyList.Add("TotalAmountForOrderHistoryRecords", TotalAmountForOrderHistoryRecords)
			End If
			If TransientPropertyList.ContainsKey("TotalBalanceForOrderHistoryRecords") Then
				TransientPropertyList("TotalBalanceForOrderHistoryRecords") = TotalBalanceForOrderHistoryRecords
			Else
				TransientPropertyList.Add("TotalBalanceForOrderHistoryRecords", TotalBalanceForOrderHistoryRecords)
			End If
			If TransientPropertyList.ContainsKey("TotalBalancePlusTotalDeferredForOrderHistoryRecords") Then
				TransientPropertyList("TotalBalancePlusTotalDeferredForOrderHistoryRecords") = TotalBalancePlusTotalDeferredForOrderHistoryRecords
			Else
				TransientPropertyList.Add("TotalBalancePlusTotalDeferredForOrderHistoryRecords", TotalBalancePlusTotalDeferredForOrderHistoryRecords)
			End If
			If TransientPropertyList.ContainsKey("TotalDeferredPledgeAmountForOrderHistoryRecords") Then
				TransientPropertyList("TotalDeferredPledgeAmountForOrderHistoryRecords") = TotalDeferredPledgeAmountForOrderHistoryRecords
			Else
				TransientPropertyList.Add("TotalDeferredPledgeAmountForOrderHistoryRecords", TotalDeferredPledgeAmountForOrderHistoryRecords)
			End If
			If TransientPropertyList.ContainsKey("TotalNonPledgeAmountForOrderHistoryRecords") Then
				TransientPropertyList("TotalNonPledgeAmountForOrderHistoryRecords") = TotalNonPledgeAmountForOrderHistoryRecords
			Else
				TransientPropertyList.Add("TotalNonPledgeAmountForOrderHistoryRecords", TotalNonPledgeAmountForOrderHistoryRecords)
			End If
			If TransientPropertyList.ContainsKey("TotalPledgeAmountForOrderHistoryRecords") Then
				TransientPropertyList("TotalPledgeAmountForOrderHistoryRecords") = TotalPledgeAmountForOrderHistoryRecords
			Else
				TransientPropertyList.Add("TotalPledgeAmountForOrderHistoryRecords", TotalPledgeAmountForOrderHistoryRecords)
			End If
			If TransientPropertyList.ContainsKey("UpdateSubCustomerStatusCodeFlag") Then
				TransientPropertyList("UpdateSubCustomerStatusCodeFlag") = UpdateSubCustomerStatusCodeFlag
			Else
				TransientPropertyList.Add("UpdateSubCustomerStatusCodeFlag", UpdateSubCustomerStatusCodeFlag)
			End If
			If TransientPropertyList.ContainsKey("WalkEmployerMasterCustomerID") Then
				TransientPropertyList("WalkEmployerMasterCustomerID") = WalkEmployerMasterCustomerID
			Else
				TransientPropertyList.Add("WalkEmployerMasterCustomerID", WalkEmployerMasterCustomerID)
			End If
			' The walk-employer pair differs in type: the master id is read back as a String and
			' the sub id as an Integer. The reading method keeps the same split.
			If TransientPropertyList.ContainsKey("WalkEmployerSubCustomerID") Then
				TransientPropertyList("WalkEmployerSubCustomerID") = WalkEmployerSubCustomerID
			Else
				TransientPropertyList.Add("WalkEmployerSubCustomerID", WalkEmployerSubCustomerID)
			End If
			If TransientPropertyList.ContainsKey("WebConfirmPassword") Then
				TransientPropertyList("WebConfirmPassword") = WebConfirmPassword
			Else
				TransientPropertyList.Add("WebConfirmPassword", WebConfirmPassword)
			End If
			If TransientPropertyList.ContainsKey("WebCustomerRegistrationFlag") Then
				TransientPropertyList("WebCustomerRegistrationFlag") = WebCustomerRegistrationFlag
			Else
				TransientPropertyList.Add("WebCustomerRegistrationFlag", WebCustomerRegistrationFlag)
			End If
			If TransientPropertyList.ContainsKey("WebPassword") Then
				TransientPropertyList("WebPassword") = WebPassword
			Else
				TransientPropertyList.Add("WebPassword", WebPassword)
			End If
			If TransientPropertyList.ContainsKey("WebUserID") Then
				TransientPropertyList("WebUserID") = WebUserID
			Else
				TransientPropertyList.Add("WebUserID", WebUserID)
			End If
      ' Of all the entries, DisplayVIPCommitteePriority is the only one declared in this class;
      ' the rest come from the base. It is written last so it is added after every inherited
      ' entry.
      If TransientPropertyList.ContainsKey("DisplayVIPCommitteePriority") Then
        TransientPropertyList("DisplayVIPCommitteePriority") = DisplayVIPCommitteePriority
      Else
        TransientPropertyList.Add("DisplayVIPCommitteePriority", DisplayVIPCommitteePriority)
      End If
    End Sub

		''' <summary>
		''' Mirrors AddTransientPropertiesForSerialization. It looks up each key and converts the
		''' value with CType to the property's type, then assigns it through the property setter. It
		''' relies on every key having been written before serialization.
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			' Restores the base's transient values first, so the assignments below are the last
			' ones to touch the shared keys.
			MyBase.DeserializeTransientProperties()
			AcknowledgementName = CType(TransientPropertyList("AcknowledgementName"), String)
			AdditionalRequestCommand = CType(TransientPropertyList("AdditionalRequestCommand"), String)
			' CType turns a stored Nothing into False for Boolean targets, and into 0 for Long,
			' Integer and Decimal targets. It fails if a stored value cannot be converted to the
			' target type.
			AnonymousFlag = CType(TransientPropertyList("AnonymousFlag"), Boolean)
			CreateSSOLoginFlag = CType(TransientPropertyList("CreateSSOLoginFlag"), Boolean)
			CustomerProfileTempUploadSharedFilePath = CType(TransientPropertyList("CustomerProfileTempUploadSharedFilePath"), String)
			' A value stored as an Integer widens to Long without loss. For example, a stored 42
			' becomes 42L.
			FundEventDetailID = CType(TransientPropertyList("FundEventDetailID"), Long)
			IsDuplicateMatchCheckCompleteFlag = CType(TransientPropertyList("IsDuplicateMatchCheckCompleteFlag"), Boolean)
			IsRelatedDocumentDeleteRequired = CType(TransientPropertyList("IsRelatedDocumentDeleteRequired"), Boolean)
			IsTransactionCC = CType(TransientPropertyList("IsTransactionCC"), Boolean)
			MapCategory = CType(TransientPropertyList("MapCategory"), String)
			MapType = CType(TransientPropertyList("MapType"), String)
			OptionType = CType(TransientPropertyList("OptionType"), String)
			OverrideDuplicateCheck = CType(TransientPropertyList("OverrideDuplicateCheck"), Boolean)
			PrimaryAddressIDForNewSubCustomer = CType(TransientPropertyList("PrimaryAddressIDForNewSubCustomer"), Long)
			ReciprocalIDs = CType(TransientPropertyList("ReciprocalIDs"), String)
			RegisteringToEventId = CType(TransientPropertyList("RegisteringToEventId"), Long)
			SavedCreditCardRemoved = CType(TransientPropertyList("SavedCreditCardRemoved"), Boolean)
			SkipSave = CType(TransientPropertyList("SkipSave"), Boolean)
			SSOCustomerToken = CType(TransientPropertyList("SSOCustomerToken"), String)
			SSOCustomerTokenNeeded = CType(TransientPropertyList("SSOCustomerTokenNeeded"), Boolean)
			SSONewCustomerChoosePassword = CType(TransientPropertyList("SSONewCustomerChoosePassword"), Boolean)
			' Decimal totals come back at the same scale they were stored at, for example 125.50
			' stays 125.50, because CType between Decimals does not round.
			TotalAmountForOrderHistoryRecords = CType(TransientPropertyList("TotalAmountForOrderHistoryRecords"), Decimal)
			TotalBalanceForOrderHistoryRecords = CType(TransientPropertyList("TotalBalanceForOrderHistoryRecords"), Decimal)
			TotalBalancePlusTotalDeferredForOrderHistoryRecords = CType(TransientPropertyList("TotalBalancePlusTotalDeferredForOrderHistoryRecords"), Decimal)
			TotalDeferredPledgeAmountForOrderHistoryRecords = CType(TransientPropertyList("TotalDeferredPledgeAmountForOrderHistoryRecords"), Decimal)
			TotalNonPledgeAmountForOrderHistoryRecords = CType(TransientPropertyList("TotalNonPledgeAmountForOrderHistoryRecords"), Decimal)
			TotalPledgeAmountForOrderHistoryRecords = CType(TransientPropertyList("TotalPledgeAmountForOrderHistoryRecords"), Decimal)
			UpdateSubCustomerStatusCodeFlag = CType(TransientPropertyList("UpdateSubCustomerStatusCodeFlag"), Boolean)
			WalkEmployerMasterCustomerID = CType(TransientPropertyList("WalkEmployerMasterCustomerID"), String)
			' This is read as Integer while the master id next to it is a String. The sub id must
			' therefore have been stored as a value that fits in Int32.
			WalkEmployerSubCustomerID = CType(TransientPropertyList("WalkEmployerSubCustomerID"), Integer)
			WebConfirmPassword = CType(TransientPropertyList("WebConfirmPassword"), String)
			WebCustomerRegistrationFlag = CType(TransientPropertyList("WebCustomerRegistrationFlag"), Boolean)
			WebPassword = CType(TransientPropertyList("WebPassword"), String)
			WebUserID = CType(TransientPropertyList("WebUserID"), String)
      ' Assigned through the property, so the value lands in _DisplayVIPCommitteePriority, just as
      ' if a caller had set it.
      DisplayVIPCommitteePriority = CType(TransientPropertyList("DisplayVIPCommitteePriority"), String)
    End Sub

    ''' <summary>
    ''' Exposes the Friend field unchanged. The result can be Nothing, and it is not loaded on
    ''' demand.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property CommitteeMembersCurrent() As Milerel.API.Generated.CommitteeInfo.CommitteeMembers
      Get
        Return _CommitteeMembersCurrent
      End Get
    End Property

    ''' <summary>
    ''' Backed by a field, not by Getter and Setter, so it is not part of the row's data. It
    ''' survives serialization only through the transient list.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property DisplayVIPCommitteePriority() As String
      Get
        Return _DisplayVIPCommitteePriority
      End Get
      Set(ByVal Value As String)
        _DisplayVIPCommitteePriority = Value
      End Set
    End Property

    ''' <summary>
    ''' Returns the Friend flag exactly as stored, with no check against COMSubgroupMasterID or
    ''' COMSubgroupSubID.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property IsSegmentationExistsForCOMSubgroupCommittee() As Boolean
      Get
        Return _IsSegmentationExistsForCOMSubgroupCommittee
      End Get
    End Property

    ''' <summary>
    ''' The key string passed to Getter and Setter must match the name listed in
    ''' PropertyDescriptors, because that list orders the descriptors by name. If Getter returns
    ''' Nothing, CType turns it into False.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property EnforceCommitteeStructureFlag() As Boolean
      Get
        Return CType(Getter("EnforceCommitteeStructureFlag"), Boolean)
      End Get
      Set(ByVal Value As Boolean)
        Setter("EnforceCommitteeStructureFlag", Value)
      End Set
    End Property

    ''' <summary>
    ''' The value is an Integer read through Getter. A Nothing from Getter converts to 0, so 0
    ''' cannot be told apart from a missing value here.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property VipCommitteePriority() As Integer
      Get
        Return CType(Getter("VipCommitteePriority"), Integer)
      End Get
      Set(ByVal Value As Integer)
        Setter("VipCommitteePriority", Value)
      End Set
    End Property

    ''' <summary>
    ''' A string column read and written by name. Unlike the Boolean and Integer properties, a
    ''' Nothing from Getter stays Nothing here.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ShortNameCode() As String
      Get
        Return CType(Getter("ShortNameCode"), String)
      End Get
      Set(ByVal Value As String)
        Setter("ShortNameCode", Value)
      End Set
    End Property

    ''' <summary>
    ''' A Boolean column handled in the same way as EnforceCommitteeStructureFlag.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property OfficialCommitteeFlag() As Boolean
      Get
        Return CType(Getter("OfficialCommitteeFlag"), Boolean)
      End Get
      Set(ByVal Value As Boolean)
        Setter("OfficialCommitteeFlag", Value)
      End Set
    End Property

    ''' <summary>
    ''' This property and COMSubgroupSubID are read and written separately. Setting one does not
    ''' change the other or COMSubgroupInfo's cached state in this class.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property COMSubgroupMasterID() As String
      Get
        Return CType(Getter("COMSubgroupMasterID"), String)
      End Get
      Set(ByVal Value As String)
        Setter("COMSubgroupMasterID", Value)
      End Set
    End Property

    ''' <summary>
    ''' The Integer part of the subgroup reference. A Nothing from Getter reads back as 0.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property COMSubgroupSubID() As Integer
      Get
        Return CType(Getter("COMSubgroupSubID"), Integer)
      End Get
      Set(ByVal Value As Integer)
        Setter("COMSubgroupSubID", Value)
      End Set
    End Property

    ''' <summary>
    ''' Read-only and typed as a plain Customer. It has no Setter, and its name is not in the
    ''' PropertyDescriptors list, so it takes no part in that explicit ordering.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property COMSubgroupInfo() As Milerel.API.Generated.CustomerInfo.Customer
      Get
        Return CType(Getter("COMSubgroupInfo"), Milerel.API.Generated.CustomerInfo.Customer)
      End Get
    End Property

    ''' <summary>
    ''' Shared Shadows hides the base class's shared method of the same name, so calling it through
    ''' this type returns this class's list. The result is a property descriptor collection filtered
    ''' to bindable properties and sorted by the names below.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim _descriptors As PropertyDescriptorCollection
      ' In VB the number in parentheses is the upper index, so (104) gives indexes 0 to 104. The
      ' assignments below fill 0 to 103.
      Dim _properties(104) As String
      Dim _attributes(0) As Attribute
      ' Indexes 0 to 97 are inherited Customer columns. They keep the same order here, so the base
      ' ordering is reproduced before this class's own columns.
      _properties(0) = "DRATATIXBranch"
      _properties(1) = "DRATATIXCardIssuedate"
      _properties(2) = "DRATATIXFacilityCardNumber"
      _properties(3) = "DRATATIXIssuingBranch"
      _properties(4) = "DrataTixPrevFacilityCardno"
      _properties(5) = "DRATATIXTotalGuestPassCount"
      _properties(6) = "Nickname"
      _properties(7) = "MasterCustomerId"
      _properties(8) = "SubCustomerId"
      _properties(9) = "OrganizationId"
      _properties(10) = "OrganizationUnitId"
      _properties(11) = "RecordType"
      _properties(12) = "SearchName"
      _properties(13) = "LabelName"
      _properties(14) = "CanPlaceOrderFlag"
      _properties(15) = "FirstName"
      _properties(16) = "LastName"
      _properties(17) = "FormalSalutation"
      _properties(18) = "InformalSalutation"
      _properties(19) = "CustomerClassCode"
      _properties(20) = "CustomerStatusCode"
      _properties(21) = "CustomerStatusDate"
      _properties(22) = "AllowFaxFlag"
      _properties(23) = "AllowEmailFlag"
      _properties(24) = "AllowPhoneFlag"
      _properties(25) = "AllowLabelSalesFlag"
      _properties(26) = "AllowSolicitationFlag"
      _properties(27) = "AllowInternalMailFlag"
      _properties(28) = "SolicitationRemovalDate"
      _properties(29) = "TaxableFlag"
      _properties(30) = "FederalTaxId"
      _properties(31) = "VATId"
      _properties(32) = "TaxExemptId"
      _properties(33) = "FoundationFlag"
      _properties(34) = "FundRaisingMatchingFlag"
      _properties(35) = "FundRaisingMatchingPercent"
      _properties(36) = "FundRaisingMatchingLimit"
      _properties(37) = "ListCode"
      _properties(38) = "NotADuplicateFlag"
      _properties(39) = "MergedToMasterCustomer"
      _properties(40) = "MergedToSubCustomer"
      _properties(41) = "ExhibitorFlag"
      _properties(42) = "WorkPhone"
      _properties(43) = "PrimaryMobilePhone"
      _properties(44) = "PrimaryPhone"
      _properties(45) = "PrimaryFax"
      _properties(46) = "PrimaryEmailAddress"
      _properties(47) = "PrimaryUrl"
      _properties(48) = "PrimaryJobTitle"
      _properties(49) = "PrimaryMobilePhoneLocationCode"
      _properties(50) = "PrimaryPhoneLocationCode"
      _properties(51) = "PrimaryEmailLocationCode"
      _properties(52) = "PrimaryFaxLocationCode"
      _properties(53) = "PublishPrimaryFaxFlag"
      _properties(54) = "PublishPrimaryMobilePhoneFlag"
      _properties(55) = "PublishPrimaryPhoneFlag"
      _properties(56) = "PublishPrimaryEmailFlag"
      _properties(57) = "PublishWorkPhoneFlag"
      _properties(58) = "DefaultLanguageCode"
      _properties(59) = "AddedBy"
      _properties(60) = "AddedOn"
      _properties(61) = "ChangedBy"
      _properties(62) = "ChangedOn"
      _properties(63) = "ConcurrencyId"
      _properties(64) = "ImageId"
      _properties(65) = "PreferredCommMethodCode"
      _properties(66) = "BillPrimaryEmployerFlag"
      _properties(67) = "LastFirstName"
      _properties(68) = "TranscriptCountryCode"
      _properties(69) = "TranscriptStateCode"
      _properties(70) = "OriginalCustomerAddressId"
      _properties(71) = "OriginalCustomerAddressTypeCode"
      _properties(72) = "WebSegmentCreationFlag"
      _properties(73) = "SegmentRuleCode"
      _properties(74) = "SegmentQualifier1"
      _properties(75) = "SegmentQualifier2"
      _properties(76) = "IncludeInDirectoryFlag"
      _properties(77) = "SegmentDescription"
      _properties(78) = "CanCreateSegmentsFlag"
      _properties(79) = "PrimaryContactMasterCustomerId"
      _properties(80) = "PrimaryContactSubCustomerId"
      _properties(81) = "VolunteerFlag"
      _properties(82) = "AdvertiserFlag"
      _properties(83) = "BpaTitleOnlyFlag"
      _properties(84) = "ProspectId"
      _properties(85) = "PotentialDuplicateReviewFlag"
      _properties(86) = "DuplicateReason"
      _properties(87) = "DuplicateMatchProbability"
      _properties(88) = "OriginalOrganizationId"
      _properties(89) = "OriginalOrganizationUnitId"
      _properties(90) = "OriginalSourceCode"
      _properties(91) = "AllowSystemNotificationFlag"
      _properties(92) = "AllowAdvocacyFlag"
      _properties(93) = "CurrencyCode"
      _properties(94) = "PrimarySearchGroup"
      _properties(95) = "PrimarySearchGroupOverrideFlag"
      _properties(96) = "IncludeInWebMobileDirectoryFlag"
      _properties(97) = "GuestCheckoutFlag"
      ' Indexes 98 to 103 are this class's own column-backed properties, listed in the order they
      ' are declared above. They therefore come after every inherited column.
      _properties(98) = "EnforceCommitteeStructureFlag"
      _properties(99) = "VipCommitteePriority"
      _properties(100) = "ShortNameCode"
      _properties(101) = "OfficialCommitteeFlag"
      _properties(102) = "COMSubgroupMasterID"
      _properties(103) = "COMSubgroupSubID"

      ' Only properties marked BindableAttribute(True) are returned. Every property declared in
      ' this class carries that attribute.
      _attributes(0) = New BindableAttribute(True)
      ' Resolves the type to describe from this class through the application's type mapping, then
      ' asks the shared type cache for its properties that match the attribute filter.
      _descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CommitteeCustomer)), _attributes)
      ' PropertyDescriptorCollection.Sort with a name array returns a new collection. Names in the
      ' array come first in array order, and any other bindable properties follow in the default,
      ' usually alphabetical, order.
      Return _descriptors.Sort(_properties)
    End Function
  End Class
End Namespace
