/*
 * Extends the generated customer address detail business object with the rules that keep a
 * customer's address details consistent, both in memory and when they are saved. Validate is the
 * hub: it normalizes status, address type and directory flags, rebuilds FormattedDetail from the
 * cached address structure, and settles relationship prompts. It then checks bill-to and ship-to
 * coverage and duplicates, propagates job titles and primary-address changes, and records an audit
 * history row. Several results of validation are kept in fields and read later by GetCommands when
 * it assembles the save requests, so Validate is expected to run before GetCommands. Prompts work
 * in two passes: a first call asserts a response-required issue and stops, and a later call reads
 * the user's answer.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Runtime.Serialization;

using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.CommitteeInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;

using Milerel.DataAccess;
using Milerel.Logging;

using TIMSS;
using TIMSS.Interfaces;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>Represent Customer Address detail object for Milerel.</summary>
    [Serializable()]
    public class CustomerAddressDetail : Generated.CustomerInfo.CustomerAddressDetail
    {
        #region Private Variables
        /// <summary>
        /// Static and shared by all instances; every method below writes a Start and End debug line
        /// through it.
        /// </summary>
        private static Milerel.Logging.Logger _logger = Milerel.Logging.LogManager.GetLogger("Milerel.API.Base");
        /// <summary>
        /// Loaded lazily by CanMarkAddressBad with the committee members filtered on this customer,
        /// address ID and address type. ProcessUserResponse clears their address on a Yes answer,
        /// and GetCommands saves them only when AddressStatusCode has changed to BAD. It stays null
        /// until the mark-bad path runs.
        /// </summary>
        Milerel.API.Generated.CommitteeInfo.CommitteeMembers _oCommitteeMembers = null;
        /// <summary>
        /// Maps a property name to "IsRequired|MaxLength", for example "True|40", as it was before
        /// ImposeRequiredAndMaxLength overrode it. The next call uses it to restore those values
        /// before applying the structure again.
        /// </summary>
        private Hashtable _oldStateForFields = null;
        private string _AddressTypeCode = null;
        /// <summary>
        /// Set by IsShipToFlagDuplicate to the result of the duplicate check when ShipToFlag has
        /// just been turned on. GetCommands reads it only for an Added detail, and only while
        /// ShipToFlag is still true, to clear the flag on the customer's other rows.
        /// </summary>
        private bool boolRemoveDuplicateShipToFlag = false;
        /// <summary>
        /// Bill-to counterpart of boolRemoveDuplicateShipToFlag. IsBillToFlagDuplicate sets it, and
        /// GetCommands reads it for Added details whose BillToFlag is still true.
        /// </summary>
        private bool boolRemoveDuplicateBillToFlag = false;
        /// <summary>
        /// Only SetAddressDeletionMark writes this mark and only IsAddressMarkedForDeletion reads
        /// it; nothing else in this class looks at it.
        /// </summary>
        private bool _AddressMarkedForDeletion = false;
        /// <summary>
        /// Set by Validate when the address job title changed but the parent is not an
        /// IndividualCustomer. GetCommands then adds a direct CUSTOMER update for the title.
        /// Nothing in this class sets it back to false.
        /// </summary>
        private bool _GenerateJobTitleChangedCmd = false;
        #endregion

        #region ..Constructors..
        /// <summary>
        /// new CustomerAddressDetail(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
        /// </summary>
        public CustomerAddressDetail(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context) { }
        /// <summary>
        /// new CustomerAddressDetail()
        /// </summary>
        public CustomerAddressDetail()
            : base() { }

        /// <summary>
        /// new CustomerAddressDetail(BusinessObjectCollection Container)
        /// </summary>
        public CustomerAddressDetail(BusinessObjectCollection Container)
            : base(Container) { }
        /// <summary>
        /// new CustomerAddressDetail (BusinessObjectCollection Container, DataRow Row)
        /// </summary>
        public CustomerAddressDetail(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row) { }
        /// <summary>
        /// new CustomerAddressDetail(Schema Schema)
        /// </summary>
        public CustomerAddressDetail(Schema Schema)
            : base(Schema) { }
        #endregion ..Constructors..

        /// <summary>
        /// True when the detail points at a company, has a loaded Address, and that address row
        /// belongs to a different master customer. Example: a detail of customer A linked to
        /// company B's address, where Address.MasterCustomerId is B, gives true.
        /// </summary>
        public override bool IsAddressLinked
        {
            get
            {
                // The null check on Address comes before Address.MasterCustomerId is read, so the
                // && order matters.
                return this.CompanyMasterCustomer.Length > 0 && this.Address != null && MasterCustomerId != Address.MasterCustomerId;
            }
        }


        #region Attention MC related changes


        /// <summary>
        /// Assigns the attention customer and keeps it only if it resolves to a customer with
        /// RecordType "I". In that case AttentionLine becomes that customer's LabelName. An empty
        /// ID clears AttentionLine and stays as set. A customer that does not resolve, or is not an
        /// individual, restores the values captured at the start.
        /// </summary>
        private void SetAttentionCustomerID(string pstrMasterCustomerID, int pintSubCustomerID = 0)
        {
            string strOldMasterIDValue = null;
            int intOldSubCustID = 0;
            bool blnSetToOldValues = false;
            string strOldAttentionLine = null;

            // The base property is used for reads and writes here because the overriding setter
            // calls this method; going through this.AttentionMasterCustomer would recurse.
            strOldMasterIDValue = base.AttentionMasterCustomer;
            intOldSubCustID = this.SubCustomerId;

            //REAL ISSUE: In SAP, must clear out this issue once the MC is changed from Org to Person
            //if we don't then user should have to cancel/re-open SAP to get rid of issue.
            //Hopefully the next post-validation fixes will clear out the issue complete and prevent 
            //user from having to cancel out of create mode.
            this.ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ATTENTION_CUSTOMER_HAS_TO_BE_AN_INDIVIDUAL_ISSUE", this, "AttentionCustomer"));

            // Written through base for the same reason: the override's setter would call back into
            // this method.
            base.AttentionMasterCustomer = pstrMasterCustomerID;
            this.AttentionSubCustomer = pintSubCustomerID;

            //refresh
            if (this.Children.Contains("AttentionCustomer"))
                this.Children["AttentionCustomer"].IsFilled = false;

            // An empty or null ID is accepted as is; only the attention line is blanked.
            if (string.IsNullOrEmpty(base.AttentionMasterCustomer))
                this.AttentionLine = "";
            else
            {
                // Reading AttentionCustomer after IsFilled was reset re-resolves the child from
                // the new IDs. Null means the ID matched no customer, and the old values are put
                // back.
                if (this.AttentionCustomer != null)
                {
                    // The issue is asserted only when the resolved attention customer is not an
                    // individual; the RecordType check below decides whether the ID is kept.
                    this.ValidationIssues.Assert(this.AttentionCustomer.RecordType != "I", new Milerel.API.Core.Validation.IssueBase("ATTENTION_CUSTOMER_HAS_TO_BE_AN_INDIVIDUAL_ISSUE", this, "AttentionCustomer"));
                    if (this.AttentionCustomer.RecordType == "I")
                    {
                        // On success the attention line takes the person's label name, replacing
                        // any typed text.
                        this.AttentionLine = this.AttentionCustomer.LabelName;
                    }
                    else
                    {
                        blnSetToOldValues = true;
                    }
                }
                else
                {
                    blnSetToOldValues = true;
                }
                // A rejected value is rolled back, but the issue asserted above stays, so the user
                // still sees why the change was refused.
                if (blnSetToOldValues)
                {
                    //then set the old values back
                    base.AttentionMasterCustomer = strOldMasterIDValue;
                    this.AttentionSubCustomer = intOldSubCustID;
                }
            }
        }

        /// <summary>
        /// Assigning only the master ID keeps the current AttentionSubCustomer, because the setter
        /// passes it on unchanged.
        /// </summary>
        public override string AttentionMasterCustomer
        {
            get
            {
                return base.AttentionMasterCustomer;
            }
            set
            {
                this.SetAttentionCustomerID(value, this.AttentionSubCustomer);
            }
        }

        #endregion Attention MC related changes

        /// <summary>
        /// Keeps AddressStatusChangeDate and the shared Address in step with AddressStatusCode.
        /// With an original value there are two cases. A manual BAD turned back to GOOD clears
        /// ManualBadStatusFlag and stamps the date. Otherwise, for an unlinked address, the status
        /// is pushed to Address when it differs, and BAD also marks Address as validated. A new row
        /// with no original status only stamps the date when a status is set.
        /// </summary>
        public void SetAddressStatusCode()
        {
            if (this.get_GetOriginalPropertyValue("AddressStatusCode") != null)
            {
                // The original value is upper-cased but the current one is compared exactly.
                // Example: original "bad", current "GOOD", flag true takes this branch; current
                // "good" does not.
                if (this.AddressStatusCode == "GOOD" && this.get_GetOriginalPropertyValue("AddressStatusCode").ToString().ToUpper() == "BAD" && ManualBadStatusFlag)
                {
                    ManualBadStatusFlag = false;
                    AddressStatusChangeDate = Global.App.ServerDateTime;
                }
                else
                {
                    // A linked address row belongs to another customer, so its status is not
                    // changed from here.
                    if (!IsAddressLinked && this.Address != null)
                    {
                        if (!String.Equals(Address.AddressStatusCode, this.AddressStatusCode))
                        {
                            Address.AddressStatusCode = this.AddressStatusCode;
                            this.AddressStatusChangeDate = Global.App.ServerDateTime;
                        }
                        if (String.Equals(this.AddressStatusCode, "BAD"))
                        {
                            // Both the status copy and this step restamp the date, so a change to
                            // BAD stamps it twice with the same server time source.
                            Address.IsAddressValidated = true;
                            this.AddressStatusChangeDate = Global.App.ServerDateTime;
                        }
                    }
                }
            }
            else
            {
                // Only a non-empty status counts as a change for a row that had no original value.
                if (!string.IsNullOrEmpty(this.AddressStatusCode))
                {
                    AddressStatusChangeDate = Global.App.ServerDateTime;
                }
            }
        }

        /// <summary>
        /// Reacts to AddressTypeCode, compared case-insensitively with "BLANK". A BLANK type wipes
        /// the address lines, city, state and postal code when any of them hold data; country and
        /// county are left as they are. Address1, PostalCode, City and State are then required for
        /// every type other than BLANK.
        /// </summary>
        public void SetAddressTypeCode()
        {
            if (this.GetPropertyValue("AddressTypeCode") != null)
            {
                // IsAddressPopulated dereferences Address, so the null test must come before it in
                // this && chain.
                if (this.GetPropertyValue("AddressTypeCode").ToString().ToUpper() == "BLANK" && Address != null && IsAddressPopulated())
                {
                    //if AddressType is changed to BLANK, clear out address fields
                    Address.Address1 = "";
                    Address.Address2 = "";
                    Address.Address3 = "";
                    Address.Address4 = "";
                    Address.City = "";
                    Address.State = "";
                    Address.PostalCode = "";
                }

                if (Address != null)
                {
                    // Holds true when the type is anything other than BLANK, and that value is
                    // passed as the Required setting.
                    bool isBlank = !string.Equals(this.GetPropertyValue("AddressTypeCode").ToString().ToUpper(), "BLANK");
                    Address.set_Required("Address1", isBlank);
                    Address.set_Required("PostalCode", isBlank);
                    Address.set_Required("City", isBlank);
                    Address.set_Required("State", isBlank);
                }
            }
        }

        /// <summary>
        /// Asserts DIRECTORY_FLAG_CANNOT_BE_TURNED_ON_ISSUE when both DirectoryFlag and
        /// ConfidentialFlag are on. SetConfidentialFlag applies the same test and the same issue,
        /// and Validate calls both.
        /// </summary>
        public void SetDirectoryFlag()
        {
            if (DirectoryFlag && ConfidentialFlag)
            {
                this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("DIRECTORY_FLAG_CANNOT_BE_TURNED_ON_ISSUE", this, "DirectoryFlag"));
            }
        }

        /// <summary>
        /// Same rule as SetDirectoryFlag, including the issue bound to the DirectoryFlag property,
        /// so either method alone enforces it.
        /// </summary>
        public void SetConfidentialFlag()
        {
            if (DirectoryFlag && ConfidentialFlag)
            {
                this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("DIRECTORY_FLAG_CANNOT_BE_TURNED_ON_ISSUE", this, "DirectoryFlag"));
            }
        }

        /// <summary>
        /// Type description, a newline, FormattedDetail, then Address.FormattedAddress.
        /// BuildFormattedDetail ends FormattedDetail with a newline, which puts the address on its
        /// own line. Address must not be null here.
        /// </summary>
        public override string AddressLabel
        {
            get
            {
                return this.GetCodeDetail("AddressTypeCode").Description + Environment.NewLine + FormattedDetail + Address.FormattedAddress;
            }
        }

        /// <summary>
        /// Example: type "WORK" with ID 57 gives "WORK (Address ID 57)" followed by a newline and
        /// the label without the type code.
        /// </summary>
        public override string AddressLabelWithAddressID
        {
            get
            {
                return string.Format("{0} (Address ID {1})\n{2}",AddressTypeCode, CustomerAddressId.ToString(), AddressLabelWithoutAddressTypeCode);
            }
        }

        /// <summary>Public method implements validation on the Customer Address level.</summary>
        public override void Validate()
        {
            // Validation order matters here. The setters and formatting come first, then
            // relationship checks and base.Validate. Then the bad-address prompt gate, bill-to and
            // ship-to checks, currency and job title, primary propagation, and the audit record
            // last.
            _logger.Debug("Start method: Validate");
            string strIndividualJobTitle = "";
            string strOutsideJobTitle = "";
            string strCompareOutJobTitle = "";
            string strCompareInJobTitle = "";
            Milerel.API.Core.Validation.IssueBase oIssue = null;
            Milerel.API.Generated.CustomerInfo.IndividualCustomer oOutsideCustomer = null;

            // These run before base.Validate, so required flags, status dates and the directory
            // issue are already in place when it runs.
            this.SetAddressStatusCode();
            this.SetAddressTypeCode();
            this.SetDirectoryFlag();
            this.SetConfidentialFlag();

            // FormattedDetail is rebuilt before anything reads it; the audit record created later
            // in this method copies it as the new label.
            this.BuildFormattedDetail();

            // A company master ID with a database-null sub ID is normalized to sub 0, so the pair
            // is never half set.
            if (!string.IsNullOrEmpty(this.CompanyMasterCustomer) && this.SourceRow["COMPANY_SUB_CUST"] == System.DBNull.Value)
            {
                //catch any cases where we've not forced this back to zero while programmatically still linking via MC
                CompanySubCustomer = 0;
            }

            // With no company, the sub ID is nulled, so both company columns are empty together.
            if (string.IsNullOrEmpty(this.CompanyMasterCustomer))
                this.SetNull("CompanySubCustomer");

            //Duplicate Employee-Employer Relationship Alert
            this.ValidationIssues.Assert(CreateRelationshipFlag && !string.IsNullOrEmpty(this.CompanyMasterCustomer) && IsDuplicateRelationExist("EMPLOYMENT", "EMPLOYEE", "EMPLOYER"), new Milerel.API.Core.Validation.IssueBase("DUPLICATE_EMPLOYEE_EMPLOYER_RELATION_ISSUE", this, string.Empty));

            //Confirm create releationship
            ConfirmCreateRelationshipFlag();

            // Runs after ConfirmCreateRelationshipFlag, so any relationship issue it asserted is
            // present during base validation.
            base.Validate();

            // ProcessUserResponse returns false while BAD_ADDRESS_ISSUE is unanswered, cancelled
            // or answered No. That skips every later check in this method, including the audit
            // record.
            if (!ProcessUserResponse())
            {
                _logger.Debug("End method: Validate");
                return;
            }

            // Asserts when the seasonal start is later than the seasonal end.
            this.ValidationIssues.Assert(SeasonalStartDate > SeasonalEndDate, new Milerel.API.Core.Validation.IssueBase("INVALID_SEASONAL_BEGIN_END_DATES_ISSUE", this, "SeasonalBeginEndDates"));

            //Set Company Name if Employer Exists
            if (this.IsNewObjectFlag && !string.IsNullOrEmpty(this.CompanyMasterCustomer) && this.CompanyCustomer != null)
            {
                // For a new detail linked to a company, CompanyName is filled from the company's
                // label only for record types C, S and T.
                if (TIMSS.Common.Utilities.StringInArr(this.CompanyCustomer.RecordType.ToUpper(), new string[] { "C", "S", "T" }))
                {
                    this.CompanyName = this.CompanyCustomer.LabelName;
                }
            }

            // Only Added and Modified details get the bill-to and ship-to checks.
            switch (this.ObjectState)
            {
                case TIMSS.Enumerations.BusinessObjectState.Added:
                case TIMSS.Enumerations.BusinessObjectState.Modified:

                    //Bill To / Ship To: validate that the flags are set
                    if (IsBillToFlagNotExists() | IsShipToFlagNotExists())
                    { /*do nothing, just validate the following methods*/}

                    //Flags set, check for duplicates
                    if (this.CustomerInformation != null && this.CustomerInformation.ObjectState != TIMSS.Enumerations.BusinessObjectState.Added)
                    {
                        // The single | in this test and in the coverage test above evaluates both
                        // sides, so both bill-to and ship-to issues are raised in one pass.
                        // Duplicate checks are skipped while the owning customer is itself new. If
                        // either duplicate prompt is still unanswered, Validate returns here.
                        if (IsShipToFlagDuplicate() | IsBillToFlagDuplicate())
                                return;
                    }

                    break;

                default:
                    break;
            }

            // Only an IndividualCustomer parent takes part in the currency and job-title updates
            // below; for other parents oOutsideCustomer stays null.
            if (this.ParentObject is Milerel.API.Generated.CustomerInfo.IndividualCustomer)
            {
                oOutsideCustomer = ((Milerel.API.Generated.CustomerInfo.IndividualCustomer)this.ParentObject);
            }

            if (oOutsideCustomer != null)
            {
                // Currency is considered only for the primary address; see UpdateCustomerCurrency.
                this.UpdateCustomerCurrency(oOutsideCustomer);
            }

            // The CUS/JOB_TITLE_PROPAGATION parameter decides whether the address job title flows
            // to the customer at all.
            if (Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<bool>("CUS", "JOB_TITLE_PROPAGATION"))
            {
                // Boolean parameter JOB_TITLE_PROPAGATION is true then set job title to Individual Custoemr on new address
                if (oOutsideCustomer != null && oOutsideCustomer.IsNewObjectFlag && !string.IsNullOrEmpty(JobTitle))
                {
                    // For a new individual, a non-empty address title simply becomes the primary
                    // job title.
                    oOutsideCustomer.PrimaryJobTitle = this.JobTitle;
                }
                else
                {
                    // S/b. blank value when job title on address is set to blank.
                    if (this.get_GetOriginalPropertyValue("JobTitle") != null)
                    {
                        // An address with no original title compares as "", so setting a title on
                        // it counts as a change.
                        strIndividualJobTitle = this.get_GetOriginalPropertyValue("JobTitle").ToString();
                    }

                    // Continues only when the address title differs from its original value.
                    if (!TIMSS.Common.Utilities.StringsEqual(strIndividualJobTitle, JobTitle))
                    {
                        if (oOutsideCustomer != null)
                        {
                            if (oOutsideCustomer.get_GetOriginalPropertyValue("PrimaryJobTitle") != null)
                            {
                                strOutsideJobTitle = oOutsideCustomer.get_GetOriginalPropertyValue("PrimaryJobTitle").ToString();
                            }
                            // The customer's title is overwritten only if it still equals its own
                            // original value, so an edit made directly on the customer wins.
                            // Example: original and current "Engineer", address changes to
                            // "Manager": the primary becomes "Manager". If the primary was already
                            // edited to "Director", it is left alone.
                            if (TIMSS.Common.Utilities.StringsEqual(strOutsideJobTitle, oOutsideCustomer.PrimaryJobTitle))
                            {
                                oOutsideCustomer.PrimaryJobTitle = JobTitle;
                                oOutsideCustomer.IsPrimaryJobTitleChangedByAddress = true;
                            }
                        }
                        else
                        {
                            // With no individual parent in memory, GetCommands issues a direct
                            // CUSTOMER update instead.
                            _GenerateJobTitleChangedCmd = true;
                        }
                    }
                }
            }

            // Detects a detail that has just become primary: PrioritySeq is now 0 and the original
            // was not 0. Convert.ToInt32 turns a null original into 0, so rows with no original
            // priority never match.
            if (this.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified && this.PrioritySeq == 0 && Convert.ToInt32(this.get_GetOriginalPropertyValue("PrioritySeq")) != 0)
            {
                //type change
                if (TIMSS.Common.Utilities.StringsEqual(Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<string>("CUS", "PRIMARY_ADDR_PROPAGATION"), "SELECT", true))
                {
                    //propagation is check for open oders that may have needed propagation and user did not prompt for propagate.
                    GetOldPrimaryAddressInfo();
                    // In SELECT mode, ShowOrdesToPropagateAddress is flagged for the caller when
                    // the primary moves to a different address ID or type. AUTO mode is handled
                    // later by GetCommands, which adds a propagation request.
                    if (CustomerAddressId != OldPrimaryAddressId ||
                        !TIMSS.Common.Utilities.StringsEqual(AddressTypeCode, OldPrimaryAddressTypeCode))
                    {
                        ShowOrdesToPropagateAddress = true;
                    }
                }

            }
            // & binds tighter than || and does not short-circuit, so Container.IsValid() is
            // evaluated whenever the || is reached. The test reads as (detail Modified and
            // container valid) or Address Modified.
            if (this.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified & this.Container.IsValid() || (this.Address != null && this.Address.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified))
            {
                // Compares the changed columns and, when any differ, fills an audit history row.
                LogAddressChangeInformation();
            }
            _logger.Debug("End method: Validate");
        }

        /// <summary>
        /// Links Customer address via master id to another customers address
        /// </summary>
        /// <param name="pstrMasterCustomerID">Customer id that we are linking to</param>
        /// <param name="SubCustomerID">Sub customer id that we are linking to</param>
        /// <param name="RecordType">Indiv or Org</param>
        /// <param name="LabelName">Name of company - we will use it to populate "CompanyName" property</param>
        /// <returns>True if can be linked, false if this is router issue</returns>
        public override bool LinkAddress(string pstrMasterCustomerID, int SubCustomerID, string RecordType, string LabelName, string AddressStatusCode, long CusAddressID)
        {
            // Repoints this detail at address CusAddressID of another customer. It saves the old
            // company IDs, copies flags and type from the company's matching detail, swaps
            // CustomerAddressId, and refreshes the Address child. If nothing resolves, it restores
            // the IDs and returns false.
            _logger.Debug("Start method: LinkAddress");
            int intCusAddressID = 0;

            string strOldCompany = "";
            int oldSubCustomerID = 0;

            // Kept so a failed link can put the previous company back.
            strOldCompany = CompanyMasterCustomer;
            oldSubCustomerID = CompanySubCustomer;

            //If linking to addresses of customers, then let's copy occupational information
            //1. Copy CustomerId and Sub Customer Id
            CompanyMasterCustomer = pstrMasterCustomerID;
            CompanySubCustomer = SubCustomerID;

            // CompanyCustomer resolves from the IDs just assigned.
            if (this.CompanyCustomer != null)
            {
                // AddressDetails is expanded before the search, so Find sees the company's full
                // detail list.
                this.CompanyCustomer.AddressDetails.Expand();
                var addressDetail = this.CompanyCustomer.AddressDetails.Find(x => x.CustomerAddressId == CusAddressID);

                if (addressDetail != null && addressDetail.Address != null)
                {
                }
                if (addressDetail != null)
                {
                    //just change rec types for comps...
                    if (string.Equals(RecordType, "S"))
                    {
                        // Bill-to, ship-to and directory flags are copied only when RecordType is
                        // "S"; the address type is copied for every record type.
                        BillToFlag = addressDetail.BillToFlag;
                        ShipToFlag = addressDetail.ShipToFlag;
                        DirectoryFlag = addressDetail.DirectoryFlag;
                    }
                    AddressTypeCode = addressDetail.AddressTypeCode;
                }

            }

            //get previous cus_address_id
            intCusAddressID = Convert.ToInt32(this.CustomerAddressId);
            // The previous ID is narrowed to int for the rollback; Convert.ToInt32 throws
            // OverflowException for IDs above Int32.MaxValue.
            this.CustomerAddressId = CusAddressID;

            if (this.Address == null)
            {
            }

            //refresh
            if (this.Children.Contains("Address"))
                this.Children["Address"].IsFilled = false;

            // Failure needs both a null Address and SubCustomerId 0. A non-zero sub ID goes ahead
            // even when Address did not resolve.
            if (this.Address == null && this.SubCustomerId == 0)
            {
                //we could not link...
                this.CustomerAddressId = int.Parse(intCusAddressID.ToString());
                // The company master and sub IDs return to their saved values together with the
                // address ID.
                this.CompanyMasterCustomer = strOldCompany;
                this.CompanySubCustomer = oldSubCustomerID;
                return false;
            }
            else
            {
                // Only record type "C" copies the label into CompanyName.
                if (RecordType == "C")
                    CompanyName = LabelName;

                // The date is stamped when the code changed ignoring case, or when a non-empty
                // code arrives and no date was ever set (MinValue). Example: old "GOOD", new
                // "good" keeps the date unless it was MinValue.
                string oldCode = this.AddressStatusCode;
                this.AddressStatusCode = AddressStatusCode;
                if (!string.Equals(oldCode, this.AddressStatusCode, StringComparison.InvariantCultureIgnoreCase) || !string.IsNullOrEmpty(AddressStatusCode) && AddressStatusChangeDate == DateTime.MinValue)
                    this.AddressStatusChangeDate = Global.App.ServerDateTime;

                // The parent customer's own CustomerAddress entry for the new ID, or failing that
                // the old ID, is removed from its Addresses. That leaves the linked row owned by
                // the other customer.
                if (this.Container.ParentObject != null && this.Container.ParentObject is Milerel.API.Generated.CustomerInfo.Customer)
                {
                    Milerel.API.Generated.CustomerInfo.Customer oCustomer = null;
                    Milerel.API.Generated.CustomerInfo.CustomerAddress oCustomerAddress = null;

                    oCustomer = (Milerel.API.Generated.CustomerInfo.Customer)this.Container.ParentObject;
                    if (oCustomer != null)
                    {
                        oCustomerAddress = oCustomer.Addresses.Find(x => x.CustomerAddressId == CustomerAddressId);

                        if (oCustomerAddress == null)
                        {
                            oCustomerAddress = oCustomer.Addresses.Find(x => x.CustomerAddressId == long.Parse(intCusAddressID.ToString()));
                        }

                        if (oCustomerAddress != null)
                        {
                            oCustomer.Addresses.Remove(oCustomerAddress);
                        }
                    }
                }
                // The Address child is reloaded through Fill(true, true) for the newly linked
                // address ID.
                if (this.Children.Contains("Address"))
                    this.Children["Address"].Fill(true, true);

                _logger.Debug("End method: LinkAddress");
                return true;
            }

        }
        /// <summary>
        /// Method will set default values for the new objects
        /// </summary>
        public override void SetDefaults()
        {
            // base.SetDefaults runs first, so the values below override its defaults.
            base.SetDefaults();
            // Without a Customer parent, PrioritySeq is -1. With no parent at all, a new address
            // is created and this detail points at it. Its country comes from the organization
            // default in the cache, and its description from the country cache.
            if (this.ParentObject == null || !(this.ParentObject is Milerel.API.Generated.CustomerInfo.Customer))
            {
                //You can create a folder that has no associated Customer Master record. 
                PrioritySeq = -1;
                if (this.ParentObject == null)
                {
                    var oAddress = (CustomerAddress)this.Addresses.Add();

                    // Marking the Address child unfilled before and after pointing
                    // CustomerAddressId at the new row makes the next read of Address resolve
                    // against the new ID.
                    if (this.Address == null && this.Children.Contains("Address"))
                        this.Children["Address"].IsFilled = false;

                    CustomerAddressId = oAddress.CustomerAddressId;
                    oAddress.CountryCode = Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData
                        (this.BusinessContext, this.BusinessContext.OrgId).DefaultCountryCode;
                    oAddress.CountryDescription = Generated.GlobalDataCacheInfo.CachedApplicationCountry.GetCachedData
                        (this.BusinessContext, oAddress.CountryCode).CountryDescription;

                    if (this.Children.Contains("Address"))
                        this.Children["Address"].IsFilled = false;
                }
            }

            // Applies the structure's required flags and maximum lengths to the new object.
            ImposeRequiredAndMaxLength();

            // The job title is copied only when the parent is a Customer.
            var oCustomer = this.ParentObject as Milerel.API.Generated.CustomerInfo.Customer;
            if (oCustomer != null)
                this.JobTitle = oCustomer.PrimaryJobTitle;

            // New details go to the end of the directory order; see GetNextDirectoryPriority.
            this.DirectoryPriority = GetNextDirectoryPriority();
        }

        /// <summary>
        /// Runs after the object is loaded and applies the address structure again, since it
        /// depends on the customer's record type. For a parent customer of type "S" linked to a
        /// company, the detail stays editable only when that company is the parent's primary
        /// contact; otherwise it becomes read-only.
        /// </summary>
        public override void OnFillComplete()
        {
            base.OnFillComplete();

            ImposeRequiredAndMaxLength();

            if (this.ParentObject != null && this.ParentObject is Milerel.API.Generated.CustomerInfo.Customer && (((Milerel.API.Generated.CustomerInfo.Customer)this.ParentObject).RecordType == "S") && CompanyMasterCustomer.Length > 0)
            {
                SetReadOnlyProperties(((Milerel.API.Generated.CustomerInfo.Customer)this.ParentObject).PrimaryContactMasterCustomerId == CompanyMasterCustomer && ((Milerel.API.Generated.CustomerInfo.Customer)this.ParentObject).PrimaryContactSubCustomerId == CompanySubCustomer);
            }
        }


        #region "ADDRESS DELETION MARK / UNMARKED"
        /// <summary>
        /// Mark Address for deletion
        /// </summary>
        /// <param name="MarkForDeletion"></param>
        public override void SetAddressDeletionMark(bool MarkForDeletion)
        {
            // Only stores the mark; no command here acts on it.
            _AddressMarkedForDeletion = MarkForDeletion;
        }

        /// <summary>
        /// Check Address Deletion Mark
        /// </summary>
        /// <returns></returns>
        public override bool IsAddressMarkedForDeletion()
        {
            // Returns whatever SetAddressDeletionMark last stored, false by default.
            return _AddressMarkedForDeletion;
        }

        #endregion "ADDRESS DELETION MARK / UNMARKED"

        #region "PRIVATE METHODS"

        /// <summary>
        /// Updates the Currency Customer attribute based on the country and org currency
        /// </summary>
        private void UpdateCustomerCurrency(Milerel.API.Generated.CustomerInfo.Customer oCustomer)
        {
            // Works only on the primary detail (PrioritySeq 0) with a loaded Address. A currency
            // is looked up from the address country when that address is new, its country_code
            // changed, or this detail's priority_seq changed.
            _logger.Debug("Start method: UpdateCustomerCurrency");
            string strCurrencyCode = null;
            string strAddressCountryCurrency = string.Empty;
            Milerel.API.Generated.ApplicationInfo.ApplicationExchangeRate oCustomerCurrency = null;

            strCurrencyCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId).DefaultCountryCode;

            //this will work well for new Individual and also for the 
            //2. Will work well for the existing customer where default addresses are get added/edited..Note: If we allow multiple default addresses then code will implode.
            if (this.PrioritySeq == 0)
            {
                if (this.Address != null)
                {
                    // && binds tighter than ||, so this is three alternatives: Address Added;
                    // Address Modified with a new country; detail Modified with a new priority.
                    if (Address.ObjectState == TIMSS.Enumerations.BusinessObjectState.Added ||
                        Address.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified && HaveFieldsChanged(Address.SourceRow, "country_code") || this.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified && HaveFieldsChanged(this.SourceRow, "priority_seq"))
                    {
                        if (Address.CountryCode.Length > 0)
                        {
                            // The currency comes from the cached country record for the address
                            // country.
                            strAddressCountryCurrency = Generated.GlobalDataCacheInfo.CachedApplicationCountry.GetCachedData(this.BusinessContext, Address.CountryCode).CurrencyCode;

                            if (oCustomerCurrency != null)
                            {
                                oCustomer.CurrencyCode = oCustomerCurrency.CurrencyCode;
                            }
                        }
                    }
                }
            }
            _logger.Debug("End method: UpdateCustomerCurrency");
        }

        /// <summary>
        /// Checks if Bill to flag exists
        /// </summary>
        /// <returns>True to return cancel</returns>
        private bool IsBillToFlagNotExists()
        {
            // Returns true only when it has just asserted HAS_ADDRESS_AS_BILL_TO_ISSUE. The
            // original column value counts as on only when it is exactly "Y". Other addresses are
            // checked only if the flag is off now and was off before. A flag turned off in this
            // edit therefore always raises the issue. An issue already present is removed once the
            // flag is true again.
            _logger.Debug("Start method: IsBillToFlagNotExists");

            string strKey = null;
            Milerel.API.Core.Validation.IssueBase oIssue = null;
            bool blnExistsDuplicatePrimaries = false;
            bool blnOldBillToFlag = false;
            bool blnReturn = false;

            strKey = Milerel.API.Core.Validation.IssueBase.GetIssueKey("HAS_ADDRESS_AS_BILL_TO_ISSUE", this, "BillToAddressFlag");
            oIssue = this.ValidationIssues[strKey];

            //Bill To Validation

            if (this.get_GetOriginalPropertyValue("BillToFlag") != null)
            {
                if (this.get_GetOriginalPropertyValue("BillToFlag").ToString() == "Y")
                {
                    blnOldBillToFlag = true;
                }
            }
            // Example: a new detail (original null) with BillToFlag false has old false equal to
            // current, so the duplicate lookup runs. If another address holds Y, no issue is
            // raised.
            if (this.BillToFlag == false && blnOldBillToFlag == BillToFlag)
            {
                blnExistsDuplicatePrimaries = ExistsDuplicatePrimaries("BILL_TO_FLAG");
            }

            if (oIssue == null)
            {
                //if bill to flag is false, throw a validation issue.
                //We'll let anything act as the last bill address...the last check will be if the user wanted no bill addresses...bad bad bad.
                if (this.BillToFlag == false && !blnExistsDuplicatePrimaries)
                {
                    // The issue is asserted only if none exists yet, so repeated validation does
                    // not stack copies.
                    this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("HAS_ADDRESS_AS_BILL_TO_ISSUE",
                            this, "BillToAddressFlag", "Primary Bill-To is required for at least one address."));
                    blnReturn = true;
                }
            }
            else
            {
                //clear out if necessary
                if (this.BillToFlag == true)
                    this.ValidationIssues.Remove(oIssue);
            }
            _logger.Debug("End method: IsBillToFlagNotExists");
            return blnReturn;
        }

        /// <summary>
        /// Checks if Ship to flag exists
        /// </summary>
        /// <returns>True to return cancel</returns>
        private bool IsShipToFlagNotExists()
        {
            // Ship-to mirror of IsBillToFlagNotExists, with the issue bound to the "ShipToAddress"
            // property. It returns true only when the issue is newly asserted.
            _logger.Debug("Start method: IsShipToFlagNotExists");

            string strKey = null;
            Milerel.API.Core.Validation.IssueBase oIssue = null;
            bool blnExistsDuplicatePrimaries = false;
            bool blnOldShipToFlag = false;
            bool blnReturn = false;

            strKey = Milerel.API.Core.Validation.IssueBase.GetIssueKey("HAS_ADDRESS_AS_SHIP_TO_ISSUE", this, "ShipToAddress");
            oIssue = this.ValidationIssues[strKey];

            //Ship To Validation
            if (this.get_GetOriginalPropertyValue("ShipToFlag") != null)
            {
                if (this.get_GetOriginalPropertyValue("ShipToFlag").ToString() == "Y")
                {
                    blnOldShipToFlag = true;
                }
            }
            // The lookup runs only while the flag is off and unchanged, so a flag switched off in
            // this edit always raises the issue.
            if (this.ShipToFlag == false && blnOldShipToFlag == this.ShipToFlag)
            {
                blnExistsDuplicatePrimaries = ExistsDuplicatePrimaries("SHIP_TO_FLAG");
            }
            if (oIssue == null)
            {
                //if ship to flag is false, throw a validation issue, only if no other addresses are marked for ship.
                if (this.ShipToFlag == false && !blnExistsDuplicatePrimaries)
                {//has_address_as_ship_to_issue=Primary Ship-To is required for at least one address.
                    this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("HAS_ADDRESS_AS_SHIP_TO_ISSUE",
                            this, "ShipToAddress", "Primary Ship-To is required for at least one address."));
                    blnReturn = true;
                }
            }
            else
            {
                //clear out if necessary
                if (this.ShipToFlag == true)
                    this.ValidationIssues.Remove(oIssue);
            }
            _logger.Debug("End method: IsShipToFlagNotExists");

            return blnReturn;
        }

        /// <summary>
        /// Checks for duplicates and addresses user if he wants to change them
        /// </summary>
        /// <returns>True to return cancel</returns>
        private bool IsBillToFlagDuplicate()
        {
            // Runs when BillToFlag has just been switched on. If another address already holds the
            // flag, the user is asked yes or no through a response-required issue. "no" switches
            // the flag back off, and either answer ends the conflict. An unanswered prompt asserts
            // the issue and returns true, which makes Validate return. With no conflict the issue
            // key is removed.
            _logger.Debug("Start method: IsBillToFlagDuplicate");

            string strKey = null;
            Milerel.API.Core.Validation.IssueBase oIssue = null;
            bool blnExistsDuplicatePrimaries = false;

            //Dupe Valiation Bill To
            strKey = Milerel.API.Core.Validation.IssueBase.GetIssueKey("MARK_ADDRESS_AS_BILL_TO_ISSUE", this, "MarkAddressAsBillOrShip");
            bool blnOldBillToFlag = false;
            if (this.get_GetOriginalPropertyValue("BillToFlag") != null)
            {
                if (this.get_GetOriginalPropertyValue("BillToFlag").ToString() == "Y")
                {
                    blnOldBillToFlag = true;
                }
            }
            // Only a change from not-Y to true triggers the lookup; a flag that was already Y is
            // not questioned again.
            if (this.BillToFlag == true && blnOldBillToFlag != this.BillToFlag)
            {
                blnExistsDuplicatePrimaries = ExistsDuplicatePrimaries("BILL_TO_FLAG");
                // Stored for GetCommands. After a "no" it stays true, but GetCommands also
                // requires BillToFlag, which is now false, so nothing is cleared.
                boolRemoveDuplicateBillToFlag = blnExistsDuplicatePrimaries;
            }

            if (blnExistsDuplicatePrimaries)
            {
                string strValidationResponseInput = "";
                // When HandleResponseRequiredIssue returns true, strValidationResponseInput holds
                // the user's answer, compared ignoring case.
                if (this.ValidationIssues.HandleResponseRequiredIssue
                    (strKey, ref strValidationResponseInput, new string[] { "" }, new string[] { "yes", "no" }))
                {
                    if (strValidationResponseInput.ToLower() == "no")
                    {
                        //dont change
                        this.BillToFlag = false;
                    }
                    //Now "remove" this DuplicatePrimary issue if this was confirmed by user
                    blnExistsDuplicatePrimaries = false;
                }
                else
                {
                    // No answer yet: the prompt is asserted and the true return makes Validate
                    // stop before saving anything.
                    this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("MARK_ADDRESS_AS_BILL_TO_ISSUE", this, "MarkAddressAsBillOrShip"));
                }
            }
            else
            {
                // Clears any prompt left from an earlier pass once there is no conflict.
                this.ValidationIssues.Remove(strKey);
            }

            _logger.Debug("End method: IsBillToFlagDuplicate");
            return blnExistsDuplicatePrimaries;
        }

        /// <summary>
        /// Checks for duplicates and addresses user if he wants to change them
        /// </summary>
        /// <returns>True to return cancel</returns>
        private bool IsShipToFlagDuplicate()
        {
            // Ship-to mirror of IsBillToFlagDuplicate; its issue key uses "AddressAsBillOrShip"
            // for both lookup and assertion.
            _logger.Debug("Start method: IsShipToFlagDuplicate");

            string strKey = null;
            Milerel.API.Core.Validation.IssueBase oIssue = null;
            bool blnExistsDuplicatePrimaries = false;

            //Dupe Validation Ship To
            strKey = Milerel.API.Core.Validation.IssueBase.GetIssueKey("MARK_ADDRESS_AS_SHIP_TO_ISSUE", this, "AddressAsBillOrShip");
            bool blnOldShipToFlag = false;
            if (this.get_GetOriginalPropertyValue("ShipToFlag") != null)
            {
                if (this.get_GetOriginalPropertyValue("ShipToFlag").ToString() == "Y")
                {
                    blnOldShipToFlag = true;
                }
            }
            if (this.ShipToFlag == true && blnOldShipToFlag != this.ShipToFlag)
            {
                blnExistsDuplicatePrimaries = ExistsDuplicatePrimaries("SHIP_TO_FLAG");
                // Read by GetCommands for Added details, together with the current ShipToFlag.
                boolRemoveDuplicateShipToFlag = blnExistsDuplicatePrimaries;
            }

            if (blnExistsDuplicatePrimaries)
            {
                string strValidationResponseInput = "";
                if (this.ValidationIssues.HandleResponseRequiredIssue
                    (strKey, ref strValidationResponseInput, new string[] { "" }, new string[] { "yes", "no" }))
                {
                    if (strValidationResponseInput.ToLower() == "no")
                    {
                        //dont change
                        this.ShipToFlag = false;
                    }
                    // A yes or no answer settles the conflict, so the method reports false and
                    // Validate continues.
                    blnExistsDuplicatePrimaries = false;
                }
                else
                {
                    this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("MARK_ADDRESS_AS_SHIP_TO_ISSUE", this, "AddressAsBillOrShip"));
                }
            }
            else
            {
                this.ValidationIssues.Remove(strKey);
            }



            _logger.Debug("End method: IsShipToFlagDuplicate");


            return blnExistsDuplicatePrimaries;
        }

        /// <summary>
        /// This method checks database to "match" if we any "these flags" ShipToFlag or BillToFlag if one of them is set then its SuperMatch.
        /// </summary>
        /// <param name="pstrFlagFieldNameToCheckFor">BillToFlag or ShipToFlag which is to be checked in database</param>
        /// <returns>Return True if pstrFlagFieldNameToCheckFor is set to 'Y' in the database for the matching customer </returns>
        private bool ExistsDuplicatePrimaries(string pstrFlagFieldNameToCheckFor)
        {
            // Answers whether any address of this customer has the flag on. For a new parent
            // customer it counts the in-memory details, since nothing is stored yet. Otherwise it
            // runs SELECT count(*) on cus_address_detail. A SystemException from the query asserts
            // SQL_VALIDATION_ISSUE and returns false. Example: stored address 1 with Y, address 2
            // being turned on gives count 1, so true.
            _logger.Debug("Start method: ExistsDuplicatePrimaries");

            Milerel.API.Generated.CustomerInfo.Customer personCustomer = null;
            Milerel.DataAccess.RequestSet oRequestSet = null;
            TIMSS.Interfaces.IResultSet oResultSet = null;
            oRequestSet = new Milerel.DataAccess.RequestSet();
            Milerel.DataAccess.SelectRequest selectCommand = new Milerel.DataAccess.SelectRequest();
            bool blnReturn = false;
            Int16 intDuplicateFlagCount = 0;

            if (this.ParentObject is Milerel.API.Generated.CustomerInfo.Customer && this.ParentObject.IsNewObjectFlag)
            {
                //This method is called from Shipping and Billing (BillToFlag/ShipToFlag) Address Duplicate Validation.
                //For a new parent object the address details are counted in memory instead of the database.
                personCustomer = (Milerel.API.Generated.CustomerInfo.Customer)this.ParentObject;
                List<BusinessObject> oAddressDetailBusnObjs = personCustomer.AddressDetails;

                // Each element is cast to CustomerAddressDetail; an element of another type would
                // throw InvalidCastException.
                foreach (CustomerAddressDetail oAddressBusnObj in oAddressDetailBusnObjs)
                {
                    switch (pstrFlagFieldNameToCheckFor)
                    {
                        case "BILL_TO_FLAG":
                            if (oAddressBusnObj.BillToFlag == true)
                                intDuplicateFlagCount++;
                            break;
                        case "SHIP_TO_FLAG":
                            if (oAddressBusnObj.ShipToFlag == true)
                                intDuplicateFlagCount++;
                            break;
                        default:
                            break;
                    }
                }

                // A flag name other than the two handled ones counts nothing and yields false.
                blnReturn = (intDuplicateFlagCount > 0) ? true : false;

            }
            else
            {
                try
                {
                    selectCommand.AddColumn("count(*)");
                    selectCommand.AddTable("cus_address_detail", "");
                    // The master ID is quoted, while the sub ID and flag name are written into the
                    // condition as they are; callers pass only BILL_TO_FLAG or SHIP_TO_FLAG.
                    selectCommand.AddCondition(" Master_Customer_Id=" + TIMSS.Common.Functions.QuoteString(MasterCustomerId));
                    selectCommand.AddCondition(" Sub_Customer_Id=" + SubCustomerId.ToString());
                    selectCommand.AddCondition(pstrFlagFieldNameToCheckFor + "='Y'");

                    oResultSet = Global.App.GetData(this.BusinessContext, selectCommand);
                    DataSet oDataSet = null;
                    oDataSet = oResultSet.Unpack();

                    // The count is read from the first cell. An empty result set or a count of 0
                    // both give false.
                    if (oDataSet.Tables.Count > 0 && oDataSet.Tables[0].Rows.Count > 0 && Convert.ToInt32(oDataSet.Tables[0].Rows[0][0]) > 0)
                    {
                        blnReturn = true;
                    }
                    else
                    {
                        blnReturn = false;
                    }
                }
                catch (System.SystemException ex)
                {
                    this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("SQL_VALIDATION_ISSUE", this, String.Empty,
                              ex.Message + " ExistsDuplicatePrimaries " + this.GetType().ToString()));
                }
                finally
                {
                    oRequestSet = null;
                    selectCommand = null;
                    oResultSet = null;
                }
            }

            _logger.Debug("End method: ExistsDuplicatePrimaries");

            return blnReturn;
        }

        #region "ShowOrdesToPropagateAddress/OldPrimaryAddressId/OldPrimaryAddressTypeCode"

        /// <summary>
        /// Set by Validate in SELECT propagation mode and left for the caller to act on.
        /// </summary>
        public override bool ShowOrdesToPropagateAddress { get; set; }
        // added to have 1 round trip to check for outstanding orders
        public override long OldPrimaryAddressId { get; set; }
        /// <summary>
        /// Type code of the stored primary address, loaded together with OldPrimaryAddressId by
        /// GetOldPrimaryAddressInfo.
        /// </summary>
        public override string OldPrimaryAddressTypeCode { get; set; }

        /// <summary>
        /// Get Old Address Information from DB.
        /// </summary>
        protected virtual void GetOldPrimaryAddressInfo()
        {
            // Queries unless OldPrimaryAddressId is 0 and OldPrimaryAddressTypeCode is non-empty.
            // The first call, with 0 and null, always queries.
            if (OldPrimaryAddressId != 0 || string.IsNullOrEmpty(OldPrimaryAddressTypeCode))
            {
                Generated.CustomerInfo.CustomerAddressDetails oCollection = null;

                SelectRequest selectCommand = new SelectRequest();
                selectCommand.AddTable("cus_address_detail", "");
                selectCommand.AddColumn("CUS_ADDRESS_ID");
                selectCommand.AddColumn("ADDRESS_TYPE_CODE");
                // The query reads the stored row with priority_seq=0, which before this save is
                // still the previous primary. Callers use it to tell whether the primary address
                // or type is changing.
                selectCommand.AddCondition(string.Format("master_customer_id={0} and sub_customer_id={1} and priority_seq=0"
                    , TIMSS.Common.Functions.QuoteString(MasterCustomerId)
                    , SubCustomerId.ToString()));

                TIMSS.Interfaces.IResultSet oResult = Global.App.GetData(this.BusinessContext, selectCommand);
                DataSet dsResult = null;
                dsResult = oResult.Unpack();

                // With no stored primary row, both properties keep their earlier values.
                if (dsResult.Tables.Count > 0 && dsResult.Tables[0].Rows.Count > 0)
                {
                    System.Data.DataRow oRow = dsResult.Tables[0].Rows[0];
                    this.OldPrimaryAddressId = Convert.ToInt64(oRow["CUS_ADDRESS_ID"]);
                    this.OldPrimaryAddressTypeCode = Convert.ToString(oRow["ADDRESS_TYPE_CODE"]);
                }
            }
        }

        #endregion

        #region "GET COMMANDS"
        /// <summary>
        /// Builds the save requests in an order that matters. First come the Address child's
        /// commands and updates of modified addresses. Next come this row's flag-clearing updates
        /// and its own insert, update or delete, with AUTO primary propagation after the update.
        /// The other children, committee members, job title and relationship requests follow.
        /// </summary>
        public override TIMSS.Interfaces.IRequestSet GetCommands()
        {
            _logger.Debug("Start method: GetCommands");

            TIMSS.Interfaces.IRequestSet oRequestSet = new Milerel.DataAccess.RequestSet();
            string strChildKey = null;
            bool boolIsAddressChildCollectionExists = false;
            Milerel.DataAccess.UpdateRequest[] oUpdateRequestSet = null;

            //Check if children contains "Address" 'key' or not..
            boolIsAddressChildCollectionExists = this.Children.ContainsKey("Address");
            // Address commands come first so the address row is written before the detail rows
            // that point at it; the loop below skips the Address key.
            if (boolIsAddressChildCollectionExists)
            {
                IRequestSet addCommand = null;
                addCommand = this.Children["Address"].GetCommands();
                oRequestSet.Add(addCommand);
                // An address record changed through its detail is updated with it: the detail's
                // Address list is not a cascading one, so the list's commands hold no update of it.
                foreach (BusinessObject address in this.Children["Address"])
                    if (address.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified)
                        oRequestSet.Add(address.GetUpdateCommand());
            }

            switch (this.ObjectState)
            {
                case TIMSS.Enumerations.BusinessObjectState.Added:

                    // For a new row, other rows are cleared only if validation found a duplicate
                    // and the flag is still on. Only element 0 of the returned array is used.
                    if (this.BillToFlag && this.boolRemoveDuplicateBillToFlag)
                    {
                        oUpdateRequestSet = GetUpdateCommandToRemovePrimaryFlagSetting("BILL_TO_FLAG");
                        oRequestSet.Add(oUpdateRequestSet[0]);
                    }
                    if (this.ShipToFlag && this.boolRemoveDuplicateShipToFlag)
                    {
                        oUpdateRequestSet = GetUpdateCommandToRemovePrimaryFlagSetting("SHIP_TO_FLAG");
                        oRequestSet.Add(oUpdateRequestSet[0]);
                    }

                    // The insert comes after the clearing update, so at most the new row holds Y
                    // once both run.
                    oRequestSet.Add(this.GetInsertCommand());

                    break;
                case TIMSS.Enumerations.BusinessObjectState.Modified:
                    //Use oUpdateRequestSet to reset flags to N if needed. Have to use UpdateRequest
                    //because the address BPM does a return value which prevents us from doing one
                    //request per statment.

                    if (this.SourceRow.RowState == DataRowState.Modified)
                    {
                        //Only remove flag settings for previously set flag of 'Y' if current setting (Marked in screen) is 'Y';Simple! 
                        if (this.SourceRow.Field<string>("BILL_TO_FLAG", DataRowVersion.Original) == "N" && this.BillToFlag)
                        {
                            // For an updated row the trigger is the original column value "N" now
                            // set to true; a null original does not trigger clearing.
                            oUpdateRequestSet = GetUpdateCommandToRemovePrimaryFlagSetting("BILL_TO_FLAG");
                            oRequestSet.Add(oUpdateRequestSet[0]);
                        }
                        if (this.SourceRow.Field<string>("SHIP_TO_FLAG", DataRowVersion.Original) == "N" && this.ShipToFlag)
                        {
                            oUpdateRequestSet = GetUpdateCommandToRemovePrimaryFlagSetting("SHIP_TO_FLAG");
                            oRequestSet.Add(oUpdateRequestSet[0]);
                        }
                    }
                    // The row update is queued before the propagation procedure, which runs
                    // against the new primary.
                    oRequestSet.Add(this.GetUpdateCommand());

                    //query if PrioritySeq should be propagated
                    if (this.PrioritySeq == 0 &&
                        Convert.ToInt32(this.get_GetOriginalPropertyValue("PrioritySeq")) != 0)
                    {
                        // In AUTO mode, a detail that just became primary queues
                        // usp_DoAddressPropagation with the old and new address IDs and types, the
                        // customer IDs, and the user, organization and organization unit.
                        if (TIMSS.Common.Utilities.StringsEqual(Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<string>("CUS", "PRIMARY_ADDR_PROPAGATION"), "AUTO", true))
                        {
                            // Runs before the save, so the database still reports the previous
                            // primary.
                            GetOldPrimaryAddressInfo();
                            //propagate orders for type change only.
                            if (CustomerAddressId != OldPrimaryAddressId ||
                                !TIMSS.Common.Utilities.StringsEqual(AddressTypeCode, OldPrimaryAddressTypeCode))
                            {
                                oRequestSet.Add(new Milerel.DataAccess.SimpleRequest("updateAddress", string.Format("usp_DoAddressPropagation {0},{1},{2},{3},{4},{5},{6},{7},{8},NULL"
                                    , OldPrimaryAddressId.ToString(), CustomerAddressId.ToString()
                                    , TIMSS.Common.Functions.QuoteString(OldPrimaryAddressTypeCode), TIMSS.Common.Functions.QuoteString(AddressTypeCode)
                                    , TIMSS.Common.Functions.QuoteString(MasterCustomerId), SubCustomerId.ToString(),
                                    TIMSS.Common.Functions.QuoteString(this.BusinessContext.UserId), TIMSS.Common.Functions.QuoteString(this.BusinessContext.OrgId), TIMSS.Common.Functions.QuoteString(this.BusinessContext.OrgUnitId))));
                            }
                        }

                    }
                    break;
                case TIMSS.Enumerations.BusinessObjectState.Deleted:
                    // Deleted rows only queue their delete; the flag and propagation logic applies
                    // to Added and Modified rows.
                    oRequestSet.Add(this.GetDeleteCommand());
                    break;

                default: //handles BusinessObjectState.NoChange
                    break;
            }

            // The remaining children follow this row's own commands, so rows that depend on it are
            // written after it.
            foreach (string sKey in this.Children.Keys)
            {
                strChildKey = sKey;
                if (strChildKey != "Address")
                {
                    oRequestSet.Add(this.Children[strChildKey].GetCommands());
                }
            }

            //Update the Committee Membersif the AddressStatusCode = BAD
            if (this._oCommitteeMembers != null && this.get_IsPropertyValueChanged("AddressStatusCode")
                && string.Equals(AddressStatusCode, "BAD"))
            {
                // Committee member changes made by ProcessUserResponse are saved only when
                // AddressStatusCode changed and now equals "BAD" exactly.
                oRequestSet.Add(this._oCommitteeMembers.GetCommands());
            }

            if (_GenerateJobTitleChangedCmd)
            {
                // Queued when Validate could not update an in-memory individual's title.
                oRequestSet.Add(GetUpdateCommandForJobTitle());
            }

            if (this.CreateRelationshipFlag)
            {
                // CreateEmployee_EmployerRelationship returns null when the container parent is
                // not a Customer or CompanyMasterCustomer is null, and that value is added as it
                // is.
                oRequestSet.Add(CreateEmployee_EmployerRelationship());
            }

            _logger.Debug("End method: GetCommands");

            return oRequestSet;
        }
        #endregion

        #region "LOG ADDRESS CHANGE"

        /// <summary>
        /// Logs the address change information.
        /// </summary>
        protected override void LogAddressChangeInformation()
        {
            // Creates an audit record when any tracked detail column or address column differs
            // from its original row value. Detail columns are checked only for a Modified detail,
            // and address columns whenever Address is loaded. HaveFieldsChanged reads the Original
            // row version, which DataRow provides only for rows that have one.
            _logger.Debug("Start method: LogAddressChangeInformation");

            bool blnAddressDetailChanged = false;
            bool blnCustomerAddressChanged = false;

            if (this.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified)
            {
                //NOTE: ATTENTION_CUSTOMER_ID and ATTENTION_SUB_CUST have been pulled from this...
                if (this.HaveFieldsChanged(this.SourceRow, "label_name,company_name,attention_line,personal_line,job_title,mail_stop,address_status_code"))
                    blnAddressDetailChanged = true;
            }

            if (Address != null)
            {
                // Column names are comma-separated without spaces, matching the Split(',') in
                // HaveFieldsChanged.
                if (this.HaveFieldsChanged(this.Address.SourceRow, "address_1,address_2,address_3,address_4,city,state,postal_code,country_code,country_descr,county"))
                        blnCustomerAddressChanged = true;
            }

            if (blnAddressDetailChanged || blnCustomerAddressChanged)
            {
                CreateAuditRecord();
            }

            _logger.Debug("End method: LogAddressChangeInformation");
        }

        #endregion "LOG ADDRESS CHANGE"

        /// <summary>
        /// Implements BPM 'MakePrimary' to make address primary
        /// </summary>
        public override bool MakeAddressPrimary()
        {
            // Makes this detail primary only when PrioritySeq is above 0, by renumbering the
            // container through UpdateAddressPriority. The result is whether the container held
            // any detail. A detail already at 0, or at -1, returns true with no change.
            _logger.Debug("Start method: MakeAddressPrimary");
            bool blnAccountLocked = true;
            Milerel.API.Generated.CustomerInfo.Customer oCustomer = null;

            //We should fall here only when new primary is selected
            long intCustomerAddressId = this.CustomerInformation.PrimaryAddress.CustomerAddressId;
            string strAddressTypeCode = this.CustomerInformation.PrimaryAddress.AddressTypeCode;

            if (this.PrioritySeq > 0)
            {
                blnAccountLocked = UpdateAddressPriority();

                if (blnAccountLocked && Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<string>("CUS", "PRIMARY_ADDR_PROPAGATION").ToUpper() == "AUTO")
                {
                    if (this.Container.ParentObject != null && this.Container.ParentObject is Milerel.API.Generated.CustomerInfo.Customer)
                    {
                        oCustomer = (Milerel.API.Generated.CustomerInfo.Customer)this.Container.ParentObject;
                    }
                }
            }
            else
            {
                blnAccountLocked = true;
            }


            _logger.Debug("End method: MakeAddressPrimary");
            
            return blnAccountLocked;
        }

        /// <summary>
        /// Implements BPM 'MakeBad' to make address bad
        /// </summary>
        public override bool MakeAddressBad()
        {
            // Sets status BAD and ManualBadStatusFlag only when CanMarkAddressBad allows it. With
            // committee members, the first call asserts BAD_ADDRESS_ISSUE and returns false. The
            // user's answer is applied later by ProcessUserResponse, either in Validate or in a
            // repeated call here.
            _logger.Debug("Start method: MakeAddressBad");
            bool blnMarkBad = true;

            if (CanMarkAddressBad())
            {  //Change the AddressStatusCode Property to BAD ; 
                //This takes care of updating the Adddress status attribute for the Customer Address Detail and linked customers, if any.
                this.AddressStatusCode = "BAD";
                this.ManualBadStatusFlag = true;
            }
            else
            {
                //This is the case where admin has chosen to make changes to the address so stop marking the address
                //as bad..no need to add a validation as this is a user action and not the system complaining
                blnMarkBad = false;
            }

            _logger.Debug("End method: MakeAddressBad");
            return blnMarkBad;
        }

        /// <summary>
        /// Method to build Formatted Address.
        /// </summary>
        protected override void BuildFormattedDetail()
        {
            _logger.Debug("Start method: BuildFormattedDetail");
            string currDisplayLine = string.Empty;
            string prevDisplayLine = string.Empty;
            string formattedAddress = string.Empty;
            int nLoop = 0;
            var customer = this.CustomerInformation;

            // Without a customer record the existing FormattedDetail is left untouched.
            if (customer == null)
            {
                return;
            }
            try
            {
                // Convert.ToChar requires a one-character RecordType; any exception in the try
                // block is rethrown as a plain Exception carrying only the message.
                List<CachedCustomerAddressDetailStructure> addressStructure = Generated.GlobalDataCacheInfo.CachedCustomerAddressDetailStructure.GetCachedData(this.BusinessContext, Convert.ToChar(customer.RecordType));
                currDisplayLine = "";
                prevDisplayLine = "";

                if (addressStructure != null)
                {
                    for (nLoop = 0; nLoop <= addressStructure.Count - 1; nLoop++)
                    {
                        CachedCustomerAddressDetailStructure oCusAddStruct = addressStructure[nLoop];

                        if (oCusAddStruct.LabelFlag)
                        {
                            // prevDisplayLine is "" for the first labelled entry, so nothing is
                            // flushed before the first value.
                            if (prevDisplayLine != "" && prevDisplayLine != oCusAddStruct.LineNumber.ToString())
                            {
                                // TrimEnd is used only to test for a blank line; the stored text
                                // keeps its trailing delimiter.
                                if (!string.IsNullOrEmpty(currDisplayLine.TrimEnd()))
                                {
                                    if (string.IsNullOrEmpty(formattedAddress))
                                    {
                                        formattedAddress = formattedAddress + currDisplayLine;
                                    }
                                    else
                                        formattedAddress = formattedAddress + Environment.NewLine +
                                                           currDisplayLine; //Create a new line
                                }
                                currDisplayLine = "";
                            }
                            // The structure's FieldName is matched against a string property's
                            // ColumnName. If none matches, oProperty stays null and reading its
                            // Name throws.
                            PropertyInfo oProperty = null;
                            foreach (PropertyInfo oPropertyInfo in this.Schema.ValueProperties)
                            {
                                if (oPropertyInfo is StringValuePropertyInfo &&
                                    ((StringValuePropertyInfo)oPropertyInfo).ColumnName == oCusAddStruct.FieldName)
                                {
                                    oProperty = oPropertyInfo;
                                    break;
                                }
                            }
                            // A null property value makes ToString throw, so empty strings, not
                            // nulls, are what skip a field.
                            if (!string.IsNullOrEmpty(((object)this.GetPropertyValue(oProperty.Name)).ToString()))
                            {
                                currDisplayLine = currDisplayLine + oCusAddStruct.Prefix + this.GetPropertyValue(oProperty.Name) +
                                                  oCusAddStruct.Delimiter;
                            }
                            prevDisplayLine = oCusAddStruct.LineNumber.ToString();
                        }
                    }
                }

                // Flushes the last line, which the loop only flushes when a later line number
                // appears.
                if (!string.IsNullOrEmpty(currDisplayLine.TrimEnd()))
                {
                    if (string.IsNullOrEmpty(formattedAddress))
                    {
                        formattedAddress = formattedAddress + currDisplayLine;
                    }
                    else
                        formattedAddress = formattedAddress + Environment.NewLine + currDisplayLine; //Create a new line
                }

                // Setting ReadOnly false before setting value for FormattedDetail, then reverting it to true for
                // FormattedDetail.IsReadOnly.OnInsert and .OnUpdate after the assignment.
                ((PropertyInfoList)this.Schema)["FormattedDetail"].IsReadOnly.OnInsert = false;
                ((PropertyInfoList)this.Schema)["FormattedDetail"].IsReadOnly.OnUpdate = false;
                // The added trailing newline is what AddressLabel relies on to start the formatted
                // address on its own line.
                this.FormattedDetail = formattedAddress + Environment.NewLine;
                ((PropertyInfoList)this.Schema)["FormattedDetail"].IsReadOnly.OnInsert = true;
                ((PropertyInfoList)this.Schema)["FormattedDetail"].IsReadOnly.OnUpdate = true;
                
            }

            catch (Exception ex)
            {
                throw new System.Exception(ex.Message);
            }
            finally
            {
                customer = null;
                _logger.Debug("End method: BuildFormattedDetail");
            }
        }

        /// <summary>
        /// Modify characters and numeric types based on 'CustomerAddressDetailStructure'.
        /// </summary>
        public override void ImposeRequiredAndMaxLength()
        {
            // Undoes the previous overrides and then applies the structure again. Saving originals
            // before each override, and restoring them first, keeps saved values from compounding.
            // Example: a property at Required false, MaxLength 40, with structure true/30, is
            // saved as "False|40" and becomes true/30. The next call restores False/40 and
            // reapplies true/30.
            _logger.Debug("Start method: ImposeRequiredAndMaxLength");

            List<CachedCustomerAddressDetailStructure> structure = null;
            int loopCounter = 0;

            if (this._oldStateForFields != null)
            {
                foreach (string sKey in this._oldStateForFields.Keys)
                {
                    // Index 0 is the Required text, compared in lower case with "true"; index 1 is
                    // the saved maximum length.
                    string[] oldStateText = this._oldStateForFields[sKey].ToString().Split('|');
                    if (string.Equals(oldStateText[0].ToLower(), "true"))
                    {
                        this.set_Required(sKey, true);
                    }
                    else
                    {
                        this.set_Required(sKey, false);
                    }

                    ((StringValuePropertyInfo)((PropertyInfoList)this.Schema)[sKey]).MaxLength = Convert.ToInt32(oldStateText[1]);
                }
            }
            // Cleared after restoring, so an early return below leaves the schema at its plain
            // values with nothing to undo.
            this._oldStateForFields = null;

            if (this.CustomerInformation != null)
            {
                structure = Generated.GlobalDataCacheInfo.CachedCustomerAddressDetailStructure.GetCachedData(this.BusinessContext, Convert.ToChar(this.CustomerInformation.RecordType));
            }

            // With no customer or no structure rows, the method stops after the restore, so the
            // schema keeps its defaults.
            if (structure == null || structure.Count == 0) //  MC  's Address detail Structure don't exits in CUSTOMER_ADDR_STRUCTURE.
            {
                return;
            }

            foreach (Core.PropertyInfo oPropertyInfo in this.Schema.ValueProperties)
            {
                if (oPropertyInfo is StringValuePropertyInfo)
                {
                    StringValuePropertyInfo oStringValueProperty = (StringValuePropertyInfo)oPropertyInfo;
                    foreach (CachedCustomerAddressDetailStructure structData in structure)
                    {
                        if (oStringValueProperty.ColumnName == structData.FieldName)
                        {
                            if (this._oldStateForFields == null)
                            {
                                this._oldStateForFields = new Hashtable();
                            }

                            // The break below means each property is saved at most once per call,
                            // so the Hashtable never receives a duplicate key.
                            this._oldStateForFields.Add(oStringValueProperty.Name, string.Format("{0}|{1}", oStringValueProperty.IsRequired.ToString(), oStringValueProperty.MaxLength.ToString()));
                            this.set_Required(oStringValueProperty.Name, structData.RequiredFlag);
                            oStringValueProperty.MaxLength = structData.MaxLength;
                            loopCounter++;
                            break;
                        }
                    }
                }

                // Stops scanning once every structure row has matched. If a structure field
                // matches no property, all properties are scanned.
                if (loopCounter == structure.Count)
                {
                    // We imposed all Address Structure data in our Generated Customer Address Object, so jump out of "for" LOOP
                    break;
                }
            }
            _logger.Debug("End method: ImposeRequiredAndMaxLength");
        }

        /// <summary>
        /// Returns true if primary employer exists else false.
        /// </summary>
        protected virtual bool PrimaryEmployerExists()
        {
            // Checks CUS_RELATIONSHIP for a primary EMPLOYMENT/EMPLOYEE/EMPLOYER row between this
            // customer and the linked company. A failed query returns false.
            bool blnReturn = false;
            _logger.Debug("Start method: PrimaryEmployerExists");

            TIMSS.SqlObjects.ExistsRequest oExistsRequest = null;
            TIMSS.SqlObjects.IQueryResult oResult = null;

            oExistsRequest = new TIMSS.SqlObjects.ExistsRequest("CUS_RELATIONSHIP");
            oExistsRequest.Tables.Add("CUS_RELATIONSHIP");
            oExistsRequest.QueryParameters.Add("CUS_RELATIONSHIP", "MASTER_CUSTOMER_ID", "MASTER_CUSTOMER_ID", this.MasterCustomerId);
            oExistsRequest.QueryParameters.Add("CUS_RELATIONSHIP", "SUB_CUSTOMER_ID", "SUB_CUSTOMER_ID", this.SubCustomerId);
            oExistsRequest.QueryParameters.Add("CUS_RELATIONSHIP", "RELATED_MASTER_CUSTOMER_ID", "RELATED_MASTER_CUSTOMER_ID", this.CompanyMasterCustomer);
            oExistsRequest.QueryParameters.Add("CUS_RELATIONSHIP", "RELATED_SUB_CUSTOMER_ID", "RELATED_SUB_CUSTOMER_ID", this.CompanySubCustomer);
            oExistsRequest.QueryParameters.Add("CUS_RELATIONSHIP", "RELATIONSHIP_TYPE", "RELATIONSHIP_TYPE", "EMPLOYMENT");
            oExistsRequest.QueryParameters.Add("CUS_RELATIONSHIP", "RELATIONSHIP_CODE", "RELATIONSHIP_CODE", "EMPLOYEE");
            oExistsRequest.QueryParameters.Add("CUS_RELATIONSHIP", "RECIPROCAL_CODE", "RECIPROCAL_CODE", "EMPLOYER");
            oExistsRequest.QueryParameters.Add("CUS_RELATIONSHIP", "PRIMARY_EMPLOYER_FLAG", "PRIMARY_EMPLOYER_FLAG", "Y");

            oResult = Global.App.Execute(this.BusinessContext, oExistsRequest);

            if (oResult.Success)
            {
                // Existence is read from the row count of the first table.
                blnReturn = oResult.DataSet.Tables[0].Rows.Count > 0;
            }

            _logger.Debug("End method: PrimaryEmployerExists");
            return blnReturn;
        }
        ///// <summary>
        ///// Displays yes/no message for EXISTING_EMPLOYER_ISSUE only when the employer does not exists...
        ///// This method removes EXISTING_EMPLOYER_ISSUE by default when an Employer exits or employer relationship is selected...
        ///// </summary>
        protected virtual void ConfirmCreateRelationshipFlag()
        {
            // Runs the relationship prompt in two passes. When CreateRelationshipFlag is on with a
            // company and no issue exists yet, an existing relationship asserts one. An individual
            // checks for a primary employer; other record types check any active corporate
            // relationship. A responded issue sets the flag to whether the answer was Yes and is
            // removed. With the flag off or no company, the issue is removed.
            Generated.CustomerInfo.Customer oCustomer = null;
            // The container's parent Customer is preferred; otherwise CustomerInformation is used.
            oCustomer = this.Container.ParentObject != null && this.Container.ParentObject is Generated.CustomerInfo.Customer ?
                                this.Container.ParentObject as Generated.CustomerInfo.Customer : this.CustomerInformation;

            if (oCustomer != null)
            {
                // The issue key depends on the record type, and the property name is null for both
                // keys.
                string strIssueKey = TIMSS.Common.Utilities.StringsEqual(oCustomer.RecordType, "I") ? Milerel.API.Core.Validation.IssueBase.GetIssueKey("EXISTING_PRIMARY_EMPLOYER_ISSUE", this, null) :
                                        Milerel.API.Core.Validation.IssueBase.GetIssueKey("EXISTING_CORPORATE_SUBSIDARY_ISSUE", this, null);
                Milerel.API.Core.Validation.IssueBase oIssue = this.ValidationIssues[strIssueKey];

                if (this.CreateRelationshipFlag && !string.IsNullOrEmpty(this.CompanyMasterCustomer))
                {

                    //if no issue yet then let's check whether PrimaryEmployer ... If then add the issue of EXISTING_EMPLOYER_ISSUE
                    if (oIssue == null)
                    {
                        if (TIMSS.Common.Utilities.StringsEqual(oCustomer.RecordType, "I"))
                        {
                            if (PrimaryEmployerExists())
                            {
                                this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("EXISTING_PRIMARY_EMPLOYER_ISSUE", this, string.Empty, "employee"));
                            }
                        }
                        else
                        {
                            // The related-customer filter is off, so any active
                            // corporate/subsidiary/parent relationship of this customer counts,
                            // whichever company it names.
                            if (IsDuplicateRelationExist("Corporate", "Subsidiary", "Parent", false))
                            {
                                this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("EXISTING_CORPORATE_SUBSIDARY_ISSUE", this, string.Empty));
                            }
                        }
                    }

                    //keep the flag only if the user answered yes
                    if (oIssue != null && oIssue.Responded)
                    {
                        // oIssue was read before any assertion in this call, so a newly asserted
                        // issue is only consumed in a later pass.
                        this.CreateRelationshipFlag = oIssue.Response.StandardResponseValue == StandardResponseEnum.Yes;
                        this.ValidationIssues.Remove(oIssue);
                    }
                }
                else
                {
                    //remove the validation issue if he does not exists even if 
                    if (oIssue != null)
                    {
                        this.ValidationIssues.Remove(oIssue);
                    }
                }
            }
        }

        /// <summary>
        /// Builds an UPDATE that sets the given flag to 'N' on every other row of this customer
        /// that has it at 'Y'. Example: addresses 5 (Y) and 7; saving 7 with the flag on updates
        /// only 5. Callers read element 0, the one filled here.
        /// </summary>
        private DataAccess.UpdateRequest[] GetUpdateCommandToRemovePrimaryFlagSetting(string FlagToSet)
        {
            _logger.Debug("Start method: GetUpdateCommandToRemovePrimaryFlagSetting");
            Milerel.DataAccess.UpdateRequest[] oUpdateRequestSet = new Milerel.DataAccess.UpdateRequest[2];

            oUpdateRequestSet[0] = new Milerel.DataAccess.UpdateRequest();
            oUpdateRequestSet[0].TableName = this.Schema.TableName;
            oUpdateRequestSet[0].AddColumn(FlagToSet, "'N'");
            oUpdateRequestSet[0].AddCondition("master_customer_id=" + TIMSS.Common.Functions.QuoteString(MasterCustomerId));
            oUpdateRequestSet[0].AddCondition("sub_customer_id=" + SubCustomerId.ToString());
            // Excluding the current address ID keeps the row being saved from being cleared.
            oUpdateRequestSet[0].AddCondition("CUS_ADDRESS_ID <> " + this.CustomerAddressId); //Avoid the current address and avoid other addresses to be tempered
            oUpdateRequestSet[0].AddCondition(FlagToSet + "='Y'");//only update if flag = Y

            _logger.Debug("End method: GetUpdateCommandToRemovePrimaryFlagSetting");
            return oUpdateRequestSet;
        }

        /// <summary>
        /// Fills one audit history row with new values from the current properties and old values
        /// from the Original versions of the source rows. An Added history already in Histories is
        /// reused, so repeated validation updates one pending record instead of adding more.
        /// </summary>
        private void CreateAuditRecord()
        {
            _logger.Debug("Start method: CreateAuditRecord");

            CustomerAddressHistory oAddressHistory = null;

            // Expand() is evaluated on each loop test, and the first Added history found is taken.
            for (int i = 0; i <= this.Histories.Expand().Count - 1; i++)
            {
                if (this.Histories[i].ObjectState == TIMSS.Enumerations.BusinessObjectState.Added)
                {
                    oAddressHistory = this.Histories[i];
                    break;
                }
            }

            if (oAddressHistory == null)
            {
                oAddressHistory = this.Histories.Add();
            }

            oAddressHistory.NewAddressTypeCode = this.AddressTypeCode;
            oAddressHistory.NewAddressStatusCode = this.AddressStatusCode;
            // FormattedDetail was rebuilt at the start of Validate, so the new label matches the
            // current fields.
            oAddressHistory.NewAddressLabel = this.FormattedDetail;
            oAddressHistory.NewLabelName = this.LabelName;
            oAddressHistory.NewCompanyName = this.CompanyName;
            oAddressHistory.NewAttentionLine = this.AttentionLine;
            oAddressHistory.NewJobTitle = this.JobTitle;
            oAddressHistory.NewPersonalLine = this.PersonalLine;
            oAddressHistory.NewMailStop = this.MailStop;

            if (this.Address != null)
            {
                oAddressHistory.NewAddress1 = this.Address.Address1;
                oAddressHistory.NewAddress2 = this.Address.Address2;
                oAddressHistory.NewAddress3 = this.Address.Address3;
                oAddressHistory.NewAddress4 = this.Address.Address4;
                oAddressHistory.NewCity = this.Address.City;
                oAddressHistory.NewState = this.Address.State;
                oAddressHistory.NewPostalCode = this.Address.PostalCode;
                oAddressHistory.NewCountryCode = this.Address.CountryCode;
                oAddressHistory.NewCountryDescription = this.Address.CountryDescription;
                oAddressHistory.NewCounty = this.Address.County;
            }

            // Old values come from DataRowVersion.Original, which DataRow provides only for rows
            // that have an original version.
            oAddressHistory.OldAddressTypeCode = Convert.ToString(this.SourceRow.Field<string>("ADDRESS_TYPE_CODE", DataRowVersion.Original));
            oAddressHistory.OldAddressStatusCode = Convert.ToString(this.SourceRow.Field<string>("ADDRESS_STATUS_CODE", DataRowVersion.Original));
            oAddressHistory.OldAddressLabel = TIMSS.Common.Functions.NVLString(this.SourceRow.Field<string>("FORMATTED_DETAIL", DataRowVersion.Original));
            oAddressHistory.OldLabelName = TIMSS.Common.Functions.NVLString(this.SourceRow.Field<string>("LABEL_NAME", DataRowVersion.Original));
            oAddressHistory.OldCompanyName = TIMSS.Common.Functions.NVLString(this.SourceRow.Field<string>("COMPANY_NAME", DataRowVersion.Original));
            oAddressHistory.OldAttentionLine = TIMSS.Common.Functions.NVLString(this.SourceRow.Field<string>("ATTENTION_LINE", DataRowVersion.Original));
            oAddressHistory.OldJobTitle = TIMSS.Common.Functions.NVLString(this.SourceRow.Field<string>("JOB_TITLE", DataRowVersion.Original));
            oAddressHistory.OldPesonalLine = TIMSS.Common.Functions.NVLString(this.SourceRow.Field<string>("PERSONAL_LINE", DataRowVersion.Original));
            oAddressHistory.OldMailStop = TIMSS.Common.Functions.NVLString(this.SourceRow.Field<string>("MAIL_STOP", DataRowVersion.Original));

            if (this.Address != null)
            {
                // Old address lines are read only when Address is loaded, matching the new-value
                // block above.
                oAddressHistory.OldAddress1 = TIMSS.Common.Functions.NVLString(this.Address.SourceRow.Field<string>("ADDRESS_1", DataRowVersion.Original));
                oAddressHistory.OldAddress2 = TIMSS.Common.Functions.NVLString(this.Address.SourceRow.Field<string>("ADDRESS_2", DataRowVersion.Original));
                oAddressHistory.OldAddress3 = TIMSS.Common.Functions.NVLString(this.Address.SourceRow.Field<string>("ADDRESS_3", DataRowVersion.Original));
                oAddressHistory.OldAddress4 = TIMSS.Common.Functions.NVLString(this.Address.SourceRow.Field<string>("ADDRESS_4", DataRowVersion.Original));
                oAddressHistory.OldCity = TIMSS.Common.Functions.NVLString(this.Address.SourceRow.Field<string>("CITY", DataRowVersion.Original));
                oAddressHistory.OldState = TIMSS.Common.Functions.NVLString(this.Address.SourceRow.Field<string>("STATE", DataRowVersion.Original));
                oAddressHistory.OldPostalCode = TIMSS.Common.Functions.NVLString(this.Address.SourceRow.Field<string>("POSTAL_CODE", DataRowVersion.Original));
                oAddressHistory.OldCountryCode = TIMSS.Common.Functions.NVLString(this.Address.SourceRow.Field<string>("COUNTRY_CODE", DataRowVersion.Original));
                oAddressHistory.OldCountryDescription = TIMSS.Common.Functions.NVLString(this.Address.SourceRow.Field<string>("COUNTRY_DESCR", DataRowVersion.Original));
                oAddressHistory.OldCounty = TIMSS.Common.Functions.NVLString(this.Address.SourceRow.Field<string>("COUNTY", DataRowVersion.Original));
            }

            _logger.Debug("End method: CreateAuditRecord");
        }

        /// <summary>
        /// Can Make Address Bad. Returns true if user want's to mark the address as bad.
        /// </summary>
        /// <returns></returns>
        private bool CanMarkAddressBad()
        {
            // Loads, once per object, the committee members tied to this customer, address ID and
            // address type, and keeps them in _oCommitteeMembers for later calls and for
            // GetCommands. If there are any, BAD_ADDRESS_ISSUE is asserted and the user's answer
            // decides. With none, marking bad is allowed at once.
            _logger.Debug("Start method: CanMarkAddressBad");
            bool blnAllowUserToMarkBad = true;

            string strValidationResponseInput = string.Empty;
            //Check if we own any committee...

            if (this._oCommitteeMembers == null)
            {
                // The collection is filtered and filled only the first time; later calls reuse it
                // without refreshing.
                this._oCommitteeMembers = (Milerel.API.Generated.CommitteeInfo.CommitteeMembers)this.GetCollection(TIMSS.Enumerations.NamespaceEnum.CommitteeInfo, "CommitteeMembers");

                //Must check just not MemberId = MC but MasterCustomerID and SubCustomerID to the committee
                //also, within that address type that was marked bad.
                this._oCommitteeMembers.Filter.Add("MemberMasterCustomer", MasterCustomerId);
                this._oCommitteeMembers.Filter.Add("MemberSubCustomer", SubCustomerId.ToString());
                this._oCommitteeMembers.Filter.Add("MemberAddressId", CustomerAddressId.ToString());
                this._oCommitteeMembers.Filter.Add("MemberAddressTypeCode", AddressTypeCode);
                this._oCommitteeMembers.Fill();
            }

            if (this._oCommitteeMembers.Count > 0)
            {
                this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("BAD_ADDRESS_ISSUE", this, "BadAddress"));
                // On the first pass the issue has no response yet, so this returns false and
                // marking waits for the answer.
                blnAllowUserToMarkBad = ProcessUserResponse();
            }
            _logger.Debug("End method: CanMarkAddressBad");
            return blnAllowUserToMarkBad;
        }

        /// <summary>
        /// Processes the Can mark Address as Bad Response
        /// </summary>
        /// <returns>True if User Responded Yes else False</returns>
        private bool ProcessUserResponse()
        {
            // Interprets the answer to BAD_ADDRESS_ISSUE. With no such issue it returns true.
            // Unanswered or Cancel returns false, and No removes the issue and returns false. Yes
            // detaches each committee member's address, sets BAD with the manual flag, removes the
            // issue and returns true.
            _logger.Debug("Start method: ProcessUserResponse");
            bool blnReturn = true;
            string strKey = string.Empty;

            // This key uses "BadAddress", the same as CanMarkAddressBad uses when it asserts the
            // issue; the lookup finds only an issue whose key matches exactly.
            strKey = IssueBase.GetIssueKey("BAD_ADDRESS_ISSUE", this, "BadAddress");
            // The issue is asserted only by CanMarkAddressBad after it fills _oCommitteeMembers,
            // so the Yes branch below can iterate that collection.
            IssueBase oIssue = this.ValidationIssues[strKey];

            // No response yet, or Cancel, stops the caller; No clears the issue and returns false
            // without marking the address bad.
            if (((oIssue != null) && (oIssue.Responded == false)) || ((oIssue != null) && (oIssue.Responded == true) && (oIssue.Response.StandardResponseValue == StandardResponseEnum.Cancel)))
            {
                blnReturn = false;
            }
            else if ((oIssue != null) && (oIssue.Responded == true) && (oIssue.Response.StandardResponseValue == StandardResponseEnum.No))
            {
                this.ValidationIssues.Remove(oIssue);
                blnReturn = false;
            }
            else if ((oIssue != null) && (oIssue.Responded == true) && (oIssue.Response.StandardResponseValue == StandardResponseEnum.Yes))
            {
                //Admin wants Address marked as Bad
                foreach (Milerel.API.Generated.CommitteeInfo.CommitteeMember oCommitteeMember in this._oCommitteeMembers)
                {
                    // The member's address ID is nulled and its type blanked; GetCommands saves
                    // these changes once the status has changed to BAD.
                    oCommitteeMember.SetNull("MemberAddressId");
                    oCommitteeMember.MemberAddressTypeCode = string.Empty;
                }

                this.AddressStatusCode = "BAD";
                this.ManualBadStatusFlag = true;
                this.ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("BAD_ADDRESS_ISSUE", this, "BadAddress"));
            }
            _logger.Debug("End method: ProcessUserResponse");
            return blnReturn;
        }

        /// <summary>
        /// Updates priority seq based on the Address Type Code .
        /// </summary>
        private bool UpdateAddressPriority()
        {
            // Renumbers the container in ascending PrioritySeq order. The detail with this
            // detail's address ID and type gets 0, and every other detail gets 1, 2, 3 and so on
            // in its previous order. Example: A at 0, B at 1, this at 2 become A 1, B 2, this 0.
            // It returns true when the container holds any detail.
            _logger.Debug("Start method: UpdateAddressPriority");
            List<BusinessObject> oSortedCollection = null;
            CustomerAddressDetail oCustAddrDetail = null;
            CustomerAddressDetail oOldPrimaryCustomerAddrDetail = null;
            int maxCustAddrDetailPriorityCounter = 1;
            bool blnAnyAddress = false;

            oSortedCollection = this.Container.GetSortedList("PrioritySeq", ListSortDirection.Ascending); //this AddressDetail Business Busob

            foreach (BusinessObject oAddrDetailBusOb in oSortedCollection)
            {
                blnAnyAddress = true;

                oCustAddrDetail = null; // Release resources
                oCustAddrDetail = (CustomerAddressDetail)oAddrDetailBusOb;

                if (this.CustomerAddressId == oCustAddrDetail.CustomerAddressId && string.Equals(this.AddressTypeCode, oCustAddrDetail.AddressTypeCode))
                {
                    //this is what we're setting b4 this call above...
                    this.PrioritySeq = 0;
                }
                else
                {
                    oOldPrimaryCustomerAddrDetail = null;

                    System.Collections.Specialized.ListDictionary propertyList = new System.Collections.Specialized.ListDictionary();
                    propertyList.Add("MasterCustomerId", this.MasterCustomerId);
                    propertyList.Add("SubCustomerId", this.SubCustomerId);
                    propertyList.Add("PrioritySeq", oCustAddrDetail.PrioritySeq);
                    propertyList.Add("AddressTypeCode", oCustAddrDetail.AddressTypeCode);
                    // The other detail is found again by customer, priority and type, and the
                    // first match is renumbered.
                    oOldPrimaryCustomerAddrDetail = (CustomerAddressDetail)this.Container.FindAll(propertyList)[0];
                    oOldPrimaryCustomerAddrDetail.PrioritySeq = maxCustAddrDetailPriorityCounter;
                    maxCustAddrDetailPriorityCounter++;
                }
            }

            _logger.Debug("End method: UpdateAddressPriority");
            
            return blnAnyAddress;
        }

        /// <summary>
        /// Returns the maximum counts of the Customer Address Detail+1
        /// </summary>
        /// <returns>Customer Address Detail count</returns>
        private int GetNextDirectoryPriority()
        {
            // With more than one detail in the container, the result is the largest
            // DirectoryPriority plus 1, for example 3 after 0, 1, 2. With zero or one detail it is
            // 0.
            _logger.Debug("Start method: GetNextDirectoryPriority");
            if (this.Container != null && this.Container.Count > 1)
            {
                _logger.Debug("End method: GetNextDirectoryPriority");
                return Convert.ToInt32(this.Container.Max(x => x.GetPropertyValue("DirectoryPriority"))) + 1;
            }
            else
            {
                _logger.Debug("End method: GetNextDirectoryPriority");
                return 0;
            }
        }

        /// <summary>
        /// Sets the RO attribute for all the Customer Address Detail properties except audits , concurrency id..
        /// </summary>
        /// <param name="bReadOnly">Passing false will set the attributes to RO</param>
        private void SetReadOnlyProperties(bool bReadOnly)
        {
            // Sets every value property except the audit and concurrency columns. Each is set to
            // ReadOnly = !bReadOnly, so passing true leaves the properties editable and false
            // locks them.
            _logger.Debug("Start method: SetReadOnlyProperties");

            foreach (Core.ValuePropertyInfo valueObject in this.Schema.ValueProperties)
            {
                // Names are upper-cased before the lookup, so the exclusion ignores case.
                if (!(new List<string>() { "ADDEDBY", "ADDEDON", "CHANGEDBY", "CHANGEDON", "CONCURRENCYID" }).Contains(valueObject.Name.ToUpper()))
                {
                    this.set_ReadOnly(valueObject.Name, !bReadOnly);
                }
            }

            _logger.Debug("End method: SetReadOnlyProperties");
        }

        /// <summary>
        /// Checks wether or not any address information exists in the object.
        /// </summary>
        /// <returns>True if address available otherwise false</returns>
        private bool IsAddressPopulated()
        {
            // True when any of Address1 to Address4, City or State is non-empty, or when
            // PostalCode is non-empty. Address must not be null.
            _logger.Debug("Start method: IsAddressPopulated");
            bool blnReturn = false;
            if (!(string.IsNullOrEmpty(this.Address.Address1) && string.IsNullOrEmpty(this.Address.Address2) && string.IsNullOrEmpty(this.Address.Address3) && string.IsNullOrEmpty(this.Address.Address4) && string.IsNullOrEmpty(this.Address.City) && string.IsNullOrEmpty(this.Address.State)) || !string.IsNullOrEmpty(this.Address.PostalCode))
            {
                blnReturn = true;
            }
            _logger.Debug("End method: IsAddressPopulated");
            return blnReturn;
        }

        /// <summary>
        /// Unmarks any duplicate bill/ship message validation issue so that user can mark new primary address.
        /// </summary>
        private void ClearCustomerDuplicateValidationIssue()
        {
            // Removes unanswered bill-to and ship-to duplicate prompts, matched by substring of
            // the issue key. Keys are collected first and removed after the loop, so the issue
            // collection is not changed while it is enumerated. If several match, the last
            // unanswered one of each kind is removed.
            _logger.Debug("Start method: ClearCustomerDuplicateValidationIssue");
            string strShipToKey = "";
            string strBillToKey = "";

            //remove any duplicate bill/ship messages from here...
            foreach (IssueBase issue in this.ValidationIssues)
            {
                if (issue.Key.Contains("MARK_ADDRESS_AS_BILL_TO_ISSUE"))
                {
                    if (!issue.Responded)
                        strBillToKey = issue.Key;
                }

                if (issue.Key.Contains("MARK_ADDRESS_AS_SHIP_TO_ISSUE"))
                {
                    if (!issue.Responded)
                        strShipToKey = issue.Key;
                }
            }

            if (!string.IsNullOrEmpty(strShipToKey))
                this.ValidationIssues.Remove(strShipToKey);

            if (!string.IsNullOrEmpty(strBillToKey))
                this.ValidationIssues.Remove(strBillToKey);

            _logger.Debug("End method: ClearCustomerDuplicateValidationIssue");
        }
        #endregion

        //Helper method to check wether the source row column has changed or not.
        private bool HaveFieldsChanged(DataRow SourceRowToCheck, string FieldsToCheck)
        {
            // Compares each listed column's current value with its Original version after
            // NVLString. It returns true at the first difference and false when all match. Column
            // names must exist in the row.
            _logger.Debug("Start method: HaveFieldsChanged");

            string[] aFields = FieldsToCheck.Split(',');

            for (int ncount = 0; ncount <= aFields.GetLength(0) - 1; ncount++)
            {
                //Convert currentlang value to PTR for SourceROw["FIELD"] vale as the Sourcerow will always contain PTR values
                if (TIMSS.Common.Functions.NVLString(SourceRowToCheck[aFields[ncount]]) !=
                    TIMSS.Common.Functions.NVLString(SourceRowToCheck.Field<object>(aFields[ncount], DataRowVersion.Original))
                   )
                {
                    _logger.Debug("End method: HaveFieldsChanged");

                    return true;
                }
            }

            _logger.Debug("End method: HaveFieldsChanged");
            return false;
        }

        /// <summary>
        /// Clones The Address. 
        /// </summary>
        /// <param name="oNewCustomerAddress">The Customer Address variable which will hold this new customer address</param>
        /// <param name="oOldCustomerAddress">The Customer Address variable which will hold the available customer address</param>
        /// <returns>The cloned Address.</returns>
        private bool CloneAddress(ref Milerel.API.Generated.CustomerInfo.CustomerAddress oNewCustomerAddress, ref Milerel.API.Generated.CustomerInfo.CustomerAddress oOldCustomerAddress)
        {
            // Copies every column of the old address row into the new one. The exceptions:
            // cus_address_id and the modoper/moddate audit columns are not copied, the customer
            // IDs become this detail's, and concurrency_id starts at 0. It always returns true.
            // Both rows need the same columns.
            _logger.Debug("Start method: CloneAddress");
            string strColumnName = null;

            foreach (DataColumn dr in oOldCustomerAddress.SourceRow.Table.Columns)
            {
                strColumnName = dr.ColumnName.ToLower();

                //dont do these ever.
                switch (strColumnName)
                {
                    case "cus_address_id":
                        //this is what we want to get new...
                        break;
                    case "modoper":
                    case "moddate":
                        break;
                    case "master_customer_id":
                        oNewCustomerAddress.SourceRow[strColumnName] = this.MasterCustomerId;
                        break;
                    case "sub_customer_id":
                        oNewCustomerAddress.SourceRow[strColumnName] = this.SubCustomerId;
                        break;
                    case "concurrency_id":
                        oNewCustomerAddress.SourceRow[strColumnName] = 0;
                        break;
                    default:
                        oNewCustomerAddress.SourceRow[strColumnName] = oOldCustomerAddress.SourceRow[strColumnName];
                        break;
                }
            }

            _logger.Debug("End method: CloneAddress");
            return true;
        }

        /// <summary>
        /// This overload limits the check to the linked company through the related-customer
        /// filter.
        /// </summary>
        protected virtual bool IsDuplicateRelationExist(string relationshipType,string relationshipCode, string reciprocalCode)
        {
            return IsDuplicateRelationExist(relationshipType, relationshipCode, reciprocalCode, true);
        }

        /// <summary>
        /// returns true if a relationship already exists
        /// </summary>
        /// <returns></returns>
        protected virtual bool IsDuplicateRelationExist(string relationshipType, string relationshipCode, string reciprocalCode, bool applyRelatedCustomerFilter)
        {
            // Checks CUS_RELATIONSHIP for an active relationship of this customer with the given
            // type, code and reciprocal code. The related company's IDs are included only when
            // applyRelatedCustomerFilter is true. A failed query returns false.
            _logger.Debug("Start method: IsDuplicateRelationExist");
            bool blnReturn = false;

            TIMSS.SqlObjects.ExistsRequest existsCommand = null;
            TIMSS.SqlObjects.IQueryResult oResult = null;

            existsCommand = new TIMSS.SqlObjects.ExistsRequest("CUS_RELATIONSHIP");
            existsCommand.Tables.Add("CUS_RELATIONSHIP");
            existsCommand.QueryParameters.Add("CUS_RELATIONSHIP", "MASTER_CUSTOMER_ID", "MASTER_CUSTOMER_ID", this.MasterCustomerId);
            existsCommand.QueryParameters.Add("CUS_RELATIONSHIP", "SUB_CUSTOMER_ID", "SUB_CUSTOMER_ID", this.SubCustomerId);
            if (applyRelatedCustomerFilter)
            {
                existsCommand.QueryParameters.Add("CUS_RELATIONSHIP", "RELATED_MASTER_CUSTOMER_ID", "RELATED_MASTER_CUSTOMER_ID", this.CompanyMasterCustomer);
                existsCommand.QueryParameters.Add("CUS_RELATIONSHIP", "RELATED_SUB_CUSTOMER_ID", "RELATED_SUB_CUSTOMER_ID", this.CompanySubCustomer);
            }
            existsCommand.QueryParameters.Add("CUS_RELATIONSHIP", "RELATIONSHIP_TYPE", "RELATIONSHIP_TYPE", relationshipType);
            existsCommand.QueryParameters.Add("CUS_RELATIONSHIP", "RELATIONSHIP_CODE", "RELATIONSHIP_CODE", relationshipCode);
            existsCommand.QueryParameters.Add("CUS_RELATIONSHIP", "RECIPROCAL_CODE", "RECIPROCAL_CODE", reciprocalCode);

            existsCommand.QueryParameters.Add(new TIMSS.SqlObjects.ParameterItem("CUS_RELATIONSHIP", "END_DATE", "END_DATE1", "NULL", System.Data.ParameterDirection.Input, TIMSS.SqlObjects.QueryOperatorType.Is));
            // Together with the parentheses and OR set below, this forms (END_DATE IS NULL OR
            // END_DATE > today). Comparison uses the server date at midnight, so a relationship
            // ending today is not counted.
            existsCommand.QueryParameters.Add(new TIMSS.SqlObjects.ParameterItem("CUS_RELATIONSHIP", "END_DATE", "END_DATE2", TIMSS.Common.Functions.InvariantDateFormat(Global.App.ServerDateTime.Date), System.Data.ParameterDirection.Input, TIMSS.SqlObjects.QueryOperatorType.GreaterThan));

            existsCommand.QueryParameters["END_DATE1"].ParentheseOpen = true;
            existsCommand.QueryParameters["END_DATE2"].ConjunctionType = TIMSS.SqlObjects.ConjunctionType.Or;
            existsCommand.QueryParameters["END_DATE2"].ParentheseClose = true;

            oResult = Global.App.Execute(this.BusinessContext, existsCommand);

            if (oResult.Success)
            {
                blnReturn = oResult.DataSet.Tables[0].Rows.Count > 0;
            }

            _logger.Debug("End method: IsDuplicateRelationExist");
            return blnReturn;
        }

        /// <summary>
        /// Update Job Title in the Customer
        /// </summary>
        /// <returns>IRequest for Update Job Title</returns>
        private TIMSS.Interfaces.IRequest GetUpdateCommandForJobTitle()
        {
            // Builds an UPDATE of PRIMARY_JOB_TITLE on the CUSTOMER row of this master and sub ID,
            // stamping the modoper and moddate audit columns with server time. An empty job title
            // is written as an empty quoted string.
            _logger.Debug("Start method: GetUpdateCommandForJobTitle");
            Milerel.DataAccess.UpdateRequest oUpdateRequest = null;

            oUpdateRequest = new Milerel.DataAccess.UpdateRequest();
            oUpdateRequest.TableName = "CUSTOMER";
            oUpdateRequest.AddColumn("PRIMARY_JOB_TITLE", TIMSS.Common.Functions.QuoteString(this.JobTitle));

            //AUDIT COLUMNS
            oUpdateRequest.AddColumn("modoper", TIMSS.Common.Functions.QuoteString(AddModOperatorAlias));
            oUpdateRequest.AddColumn("moddate", TIMSS.Common.Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(Global.App.ServerDateTime)));

            oUpdateRequest.AddCondition("master_customer_id=" + TIMSS.Common.Functions.QuoteString(MasterCustomerId));
            oUpdateRequest.AddCondition("sub_customer_id = " + this.SubCustomerId);
            _logger.Debug("End method: GetUpdateCommandForJobTitle");
            return oUpdateRequest;
        }

        /// <summary>
        /// Create Employee-Employer Relationship, if CreateRelationshipFlag is true
        /// </summary>
        private TIMSS.Interfaces.IRequest CreateEmployee_EmployerRelationship()
        {
            // Builds a T-SQL batch that declares the output variables and calls
            // usp_AddEmployeeEmployerRelationship with named parameters. Individuals get
            // Employment/Employee/Employer; any other record type gets CORPORATE/SUBSIDIARY/PARENT
            // through the same procedure. It returns null when the container parent is not a
            // Customer or CompanyMasterCustomer is null.
            Milerel.API.Generated.CustomerInfo.Customer oCustomer = null;
            System.Text.StringBuilder sbSPCommand = null;

            if (this.Container.ParentObject != null && this.Container.ParentObject is Milerel.API.Generated.CustomerInfo.Customer)
            {
                if (this.CompanyMasterCustomer != null)
                {
                    oCustomer = ((Milerel.API.Generated.CustomerInfo.Customer)this.Container.ParentObject);

                    if (oCustomer.RecordType == "I")
                    {
                        sbSPCommand = new System.Text.StringBuilder();

                        //Employee-Employer Relationship
                        sbSPCommand.Append("DECLARE @op_ErrorNo int, @op_ErrorMessage varchar(2000) ");
                        sbSPCommand.Append("EXECUTE usp_AddEmployeeEmployerRelationship ");
                        sbSPCommand.Append("@EmployeeMasterCustomerId = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString(this.MasterCustomerId));
                        sbSPCommand.Append(" , @EmployeeSubCustomerId = ");
                        sbSPCommand.Append(this.SubCustomerId);
                        sbSPCommand.Append(", @EmployeeRelatedName = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString(this.LabelName));
                        sbSPCommand.Append(" , @EmployerMasterCustomerId  = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString(this.CompanyMasterCustomer));
                        sbSPCommand.Append(", @EmployerSubCustomerId = ");
                        sbSPCommand.Append(this.CompanySubCustomer);
                        sbSPCommand.Append(", @RelationshipType = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString("Employment"));
                        sbSPCommand.Append(", @RelationshipCode = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString("Employee"));
                        sbSPCommand.Append(", @ReciprocalCode = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString("Employer"));
                        sbSPCommand.Append(", @addoper = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString(this.BusinessContext.UserId));
                        sbSPCommand.Append(", @op_ErrorNo = @op_ErrorNo OUTPUT, @op_ErrorMessage = @op_ErrorMessage OUTPUT");

                        // The request is named after the procedure; string values are quoted with
                        // QuoteString, while the sub IDs are appended as numbers.
                        return new Milerel.DataAccess.SimpleRequest("usp_AddEmployeeEmployerRelationship", sbSPCommand.ToString());
                    }
                    else
                    {
                        sbSPCommand = new System.Text.StringBuilder();

                        //Corporate-Subsidiary Relationship
                        sbSPCommand.Append("DECLARE @op_ErrorNo int, @op_ErrorMessage varchar(2000) ");
                        sbSPCommand.Append("EXECUTE usp_AddEmployeeEmployerRelationship ");
                        sbSPCommand.Append("@EmployeeMasterCustomerId = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString(this.MasterCustomerId));
                        sbSPCommand.Append(", @EmployeeSubCustomerId = ");
                        sbSPCommand.Append(this.SubCustomerId);
                        sbSPCommand.Append(", @EmployeeRelatedName = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString(this.LabelName));
                        sbSPCommand.Append(", @EmployerMasterCustomerId  = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString(this.CompanyMasterCustomer));
                        sbSPCommand.Append(", @EmployerSubCustomerId = ");
                        sbSPCommand.Append(this.CompanySubCustomer);
                        sbSPCommand.Append(", @RelationshipType = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString("CORPORATE"));
                        sbSPCommand.Append(", @RelationshipCode = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString("SUBSIDIARY"));
                        sbSPCommand.Append(", @ReciprocalCode = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString("PARENT"));
                        sbSPCommand.Append(", @addoper = ");
                        sbSPCommand.Append(TIMSS.Common.Functions.QuoteString(this.BusinessContext.UserId));
                        sbSPCommand.Append(", @op_ErrorNo = @op_ErrorNo OUTPUT, @op_ErrorMessage = @op_ErrorMessage OUTPUT");

                        // The corporate branch uses the same procedure and parameter names, with
                        // this customer passed as the employee side and the company as the
                        // employer side.
                        return new Milerel.DataAccess.SimpleRequest("usp_AddEmployeeEmployerRelationship", sbSPCommand.ToString());
                    }
                }
            }

            return null;
        }
    }
}
