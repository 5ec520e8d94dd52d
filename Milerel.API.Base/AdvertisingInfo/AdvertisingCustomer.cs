/*
 * Extends the generated advertiser business object with customer-change handling, advertiser
 * status rules, address checks and delete protection. Setting the customer or its ids, and
 * SetDefaults, raise a private changed flag. That flag travels through serialization as a
 * transient property. The next Validate consumes it once by refreshing the directory name and
 * address, and then always runs the status check. A change to INACTIVE is blocked by an unexpired
 * active contract, and needs a yes/no confirmation when only an open insertion order exists.
 * Deletion is refused while contracts, advertisements or order and agency records reference the
 * customer; these lookups go through AdvertisingCommon queries.
 */
#region using

using System;
using System.Linq;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.AdvertisingInfo;
using Milerel.API.Core;
using System.Data;
using Milerel.API.Generated.CustomerInfo;
using TIMSS.SqlObjects;
using Milerel.DataAccess;
using System.Collections;
using TIMSS.Common;
using TIMSS.Interfaces;
using System.Runtime.Serialization;
using TIMSS.Enumerations;
using Milerel.API.Generated.OrderInfo;

#endregion

namespace Milerel.API.Base.AdvertisingInfo
{
    [Serializable]
    public class AdvertisingCustomer : Milerel.API.Generated.AdvertisingInfo.AdvertisingCustomer
    {
        #region Variables
        
        /// <summary>
        /// Pending-change flag that Validate reads and clears. It is a plain field, so it is
        /// written to and restored from TransientPropertyList to survive a serialization round
        /// trip.
        /// </summary>
        bool _CustomerChanged = false;
        #endregion

        #region Constructors

