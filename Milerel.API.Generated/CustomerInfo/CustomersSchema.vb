Imports Milerel.API.Core

Namespace CustomerInfo

    Partial Public Class Customers

        ''' <summary>
        ''' The CUSTOMER table, one row per master and sub customer id.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Null and empty arguments both fall back, to _List.FullName and to the caption
            ' "Customer". The column list is one string joined with &, so a literal that lacks its
            ' trailing comma merges two entries into one name. Entries take three forms: a bare
            ' property name, Name=COLUMN for an explicit column such as AddedBy=ADDOPER, and
            ' Name:X/Y as on CustomerClassCode. The two names passed last are the master and sub
            ' customer ids that the summary pairs per row.
            Dim s As Schema = SchemaColumns.NewSchema(If(String.IsNullOrEmpty(strFullName), _List.FullName, strFullName),
                If(String.IsNullOrEmpty(strItemCaption), "Customer", strItemCaption), "CUSTOMER", GetType(Customer),
                "DRATATIXCardIssuedate,DRATATIXFacilityCardNumber,DrataTixPrevFacilityCardno," &
                "DRATATIXTotalGuestPassCount,Nickname,MasterCustomerId,SubCustomerId,OrganizationId=ORG_ID," &
                "OrganizationUnitId=ORG_UNIT_ID,RecordType,SearchName,LabelName,CanPlaceOrderFlag,FirstName,LastName," &
                "FormalSalutation,InformalSalutation,CustomerStatusDate,AllowFaxFlag,AllowEmailFlag,AllowPhoneFlag," &
                "AllowLabelSalesFlag,AllowSolicitationFlag,AllowInternalMailFlag,SolicitationRemovalDate,TaxableFlag," &
                "FederalTaxId,VATId,TaxExemptId,FoundationFlag,FundRaisingMatchingFlag=FND_MATCHING_FLAG," &
                "FundRaisingMatchingPercent=FND_MATCHING_PERCENT,FundRaisingMatchingLimit=FND_MATCHING_LIMIT," &
                "ListCode,NotADuplicateFlag,MergedToMasterCustomer,MergedToSubCustomer,ExhibitorFlag,WorkPhone," &
                "PrimaryMobilePhone,PrimaryPhone,PrimaryFax,PrimaryEmailAddress,PrimaryUrl,PrimaryJobTitle," &
                "PublishPrimaryFaxFlag,PublishPrimaryMobilePhoneFlag,PublishPrimaryPhoneFlag,PublishPrimaryEmailFlag," &
                "PublishWorkPhoneFlag,AddedBy=ADDOPER,AddedOn=ADDDATE,ChangedBy=MODOPER,ChangedOn=MODDATE," &
                "ConcurrencyId,ImageId,PreferredCommMethodCode,BillPrimaryEmployerFlag,LastFirstName," &
                "TranscriptStateCode,OriginalCustomerAddressId,WebSegmentCreationFlag,SegmentQualifier1," &
                "SegmentQualifier2,IncludeInDirectoryFlag,SegmentDescription=SEGMENT_DESCR,CanCreateSegmentsFlag," &
                "PrimaryContactMasterCustomerId=PRIMARY_CONTACT_MAST_CUST_ID,PrimaryContactSubCustomerId=PRIMARY_CONTACT_SUB_CUST_ID," &
                "VolunteerFlag,AdvertiserFlag," &
                "BpaTitleOnlyFlag,ProspectId,PotentialDuplicateReviewFlag,DuplicateReason,DuplicateMatchProbability," &
                "OriginalOrganizationId,OriginalOrganizationUnitId,AllowSystemNotificationFlag,AllowAdvocacyFlag," &
                "PrimarySearchGroup,PrimarySearchGroupOverrideFlag,IncludeInWebMobileDirectoryFlag,GuestCheckoutFlag," &
                "DRATATIXBranch:USR/USR_BRANCH,DRATATIXIssuingBranch,CustomerClassCode:CUS/CUSTOMER_CLASS,CustomerStatusCode:CUS/CUSTOMER_STATUS," &
                "PrimaryMobilePhoneLocationCode,PrimaryPhoneLocationCode,PrimaryEmailLocationCode," &
                "PrimaryFaxLocationCode,DefaultLanguageCode,TranscriptCountryCode,OriginalCustomerAddressTypeCode," &
                "SegmentRuleCode,OriginalSourceCode,CurrencyCode",
                "MasterCustomerId", "SubCustomerId")
            ' A new customer's master id is the next CUSTOMER.MASTER_CUSTOMER_ID, zero-padded to the
            ' column's width, 12 (as application parameter CUS/CUSTOMER_ID_LENGTH says), drawn when
            ' the customer is created: the create screens show it as the constituent id.
            With DirectCast(s("MasterCustomerId"), StringValuePropertyInfo)
                ' s(...) finds the property by name, so MasterCustomerId must stay in the column
                ' list above. DirectCast throws InvalidCastException if that property is not a
                ' StringValuePropertyInfo.
                .IsAutoNumbered = True
                ' The send log schema sets this to False for its own auto-numbered SendLogId, so
                ' the two schemas differ here.
                .IsNumberGeneratedUpfront = True
                ' This limit is fixed at 12. The send log schema instead reads
                ' CUS/CUSTOMER_ID_LENGTH from the cached parameter each time it builds, so a
                ' changed parameter alters that limit but not this one.
                .MaxLength = 12
                ' Left padding puts the zeros in front: at width 12, the number 1234 becomes
                ' 000000001234.
                .PaddingDirection = TIMSS.Enumerations.StringPaddingDirectionEnum.Left
                .PaddingCharacter = "0"c
            End With
            ' The name fields that the base layer computes are cut to their columns' width, 80.
            For Each nameField As String In {"SearchName", "LabelName", "LastFirstName"}
                ' Each of the three names must appear in the column list and be a string property,
                ' or the lookup or the cast fails at run time.
                DirectCast(s(nameField), StringValuePropertyInfo).MaxLength = 80
            Next
            ' Each entry has the form Name=Namespace.Collection and names a child list on
            ' Customer. After a colon, pairs written this>child match a property on this customer
            ' to one on the child. For example, SubCustomerId>SubcustomerId covers a child that
            ' spells the name with a lower-case c. PrimaryContactCustomer points back into
            ' Customers through the primary contact ids. Entries without a colon give no pairs.
            SchemaColumns.AddLists(s, GetType(Customer),
                "PrimaryAddress=CustomerInfo.CustomerAddressDetails:MasterCustomerId,SubCustomerId,0>PrioritySeq",
                "AddressDetails=CustomerInfo.CustomerAddressDetails",
                "Addresses=CustomerInfo.CustomerAddresses",
                "Communications=CustomerInfo.CustomerCommunications",
                "IndividualCustomerInfo=CustomerInfo.IndividualCustomers",
                "CreditInfoList=CustomerInfo.CustomerCreditInfoList",
                "Relationships=CustomerInfo.CustomerRelationships",
                "Aliases=CustomerInfo.CustomerAliases",
                "Salutations=CustomerInfo.CustomerSalutations",
                "ConstituentRoles=CustomerInfo.CustomerConstituentRoles",
                "BasisHistories=CustomerInfo.CustomerBasisHistories",
                "TaxExemptInfoList=CustomerInfo.CustomerTaxExemptInfoList",
                "CustomerCreditCardProfiles=CustomerInfo.CustomerCreditCardProfiles",
                "CreditCards=CustomerInfo.CustomerCreditCards",
                "CustomerScore=CustomerInfo.CustomerScoreInfoList",
                "CustomerScoreRollup=CustomerInfo.CustomerScoreRollupInfoList",
                "CustomerBalance=CustomerInfo.CustomerBalanceInfoList",
                "SystemActivities=CustomerInfo.SystemActivities",
                "SegmentMembers=CustomerInfo.CustomerSegmentMembers",
                "AdvertisingCustomer=AdvertisingInfo.AdvertisingCustomers",
                "AdvertisingAgencyCustomer=AdvertisingInfo.AdvertisingAgencyCustomers",
                "FundRaisingCustomer=FundRaisingInfo.FundRaisingCustomers",
                "ARVouchers=AccountingInfo.ARVouchers",
                "Certifications=CertificationInfo.CertificationCustomerCertifications:MasterCustomerId,SubCustomerId>SubcustomerId",
                "Coupons=CustomerInfo.CustomerCoupons:MasterCustomerId,SubCustomerId>SubcustomerId",
                "CommitteeMembers=CommitteeInfo.CommitteeMembers:MasterCustomerId>CommitteeMasterCustomer,SubCustomerId>CommitteeSubCustomer",
                "CommitteeStructureMasters=CommitteeInfo.CommitteeStructureMasters:MasterCustomerId>CommitteeMasterCustomer,SubCustomerId>CommitteeSubCustomer",
                "PrimaryContactCustomer=CustomerInfo.Customers:PrimaryContactMasterCustomerId>MasterCustomerId,PrimaryContactSubCustomerId>SubCustomerId")
            ' Registration comes last, so the padding, length and list settings above are already
            ' on s when it is added to Schemas.
            Schemas.Add(s)
        End Sub

    End Class

End Namespace
