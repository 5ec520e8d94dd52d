' Defines SubgroupCustomer, a serializable class derived from Customer that adds constructors
' forwarding to the base, a container-type override and handling of transient properties.
' Transient values survive serialization through TransientPropertyList.
' AddTransientPropertiesForSerialization copies each property into the list under its own name,
' and DeserializeTransientProperties reads the same keys back and casts each one to its property's
' type. Both methods call the base first, so inherited transient entries are written and restored
' before this class's own. The shared PropertyDescriptors function builds a descriptor collection
' for data binding in which a fixed list of property names leads the order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace CustomerInfo
''' <summary>
''' Serializable lets a formatter process instances, and Description supplies the display text that
''' TypeDescriptor-based tooling reports for the class.
''' </summary>
<Serializable()> _
<Description("Subgroup Customer")> _
Public Class SubgroupCustomer
	Inherits Customer

    ''' <summary>
    ''' One logger is shared by every instance. It is created once when the type initializes, and
    ''' here it is used only for the Debug trace at the start of the two transient-property methods.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	''' <summary>
	''' The parameterless constructor adds no state. Like every overload below, it defers entirely
	''' to the matching Customer constructor.
	''' </summary>
	Sub New()
		MyBase.new
	End Sub
	
	''' <summary>
	''' The object is created as a member of the given collection, which is handed to the base
	''' unchanged.
	''' </summary>
	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
		MyBase.new(Container)
	End Sub
	
	''' <summary>
	''' The container and the DataRow both go straight to the base, so any checking of the row
	''' against the container happens there, not here.
	''' </summary>
	Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
		MyBase.new(Container, Row)
	End Sub
	
	''' <summary>
	''' This overload starts from a Schema instead of a container. The base decides what that means
	''' for the object's state.
	''' </summary>
	Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
		MyBase.new(Schema)
	End Sub

    ''' <summary>
    ''' This is the deserialization constructor of the ISerializable pattern. The formatter calls it
    ''' on the concrete type with the saved SerializationInfo. Constructors are not inherited, so
    ''' removing it would make formatter-based deserialization of this subclass fail even though
    ''' Customer has its own.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
	
	''' <summary>
	''' The override makes any code that asks this object for its container type get the
	''' SubgroupCustomers collection class instead of whatever the base would report.
	''' </summary>
	Public Overrides ReadOnly Property ContainerType() As Type
		Get
			Return GetType(SubgroupCustomers)
		End Get
	End Property

    ''' <summary>
    ''' Adds any transient property values to the transient property list.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        ' The base runs first, so its entries are already in the list before this class writes its
        ' keys. If a key name were shared with the base, the upserts below would overwrite the
        ' base's value.
        MyBase.AddTransientPropertiesForSerialization()

        ' Every property uses the same upsert. If the key is already present, from an earlier call
        ' or from the base, its value is replaced; otherwise the key is added. For example, if a
        ' first call stores AcknowledgementName as "A" and the property later changes to "B", a
        ' second call leaves a single entry holding "B" instead of attempting a second Add.
        If Me.TransientPropertyList.ContainsKey("AcknowledgementName") Then
            Me.TransientPropertyList("AcknowledgementName") = Me.AcknowledgementName
        Else
            Me.TransientPropertyList.Add("AcknowledgementName", Me.AcknowledgementName)
        End If
        ' The keys are literal property names, and DeserializeTransientProperties looks them up
        ' with identical strings. Renaming a key in only one of the two methods breaks the round
        ' trip for that property.
        If Me.TransientPropertyList.ContainsKey("AdditionalRequestCommand") Then
            Me.TransientPropertyList("AdditionalRequestCommand") = Me.AdditionalRequestCommand
        Else
            Me.TransientPropertyList.Add("AdditionalRequestCommand", Me.AdditionalRequestCommand)
        End If
        If Me.TransientPropertyList.ContainsKey("AnonymousFlag") Then
            Me.TransientPropertyList("AnonymousFlag") = Me.AnonymousFlag
        Else
            Me.TransientPropertyList.Add("AnonymousFlag", Me.AnonymousFlag)
        End If
        If Me.TransientPropertyList.ContainsKey("CreateSSOLoginFlag") Then
            Me.TransientPropertyList("CreateSSOLoginFlag") = Me.CreateSSOLoginFlag
        Else
            Me.TransientPropertyList.Add("CreateSSOLoginFlag", Me.CreateSSOLoginFlag)
        End If
        If Me.TransientPropertyList.ContainsKey("CustomerProfileTempUploadSharedFilePath") Then
            Me.TransientPropertyList("CustomerProfileTempUploadSharedFilePath") = Me.CustomerProfileTempUploadSharedFilePath
        Else
            Me.TransientPropertyList.Add("CustomerProfileTempUploadSharedFilePath", Me.CustomerProfileTempUploadSharedFilePath)
        End If
        ' FundEventDetailID is stored as whatever the property returns and is read back with CLng,
        ' so the stored object must convert to Long.
        If Me.TransientPropertyList.ContainsKey("FundEventDetailID") Then
            Me.TransientPropertyList("FundEventDetailID") = Me.FundEventDetailID
        Else
            Me.TransientPropertyList.Add("FundEventDetailID", Me.FundEventDetailID)
        End If
        If Me.TransientPropertyList.ContainsKey("IsDuplicateMatchCheckCompleteFlag") Then
            Me.TransientPropertyList("IsDuplicateMatchCheckCompleteFlag") = Me.IsDuplicateMatchCheckCompleteFlag
        Else
            Me.TransientPropertyList.Add("IsDuplicateMatchCheckCompleteFlag", Me.IsDuplicateMatchCheckCompleteFlag)
        End If
        If Me.TransientPropertyList.ContainsKey("IsRelatedDocumentDeleteRequired") Then
            Me.TransientPropertyList("IsRelatedDocumentDeleteRequired") = Me.IsRelatedDocumentDeleteRequired
        Else
            Me.TransientPropertyList.Add("IsRelatedDocumentDeleteRequired", Me.IsRelatedDocumentDeleteRequired)
        End If
        If Me.TransientPropertyList.ContainsKey("IsTransactionCC") Then
            Me.TransientPropertyList("IsTransactionCC") = Me.IsTransactionCC
        Else
            Me.TransientPropertyList.Add("IsTransactionCC", Me.IsTransactionCC)
        End If
        If Me.TransientPropertyList.ContainsKey("MapCategory") Then
            Me.TransientPropertyList("MapCategory") = Me.MapCategory
        Else
            Me.TransientPropertyList.Add("MapCategory", Me.MapCategory)
        End If
        If Me.TransientPropertyList.ContainsKey("MapType") Then
            Me.TransientPropertyList("MapType") = Me.MapType
        Else
            Me.TransientPropertyList.Add("MapType", Me.MapType)
        End If
        If Me.TransientPropertyList.ContainsKey("OptionType") Then
            Me.TransientPropertyList("OptionType") = Me.OptionType
        Else
            Me.TransientPropertyList.Add("OptionType", Me.OptionType)
        End If
        If Me.TransientPropertyList.ContainsKey("OverrideDuplicateCheck") Then
            Me.TransientPropertyList("OverrideDuplicateCheck") = Me.OverrideDuplicateCheck
        Else
            Me.TransientPropertyList.Add("OverrideDuplicateCheck", Me.OverrideDuplicateCheck)
        End If
        If Me.TransientPropertyList.ContainsKey("PrimaryAddressIDForNewSubCustomer") Then
            Me.TransientPropertyList("PrimaryAddressIDForNewSubCustomer") = Me.PrimaryAddressIDForNewSubCustomer
        Else
            Me.TransientPropertyList.Add("PrimaryAddressIDForNewSubCustomer", Me.PrimaryAddressIDForNewSubCustomer)
        End If
        If Me.TransientPropertyList.ContainsKey("ReciprocalIDs") Then
            Me.TransientPropertyList("ReciprocalIDs") = Me.ReciprocalIDs
        Else
            Me.TransientPropertyList.Add("ReciprocalIDs", Me.ReciprocalIDs)
        End If
        If Me.TransientPropertyList.ContainsKey("RegisteringToEventId") Then
            Me.TransientPropertyList("RegisteringToEventId") = Me.RegisteringToEventId
        Else
            Me.TransientPropertyList.Add("RegisteringToEventId", Me.RegisteringToEventId)
        End If
        If Me.TransientPropertyList.ContainsKey("SavedCreditCardRemoved") Then
            Me.TransientPropertyList("SavedCreditCardRemoved") = Me.SavedCreditCardRemoved
        Else
            Me.TransientPropertyList.Add("SavedCreditCardRemoved", Me.SavedCreditCardRemoved)
        End If
        If Me.TransientPropertyList.ContainsKey("SkipSave") Then
            Me.TransientPropertyList("SkipSave") = Me.SkipSave
        Else
            Me.TransientPropertyList.Add("SkipSave", Me.SkipSave)
        End If
        If Me.TransientPropertyList.ContainsKey("SSOCustomerToken") Then
            Me.TransientPropertyList("SSOCustomerToken") = Me.SSOCustomerToken
        Else
            Me.TransientPropertyList.Add("SSOCustomerToken", Me.SSOCustomerToken)
        End If
        If Me.TransientPropertyList.ContainsKey("SSOCustomerTokenNeeded") Then
            Me.TransientPropertyList("SSOCustomerTokenNeeded") = Me.SSOCustomerTokenNeeded
        Else
            Me.TransientPropertyList.Add("SSOCustomerTokenNeeded", Me.SSOCustomerTokenNeeded)
        End If
        If Me.TransientPropertyList.ContainsKey("SSONewCustomerChoosePassword") Then
            Me.TransientPropertyList("SSONewCustomerChoosePassword") = Me.SSONewCustomerChoosePassword
        Else
            Me.TransientPropertyList.Add("SSONewCustomerChoosePassword", Me.SSONewCustomerChoosePassword)
        End If
        ' The order-history totals are stored unchanged and restored with CDec. Their stored
        ' values must therefore convert to Decimal, or restoration throws.
        If Me.TransientPropertyList.ContainsKey("TotalAmountForOrderHistoryRecords") Then
            Me.TransientPropertyList("TotalAmountForOrderHistoryRecords") = Me.TotalAmountForOrderHistoryRecords
        Else
            Me.TransientPropertyList.Add("TotalAmountForOrderHistoryRecords", Me.TotalAmountForOrderHistoryRecords)
        End If
        If Me.TransientPropertyList.ContainsKey("TotalBalanceForOrderHistoryRecords") Then
            Me.TransientPropertyList("TotalBalanceForOrderHistoryRecords") = Me.TotalBalanceForOrderHistoryRecords
        Else
            Me.TransientPropertyList.Add("TotalBalanceForOrderHistoryRecords", Me.TotalBalanceForOrderHistoryRecords)
        End If
        If Me.TransientPropertyList.ContainsKey("TotalBalancePlusTotalDeferredForOrderHistoryRecords") Then
            Me.TransientPropertyList("TotalBalancePlusTotalDeferredForOrderHistoryRecords") = Me.TotalBalancePlusTotalDeferredForOrderHistoryRecords
        Else
            Me.TransientPropertyList.Add("TotalBalancePlusTotalDeferredForOrderHistoryRecords", Me.TotalBalancePlusTotalDeferredForOrderHistoryRecords)
        End If
        If Me.TransientPropertyList.ContainsKey("TotalDeferredPledgeAmountForOrderHistoryRecords") Then
            Me.TransientPropertyList("TotalDeferredPledgeAmountForOrderHistoryRecords") = Me.TotalDeferredPledgeAmountForOrderHistoryRecords
        Else
            Me.TransientPropertyList.Add("TotalDeferredPledgeAmountForOrderHistoryRecords", Me.TotalDeferredPledgeAmountForOrderHistoryRecords)
        End If
        If Me.TransientPropertyList.ContainsKey("TotalNonPledgeAmountForOrderHistoryRecords") Then
            Me.TransientPropertyList("TotalNonPledgeAmountForOrderHistoryRecords") = Me.TotalNonPledgeAmountForOrderHistoryRecords
        Else
            Me.TransientPropertyList.Add("TotalNonPledgeAmountForOrderHistoryRecords", Me.TotalNonPledgeAmountForOrderHistoryRecords)
        End If
        If Me.TransientPropertyList.ContainsKey("TotalPledgeAmountForOrderHistoryRecords") Then
            Me.TransientPropertyList("TotalPledgeAmountForOrderHistoryRecords") = Me.TotalPledgeAmountForOrderHistoryRecords
        Else
            Me.TransientPropertyList.Add("TotalPledgeAmountForOrderHistoryRecords", Me.TotalPledgeAmountForOrderHistoryRecords)
        End If
        If Me.TransientPropertyList.ContainsKey("UpdateSubCustomerStatusCodeFlag") Then
            Me.TransientPropertyList("UpdateSubCustomerStatusCodeFlag") = Me.UpdateSubCustomerStatusCodeFlag
        Else
            Me.TransientPropertyList.Add("UpdateSubCustomerStatusCodeFlag", Me.UpdateSubCustomerStatusCodeFlag)
        End If
        If Me.TransientPropertyList.ContainsKey("WalkEmployerMasterCustomerID") Then
            Me.TransientPropertyList("WalkEmployerMasterCustomerID") = Me.WalkEmployerMasterCustomerID
        Else
            Me.TransientPropertyList.Add("WalkEmployerMasterCustomerID", Me.WalkEmployerMasterCustomerID)
        End If
        ' WalkEmployerSubCustomerID is restored with CInt, while WalkEmployerMasterCustomerID is
        ' restored with CStr. The two are stored the same way, so only the read side differs.
        If Me.TransientPropertyList.ContainsKey("WalkEmployerSubCustomerID") Then
            Me.TransientPropertyList("WalkEmployerSubCustomerID") = Me.WalkEmployerSubCustomerID
        Else
            Me.TransientPropertyList.Add("WalkEmployerSubCustomerID", Me.WalkEmployerSubCustomerID)
        End If
        If Me.TransientPropertyList.ContainsKey("WebConfirmPassword") Then
            Me.TransientPropertyList("WebConfirmPassword") = Me.WebConfirmPassword
        Else
            Me.TransientPropertyList.Add("WebConfirmPassword", Me.WebConfirmPassword)
        End If
        If Me.TransientPropertyList.ContainsKey("WebCustomerRegistrationFlag") Then
            Me.TransientPropertyList("WebCustomerRegistrationFlag") = Me.WebCustomerRegistrationFlag
        Else
            Me.TransientPropertyList.Add("WebCustomerRegistrationFlag", Me.WebCustomerRegistrationFlag)
        End If
        If Me.TransientPropertyList.ContainsKey("WebPassword") Then
            Me.TransientPropertyList("WebPassword") = Me.WebPassword
        Else
            Me.TransientPropertyList.Add("WebPassword", Me.WebPassword)
        End If
        If Me.TransientPropertyList.ContainsKey("WebUserID") Then
            Me.TransientPropertyList("WebUserID") = Me.WebUserID
        Else
            Me.TransientPropertyList.Add("WebUserID", Me.WebUserID)
        End If

    End Sub

    ''' <summary>
    ''' Restores any transient properties of the object from the serialized values in the transient property list.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        ' Base restoration runs first, matching the write order, so inherited transient properties
        ' are set before this class's own.
        MyBase.DeserializeTransientProperties()

        ' Each key written by AddTransientPropertiesForSerialization is read back through the
        ' list's indexer and converted to match its property. Visual Basic converts Nothing as
        ' follows: CStr gives Nothing, CBool gives False, and CLng, CInt and CDec give zero. So a
        ' null stored for a numeric id comes back as 0.
        Me.AcknowledgementName = CStr(Me.TransientPropertyList("AcknowledgementName"))
        Me.AdditionalRequestCommand = CStr(Me.TransientPropertyList("AdditionalRequestCommand"))
        ' CBool accepts a Boolean, a number or a string such as "True". A string it cannot parse,
        ' such as "yes", raises InvalidCastException and stops restoration of the remaining
        ' properties.
        Me.AnonymousFlag = CBool(Me.TransientPropertyList("AnonymousFlag"))
        Me.CreateSSOLoginFlag = CBool(Me.TransientPropertyList("CreateSSOLoginFlag"))
        Me.CustomerProfileTempUploadSharedFilePath = CStr(Me.TransientPropertyList("CustomerProfileTempUploadSharedFilePath"))
        ' CLng rounds a fractional value to the nearest whole number using banker's rounding, so a
        ' stored 2.5 becomes 2 and 3.5 becomes 4. A value outside the Long range raises
        ' OverflowException.
        Me.FundEventDetailID = CLng(Me.TransientPropertyList("FundEventDetailID"))
        Me.IsDuplicateMatchCheckCompleteFlag = CBool(Me.TransientPropertyList("IsDuplicateMatchCheckCompleteFlag"))
        Me.IsRelatedDocumentDeleteRequired = CBool(Me.TransientPropertyList("IsRelatedDocumentDeleteRequired"))
        Me.IsTransactionCC = CBool(Me.TransientPropertyList("IsTransactionCC"))
        Me.MapCategory = CStr(Me.TransientPropertyList("MapCategory"))
        Me.MapType = CStr(Me.TransientPropertyList("MapType"))
        Me.OptionType = CStr(Me.TransientPropertyList("OptionType"))
        Me.OverrideDuplicateCheck = CBool(Me.TransientPropertyList("OverrideDuplicateCheck"))
        Me.PrimaryAddressIDForNewSubCustomer = CLng(Me.TransientPropertyList("PrimaryAddressIDForNewSubCustomer"))
        Me.ReciprocalIDs = CStr(Me.TransientPropertyList("ReciprocalIDs"))
        Me.RegisteringToEventId = CLng(Me.TransientPropertyList("RegisteringToEventId"))
        Me.SavedCreditCardRemoved = CBool(Me.TransientPropertyList("SavedCreditCardRemoved"))
        Me.SkipSave = CBool(Me.TransientPropertyList("SkipSave"))
        Me.SSOCustomerToken = CStr(Me.TransientPropertyList("SSOCustomerToken"))
        Me.SSOCustomerTokenNeeded = CBool(Me.TransientPropertyList("SSOCustomerTokenNeeded"))
        Me.SSONewCustomerChoosePassword = CBool(Me.TransientPropertyList("SSONewCustomerChoosePassword"))
        ' The totals go through CDec, which keeps them as Decimal without binary floating-point
        ' rounding. A stored string such as "12.50" converts to 12.5.
        Me.TotalAmountForOrderHistoryRecords = CDec(Me.TransientPropertyList("TotalAmountForOrderHistoryRecords"))
        Me.TotalBalanceForOrderHistoryRecords = CDec(Me.TransientPropertyList("TotalBalanceForOrderHistoryRecords"))
        Me.TotalBalancePlusTotalDeferredForOrderHistoryRecords = CDec(Me.TransientPropertyList("TotalBalancePlusTotalDeferredForOrderHistoryRecords"))
        Me.TotalDeferredPledgeAmountForOrderHistoryRecords = CDec(Me.TransientPropertyList("TotalDeferredPledgeAmountForOrderHistoryRecords"))
        Me.TotalNonPledgeAmountForOrderHistoryRecords = CDec(Me.TransientPropertyList("TotalNonPledgeAmountForOrderHistoryRecords"))
        Me.TotalPledgeAmountForOrderHistoryRecords = CDec(Me.TransientPropertyList("TotalPledgeAmountForOrderHistoryRecords"))
        Me.UpdateSubCustomerStatusCodeFlag = CBool(Me.TransientPropertyList("UpdateSubCustomerStatusCodeFlag"))
        Me.WalkEmployerMasterCustomerID = CStr(Me.TransientPropertyList("WalkEmployerMasterCustomerID"))
        ' CInt limits this id to the 32-bit Integer range. A stored value above 2147483647 raises
        ' OverflowException instead of wrapping.
        Me.WalkEmployerSubCustomerID = CInt(Me.TransientPropertyList("WalkEmployerSubCustomerID"))
        Me.WebConfirmPassword = CStr(Me.TransientPropertyList("WebConfirmPassword"))
        Me.WebCustomerRegistrationFlag = CBool(Me.TransientPropertyList("WebCustomerRegistrationFlag"))
        Me.WebPassword = CStr(Me.TransientPropertyList("WebPassword"))
        Me.WebUserID = CStr(Me.TransientPropertyList("WebUserID"))

    End Sub

	''' <summary>
	''' Returns the bindable property descriptors of the API type for SubgroupCustomer, reordered so
	''' that the named properties lead in a fixed sequence. The function is Shared and needs no
	''' instance, so callers can read the column layout before any object exists.
	''' </summary>
	Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim prop As System.ComponentModel.PropertyDescriptorCollection
			
			' The names array fixes the leading order only. Sort ignores a listed name that the
			' type lacks and places every property not listed after the listed ones, in
			' alphabetical order.
			Dim propNames(98) As String
			' The single-element array carries the one attribute given to the type cache lookup,
			' which is the BindableAttribute set below.
			Dim attrs(0) As System.Attribute
			propNames(0) = "DRATATIXBranch"
			propNames(1) = "DRATATIXCardIssuedate"
			propNames(2) = "DRATATIXFacilityCardNumber"
			propNames(3) = "DRATATIXIssuingBranch"
			propNames(4) = "DrataTixPrevFacilityCardno"
			propNames(5) = "DRATATIXTotalGuestPassCount"
			propNames(6) = "Nickname"
			' Identity fields follow the leading entries. Moving a name within this array changes
			' only the order of the returned descriptors, not which properties are returned.
			propNames(7) = "MasterCustomerId"
			propNames(8) = "SubCustomerId"
			propNames(9) = "OrganizationId"
			propNames(10) = "OrganizationUnitId"
			propNames(11) = "RecordType"
			propNames(12) = "SearchName"
			propNames(13) = "LabelName"
			propNames(14) = "CanPlaceOrderFlag"
			propNames(15) = "FirstName"
			propNames(16) = "LastName"
			propNames(17) = "FormalSalutation"
			propNames(18) = "InformalSalutation"
			propNames(19) = "CustomerClassCode"
			propNames(20) = "CustomerStatusCode"
			propNames(21) = "CustomerStatusDate"
			propNames(22) = "AllowFaxFlag"
			propNames(23) = "AllowEmailFlag"
			propNames(24) = "AllowPhoneFlag"
			propNames(25) = "AllowLabelSalesFlag"
			propNames(26) = "AllowSolicitationFlag"
			propNames(27) = "AllowInternalMailFlag"
			propNames(28) = "SolicitationRemovalDate"
			propNames(29) = "TaxableFlag"
			propNames(30) = "FederalTaxId"
			propNames(31) = "VATId"
			propNames(32) = "TaxExemptId"
			propNames(33) = "FoundationFlag"
			propNames(34) = "FundRaisingMatchingFlag"
			propNames(35) = "FundRaisingMatchingPercent"
			propNames(36) = "FundRaisingMatchingLimit"
			propNames(37) = "ListCode"
			propNames(38) = "NotADuplicateFlag"
			propNames(39) = "MergedToMasterCustomer"
			propNames(40) = "MergedToSubCustomer"
			propNames(41) = "ExhibitorFlag"
			propNames(42) = "WorkPhone"
			propNames(43) = "PrimaryMobilePhone"
			propNames(44) = "PrimaryPhone"
			propNames(45) = "PrimaryFax"
			propNames(46) = "PrimaryEmailAddress"
			propNames(47) = "PrimaryUrl"
			propNames(48) = "PrimaryJobTitle"
			propNames(49) = "PrimaryMobilePhoneLocationCode"
			propNames(50) = "PrimaryPhoneLocationCode"
			propNames(51) = "PrimaryEmailLocationCode"
			propNames(52) = "PrimaryFaxLocationCode"
			propNames(53) = "PublishPrimaryFaxFlag"
			propNames(54) = "PublishPrimaryMobilePhoneFlag"
			propNames(55) = "PublishPrimaryPhoneFlag"
			propNames(56) = "PublishPrimaryEmailFlag"
			propNames(57) = "PublishWorkPhoneFlag"
			propNames(58) = "DefaultLanguageCode"
			propNames(59) = "AddedBy"
			propNames(60) = "AddedOn"
			propNames(61) = "ChangedBy"
			propNames(62) = "ChangedOn"
			propNames(63) = "ConcurrencyId"
			propNames(64) = "ImageId"
			propNames(65) = "PreferredCommMethodCode"
			propNames(66) = "BillPrimaryEmployerFlag"
			propNames(67) = "LastFirstName"
			propNames(68) = "TranscriptCountryCode"
			propNames(69) = "TranscriptStateCode"
			propNames(70) = "OriginalCustomerAddressId"
			propNames(71) = "OriginalCustomerAddressTypeCode"
			propNames(72) = "WebSegmentCreationFlag"
			propNames(73) = "SegmentRuleCode"
			propNames(74) = "SegmentQualifier1"
			propNames(75) = "SegmentQualifier2"
			propNames(76) = "IncludeInDirectoryFlag"
			propNames(77) = "SegmentDescription"
			propNames(78) = "CanCreateSegmentsFlag"
			propNames(79) = "PrimaryContactMasterCustomerId"
			propNames(80) = "PrimaryContactSubCustomerId"
			propNames(81) = "VolunteerFlag"
			propNames(82) = "AdvertiserFlag"
			propNames(83) = "BpaTitleOnlyFlag"
			propNames(84) = "ProspectId"
			propNames(85) = "PotentialDuplicateReviewFlag"
			propNames(86) = "DuplicateReason"
			propNames(87) = "DuplicateMatchProbability"
			propNames(88) = "OriginalOrganizationId"
			propNames(89) = "OriginalOrganizationUnitId"
			propNames(90) = "OriginalSourceCode"
			propNames(91) = "AllowSystemNotificationFlag"
			propNames(92) = "AllowAdvocacyFlag"
			propNames(93) = "CurrencyCode"
			propNames(94) = "PrimarySearchGroup"
			propNames(95) = "PrimarySearchGroupOverrideFlag"
			propNames(96) = "IncludeInWebMobileDirectoryFlag"
			propNames(97) = "GuestCheckoutFlag"
			' BindableAttribute(True) is the criterion handed to GetProperties, so the lookup is
			' asked for properties marked as bindable.
			attrs(0) = New BindableAttribute(True)
			' The type passed to the cache is whatever GetAPITypeForInterface returns for
			' SubgroupCustomer, not SubgroupCustomer itself, together with the attribute array.
			prop = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(SubgroupCustomer)), attrs)
			' Sort returns a new collection and leaves prop as it was. For example, DRATATIXBranch
			' comes first and DRATATIXCardIssuedate second, the other listed names follow in array
			' order, and a property missing from the list comes after GuestCheckoutFlag, among the
			' alphabetically ordered remainder.
			Return prop.Sort(propNames)
		End Function

End Class
End Namespace