        public AdvertisingCustomer(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        public AdvertisingCustomer() : base() { }

        public AdvertisingCustomer(BusinessObjectCollection Container)
            : base(Container) { }

        public AdvertisingCustomer(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row) { }

        public AdvertisingCustomer(Schema Schema)
            : base(Schema) { }
        #endregion

        #region Properties

        /// <summary>
        /// Identifies if Customer is Changed.
        /// </summary>
        public bool CustomerChanged { get { return _CustomerChanged; } set { _CustomerChanged = value; } }

        #endregion

        #region Overriden Methods

        protected override void AddTransientPropertiesForSerialization()
        {
            base.AddTransientPropertiesForSerialization();

            // When a previous serialization already added the key, the entry is updated in place,
            // which avoids a duplicate-key add.
            if (TransientPropertyList.ContainsKey("CustomerChanged"))
                TransientPropertyList["CustomerChanged"] = CustomerChanged;

            else
                TransientPropertyList.Add("CustomerChanged", CustomerChanged);
        }

        protected override void DeserializeTransientProperties()
        {
            base.DeserializeTransientProperties();

            // This key must match the one written in AddTransientPropertiesForSerialization.
            _CustomerChanged = Convert.ToBoolean(TransientPropertyList["CustomerChanged"]);
        }

        public override void Validate()
        {
            // The customer-driven refresh runs once per change. The flag is cleared right after,
            // so a second Validate with no new customer change skips it.
            if (_CustomerChanged)
            {
                ActionsOnCustomerChange();
                _CustomerChanged = false;
            }

            // Runs on every Validate, whatever the flag says, so a stored INACTIVE status is
            // rechecked against current contracts and orders. The bool result is ignored here
            // because the method records its own issues.
            ValidateStatusCode();
            base.Validate();
        }

        public override void SetDefaults()
        {
            base.SetDefaults();
            if (Customer != null)
                DirectoryName = Customer.LabelName;

            // Raising the flag makes the first Validate of a new record run the address check as
            // well, not only the directory-name copy.
            _CustomerChanged = true;
            SetReadOnly();
        }

        /// <summary>
        /// Sets the MasterCustomerId in the Advertising Customer if an existing proposal is modified
        /// </summary>
        /// <param name="value">new master customer id value</param>
        public override void SetMasterCustomerId(string value)
        {
            MasterCustomerId = value;

            _CustomerChanged = true;
        }

        /// <summary>
        /// Sets the SubCustomerId in the Advertising Customer if an existing proposal is modified
        /// </summary>
        /// <param name="value">new sub customer id</param>
        public override void SetSubCustomerId(int value)
        {
            SubCustomerId = value;

            _CustomerChanged = true;
        }

        /// <summary>
        /// Sets the Customer in the Advertising Customer from Code Customer id window or lookup if an existing proposal is modified
        /// </summary>
        /// <param name="strMastCustId">master customer id to set</param>
        /// <param name="intSubCustId">sub customer id to set</param>
        public override void SetCustomer(string strMastCustId, int intSubCustId)
        {
            MasterCustomerId = strMastCustId;
            SubCustomerId = intSubCustId;
            _CustomerChanged = true;
        }

        /// <summary>
        /// Sets the status to the given value if it is INACTIVE/ACTIVE and set the statusdate accordingly
        /// </summary>
        /// <param name="value">new advertiser status</param>
        public override void SetAdvertiserStatusCode(string value)
        {
            AdvertiserStatusCode = value;

            // The status date is stamped only when ValidateStatusCode returns true, which includes
            // every code other than INACTIVE. A blocked or unconfirmed deactivation keeps the old
            // date.
            if (ValidateStatusCode())
            {
                // SetReadOnly keeps the status date read-only, so it is unlocked only for this
                // server-time stamp.
                set_ReadOnly("AdvertiserStatusDate", false);
                AdvertiserStatusDate = Global.App.ServerDateTime;
                set_ReadOnly("AdvertiserStatusDate", true);
            }
        }

        /// <summary>
        /// Sets the agency and agency contact when picklist is used
        /// </summary>
        /// <param name="strPrimaryAgencyMastCustId"></param>
        /// <param name="intPrimaryAgencySubCustId"></param>
        public override void SetPrimaryAgencyCustomer(string strPrimaryAgencyMastCustId, int intPrimaryAgencySubCustId)
        {
            PrimaryAgencyMasterCustomerId = strPrimaryAgencyMastCustId;
            PrimaryAgencySubCustomerId = intPrimaryAgencySubCustId;
            // A new agency invalidates any contact picked for the old one. The contact is cleared
            // and its editability is reset to match the new agency.
            ClearAgencyContact();
        }

        public override bool CanDelete
        {
            get
            {
                // IsDetailsExist may query the database, so each read of CanDelete can cost a
                // round trip. Reading the property also passes the result to
                // ValidationIssues.Assert as a side effect.
                bool boolHasDetails = IsDetailsExist();
                // Deletion needs both the base rule and no related details. For example, if the
                // base allows it but one contract exists, the result is false.
                bool DeleteStatus = base.CanDelete && !boolHasDetails;
                ValidationIssues.Assert(boolHasDetails,
                  new IssueBase("ADV_CANNOT_DELETE_ISSUE", this, string.Empty));
                return DeleteStatus;

            }
        }


        #endregion

        #region Virtual Methods
        /// <summary>
        /// Sets the Customer, directory name and address information
        /// </summary>
        public virtual void ActionsOnCustomerChange()
        {
            // Without a resolved Customer nothing happens. ValidateAndSetAddressInfo dereferences
            // Customer and relies on this guard.
            if (Customer != null)
            {
                DirectoryName = Customer.LabelName;
                // Passes false, so the address check always takes the primary-address branch here
                // and nulls any specific CustomerAddressId.
                ValidateAndSetAddressInfo(false);
            }
        }

        /// <summary>
        /// Sets the read only for the fields
        /// </summary>
        public virtual void SetReadOnly()
        {
            // Agency contact fields are editable only while a primary agency master id is set. A
            // null or empty id locks both fields.
            set_ReadOnly("PrimaryAgencyContactMasterCustomerId", string.IsNullOrEmpty(PrimaryAgencyMasterCustomerId));
            set_ReadOnly("PrimaryAgencyContactSubCustomerId", string.IsNullOrEmpty(PrimaryAgencyMasterCustomerId));
            set_ReadOnly("AdvertiserStatusDate", true);
        }

        /// <summary>
        /// Validates and sets Address Information
        /// </summary>
        /// <param name="AddressManuallyChanged">address is manually changed?</param>
        public virtual void ValidateAndSetAddressInfo(bool AddressManuallyChanged)
        {
            bool isInvalidAddress = false;
            string addressStatusCode = string.Empty;
            BusinessObject[] addrDetails = null;
            bool boolAddrDetailsFound = false;
            Milerel.API.Generated.CustomerInfo.CustomerAddressDetail existingAddress = null;

            // Only a manual change with a nonzero address id checks that specific address. Every
            // other call, including a manual change with id 0, falls back to the customer's
            // primary address.
            if (CustomerAddressId != 0 && AddressManuallyChanged)
            {
                addrDetails = Customer.GetAddressDetailArray((long)this.CustomerAddressId);
                if (addrDetails != null && addrDetails.Length > 0)
                {
                    boolAddrDetailsFound = true;
                    // The address must exist for the chosen AddressTypeCode. If addresses are
                    // found under the id but none has that type, the address counts as invalid.
                    existingAddress = Customer.GetAddressDetail(addrDetails, AddressTypeCode);
                    if (existingAddress != null)
                        addressStatusCode = existingAddress.AddressStatusCode;
                    else
                        isInvalidAddress = true;
                }
                else
                {
                    isInvalidAddress = true;
                }
            }
            else
            {
                // If a primary address exists, the specific id is nulled so the record relies on
                // the primary address. If none exists, the record is flagged invalid.
                if (Customer.PrimaryAddress == null)
                    isInvalidAddress = true;
                else
                    SetNull("CustomerAddressId");
            }

            if (isInvalidAddress)
            {
                // boolAddrDetailsFound separates "id found but wrong type" from "id not found or
                // no primary address". The two cases differ only in their message text.
                if (boolAddrDetailsFound)
                    ValidationIssues.Assert(true,
                        new IssueBase("CUS_INVALID_ADDRESS_ISSUE",
                                        this,
                                        string.Empty,
                                        new string[] {
									    string.Format("Address not found for selected AddressTypeCode: {0}", AddressTypeCode)
							            }
                                        )
                        );
                else
                    ValidationIssues.Assert(true,
                        new IssueBase("CUS_INVALID_ADDRESS_ISSUE",
                                        this,
                                        string.Empty,
                                        new string[] {
										    "Address not found or the selected address is not deliverable."
									    }
                                        )
                        );
            }
            else
            {
                // When the address is valid, the same issue code is asserted with false, the
                // counterpart of the true assertions above.
                ValidationIssues.Assert(false,
                    new IssueBase("CUS_INVALID_ADDRESS_ISSUE",
                                    this,
                                    string.Empty,
                                    new string[] {
								        ""
							        }
                                    )
                    );
            }
        }

        /// <summary>
        /// Raises validation error if the given status is inactive for any of the advertising contract if active else converts the status to the given status if it is used in any other sku
        /// </summary>
        public virtual bool ValidateStatusCode()
        {
            bool IsError = false;
            bool IsConfirm = false;
            string strMessage = null;
            // Only a change to INACTIVE is checked. Any other status passes, and the final Assert
            // then receives false with a null message.
            if (AdvertiserStatusCode == "INACTIVE")
            {
                // When any contracts exist, the order check is skipped even if none of them is
                // active. Orders only matter for an advertiser with no contracts.
                if (Contracts.Count > 0)
                {
                    foreach (Milerel.API.Generated.AdvertisingInfo.AdvertisingContract objContacts in Contracts)
                    {
                        // A contract blocks deactivation only if it is ACTIVE and expires after
                        // the current server time, and the first such contract ends the loop. For
                        // example, an ACTIVE contract that expired yesterday does not block.
                        if (objContacts.ContractStatusCode == "ACTIVE" && objContacts.ExpirationDate > Global.App.ServerDateTime)
                        {
                            strMessage = "The advertiser you are trying to deactivate has an active advertising contract, so this action is not allowed.";
                            IsError = true;
                            break;
                        }
                    }
                }
                else
                {
                    if (IsOrderExists())
                    {
                        strMessage = string.Format("The advertiser you are trying to deactivate has an active insertion order.  {0}Do you still want to deactivate this advertiser?", System.Environment.NewLine);
                        IsConfirm = true;
                    }
                }
            }
            
            // Runs on every call, so the invalid-status issue is asserted with the current
            // IsError. IsError is true only in the blocking-contract case.
            ValidationIssues.Assert(IsError, new IssueBase("ADV_INVALID_STATUS_CODE_ISSUE", this, string.Empty, strMessage));
            if (IsConfirm)
            {
                string strIssueKey = IssueBase.GetIssueKey("ADV_CONFIRM_STATUS_CODE_CHANGE_ISSUE", this, string.Empty);
                string strResponse = "";
                // If a response is already available and equals "yes" in any letter case, the
                // deactivation is accepted. Any other answer keeps IsConfirm true, and the method
                // returns false.
                if (ValidationIssues.HandleResponseRequiredIssue(strIssueKey, ref strResponse, new string[] { "" }, new string[] { "yes", "no" }))
                {
                    if (strResponse.ToLower() == "yes")
                        IsConfirm = false;
                }
                else
                {
                    // With no response yet, the confirmation issue is raised with the order
                    // message so the user can answer it.
                    ValidationIssues.Assert(true, new IssueBase("ADV_CONFIRM_STATUS_CODE_CHANGE_ISSUE", this, string.Empty, strMessage));
                }
            }
            // True only when there is no blocking contract and no unanswered or declined
            // confirmation. For example, no contracts, an open order and the answer "Yes" give
            // true.
            return !(IsError || IsConfirm);
        }

        /// <summary>
        /// Check if an order exists for the tentative advertiser
        /// </summary>
        /// <returns></returns>
        public virtual bool IsOrderExists()
        {
            Hashtable htValues = new Hashtable();
            Hashtable htOperators = new Hashtable();
            // Matches open ADV order lines shipped to this customer: line status A, with
            // INVOICE_NO compared using NotEqual against the empty string added below.
            htValues.Add("SHIP_MASTER_CUSTOMER_ID", MasterCustomerId);
            htValues.Add("SHIP_SUB_CUSTOMER_ID", SubCustomerId);
            htValues.Add("SUBSYSTEM", "ADV");
            htValues.Add("LINE_STATUS_CODE", "A");
            htValues.Add("INVOICE_NO", "");
            htOperators.Add("INVOICE_NO", QueryOperatorType.NotEqual);
            return AdvertisingCommon.IsRecordExist(this.BusinessContext, "ORDER_DETAIL", htValues, htOperators);
        }

        /// <summary>
        /// Checks if advertising contracts and advertisements exists for tentative advertiser.
        /// </summary>
        /// <returns></returns>
        public virtual bool IsDetailsExist()
        {
            // The in-memory related collections are checked first. Because of short-circuit
            // evaluation, the multi-table database query runs only when both are empty.
            return (Contracts.Expand().Count > 0 || Advertisements.Expand().Count > 0) || CheckMultipleTablesForExistingDetails();
        }

        /// <summary>
        /// Check for existing details in all relevant tables.
        /// </summary>
        /// <returns></returns>
        public virtual bool CheckMultipleTablesForExistingDetails()
        {

            // Maps each table name to its column/value filter. The same customer ids are checked
            // as ship customer on ADV order lines, as agency on advertising order details and as
            // agency on advertising contracts.
            Hashtable htReqTable = new Hashtable();

            Hashtable htBusinessTable = new Hashtable();
            htBusinessTable.Add("SHIP_MASTER_CUSTOMER_ID", MasterCustomerId);
            htBusinessTable.Add("SHIP_SUB_CUSTOMER_ID", SubCustomerId);
            htBusinessTable.Add("SUBSYSTEM", "ADV");
            htReqTable.Add("ORDER_DETAIL", htBusinessTable);

            Hashtable htBusinessTable1 = new Hashtable();
            htBusinessTable1.Add("ADV_AGENCY_MAST_CUST_ID", MasterCustomerId);
            htBusinessTable1.Add("ADV_AGENCY_SUB_CUST_ID", SubCustomerId);
            htReqTable.Add("ORDER_ADV_DETAIL", htBusinessTable1);

            Hashtable htBusinessTable2 = new Hashtable();
            htBusinessTable2.Add("AGENCY_MAST_CUST_ID", MasterCustomerId);
            htBusinessTable2.Add("AGENCY_SUB_CUST_ID", SubCustomerId);
            htReqTable.Add("ADV_CONTRACT", htBusinessTable2);

           // IsRecordExistMultipleTables decides how the three per-table filters combine into one
           // bool.
           bool isRecordExist = AdvertisingCommon.IsRecordExistMultipleTables(this.BusinessContext, htReqTable);

             return isRecordExist;
        }
        /// <summary>
        /// Sets the Agency Contact fields readOnly to false and clears the values
        /// </summary>
        public virtual void ClearAgencyContact()
        {
            // Read-only is lifted first so the two clearing assignments can be made, then
            // reapplied by the same rule SetReadOnly uses.
            set_ReadOnly("PrimaryAgencyContactMasterCustomerId", false);
            set_ReadOnly("PrimaryAgencyContactSubCustomerId", false);
            this.PrimaryAgencyContactMasterCustomerId = "";
            this.PrimaryAgencyContactSubCustomerId = 0;
            set_ReadOnly("PrimaryAgencyContactMasterCustomerId", string.IsNullOrEmpty(PrimaryAgencyMasterCustomerId));
            set_ReadOnly("PrimaryAgencyContactSubCustomerId", string.IsNullOrEmpty(PrimaryAgencyMasterCustomerId));
        }
        #endregion
    }
}
