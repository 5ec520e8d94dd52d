' Defines a company-type customer business object that adds a few company-specific fields to its
' Customer base and fixes the order in which its bindable properties are presented. Persistent
' values go through the base class's Getter and Setter, keyed by property name. Transient values
' that do not go through Getter/Setter are copied into TransientPropertyList before serialization
' and copied back out afterwards. The two transient-property overrides must stay in step: each key
' written by one is read by the other, and both call the base version first. PropertyDescriptors
' supplies the filtered, sorted descriptor list used for binding.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo
    ''' <summary>
    ''' Marks the class for runtime serialization, which works together with the SerializationInfo
    ''' constructor and the transient-property overrides below.
    ''' </summary>
    <System.Serializable()> _
    <Description("Company Customer")> _
    Public Class CompanyCustomer
        Inherits Customer
        ''' <summary>
        ''' One logger shared by all instances; it writes debug traces, tagged with BusinessContext,
        ''' when the transient-property snapshot is taken or restored.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        ''' <summary>
        ''' Overloads on a Shared member with the same signature hides the base PropertyDescriptors,
        ''' so a call made through CompanyCustomer gets this ordering. A call through a
        ''' Customer-typed name still binds to the base version, because Shared members are resolved
        ''' statically and are never virtual.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Names in the order their descriptors should appear. The list mixes inherited
            ' customer columns with this class's own, and the three company-specific properties
            ' sit at the end. Sort skips any name that has no matching descriptor, so adding a
            ' name here has no effect unless the lookup below returns that property.
            Dim Properties As String() = { _
                "DRATATIXBranch", _
                "DRATATIXCardIssuedate", _
                "DRATATIXFacilityCardNumber", _
                "DRATATIXIssuingBranch", _
                "DrataTixPrevFacilityCardno", _
                "DRATATIXTotalGuestPassCount", _
                "Nickname", _
                "MasterCustomerId", _
                "SubCustomerId", _
                "OrganizationId", _
                "OrganizationUnitId", _
                "RecordType", _
                "SearchName", _
                "LabelName", _
                "CanPlaceOrderFlag", _
                "FirstName", _
                "LastName", _
                "FormalSalutation", _
                "InformalSalutation", _
                "CustomerClassCode", _
                "CustomerStatusCode", _
                "CustomerStatusDate", _
                "AllowFaxFlag", _
                "AllowEmailFlag", _
                "AllowPhoneFlag", _
                "AllowLabelSalesFlag", _
                "AllowSolicitationFlag", _
                "AllowInternalMailFlag", _
                "SolicitationRemovalDate", _
                "TaxableFlag", _
                "FederalTaxId", _
                "VATId", _
                "TaxExemptId", _
                "FoundationFlag", _
                "FundRaisingMatchingFlag", _
                "FundRaisingMatchingPercent", _
                "FundRaisingMatchingLimit", _
                "ListCode", _
                "NotADuplicateFlag", _
                "MergedToMasterCustomer", _
                "MergedToSubCustomer", _
                "ExhibitorFlag", _
                "WorkPhone", _
                "PrimaryMobilePhone", _
                "PrimaryPhone", _
                "PrimaryFax", _
                "PrimaryEmailAddress", _
                "PrimaryUrl", _
                "PrimaryJobTitle", _
                "PrimaryMobilePhoneLocationCode", _
                "PrimaryPhoneLocationCode", _
                "PrimaryEmailLocationCode", _
                "PrimaryFaxLocationCode", _
                "PublishPrimaryFaxFlag", _
                "PublishPrimaryMobilePhoneFlag", _
                "PublishPrimaryPhoneFlag", _
                "PublishPrimaryEmailFlag", _
                "PublishWorkPhoneFlag", _
                "DefaultLanguageCode", _
                "AddedBy", _
                "AddedOn", _
                "ChangedBy", _
                "ChangedOn", _
                "ConcurrencyId", _
                "ImageId", _
                "PreferredCommMethodCode", _
                "BillPrimaryEmployerFlag", _
                "LastFirstName", _
                "TranscriptCountryCode", _
                "TranscriptStateCode", _
                "OriginalCustomerAddressId", _
                "OriginalCustomerAddressTypeCode", _
                "WebSegmentCreationFlag", _
                "SegmentRuleCode", _
                "SegmentQualifier1", _
                "SegmentQualifier2", _
                "IncludeInDirectoryFlag", _
                "SegmentDescription", _
                "CanCreateSegmentsFlag", _
                "PrimaryContactMasterCustomerId", _
                "PrimaryContactSubCustomerId", _
                "VolunteerFlag", _
                "AdvertiserFlag", _
                "BpaTitleOnlyFlag", _
                "ProspectId", _
                "PotentialDuplicateReviewFlag", _
                "DuplicateReason", _
                "DuplicateMatchProbability", _
                "OriginalOrganizationId", _
                "OriginalOrganizationUnitId", _
                "OriginalSourceCode", _
                "AllowSystemNotificationFlag", _
                "AllowAdvocacyFlag", _
                "CurrencyCode", _
                "PrimarySearchGroup", _
                "PrimarySearchGroupOverrideFlag", _
                "IncludeInWebMobileDirectoryFlag", _
                "GuestCheckoutFlag", _
                "RevenueRangeCode", _
                "StaffRangeCode", _
                "AdvertisingAgencyFlag", _
                Nothing}
            ' A one-element attribute array used as the filter for the descriptor lookup. Its
            ' single Bindable(True) element matches the attribute placed on each property declared
            ' in this class.
            Dim Attributes(0) As System.Attribute
            Attributes(0) = New BindableAttribute(True)
            ' GetAPITypeForInterface decides which type to describe, starting from
            ' GetType(CompanyCustomer). The type cache then returns that type's descriptors,
            ' filtered by the attribute array.
            Dim propertyCollection As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CompanyCustomer)), Attributes)
            ' Sort returns a new collection and leaves the cached one unchanged. Descriptors named
            ' in Properties come first, in that array's order, and all others follow
            ' alphabetically. For example, a returned DRATATIXCusDemographics descriptor is not in
            ' the array, so it would come after AdvertisingAgencyFlag.
            Return propertyCollection.Sort(Properties)
        End Function

        ''' <summary>
        ''' Each constructor here only forwards to the matching Customer constructor and adds no
        ''' state of its own, so all initialisation rules live in the base class.
        ''' </summary>
        Public Sub New()
            MyBase.New()

        End Sub
        ''' <summary>
        ''' Creates the object as a member of the given collection by passing that collection to the
        ''' base constructor.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub
        ''' <summary>
        ''' Hands both the owning collection and an existing DataRow to the base constructor.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub
        ''' <summary>
        ''' Creates the object against the supplied Schema by forwarding it to the base constructor.
        ''' </summary>
        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub
        ''' <summary>
        ''' Deserialization constructor. When the base type implements ISerializable, the runtime
        ''' serializer looks for this (SerializationInfo, StreamingContext) signature on the
        ''' concrete type, so without it a CompanyCustomer could not be deserialized.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        ''' <summary>
        ''' Reports CompanyCustomers as the collection type that holds this object, keeping the
        ''' collection type paired with this subclass.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(CompanyCustomers)
            End Get
        End Property

        ''' <summary>Category: Company Specific</summary>
        ''' <value>Data type = bit</value>
        <Bindable(True)> _
        Public Overridable Property AdvertisingAgencyFlag() As Boolean
            Get
                ' Reads the value stored under the property's own name through Getter and converts
                ' it with CBool. A Nothing result becomes False, while a value that CBool cannot
                ' convert raises InvalidCastException.
                Return CBool(Getter("AdvertisingAgencyFlag"))
            End Get
            Set(ByVal value As Boolean)
                ' Writes through Setter under the same key string the getter uses. The two strings
                ' must match exactly, or reads and writes will address different entries.
                Setter("AdvertisingAgencyFlag", value)
            End Set
        End Property

        ''' <summary>Category: Company Specific</summary>
        ''' <value>Data type = varchar(4)</value>
        <Bindable(True)> _
        Public Overridable Property RevenueRangeCode() As String
            Get
                ' CStr keeps a Nothing value as Nothing rather than turning it into an empty
                ' string, so callers must allow for Nothing. This property performs no length
                ' check.
                Return CStr(Getter("RevenueRangeCode"))
            End Get
            Set(ByVal value As String)
                ' Passes the value straight to Setter without trimming or checking its length.
                Setter("RevenueRangeCode", value)
            End Set
        End Property

        ''' <summary>Category: Company Specific</summary>
        ''' <value>Data type = varchar(4)</value>
        <Bindable(True)> _
        Public Overridable Property StaffRangeCode() As String
            Get
                ' Same pattern as RevenueRangeCode: a stored Nothing comes back as Nothing.
                Return CStr(Getter("StaffRangeCode"))
            End Get
            Set(ByVal value As String)
                ' Stored under the key StaffRangeCode, which must match the getter's key string.
                Setter("StaffRangeCode", value)
            End Set
        End Property

        ''' <summary>Category: Company Specific</summary>
        ''' <value>Data type = DRATATIXCustomerDemographic Business Object</value>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXCusDemographics() As Milerel.API.Generated.CommunityInfo.DRATATIXCustomerDemographic
            Get
                ' Read-only. The related object comes from Getter and is cast with CType, so
                ' Nothing passes through as Nothing, and a value of any other type raises
                ' InvalidCastException. With no setter, the object cannot be replaced through this
                ' property.
                Return CType(Getter("DRATATIXCusDemographics"), Milerel.API.Generated.CommunityInfo.DRATATIXCustomerDemographic)
            End Get
        End Property


        ''' <summary>
        ''' Snapshots values that are not handled by Getter/Setter into TransientPropertyList, so
        ''' that DeserializeTransientProperties can restore them later.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' The base call comes first, so the base entries are placed before this class's. If
            ' the base also writes one of these keys, the value written below replaces it.
            MyBase.AddTransientPropertiesForSerialization()
            ' Each key is updated in place when it already exists and added only when it is
            ' absent. Calling the method again on the same object therefore overwrites the earlier
            ' snapshot instead of adding a duplicate key; for example, a second call after
            ' AcknowledgementName changes replaces the stored name.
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
            ' Stored as text and copied as-is, Nothing included, like the other string entries.
            If TransientPropertyList.ContainsKey("CustomerProfileTempUploadSharedFilePath") Then
                TransientPropertyList("CustomerProfileTempUploadSharedFilePath") = Me.CustomerProfileTempUploadSharedFilePath
            Else
                TransientPropertyList.Add("CustomerProfileTempUploadSharedFilePath", Me.CustomerProfileTempUploadSharedFilePath)
            End If
            ' FundEventDetailID is read back with CLng, so the value stored here must stay
            ' convertible to Long.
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
            ' The order-history totals are stored as they are and read back with CDec, so each
            ' must remain convertible to Decimal.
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
            ' Key strings are case-sensitive and repeated in DeserializeTransientProperties, so
            ' renaming a key means changing it in both places.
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
            ' Last entry. Any new transient property needs an upsert block here and a matching
            ' read in DeserializeTransientProperties.
            If TransientPropertyList.ContainsKey("WebUserID") Then
                TransientPropertyList("WebUserID") = Me.WebUserID
            Else
                TransientPropertyList.Add("WebUserID", Me.WebUserID)
            End If
        End Sub

        ''' <summary>
        ''' Copies the snapshot back into the properties after deserialization. It reads every key
        ''' the method above writes and converts each one with the VB conversion that matches its
        ''' property type.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            ' Base state is restored first, mirroring the base-first order used when the snapshot
            ' was taken.
            MyBase.DeserializeTransientProperties()
            ' Every key is read through the list indexer without a ContainsKey check, so each one
            ' must be present in the deserialized list. A key added to or removed from one method
            ' has to change in the other as well.
            Me.AcknowledgementName = CStr(TransientPropertyList("AcknowledgementName"))
            Me.AdditionalRequestCommand = CStr(TransientPropertyList("AdditionalRequestCommand"))
            ' CBool turns a Nothing entry into False, so a flag stored as Nothing comes back as
            ' False.
            Me.AnonymousFlag = CBool(TransientPropertyList("AnonymousFlag"))
            Me.CreateSSOLoginFlag = CBool(TransientPropertyList("CreateSSOLoginFlag"))
            Me.CustomerProfileTempUploadSharedFilePath = CStr(TransientPropertyList("CustomerProfileTempUploadSharedFilePath"))
            ' CLng converts a Nothing entry to 0. A stored 42 comes back as 42, and a stored
            ' Integer widens to Long without loss.
            Me.FundEventDetailID = CLng(TransientPropertyList("FundEventDetailID"))
            Me.IsDuplicateMatchCheckCompleteFlag = CBool(TransientPropertyList("IsDuplicateMatchCheckCompleteFlag"))
            Me.IsRelatedDocumentDeleteRequired = CBool(TransientPropertyList("IsRelatedDocumentDeleteRequired"))
            Me.IsTransactionCC = CBool(TransientPropertyList("IsTransactionCC"))
            Me.MapCategory = CStr(TransientPropertyList("MapCategory"))
            Me.MapType = CStr(TransientPropertyList("MapType"))
            Me.OptionType = CStr(TransientPropertyList("OptionType"))
            Me.OverrideDuplicateCheck = CBool(TransientPropertyList("OverrideDuplicateCheck"))
            Me.PrimaryAddressIDForNewSubCustomer = CLng(TransientPropertyList("PrimaryAddressIDForNewSubCustomer"))
            Me.ReciprocalIDs = CStr(TransientPropertyList("ReciprocalIDs"))
            Me.RegisteringToEventId = CLng(TransientPropertyList("RegisteringToEventId"))
            Me.SavedCreditCardRemoved = CBool(TransientPropertyList("SavedCreditCardRemoved"))
            Me.SkipSave = CBool(TransientPropertyList("SkipSave"))
            Me.SSOCustomerToken = CStr(TransientPropertyList("SSOCustomerToken"))
            Me.SSOCustomerTokenNeeded = CBool(TransientPropertyList("SSOCustomerTokenNeeded"))
            Me.SSONewCustomerChoosePassword = CBool(TransientPropertyList("SSONewCustomerChoosePassword"))
            ' CDec gives 0 for Nothing and keeps fractional amounts; for example, 125.50 stays
            ' 125.50.
            Me.TotalAmountForOrderHistoryRecords = CDec(TransientPropertyList("TotalAmountForOrderHistoryRecords"))

            Me.TotalBalanceForOrderHistoryRecords = CDec(TransientPropertyList("TotalBalanceForOrderHistoryRecords"))

            Me.TotalBalancePlusTotalDeferredForOrderHistoryRecords = CDec(TransientPropertyList("TotalBalancePlusTotalDeferredForOrderHistoryRecords"))

            Me.TotalDeferredPledgeAmountForOrderHistoryRecords = CDec(TransientPropertyList("TotalDeferredPledgeAmountForOrderHistoryRecords"))

            Me.TotalNonPledgeAmountForOrderHistoryRecords = CDec(TransientPropertyList("TotalNonPledgeAmountForOrderHistoryRecords"))

            Me.TotalPledgeAmountForOrderHistoryRecords = CDec(TransientPropertyList("TotalPledgeAmountForOrderHistoryRecords"))

            ' Restored with CBool, so a Nothing entry leaves this flag False.
            Me.UpdateSubCustomerStatusCodeFlag = CBool(TransientPropertyList("UpdateSubCustomerStatusCodeFlag"))
            ' The master id is kept as text, whereas the sub id below is converted to a number.
            Me.WalkEmployerMasterCustomerID = CStr(TransientPropertyList("WalkEmployerMasterCustomerID"))
            ' CInt narrows the value to a 32-bit Integer. A stored value above 2147483647, such as
            ' 3000000000, raises OverflowException here, and the properties after this line are
            ' then left unassigned.
            Me.WalkEmployerSubCustomerID = CInt(TransientPropertyList("WalkEmployerSubCustomerID"))
            Me.WebConfirmPassword = CStr(TransientPropertyList("WebConfirmPassword"))
            Me.WebCustomerRegistrationFlag = CBool(TransientPropertyList("WebCustomerRegistrationFlag"))
            Me.WebPassword = CStr(TransientPropertyList("WebPassword"))
            ' Last restored key; it pairs with the final block of
            ' AddTransientPropertiesForSerialization.
            Me.WebUserID = CStr(TransientPropertyList("WebUserID"))
        End Sub

    End Class
End Namespace
