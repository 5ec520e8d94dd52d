/*
 * Extends the generated customer credit card record so that each saved card stays tied to a stored
 * payment-processor profile. Setters normalize the card reference and expiration date, and loading
 * copies card details from the linked profile into this record and snapshots them for later change
 * checks. Validation checks required fields and the card number; then, if no errors remain, it
 * creates processor profiles for a new card (one per distinct vendor among the receipt type's
 * merchants) or updates the existing profiles when interface parameters allow it. Saving a new
 * card first deletes matching rows, and deletion is refused once the profile is used in an order.
 */
using System;
using System.Text.RegularExpressions;
using TIMSS;
using TIMSS.Common;
using TIMSS.Enumerations;

using TIMSS.SqlObjects;
using TIMSS.Interfaces;
using Milerel.DataAccess;
using Milerel.API;

using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Base;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Base.AccountingInfo;
using Milerel.API.Generated.GeneralLedgerInfo;
using Milerel.API.Generated.CustomerInfo;
using GlobalDataCacheInfo = Milerel.API.Generated.GlobalDataCacheInfo;
using Enumerations = TIMSS.Enumerations;
using SelectRequest = TIMSS.SqlObjects.SelectRequest;
using ARBatchDetails = Milerel.API.Generated.AccountingInfo.ARBatchDetails;
using ARBatchDetail = Milerel.API.Generated.AccountingInfo.ARBatchDetail;
using Organization = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// Credit card row whose card details live on a linked profile; the profile collection, the
    /// processing interface and the edit-permission string are loaded lazily and cached in the
    /// fields below.
    /// </summary>
    [Serializable()]    
    public class CustomerCreditCard : Milerel.API.Generated.CustomerInfo.CustomerCreditCard
    {
        private CustomerCreditCardProfiles _CustomerCreditCardProfiles = null;
        private CCProcessingInterface _CreditCardInterface = null;
        /// <summary>
        /// Id of a matching profile found by CustomerProfileExists, even when that profile was not
        /// counted as usable; CreateCustomerProfileForMerchant passes it to the processor by
        /// reference and resets it to 0 after each attempt.
        /// </summary>
        private long _ExpiredProfileID = 0;
        /// <summary>
        /// The _Original* fields are a snapshot taken by RefresTransientProperties and compared in
        /// UpdateCard to decide whether anything changed.
        /// </summary>
        private System.DateTime _OriginalCCExpirationDate;
        private string _OriginalCCAddress1;
        private string _OriginalCCCity;
        private string _OriginalCCState;
        private string _OriginalCCPostalCode;
        private string _OriginalCCCountryCode;
        private System.DateTime _OriginalCCStartDate;
        private int _OriginalCCIssuerNumber ;
        /// <summary>
        /// An empty value here means no snapshot has been taken yet, which UpdateCard uses as its
        /// signal to refresh first.
        /// </summary>
        private string _OriginalCCName = string.Empty;
        /// <summary>
        /// Cached result of the edit-permission helper; CanUpdateProperty searches it as a
        /// substring, and an empty result is fetched again on the next call.
        /// </summary>
        private string _AllowEditCreditCardProperties = string.Empty;

        #region Constructors
        public CustomerCreditCard(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
        : base(info, context)
        {
        }
        public CustomerCreditCard()
        {
        }
        public CustomerCreditCard(BusinessObjectCollection Container)
            : base(Container)
        {
        }
        public CustomerCreditCard(BusinessObjectCollection Container, System.Data.DataRow Row)
            : base(Container, Row)
        {
        }
        public CustomerCreditCard(Schema Schema)
            : base(Schema)
        {
        }
        #endregion

        #region Events
        public override string CCReference
        {
            set
            {
                //remove -,space and _ before trying to store CC REference in the DB
                if (!string.IsNullOrEmpty(value))
                {
                    // Strips hyphens, spaces and underscores, so "12-34 56_78" is stored as
                    // "12345678"; null and empty values pass through unchanged.
                    value = Regex.Replace(value,"[- _]",string.Empty);
                }
                base.CCReference = value;
            }
            get
            {
                return base.CCReference;
            }
        }

        public override System.DateTime CCExpirationDate
        {
            set
            {
                // MinValue means no date and is stored as is; any other date moves to the last day
                // of its month.
                if (value > System.DateTime.MinValue)
                {
                    // Worked example: any day in April becomes April 1, then May 1, then April 30;
                    // a February date in a non-leap year ends on the 28th.
                    System.DateTime lastDateOfExpirationMonth = new System.DateTime(value.Year,value.Month,1);
                    lastDateOfExpirationMonth = lastDateOfExpirationMonth.AddMonths(1);
                    value = lastDateOfExpirationMonth.AddDays(-1);
                }
                base.CCExpirationDate = value;
            }
            get
            {
                return base.CCExpirationDate;
            }
        }

        public override bool CanUpdateExpirationDate
        {
            get
            {
                return CanUpdateProperty("EXPIRATION_DATE");
            }
        }

        public override bool CanUpdateAddress
        {
            get
            {
                return CanUpdateProperty("ADDRESS");
            }
        }

        public override bool CanDelete
        {
            get
            {
                // A card that the base rules allow to delete is still refused when it is already
                // saved and its profile appears in an order; new cards skip the database check.
                bool canDelete = base.CanDelete;
                if (canDelete && !this.IsNewObjectFlag && this.IsUsedInOrder())
                {
                    canDelete = false;
                    // CanDelete is a getter, but it records a validation issue as a side effect
                    // whenever it refuses.
                    ValidationIssues.Assert(true, new IssueBase("SAVED_CREDIT_CARD_CAN_NOT_BE_DELETED_ISSUE", this));
                }

                return canDelete;
            }
        }

        public override void SetDefaults()
        {
            base.SetDefaults();
            OrganizationId = BusinessContext.OrgId;
            OrganizationUnitId = BusinessContext.OrgUnitId;
            // Runs after the organization ids are set and overwrites the card name and address
            // with the customer's details when a customer is available.
            this.DefaultCustomerInformation();
        }

        public override void OnFillComplete()
        {
            base.OnFillComplete();
            // Copies the linked profile's card details into this row and snapshots them, so later
            // change checks compare against loaded values.
            this.RefresTransientProperties();
        }

        public override IRequestSet GetCommands()
        {
            IRequestSet requestSet = new RequestSet();
            // A new card first clears rows for the same receipt type, masked reference,
            // organization, unit and customer, so the insert from the base commands does not sit
            // beside an older copy.
            if (this.IsNewObjectFlag)
            {
                SimpleRequest deleteRequest = new SimpleRequest("Delete",string.Format("delete ccc from CUS_CREDIT_CARD ccc " + 
                                                                " inner join  CUS_CREDIT_CARD_PROFILE cccp " +
                                                                " on ccc.CUS_CREDIT_CARD_PROFILE_ID=cccp.CUS_CREDIT_CARD_PROFILE_ID" +
                                                                " WHERE ccc.RECEIPT_TYPE_CODE = {0} and cccp.CC_REFERENCE = {1} and ccc.ORG_ID = {2} " +
                                                                " and ccc.ORG_UNIT_ID = {3} AND ccc.MASTER_CUSTOMER_ID ={4} AND ccc.SUB_CUSTOMER_ID={5}",
                                                                Functions.QuoteString(ReceiptTypeCode), Functions.QuoteString(Functions.GetMaskedCreditCardNo(CCReference))
                                                                ,Functions.QuoteString(OrganizationId), Functions.QuoteString(OrganizationUnitId)
                                                                ,Functions.QuoteString(MasterCustomerId),SubCustomerId.ToString()));
                requestSet.Add(deleteRequest);
            }

            // The base commands are added after the delete so the delete runs first within the
            // set.
            requestSet.Add(base.GetCommands());
            return requestSet;
        }
        
        public override void Validate()
        {
            // Clears an authorization issue left by an earlier run, so only the outcome of this
            // validation decides whether it is present.
            ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this));
            base.Validate();
            this.ValidateData();
            // Processor calls are made only once all local checks pass; a new card gets profiles
            // created, an existing one updates every linked profile (empty vendor) if
            // CanUpdateProfile allows.
            if(ValidationIssues.ErrorCount() == 0)
            {
                if (this.IsNewObjectFlag)
                {
                    this.CreateCustomerProfile();
                }
                else if (CanUpdateProfile())
                {
                    this.UpdateCustomerProfile(string.Empty);
                }
            }
        }

        public override bool SetCustomer(string MasterCustomerID, int SubCustomerID)
        {
            this.MasterCustomerId = MasterCustomerID;
            this.SubCustomerId = SubCustomerID;
            // Changing the customer also overwrites the card name and address from that customer;
            // this always returns true.
            this.DefaultCustomerInformation();
            return true;
        }

        public override bool UpdateCard(System.DateTime ExpirationDate
                                , string Cvv2
                                , int IssuerNumber
                                , System.DateTime StartDate
                                , string Name
                                , string AddressLine 
                                , string City 
                                , string State
                                , string PostalCode
                                , string Country)
        {
            // Takes the snapshot on demand when the row was never refreshed, so the comparison
            // below has original values.
            if (string.IsNullOrEmpty(_OriginalCCName))
            {
                RefresTransientProperties();
            }
            bool dataChanged = false;
            // Null address parts become empty strings so they compare equal to empty snapshot
            // values instead of always counting as a change.
            if (string.IsNullOrEmpty(AddressLine))
            {
                AddressLine = string.Empty;
            }
            if (string.IsNullOrEmpty(City))
            {
                City = string.Empty;
            }
            if (string.IsNullOrEmpty(State))
            {
                State = string.Empty;
            }
            if (string.IsNullOrEmpty(PostalCode))
            {
                PostalCode = string.Empty;
            }
            if (string.IsNullOrEmpty(Country))
            {
                Country = string.Empty;
            }

            // Only saved rows with a snapshot are updated; for a newly added row, or one with no
            // linked profile, this returns false and changes nothing.
            if (this.SourceRow.RowState != System.Data.DataRowState.Added && !string.IsNullOrEmpty(_OriginalCCName))
            {
                // The expiration date is compared by year and month only because the setter moves
                // every date to month end; any CVV, an empty name or a missing date also forces
                // the update path.
                if (ExpirationDate == System.DateTime.MinValue || ExpirationDate.Year != _OriginalCCExpirationDate.Year 
                    || ExpirationDate.Month != this._OriginalCCExpirationDate.Month
                    || !string.IsNullOrEmpty(Cvv2)
                    || IssuerNumber != _OriginalCCIssuerNumber || StartDate!= _OriginalCCStartDate 
                    || string.IsNullOrEmpty(Name) || Name != _OriginalCCName || AddressLine != _OriginalCCAddress1 
                    || City != _OriginalCCCity || State != _OriginalCCState || PostalCode != _OriginalCCPostalCode 
                    || Country != _OriginalCCCountryCode)
                {
                    this.CCExpirationDate = ExpirationDate;
                    this.Cvv2Number = Cvv2;
                    this.CCIssuerNumber = IssuerNumber;
                    this.CCStartDate = StartDate;
                    this.CCName = Name;
                    this.CCAddress1 = AddressLine;
                    this.CCCity = City;
                    this.CCState = State;
                    this.CCPostalCode = PostalCode;
                    this.CCCountryCode = Country;

                    // Assigning 0 and then the saved id passes the profile id through its setter
                    // twice; the value ends where it started.
                    long cardProfileId = this.CustomerCreditCardProfileId;
                    this.CustomerCreditCardProfileId = 0;
                    this.CustomerCreditCardProfileId = cardProfileId;

                    // Saving the whole container runs validation, which updates the processor
                    // profile; the snapshot is refreshed and true returned only if the save
                    // succeeds.
                    if (this.Container.Save() == true)
                    {
                        this.RefresTransientProperties();
                        dataChanged = true;
                    }
                }
            }

            return dataChanged;
        }
        #endregion

        #region Members
        public virtual CCProcessingInterface CreditCardInterface
        {
            get
            {
                // Created once on first use and reused by every later processor call on this row.
                if (_CreditCardInterface == null)
                {
                    _CreditCardInterface = new CCProcessingInterface();
                }
                return _CreditCardInterface;
            }
        }
        public virtual void RefresTransientProperties()
        {
            // Without a linked profile nothing is copied and the snapshot stays as it was.
            if (CustomerCreditCardProfile != null)
            {
                // Values go through this class's setters, so the reference is stripped again and
                // the expiration date lands on month end before it is snapshotted.
                CCReference = CustomerCreditCardProfile.CCReference;
                this.PartialCCAccountNumber = CustomerCreditCardProfile.PartialCCAccountNumber;
                CCExpirationDate = CustomerCreditCardProfile.CCExpirationDate;
                CCName = CustomerCreditCardProfile.CCName;
                CCAddress1 = CustomerCreditCardProfile.CCAddress1;
                CCCity = CustomerCreditCardProfile.CCCity;
                CCState = CustomerCreditCardProfile.CCState;
                CCPostalCode = CustomerCreditCardProfile.CCPostalCode;
                CCCountryCode = CustomerCreditCardProfile.CCCountryCode;
                CCStartDate = CustomerCreditCardProfile.CCStartDate;
                // The profile stores the issuer number as a decimal; Decimal.ToInt32 drops any
                // fraction.
                CCIssuerNumber = Decimal.ToInt32(CustomerCreditCardProfile.CCIssuerNumber);
                _OriginalCCExpirationDate = this.CCExpirationDate;
                _OriginalCCName = this.CCName;
                _OriginalCCAddress1 = this.CCAddress1;
                _OriginalCCCity = this.CCCity;
                _OriginalCCState = this.CCState;
                _OriginalCCPostalCode = this.CCPostalCode;
                _OriginalCCCountryCode = this.CCCountryCode;
                _OriginalCCStartDate = this.CCStartDate;
                _OriginalCCIssuerNumber = this.CCIssuerNumber;
            }
        }
        public virtual void CreateCustomerProfile()
        {
            string merchantId = string.Empty;
            string currency = string.Empty;
            string vendor = string.Empty;
            string responseMessage = string.Empty;
            // Without receipt type information no profile is attempted and no issue is raised.
            if (ReceiptTypeInfo != null)
            {
                if (CurrentOpenBatchInfo !=  null)
                {
                    // Gathers merchants from the detail rows of the current open batch that match
                    // this organization, unit, receipt type and payment handler.
                    ARBatchDetails batchDetails = (ARBatchDetails)GetCollection(NamespaceEnum.AccountingInfo, "ARBatchDetails");
                    batchDetails.Filter.Add("OrganizationId", OrganizationId);
                    batchDetails.Filter.Add("OrganizationUnitId", OrganizationUnitId);
                    batchDetails.Filter.Add("Batch", CurrentOpenBatchInfo.BatchId);
                    batchDetails.Filter.Add("ReceiptTypeCode", ReceiptTypeCode);
                    batchDetails.Filter.Add("PaymentHandler", ReceiptTypeInfo.PaymentHandler);
                    batchDetails.Fill();
                    foreach (ARBatchDetail detail in batchDetails)
                    {
                        // Builds three comma-joined lists whose entries stay index-aligned because
                        // every append writes to all three together; a vendor already in the list
                        // (a case-insensitive substring match) is skipped.
                        if (!vendor.ToUpper().Contains(detail.Vendor.ToUpper()))
                        {
                            if (!string.IsNullOrEmpty(merchantId))
                            {
                                merchantId += ",";
                                currency += ",";
                                vendor += ",";
                            }
                            merchantId += detail.MerchantId;
                            currency += detail.CurrencyCode;
                            vendor += detail.Vendor;
                        }
                    }
                }
                // cycle through the Receipt Type's cash accounts and get Merchant Information
                foreach (GLCashAccount cashAccount in ReceiptTypeInfo.GLCashAccounts.Expand())
                {
                    // Cash accounts add further merchants; the helper maps each account's merchant
                    // to its vendor, and the uppercased vendor list is searched for that exact
                    // result.
                    if (!vendor.ToUpper().Contains(AccountingCommon.HelperObject.GetCreditCardVendor(BusinessContext, ReceiptTypeInfo.PaymentHandler, cashAccount.MerchantId)))
                    {
                        if (!string.IsNullOrEmpty(merchantId))
                        {
                            merchantId += ",";
                            currency += ",";
                            vendor += ",";
                        }
                        merchantId += cashAccount.MerchantId;
                        currency += cashAccount.CurrencyCode;
                        vendor += AccountingCommon.HelperObject.GetCreditCardVendor(BusinessContext,ReceiptTypeInfo.PaymentHandler,cashAccount.MerchantId);
                    }
                }
                // When neither source yields a merchant, an authorization issue is raised and no
                // processor call is made.
                if (string.IsNullOrEmpty(merchantId))
                {
                    ValidationIssues.Assert(true, new IssueBase("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null, new string[] { "No Merchant is assosicated with this Reciept Type" }));
                }
                else
                {
                    string[] merchantsList = merchantId.Split(',');
                    string[] currenciesList = currency.Split(',');
                    string[] vendorsList = vendor.Split(',');                    
                    bool skipNextVendor = false;                    
                    string errorMessage = string.Empty;
                    string tempVendor = string.Empty;
                    for (int i = 0; i <= merchantsList.Length - 1; i++)
                    {
                        // Each distinct non-empty vendor is tried once; tempVendor records them as
                        // ":A::B:" so a later entry for A is skipped even if it has another
                        // merchant.
                        if (!string.IsNullOrEmpty(vendorsList[i]) && !tempVendor.Contains(string.Format(":{0}:",vendorsList[i])))
                        {
                            tempVendor = string.Format("{0}:{1}:", tempVendor,vendorsList[i]);
                            responseMessage = this.CreateCustomerProfileForMerchant(vendorsList[i], merchantsList[i], currenciesList[i]);
                            // An empty response means success: the cached profile list is dropped
                            // so it reloads with the new profile.
                            if (string.IsNullOrEmpty(responseMessage))
                            {
                                this._CustomerCreditCardProfiles = null;
                                skipNextVendor = true;
                            }
                            else
                            {
                                errorMessage = responseMessage;
                            }

                        }
                    }
                    // The last error message is reported only when no vendor succeeded; one
                    // success suppresses errors from all the others.
                    if (!string.IsNullOrEmpty(errorMessage) && !skipNextVendor)
                        ValidationIssues.Assert(true, new IssueBase("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null, new string[] { errorMessage }));
                }
            }
        }

        public virtual string CreateCustomerProfileForMerchant(string Vendor
                                                , string Merchant
                                                , string Currency)
        {
            string authCode = string.Empty;
            string profileReferenceNumber = string.Empty;
            string ccType = string.Empty;
            string responseMessage = string.Empty;
            long newCCPRofileID = 0;
            // When multiple profiles are allowed and a usable profile already exists for this
            // vendor, that profile is updated instead of a new one being created, and any update
            // failure is raised as an issue rather than returned.
            if (Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<System.Boolean>("CCP","ALLOW_MULTIPLE_CREDIT_CARD_PROFILES") && this.CustomerProfileExists(Vendor))
            {
                this.UpdateCustomerProfile(Vendor);
            }
            else
            {
                // if cybersource, or vantiv with a numeric card reference
                if (ReceiptTypeInfo.PaymentHandler == "CYBERSOURCE"
                    || (ReceiptTypeInfo.PaymentHandler == "VANTIV" && Functions.IsNumeric(CCReference)))
                {
                    ccType = AccountingCommon.HelperObject.GetCreditCardType(BusinessContext, CCReference, ReceiptTypeInfo.PaymentHandler, ReceiptTypeInfo.CreditCardTypeCode);
                    if (string.IsNullOrEmpty(ccType))
                    {
                        // The returned text becomes the error message in CreateCustomerProfile.
                        return "Invalid Credit Card Type";
                    }
                }
                // Seeds the by-reference profile id with any matching profile found earlier, so
                // the processor call receives that id; it is cleared again below.
                newCCPRofileID = this._ExpiredProfileID;
                CreditCardInterface.CustomerProfile(Enumerations.CreditCardInfo.RequestType.CREATE_PROFILE, BusinessContext, MasterCustomerId, SubCustomerId, CCReference, CCExpirationDate, Cvv2Number, ccType, CCName, CCAddress1, CCCity, CCState, CCPostalCode, CCCountryCode, CCStartDate, CCIssuerNumber, string.Empty, Currency, ReceiptTypeInfo.PaymentHandler, Merchant, "NOVUS", ref authCode, ref profileReferenceNumber, ref responseMessage, ref newCCPRofileID);
                // Success needs both an "Approved" reply and a profile reference; the message is
                // then emptied because callers treat an empty return as success.
                if (!string.IsNullOrEmpty(responseMessage) && responseMessage == "Approved" && !string.IsNullOrEmpty(profileReferenceNumber))
                {
                    responseMessage = string.Empty;
                    _CustomerCreditCardProfiles = null;
                    // Query for the actual Profile ID from the DB
                    SelectRequest sqlQuery = new SelectRequest("oSelectRequest");
                    sqlQuery.Tables.Add("cus_credit_card_profile");
                    sqlQuery.Tables["cus_credit_card_profile"].ResultColumns.Add("cus_credit_card_profile_id");
                    sqlQuery.QueryParameters.Add("cus_credit_card_profile", "master_customer_id", "master_customer_id", MasterCustomerId);
                    sqlQuery.QueryParameters.Add("cus_credit_card_profile", "sub_customer_id", "sub_customer_id", SubCustomerId);
                    sqlQuery.QueryParameters.Add("cus_credit_card_profile", "merchant_id", "merchant_id", Merchant);
                    sqlQuery.QueryParameters.Add("cus_credit_card_profile", "payment_handler", "payment_handler", ReceiptTypeInfo.PaymentHandler);
                    sqlQuery.QueryParameters.Add("cus_credit_card_profile", "cc_reference", "cc_reference", Functions.GetMaskedCreditCardNo(this.CCReference));
                    IQueryResult queryResult = Global.App.Execute(BusinessContext, sqlQuery);
                    if (queryResult.Success)
                    {
                        if (queryResult.DataSet.Tables[0].Rows.Count > 0 && !Convert.IsDBNull(queryResult.DataSet.Tables[0].Rows[0][0]))
                        {
                            newCCPRofileID = Convert.ToInt64(queryResult.DataSet.Tables[0].Rows[0][0]);
                        }
                    }

                    this.CustomerCreditCardProfileId = newCCPRofileID;
                    // If loading by the new id finds nothing, the id is set to 0 so the collection
                    // reloads by customer, reference and handler; a profile found that way is
                    // used, otherwise the new id is put back.
                    if (this.CustomerCreditCardProfiles.Count == 0)
                    {
                        //make sure we have not received already existing CCP
                        this._CustomerCreditCardProfiles = null;
                        this.CustomerCreditCardProfileId = 0;
                        if (this.CustomerCreditCardProfiles.Count == 0)
                        {
                            this.CustomerCreditCardProfileId = newCCPRofileID;                            
                        }
                        else
                        {
                            this.CustomerCreditCardProfileId = this.CustomerCreditCardProfiles[0].CustomerCreditCardProfileId;
                        }
                    }
                }
                else if (string.IsNullOrEmpty(responseMessage))
                {
                    responseMessage = "Could not create Credit Card Profile";
                }

                this._ExpiredProfileID = 0;
            }
            return responseMessage;
        }

        public virtual bool CustomerProfileExists(string Vendor)
        {
            CustomerCreditCardProfile ccp = null;
            bool ccpExists = false;
            // Expand is called before counting, so the lazy collection is loaded first.
            if(ReceiptTypeInfo != null && this.CustomerCreditCardProfiles.Expand().Count > 0)
            {
                // The vendor argument is matched against the profile's MerchantId, together with
                // customer, handler and the masked card reference.
                ccp = this.CustomerCreditCardProfiles.Find(x => x.MasterCustomerId == MasterCustomerId
                                                        && x.SubCustomerId == SubCustomerId
                                                        && x.PaymentHandler == ReceiptTypeInfo.PaymentHandler
                                                        && x.MerchantId == Vendor
                                                        && x.CCReference == Functions.GetMaskedCreditCardNo(this.CCReference));
                // A match counts as existing only if neither card nor profile has expired and
                // either its expiration may change or it already equals this card's expiration
                // date.
                ccpExists = ccp != null && !ccp.IsCardExpired && !ccp.IsProfileExpired && (ccp.IsExpirationDateChangeAllowed || ccp.CCExpirationDate == this.CCExpirationDate);
                if (ccp != null)
                {
                    // The id of any match is kept even when it is not counted as usable, so the
                    // create call that follows receives it.
                    this._ExpiredProfileID = ccp.CustomerCreditCardProfileId;
                }
            }
            
            return ccpExists;
        }

        public virtual CustomerCreditCardProfiles CustomerCreditCardProfiles
        {
            get
            {
                // Loaded once and cached; setting the field to null elsewhere forces a reload
                // under the current filters.
                if (_CustomerCreditCardProfiles == null)
                {
                    _CustomerCreditCardProfiles = (CustomerCreditCardProfiles)GetCollection(NamespaceEnum.CustomerInfo, "CustomerCreditCardProfiles");
                    // A known profile id takes priority; otherwise the filter uses customer, the
                    // current reference and the handler, and with neither the collection stays
                    // empty and is never filled.
                    if (CustomerCreditCardProfileId > 0)
                    {
                        _CustomerCreditCardProfiles.Filter.Add("CustomerCreditCardProfileId", CustomerCreditCardProfileId.ToString());
                        _CustomerCreditCardProfiles.Fill();
                    }
                    else if (ReceiptTypeInfo != null)
                    {
                        _CustomerCreditCardProfiles.Filter.Add("MasterCustomerId",MasterCustomerId);
                        _CustomerCreditCardProfiles.Filter.Add("SubCustomerId", SubCustomerId.ToString());
                        _CustomerCreditCardProfiles.Filter.Add("CCReference", CCReference);
                        _CustomerCreditCardProfiles.Filter.Add("PaymentHandler", ReceiptTypeInfo.PaymentHandler);
                        _CustomerCreditCardProfiles.Fill();
                    }
                }
                return _CustomerCreditCardProfiles;
            }
        }

        public virtual void UpdateCustomerProfile(string Vendor)
        {
            string message = null;
            foreach(CustomerCreditCardProfile ccp in this.CustomerCreditCardProfiles)
            {
                // An empty vendor updates every linked profile; otherwise only profiles whose
                // MerchantId equals the vendor.
                if (string.IsNullOrEmpty(Vendor) || ccp.MerchantId == Vendor)
                {
                    message = this.UpdateCustomerProfile(ccp);
                    // The first failure raises an authorization issue and stops, so later profiles
                    // are left untouched.
                    if (!string.IsNullOrEmpty(message))
                    {
                        ValidationIssues.Assert(true, new IssueBase("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null, new string[] { message }));
                        break;
                    }
                }
            }
        }

        public virtual string UpdateCustomerProfile(CustomerCreditCardProfile CCProfile)
        {
            string authCode = string.Empty;
            string profileReferenceNumber = string.Empty;
            string responseMessage = string.Empty;
            string currency = string.Empty;
            long ccProfileID = 0;
            string ccAdd1 = null ;
            string ccPostalCode = null ;
            ccAdd1 = this.CCAddress1;
            // The 30-character cut and the hyphen removal below apply only to the values compared
            // with the profile; the processor call still receives the full address and postal
            // code.
            if (!string.IsNullOrEmpty(ccAdd1) && ccAdd1.Length > 30)
            {
                ccAdd1 = ccAdd1.Substring(0, 30);
            }
            ccPostalCode = this.CCPostalCode;
            if (!string.IsNullOrEmpty(ccPostalCode))
            {
                // Example: "12345-6789" compares as "123456789".
                ccPostalCode = this.CCPostalCode.Replace("-", string.Empty);
            }
                
            // A row without a profile id adopts the id of the profile being updated.
            if (this.CustomerCreditCardProfileId == 0)
            {
                this.CustomerCreditCardProfileId = CCProfile.CustomerCreditCardProfileId;
            }
            // The processor is called only if a field differs or a VERISIGN profile is more than
            // three months old; otherwise an empty string (success) is returned without a call.
            if (CCProfile.CCExpirationDate != this.CCExpirationDate
                || CCProfile.CCName != this.CCName
                || CCProfile.CCAddress1 != ccAdd1
                || CCProfile.CCCity != this.CCCity
                || CCProfile.CCState != this.CCState
                || CCProfile.CCPostalCode != ccPostalCode
                || CCProfile.CCCountryCode != this.CCCountryCode
                || CCProfile.CCIssuerNumber != this.CCIssuerNumber
                || CCProfile.CCStartDate != this.CCStartDate
                || (CCProfile.PaymentHandler == "VERISIGN" && CCProfile.ProfileDate.AddMonths(3) < Global.App.ServerDateTime))
            {

                string merchantId = CCProfile.MerchantId;
                // cycle through the Receipt Type's cash accounts and get Merchant Information
                foreach (GLCashAccount cashAccount in this.ReceiptTypeInfo.GLCashAccounts.Expand())
                {
                    // Picks the first cash account whose vendor matches the profile's merchant;
                    // its currency and merchant id replace those stored on the profile.
                    if (AccountingCommon.HelperObject.GetCreditCardVendor(BusinessContext, ReceiptTypeInfo.PaymentHandler, cashAccount.MerchantId) == CCProfile.MerchantId)
                    {
                        currency = cashAccount.CurrencyCode;
                        merchantId = cashAccount.MerchantId;
                        break;
                    }
                }
                // Falls back to the organization's currency when no cash account matched.
                if (string.IsNullOrEmpty(currency))
                {
                    Organization Org = GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(BusinessContext, OrganizationId);
                    currency = Org.CurrencyCode;
                }
                string ccType = String.Empty;
                if (CCProfile.PaymentHandler == "CYBERSOURCE"
                    || (CCProfile.PaymentHandler == "VANTIV" && Functions.IsNumeric(this.CCReference)))
                {
                    ccType = AccountingCommon.HelperObject.GetCreditCardType(BusinessContext, CCReference, CCProfile.PaymentHandler, ReceiptTypeInfo.CreditCardTypeCode);
                }
                
                ccProfileID = CCProfile.CustomerCreditCardProfileId;
                CreditCardInterface.CustomerProfile(Enumerations.CreditCardInfo.RequestType.UPDATE_PROFILE, BusinessContext, MasterCustomerId, SubCustomerId, CCReference, CCExpirationDate, Cvv2Number, ccType, CCName, CCAddress1, CCCity, CCState, CCPostalCode, CCCountryCode, CCStartDate, CCIssuerNumber, CCProfile.ProfileReference, currency, CCProfile.PaymentHandler, merchantId, "NOVUS", ref authCode, ref profileReferenceNumber, ref responseMessage, ref ccProfileID);
                // Approval with a profile reference returns empty; an empty reply, or "Approved"
                // without a reference, gets the generic message, and any other reply is returned
                // as is.
                if (!string.IsNullOrEmpty(responseMessage) && responseMessage == "Approved" && !string.IsNullOrEmpty(profileReferenceNumber))
                {
                    responseMessage = string.Empty;
                }
                else if (string.IsNullOrEmpty(responseMessage) || responseMessage == "Approved")
                {
                    responseMessage = "Could not update Credit Card Profile";
                }
                
            }

            return responseMessage;


        }

        public virtual void DefaultCustomerInformation()
        {
            if (Customer != null)
            {
                // With no first name the card name is the last name alone, avoiding a leading
                // space.
                if (string.IsNullOrEmpty(Customer.FirstName))
                {
                    CCName = Customer.LastName;
                }
                else
                {
                    CCName = Customer.FirstName + " " + Customer.LastName;
                }
                // The address fields are replaced only when a primary address exists; the name is
                // set regardless.
                if (Customer.PrimaryAddress != null)
                {
                    CCAddress1 = Customer.PrimaryAddress.Address.Address1;
                    CCCity = Customer.PrimaryAddress.Address.City;
                    CCState = Customer.PrimaryAddress.Address.State;
                    CCCountryCode = Customer.PrimaryAddress.Address.CountryCode;
                    CCPostalCode = Customer.PrimaryAddress.Address.PostalCode;
                }
            }
        }
        
        public virtual void ValidateData()
        {
            // Each check removes its earlier issue before testing again, so fixed values stop
            // reporting errors on the next validation.
            ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_INVALID_CREDIT_CARD_NUMBER_ISSUE", this));
            if (string.IsNullOrEmpty(CCReference))
            {
                ValidationIssues.Assert(true, new BusinessObjectPropertyMissingIssue(this, "CCReference"));
            }
            else
            {
                ValidationIssues.Remove(IssueBase.GetIssueKey("BUSINESS_OBJECT_PROPERTY_MISSING_ISSUE", this, "CCReference"));
                this.ValidateCreditCardNumber();
            }
            ValidationIssues.Remove(IssueBase.GetIssueKey("VALUE_SHOULD_BE_GREATER_OR_EQUAL_ISSUE", this));
            // The past-date check applies only to new cards or when the date differs from the
            // profile, so an unchanged saved card can still validate after it expires.
            if (CCExpirationDate != System.DateTime.MinValue
                && ((IsNewObjectFlag || (CustomerCreditCardProfile != null &&  CustomerCreditCardProfile.CCExpirationDate != CCExpirationDate))) 
                && CCExpirationDate < Global.ServerDateTime.Date)
            {
                ValidationIssues.Assert(true, new IssueBase("VALUE_SHOULD_BE_GREATER_OR_EQUAL_ISSUE", this, string.Empty, new string[] { "Expiration Date", "Today's Date" }));
            }
            // Unlike the checks above, Assert is passed the condition itself, so each of these
            // raises its issue only when the value is missing.
            ValidationIssues.Assert(CCExpirationDate == System.DateTime.MinValue, new BusinessObjectPropertyMissingIssue(this, "CCExpirationDate"));
            ValidationIssues.Assert(string.IsNullOrEmpty(CCName), new BusinessObjectPropertyMissingIssue(this, "CCName"));
        }
        public void ValidateCreditCardNumber()
        {
            bool isValid = false;
            // Only new cards with a numeric reference are checked against the receipt type's
            // length, start digits and check-digit flag; saved or non-numeric references count as
            // valid.
            if (this.IsNewObjectFlag && Functions.IsNumeric(CCReference))
            {
                // Without receipt type information a new numeric card stays invalid and gets the
                // issue.
                if (ReceiptTypeInfo != null)
                {
                    isValid = CreditCardInterface.IsCreditCardNumberValid(CCReference, ReceiptTypeInfo.CCLength, ReceiptTypeInfo.CCStartDigits, ReceiptTypeInfo.ValidateCheckDigitFlag);
                }
            }
            else
            {
                isValid = true;
            }

            if (isValid == true)
            {
                ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_INVALID_CREDIT_CARD_NUMBER_ISSUE", this));
                if (string.IsNullOrEmpty(CCReference))
                {
                    this.PartialCCAccountNumber = string.Empty;
                }
                else
                {
                    // On a valid number the partial account number is derived from the stripped
                    // reference, or cleared if the reference is empty.
                    this.PartialCCAccountNumber = Functions.GetPartialCreditCardNo(CCReference);
                }
            }
            else
            {
                ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_CREDIT_CARD_NUMBER_ISSUE", this));
            }
        }

        public virtual bool CanUpdateProfile()
        {
            string allowUpdate = "ALWAYS";
            bool result = false;
            int validPeriod = 0;
            // Without a linked profile this returns false, so Validate makes no processor update.
            if (CustomerCreditCardProfile != null)
            {
                if (Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameter.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, CustomerCreditCardProfile.PaymentHandler, "ALLOW_CHANGES_TO_CREDIT_CARD_PROFILE") != null)
                {
                    allowUpdate = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameter.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, CustomerCreditCardProfile.PaymentHandler, "ALLOW_CHANGES_TO_CREDIT_CARD_PROFILE").ParameterValue;
                }
                // A missing parameter means "ALWAYS"; any value other than "ALWAYS" or "BEFORE
                // EXPIRATION" returns false.
                if (allowUpdate == "ALWAYS")
                {
                    result = true;
                }
                else if (allowUpdate == "BEFORE EXPIRATION")
                {
                    // Reused as a holder for the valid-period parameter; if that parameter is
                    // missing, updates stay allowed.
                    allowUpdate = "ALWAYS";
                    if (Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameter.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, CustomerCreditCardProfile.PaymentHandler, "CREDIT_CARD_PROFILE_VALID_PERIOD") != null)
                    {
                        allowUpdate = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameter.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, CustomerCreditCardProfile.PaymentHandler, "CREDIT_CARD_PROFILE_VALID_PERIOD").ParameterValue;
                    }
                    if (allowUpdate == "ALWAYS")
                    {
                        result = true;
                    }
                    else
                    {
                        // A valid period that is not an integer falls back to one day.
                        if (!int.TryParse(allowUpdate, out validPeriod))
                        {
                            validPeriod = 1;
                        }
                        // Example: with a period of "30", a profile created 10 days ago on an
                        // unexpired card can be updated; one created 31 days ago cannot.
                        result = CustomerCreditCardProfile.ProfileDate.AddDays(validPeriod) > Global.App.ServerDateTime && !CustomerCreditCardProfile.IsCardExpired;
                    }
                }
            }
            return result;
        }
        public virtual bool CanUpdateProperty(string PropertyName)
        {
            // Rows not yet saved may always edit any property.
            if (this.SourceRow.RowState == System.Data.DataRowState.Added)
            {
                return true;
            }
            
                if (string.IsNullOrEmpty(_AllowEditCreditCardProperties) && CustomerCreditCardProfile != null)
                {
                    // The permission string is fetched once per row from the profile's dates and
                    // handler, and reused while non-empty.
                    _AllowEditCreditCardProperties = AccountingCommon.HelperObject.AllowEditCreditCardProperties(BusinessContext, CustomerCreditCardProfile.ProfileDate, CustomerCreditCardProfile.CCExpirationDate, CustomerCreditCardProfile.PaymentHandler);
                }
                if (!string.IsNullOrEmpty(_AllowEditCreditCardProperties))
                {
                    // A substring search, so "ADDRESS" matches anywhere in the returned string.
                    return _AllowEditCreditCardProperties.Contains(PropertyName);
                }
            
            return false;
        }
        public virtual void ValidateCustomerCreditCards(CustomerCreditCards CreditCards)
        {
            string duplicateCCs = string.Empty;
            // Nothing is checked unless the collection has changes.
            if (CreditCards.IsDirty)
            {
                // Walks backwards so removing a card does not shift the indexes still to be
                // visited.
                for (int i = CreditCards.Count - 1; i >= 0; i += -1 )
                {
                    // Only cards with a reference and an empty receipt type are compared, so the
                    // key is ":reference::" and two such cards sharing a reference are duplicates.
                    if (!string.IsNullOrEmpty(CreditCards[i].CCReference) && string.IsNullOrEmpty(CreditCards[i].ReceiptTypeCode))
                    {
                        // The highest-index copy is kept, and each earlier card with the same key
                        // is removed.
                        if (duplicateCCs.Contains(string.Format(":{0}:{1}:",CreditCards[i].CCReference,CreditCards[i].ReceiptTypeCode)))
                        {
                             // delete the extra CCs
                            CreditCards.Remove(CreditCards[i]);
                        }
                        else
                        {
                            duplicateCCs = string.Format("{0}:{1}:{2}:", duplicateCCs, CreditCards[i].CCReference, CreditCards[i].ReceiptTypeCode);
                        }
                    }
                }
            }
        }

        protected virtual bool IsUsedInOrder()
        {
            bool result = false;
            ExistsRequest sqlQuery = new ExistsRequest("CUS_ORDER_CREDIT_CARD_DETAIL_VW");
            sqlQuery.Tables.Add("CUS_ORDER_CREDIT_CARD_DETAIL_VW");
            // Looks for a row in the order view with this profile id and USED_IN_ORDER equal to
            // "Y".
            sqlQuery.QueryParameters.Add(new ParameterItem("CUS_ORDER_CREDIT_CARD_DETAIL_VW", "CUS_CREDIT_CARD_PROFILE_ID", "CUS_CREDIT_CARD_PROFILE_ID", (object)this.CustomerCreditCardProfileId, System.Data.ParameterDirection.Input));
            sqlQuery.QueryParameters.Add(new ParameterItem("CUS_ORDER_CREDIT_CARD_DETAIL_VW", "USED_IN_ORDER", "USED_IN_ORDER", "Y", System.Data.ParameterDirection.Input));
            IQueryResult queryResult = Global.App.Execute(BusinessContext, sqlQuery);
            // A failed query counts as not used, which leaves deletion allowed.
            if (queryResult.Success && queryResult.DataSet.Tables[0].Rows.Count > 0)
            {
                result = true;
            }
            return result;
        }

        #endregion
    }
}
