using System;
using System.Collections;
using System.Data;
using System.Runtime.Serialization;
using TIMSS.Common;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using TIMSS.Interfaces;
using Milerel.DataAccess;

namespace Milerel.API.Base.AdvertisingInfo
{
    [Serializable]
    public class AdvertisingAgencyCustomer : Generated.AdvertisingInfo.AdvertisingAgencyCustomer
    {
        #region Fields
        bool _blnAgencyCustomerExistsAsBilltoCustomer;
        bool _InactivateAdvertisingAgency = false;
        #endregion

		#region Serialization constructor

		public AdvertisingAgencyCustomer(SerializationInfo info, StreamingContext context) : base (info, context)
		{
		}

		#endregion

        #region Constructors
        public AdvertisingAgencyCustomer() : base()
        {
        }

        public AdvertisingAgencyCustomer(BusinessObjectCollection Container) : base (Container)
        {
        }

        public AdvertisingAgencyCustomer(BusinessObjectCollection Container, DataRow Row) : base (Container, Row)
        {
        }

        public AdvertisingAgencyCustomer(Schema Schema) : base (Schema)
        {
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Gets or sets a flag indicating whether to inactivate Advertising Agency or not if on the Advertising Agency customer status is set to Inactive.
        /// </summary>
        /// <value><c>True</c> if set to inactivate Advertising Agency, otherwise <c>false</c>.</value>
        public bool InactivateAdvertisingAgency
        {
            get { return _InactivateAdvertisingAgency; }
            set {_InactivateAdvertisingAgency = value; }
        }

        /// <summary>
        /// Gets or sets a flag indicating whether the customer exists as Bill to Customer.
        /// </summary>
        /// <value><c>True</c> if Customer exists as Bill to Customer, otherwise <c>false</c>.</value>

        public bool blnAgencyCustomerExistsAsBilltoCustomer
        {
            get { return _blnAgencyCustomerExistsAsBilltoCustomer; }
            set { _blnAgencyCustomerExistsAsBilltoCustomer = value; }
        }
        #endregion


        #region Validate Methods and Properties

        /// <summary>
        /// Add TransientProperties to be serialized
        /// </summary>
        protected override void AddTransientPropertiesForSerialization()
        {
            base.AddTransientPropertiesForSerialization();

            //
            // Since ReadOnly properties are by design not serialized by the 
            // business object framework we will do that work for them here.
            //
            if (this.TransientPropertyList.ContainsKey("InactivateAdvertisingAgency"))
            {
                // Existing entries are overwritten rather than added again, since Hashtable.Add
                // throws on a duplicate key when serialization runs more than once.
                this.TransientPropertyList["InactivateAdvertisingAgency"] = this.InactivateAdvertisingAgency;
            }
            else
            {
                this.TransientPropertyList.Add("InactivateAdvertisingAgency", this.InactivateAdvertisingAgency);
            }

            if (this.TransientPropertyList.ContainsKey("blnAgencyCustomerExistsAsBilltoCustomer"))
            {
                this.TransientPropertyList["blnAgencyCustomerExistsAsBilltoCustomer"] = this.blnAgencyCustomerExistsAsBilltoCustomer;
            }
            else
            {
                this.TransientPropertyList.Add("blnAgencyCustomerExistsAsBilltoCustomer", this.blnAgencyCustomerExistsAsBilltoCustomer);
            }
        }

        
        /// <summary>
        /// Deserialize Transient Properties
        /// </summary>
        protected override void DeserializeTransientProperties()
        {
            base.DeserializeTransientProperties();

            //
            // Since ReadOnly properties are by desgin not desrialized by the 
            // business object framework we will do that work for them here.
            //
            this._InactivateAdvertisingAgency = System.Convert.ToBoolean(this.TransientPropertyList["InactivateAdvertisingAgency"]);
            this._blnAgencyCustomerExistsAsBilltoCustomer = System.Convert.ToBoolean(this.TransientPropertyList["blnAgencyCustomerExistsAsBilltoCustomer"]);
        }

        /// <summary>
        /// Validates this object
        /// </summary>
		public override void Validate()
		{
            // The flag is reset on every validation, so it holds true only for a validation in
            // which the user confirmed inactivation; a stale confirmation never carries over.
            _InactivateAdvertisingAgency = false;

            // The inactivation prompt is skipped when the customer bills active contracts, because
            // SetAgencyStatusCode has already raised the invalid-status issue for that case.
            if (!_blnAgencyCustomerExistsAsBilltoCustomer)
            {
                if ((get_IsPropertyValueChanged("AgencyStatusCode")) && (String.Equals(AgencyStatusCode, "INACTIVE")))
                {
                    // The original status is passed so the prompt sees the value before this edit;
                    // the method returns true only when the user answers "yes" to the
                    // response-required issue.
                    _InactivateAdvertisingAgency = InactivatingAdvertisingAgency(get_GetOriginalPropertyValue("AgencyStatusCode").ToString());
                }
            }

            base.Validate();
		}

		/// <summary>
		/// Determine if the business object can be deleted
		/// </summary>
		public override bool CanDelete
		{
			get
			{
				bool blnCanDelete = false;

				// Perform basic check before checking what's specific in this business object
				//
				blnCanDelete = this.IsDetailsExist();

				// Call the parent 
				//
				bool blnResult = (base.CanDelete && !blnCanDelete);

				// The Assert condition is the inverse of the return value: the issue is raised
				// when details exist, while deletion is allowed only when the base allows it and
				// no details exist.
				ValidationIssues.Assert(blnCanDelete, new IssueBase("ADV_CANNOT_DELETE_ISSUE", this));

				return blnResult;
			}
		}
        #endregion

        /// <summary>
        /// If MasterCustomerId is different from the same on the associated Customer Info object, SetCustomer() must be called
        /// before inserting an AdvertisingAgencyCustomer
        /// </summary>
        /// <param name="strMastCustId"></param>
        /// <param name="intSubCustId"></param>
        public override void SetCustomer(string strMastCustId, int intSubCustId = 0)
        {
            MasterCustomerId = strMastCustId;
            SubCustomerId = intSubCustId;

            // The customer ids must be set first, because validation reads the customer info tied
            // to those ids.
            ValidateAgencyCustomer();
        }

        /// <summary>
        /// Set the AgencyStatusCode property and raise a validation issue if the AgencyStatusCode is Inactive and customer exists as 
        /// Bill to customer
        /// </summary>
        /// <param name="value"></param>
        public override void SetAgencyStatusCode(string value)
        {
            bool blnRaiseIssues = false;
            bool blnCustomerExistsAsBilltoCustomer = false;
            string strAgencyStatusCode = this.AgencyStatusCode;

            // The status is assigned before the billing check, so even an INACTIVE status that
            // raises the issue stays on the object.
            this.AgencyStatusCode = value;

            blnCustomerExistsAsBilltoCustomer = IsAgencyCustomerExistsAsBilltoCustomer();

            blnRaiseIssues = string.Equals(this.AgencyStatusCode, "INACTIVE") && blnCustomerExistsAsBilltoCustomer;

            if (blnRaiseIssues)
            {
                // Assert(true) raises the issue and Assert(false) clears it, so a later valid
                // status removes an issue raised by an earlier call.
                ValidationIssues.Assert(true, new IssueBase("ADV_INVALID_AGENCY_STATUS_ISSUE", this));
            }
            else
            {
                ValidationIssues.Assert(false, new IssueBase("ADV_INVALID_AGENCY_STATUS_ISSUE", this));
                // The bill-to flag is stored only in this branch, so after a rejected INACTIVE
                // status it keeps its prior value and Validate can still prompt.
                _blnAgencyCustomerExistsAsBilltoCustomer = blnCustomerExistsAsBilltoCustomer;
                // AgencyStatusDate is read-only to callers; it is unlocked only long enough to
                // stamp the server time and is locked again straight after.
                this.set_ReadOnly("AgencyStatusDate", false);
                AgencyStatusDate = Global.App.ServerDateTime;
                this.set_ReadOnly("AgencyStatusDate", true);
            }
        }

        /// <summary>
        /// Validate the agency customer info in ADV_GEN_INFO object
        /// </summary>
        public virtual void ValidateAgencyCustomer()
        {
            // Ensure that that the customer is active or raise issue
            bool blnIssueMessage = (this.CustomerInfo == null || this.CustomerInfo.CustomerStatusCode.ToUpper() != "ACTIVE");

            ValidationIssues.Assert(blnIssueMessage, new IssueBase("ADV_INACTIVE_CUSTOMER_ISSUE", this,
                ""));

            if (!blnIssueMessage)
            {
                //do Addess Validation
                ValidateAndSetAddressInfo(false);
            }
        }

        /// <summary>
        /// Validate the agency customer address info and set the customer address info into ADV_GEN_INFO object
        /// </summary>
        /// <param name="AddressManuallyChanged">Specified the address is manually changed or not</param>
        public virtual void ValidateAndSetAddressInfo(bool AddressManuallyChanged)
        {
            bool blnHadErrors = false;
            string strAddressStatusCode = string.Empty;
            string strAddressTypeCode = string.Empty;

            BusinessObject[] aoCustomerAddressDetail = null;
            Milerel.API.Generated.CustomerInfo.CustomerAddressDetail oCustomerAddressDetail = null;
            
            // A single '&' evaluates both sides, which is harmless here since neither side has
            // side effects. The chosen address is looked up only when an id is set and the change
            // was manual; otherwise the primary address overwrites the address fields.
            if ((this.CustomerAddressId != 0) & AddressManuallyChanged)
            {
                // When the address id or its type has no matching detail, this counts as an error
                // and raises the same issue as a bad address.
                aoCustomerAddressDetail = this.CustomerInfo.GetAddressDetailArray(CustomerAddressId);
                if ((aoCustomerAddressDetail != null) && (aoCustomerAddressDetail.Length > 0))
                {
                    oCustomerAddressDetail = this.CustomerInfo.GetAddressDetail(aoCustomerAddressDetail, AddressTypeCode);
                    if (oCustomerAddressDetail != null)
                    {
                        strAddressStatusCode = oCustomerAddressDetail.AddressStatusCode;
                    }
                    else
                    {
                        blnHadErrors = true;
                    }
                }
                else
                {
                    blnHadErrors = true;
                }
            }
            else
            {
                // CustomerInfo is dereferenced without a null check, so this method must run only
                // after the customer has been checked; ValidateAgencyCustomer calls it only once
                // CustomerInfo is non-null and active.
                if (this.CustomerInfo.PrimaryAddress == null)
                {
                    blnHadErrors = true;
                }
                else
                {
                    AddressTypeCode = this.CustomerInfo.PrimaryAddress.AddressTypeCode;
                    CustomerAddressId = this.CustomerInfo.PrimaryAddress.CustomerAddressId;
                    strAddressStatusCode = this.CustomerInfo.PrimaryAddress.AddressStatusCode;
                }               
            }

            // The issue is raised either when no address could be resolved or when the resolved
            // address has status BAD; an empty status from a failed lookup is covered by
            // blnHadErrors.
            ValidationIssues.Assert(blnHadErrors || TIMSS.Common.Utilities.StringsEqual(strAddressStatusCode, "BAD"), 
                new IssueBase("NO_GOOD_PRIMARY_ADDRESS_FOUND_ISSUE", this,
                    string.Empty, new string[] { this.CustomerInfo.MasterCustomerId + ""}));            
        }

        /// <summary>
        /// gives whether the customer exists as Bill to customer for Active contracts
        /// </summary>
        public virtual bool IsAgencyCustomerExistsAsBilltoCustomer()
        {
            bool blnCustomerExistsAsBilltoCustomer = false;
            
            SelectRequest selectRequest = new SelectRequest();
            DataSet dsContractQueryResult = null;

            selectRequest.AddColumn("CONTRACT_ID");
            selectRequest.AddTable("ADV_CONTRACT", "");
            selectRequest.AddCondition("BILL_MAST_CUST_ID = " + Functions.QuoteString(this.MasterCustomerId));
            selectRequest.AddCondition("BILL_SUB_CUST_ID = " + this.SubCustomerId);
            selectRequest.AddCondition(" CONTRACT_STATUS_CODE = 'ACTIVE'");
            // Contracts with no expiration date count as still running; the date is formatted
            // invariantly and quoted so the comparison does not depend on the server culture.
            selectRequest.AddCondition(" (EXPIRATION_DATE >= " + Functions.QuoteString(Functions.InvariantDateFormat(Milerel.Global.App.ServerDateTime.Date)) +
                                        " OR EXPIRATION_DATE IS NULL)");
            dsContractQueryResult = Milerel.Global.App.GetData(this.BusinessContext, selectRequest).Unpack();

            // A null result or one with no tables is treated like no rows, meaning the customer is
            // not a bill-to customer.
            if ((dsContractQueryResult != null) && (dsContractQueryResult.Tables.Count) > 0)
            {
                if (dsContractQueryResult.Tables[0].Rows.Count > 0)
                {
                    blnCustomerExistsAsBilltoCustomer = true;
                }
            }

            return blnCustomerExistsAsBilltoCustomer;
        }

        /// <summary>
        /// Displays warning message if the Advertising Agency customer status is set to Inactive and also checks/sets the AD_STATUS in Advertising Agency object
        /// </summary>
        public virtual bool InactivatingAdvertisingAgency(string strAgencyStatusCode)
        {
            bool blnValue = false;

            string strIssueKey = IssueBase.GetIssueKey("ADV_INACTIVE_AGENCY_STATUS_ISSUE", this);

            string strResponse = "";
            if (ValidationIssues.HandleResponseRequiredIssue(strIssueKey, ref strResponse, new string[] { "" }, new string[] { "yes", "no" }))
            {
                // The response is compared case-insensitively; any other answer, or an unhandled
                // issue, leaves the result false.
                if (strResponse.ToLower() == "yes")
                {
                    blnValue = true;
                }
            }

            return blnValue;
        }

        public virtual bool IsDetailsExist()
        {
            bool blnExists = false;

            // The cheaper in-memory collections are checked first; the database lookup runs only
            // when both are empty.
            blnExists = (Contracts.Expand().Count > 0 || Advertisements.Expand().Count > 0);
            
            // check the adv customer table, advertisement orderMaster & Advertisementordetail for more details
            blnExists = blnExists? true: CheckMultipleTablesForExistingDetails();

            return blnExists;
        }

        public virtual bool CheckMultipleTablesForExistingDetails()
        {
            bool blnExists = false;

            Hashtable hashtableBackOrder = new Hashtable();
            Hashtable htADVCustomerCondition = new Hashtable();
            Hashtable htOrderMASTERCondition = new Hashtable();
            Hashtable htOrderADVDetailCondition = new Hashtable();

            // Each table maps to its own column-to-value conditions; a matching row in any of the
            // three tables counts as an existing detail.
            htADVCustomerCondition.Add("PRIMARY_AGENCY_MAST_CUST_ID", MasterCustomerId);
            htADVCustomerCondition.Add("PRIMARY_AGENCY_SUB_CUST_ID", SubCustomerId);
            hashtableBackOrder.Add("ADV_CUSTOMER", htADVCustomerCondition);
            htOrderMASTERCondition.Add("ADV_AGENCY_MAST_CUST_ID", MasterCustomerId);
            htOrderMASTERCondition.Add("ADV_AGENCY_SUB_CUST_ID", SubCustomerId);
            hashtableBackOrder.Add("ORDER_MASTER", htOrderMASTERCondition);
            htOrderADVDetailCondition.Add("ADV_AGENCY_MAST_CUST_ID", MasterCustomerId);
            htOrderADVDetailCondition.Add("ADV_AGENCY_SUB_CUST_ID", SubCustomerId);
            // ORDER_ADV_DETAIL rows count only when linked to the ADV subsystem.
            htOrderADVDetailCondition.Add("LINKED_PRODUCT_SUBSYSTEM", "ADV");
            hashtableBackOrder.Add("ORDER_ADV_DETAIL", htOrderADVDetailCondition);
            blnExists = AdvertisingCommon.IsRecordExistMultipleTables(this.BusinessContext, hashtableBackOrder);
            return blnExists;
        }
    }
}
