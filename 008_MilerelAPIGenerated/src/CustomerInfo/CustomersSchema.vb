Imports Milerel.API.Core

Namespace CustomerInfo

    Partial Public Class Customers

        ''' <summary>
        ''' The CUSTOMER table, one row per master and sub customer id.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            Schemas.Add(SchemaColumns.NewSchema(If(String.IsNullOrEmpty(strFullName), _List.FullName, strFullName),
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
                "PrimaryContactMasterCustomerId,PrimaryContactSubCustomerId,VolunteerFlag,AdvertiserFlag," &
                "BpaTitleOnlyFlag,ProspectId,PotentialDuplicateReviewFlag,DuplicateReason,DuplicateMatchProbability," &
                "OriginalOrganizationId,OriginalOrganizationUnitId,AllowSystemNotificationFlag,AllowAdvocacyFlag," &
                "PrimarySearchGroup,PrimarySearchGroupOverrideFlag,IncludeInWebMobileDirectoryFlag,GuestCheckoutFlag," &
                "DRATATIXBranch,DRATATIXIssuingBranch,CustomerClassCode,CustomerStatusCode," &
                "PrimaryMobilePhoneLocationCode,PrimaryPhoneLocationCode,PrimaryEmailLocationCode," &
                "PrimaryFaxLocationCode,DefaultLanguageCode,TranscriptCountryCode,OriginalCustomerAddressTypeCode," &
                "SegmentRuleCode,OriginalSourceCode,CurrencyCode",
                "MasterCustomerId", "SubCustomerId"))
        End Sub

    End Class

End Namespace
