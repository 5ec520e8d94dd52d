/*
 * Holds shared customer business rules that the customer objects call into. These cover
 * duplicate-id and duplicate-match checks that raise validation issues, salutation and name-string
 * builders, constituent-role and segment checks, address-deletion checks with the batched delete
 * SQL, SSO login and role lookups, profile image storage, and sub-customer creation. The class
 * keeps no instance state: callers reach it through the HelperObject singleton, and most methods
 * read or change the Customer passed in and its ValidationIssues. Some steps depend on call order.
 * DeleteCustomerAddress builds colon-separated id and type strings that
 * GetDeleteCommandsForAddress later reads and clears, and ValidateDuplicateCustomer starts the
 * one-time match check through the customer.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

using TIMSS.Interfaces;
using TIMSS.Client.Implementation;
using TIMSS.Common;

using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.ApplicationInfo;
using Milerel.Logging;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.DataAccess;
using Milerel.API.Generated.CommitteeInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using System.Data;
using Milerel.API.Generated.DatabaseInfo.Functions.ScalarValued;
using TIMSS.Enumerations;
using Milerel.ThirdPartyInterfaces;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// Marked serializable. The only field is the static logger, so an instance carries no data of
    /// its own and every method works only from its arguments.
    /// </summary>
    [Serializable]
    public class CustomerCommon
    {
        #region Private Fields
        /// <summary>
        /// One logger shared by all instances; the Start and End debug lines written by several
        /// methods go here.
        /// </summary>
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
        #endregion Private Fields
        /// <summary>
        /// Returns the shared helper instance
        /// </summary>
        public static CustomerCommon HelperObject
        {
            get
            {
                // Fetched on each access from Global's helper registry, keyed by the CustomerInfo
                // namespace and this class name. UpdateSalutation goes through this property
                // rather than this, so whatever instance is registered under that key builds the
                // salutation text.
                return Global.GetHelperSingleton<CustomerCommon>(TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerCommon");
            }
        }
        #region Public Method

        /// <summary>
        /// This function is used to return customer duplicate match function details
        /// </summary>
        /// <param name="CustomerDuplicateMatchFunctionDetails"></param>
        /// <param name="Customers"></param>
        /// <returns></returns>
        public virtual CustomerDuplicateMatchFunctionDetails ReturnCustomerDuplicateMatchFunctionDetails(CustomerDuplicateMatchFunctionDetails CustomerDuplicateMatchFunctionDetails
                                                  , Customers Customers)
        {
            CustomerDuplicateMatchFunctionDetail oCusDupMatchFunctionDetail = null;
            SelectRequest oSReq = null;

            int intRecCtr = 0;
            DataSet pDS = null;

            // The incoming argument is replaced by a fresh collection taken from Customers, so the
            // caller's own collection is never filled; only the returned object carries the rows.
            // If GetCollection gives null, the method returns null without querying.
            CustomerDuplicateMatchFunctionDetails = (CustomerDuplicateMatchFunctionDetails)Customers.GetCollection(NamespaceEnum.CustomerInfo, "CustomerDuplicateMatchFunctionDetails");
         
            if (CustomerDuplicateMatchFunctionDetails != null)
            {
                oSReq = new SelectRequest();
                oSReq.AddColumn("cus_dup_match_function.Application");
                oSReq.AddColumn("cus_dup_match_function_dtl.match_function");
                oSReq.AddColumn("cus_dup_match_function_dtl.table_name");
                oSReq.AddColumn("cus_dup_match_function_dtl.column_name");
                oSReq.AddColumn("cus_dup_match_function_dtl.match_length");
                oSReq.AddTable("cus_dup_match_function_dtl");
                oSReq.AddTable("cus_dup_match_function");
                // Joins each detail row to its header on match_function, and the next condition
                // keeps only headers whose active_flag is Y.
                oSReq.AddCondition(" cus_dup_match_function_dtl.match_function = cus_dup_match_function.match_function ");
                oSReq.AddCondition(" cus_dup_match_function.active_flag = 'Y' ");
                // In SQL LIKE the underscore matches exactly one character, so this accepts the
                // literal prefix followed by any single character, and nothing shorter or longer.
                oSReq.AddCondition(" cus_dup_match_function.application like 'CUS001_'");
                // Organization and unit come from the new collection's BusinessContext, while the
                // query itself runs under Customers.BusinessContext passed to
                // ReturnDataTableQuery.
                oSReq.AddCondition(" cus_dup_match_function.USR_Y_ORG_ID=" + Functions.QuoteString(CustomerDuplicateMatchFunctionDetails.BusinessContext.OrgId) + " AND  cus_dup_match_function.USR_Y_ORG_UNIT_ID=" + Functions.QuoteString(CustomerDuplicateMatchFunctionDetails.BusinessContext.OrgUnitId));
               
                // Grouping on every selected column collapses repeated detail rows, so each
                // distinct combination of application, function, table, column and length is added
                // only once.
                oSReq.AddGroupBy("cus_dup_match_function.Application");
                oSReq.AddGroupBy("cus_dup_match_function_dtl.match_function");
                oSReq.AddGroupBy("table_name");
                oSReq.AddGroupBy("column_name");
                oSReq.AddGroupBy("match_length");

                pDS = null;
                pDS = ReturnDataTableQuery(Customers.BusinessContext, oSReq);

                // Rows are read only when exactly one table comes back with at least one row; in
                // any other case the empty collection is returned.
                if ((pDS != null) && (pDS.Tables.Count == 1) && (pDS.Tables[0].Rows.Count > 0))
                {
                    oCusDupMatchFunctionDetail = null;
                    intRecCtr = 0;
                    for (intRecCtr = 0; intRecCtr <= pDS.Tables[0].Rows.Count - 1; intRecCtr++)
                    {
                        // Each result row becomes a new detail created through the collection's
                        // Add(), so the details follow the order of the query result.
                        oCusDupMatchFunctionDetail = CustomerDuplicateMatchFunctionDetails.Add();
                        oCusDupMatchFunctionDetail.MatchFunction = pDS.Tables[0].Rows[intRecCtr]["match_function"].ToString();
                        oCusDupMatchFunctionDetail.TableName = pDS.Tables[0].Rows[intRecCtr]["table_name"].ToString();
                        oCusDupMatchFunctionDetail.ColumnName = pDS.Tables[0].Rows[intRecCtr]["column_name"].ToString();
                        oCusDupMatchFunctionDetail.Application = pDS.Tables[0].Rows[intRecCtr]["Application"].ToString();

                        // A NULL match_length leaves MatchLength at the new detail's default.
                        // Without this check, Convert.ToDecimal would throw on DBNull.
                        if (!pDS.Tables[0].Rows[intRecCtr].IsNull("match_length"))
                        {
                            oCusDupMatchFunctionDetail.MatchLength = Convert.ToDecimal(pDS.Tables[0].Rows[intRecCtr]["match_length"]);
                        }
                    }
                }
            }
            return CustomerDuplicateMatchFunctionDetails;
        }

        /// <summary>
        /// This method is used to check whether sub customer creation is allowed
        /// </summary>
        /// <returns></returns>
        public virtual bool IsSubCustomerCreationAllowed()
        {
            // Reads the CUS subsystem flag through the parameter cache; no customer or context is
            // involved in the answer.
            return CachedApplicationParameter.GetParameterValue<bool>("CUS", "SUBCUSTOMER_CREATION_ALLOWED_FLAG");
        }

        /// <summary>
        /// This method is used to add the auto populated constituent roles to the customer
        /// </summary>
        /// <param name="customer"></param>
        public virtual void AddConstituentRole(Customer customer)
        {
            // Nothing is added unless the CUS flag that requires constituent roles is on.
            if (CachedApplicationParameter.GetParameterValue<bool>("CUS", "REQ_USE_OF_CONSTITUENT_ROLES"))
            {
                CustomerConstituentRole constituentRole = null;
                List<CachedApplicationCode> roleCodes = CachedApplicationCode.GetCachedData(customer.BusinessContext, "CUS", "CONSTITUENT_ROLE");
                foreach (CachedApplicationCode roleCode in roleCodes)
                {
                    if (roleCode != null && roleCode.ActiveFlag && roleCode.AutoPopulateFlag && roleCode.Option1.IndexOf("I") > -1)
                    {
                        constituentRole = (Milerel.API.Base.CustomerInfo.CustomerConstituentRole)customer.ConstituentRoles.Add();
                        constituentRole.ConstituentRoleCode = roleCode.Code;
                    }
                }
            }
        }

        /// <summary>
        /// This method is use to genarate the alert message with last updated date and updater name
        /// </summary>
        /// <param name="alert"></param>
        /// <returns></returns>
        public virtual string GetCustomerAlertMessage(CustomerAlert alert)
        {
         
            string UpdatedBy = string.Empty;
            string UpdatedOn = string.Empty;

            string alertText = string.Empty;

            // The changer fields are used when ChangedBy is set; an alert never changed falls back
            // to who added it and when.
            if (string.IsNullOrEmpty(alert.ChangedBy))
            {
                UpdatedBy = alert.AddedBy;
                UpdatedOn = alert.AddedOn.ToShortDateString();
            }
            else
            {
                UpdatedBy = alert.ChangedBy;
                UpdatedOn = alert.ChangedOn.ToShortDateString();
            }
            // Only Environment.NewLine sequences become spaces before the length test, so a
            // message made only of whitespace and line breaks yields an empty string with no
            // footer.
            if (alert.AlertMessage.Replace(System.Environment.NewLine, " ").Trim().Length > 0)
            {
                alertText = alert.AlertMessage.Replace(System.Environment.NewLine, " ").Trim();
                // Adds a full stop unless the text already ends with one. Example: 'Call back'
                // becomes 'Call back.', and the footer then gives 'Call back. (Last updated by U
                // on D)', where U is the updater and D is the short date in the current culture.
                alertText = alertText.Substring(alertText.Trim().Length - 1) == "." ? alertText : alertText + ".";
                alertText = string.Format("{0} (Last updated by {1} on {2})", alertText, UpdatedBy, UpdatedOn);
            }
            return alertText;
        }
        /// <summary>
        /// This method used to validate customer duplication
        /// </summary>
        /// <param name="oCustomer"></param>
        /// <param name="originalMasterCustomerId"></param>
        public virtual void ValidateDuplicateCustomer(Customer oCustomer, string originalMasterCustomerId)
        {
            // Only a customer being created is checked (a loaded committee or subgroup keeps no
            // original id, and an existing customer is not a new duplicate).
            if (oCustomer.ObjectState != BusinessObjectState.Added)
            {
                return;
            }
            // Check for Duplicate Customer Ids
            if (!oCustomer.MasterCustomerId.Equals(originalMasterCustomerId, StringComparison.InvariantCultureIgnoreCase))
            {

                // Reached only when the entered id differs, ignoring case, from
                // originalMasterCustomerId; an unchanged id is not looked up again.
                bool issueExist = false;

                // Check DB to see if there is an existing ID      
                issueExist = IsCustomerDuplicate(oCustomer.MasterCustomerId, oCustomer.SubCustomerId,oCustomer );

                // IsCustomerDuplicate also reports true when its query throws, so a failed lookup
                // raises the already-assigned issue as well. The return below stops every later
                // check while that issue applies.
                oCustomer.ValidationIssues.Assert(issueExist, new IssueBase("CUSTOMER_ID_IS_ALREADY_ASSIGNED_TO_ANOTHER_CUSTOMER_ISSUE", oCustomer, "MasterCustomerId", new string[] { oCustomer.MasterCustomerId, oCustomer.SubCustomerId.ToString() }));
                if (issueExist)
                {
                    return;
                }
            }
            // If Sub or Temp Customer, no need to display Duplicate Customers Messages
            if ((oCustomer.RecordType.Equals("S", StringComparison.InvariantCultureIgnoreCase) == true) || (oCustomer.RecordType.Equals("T", StringComparison.InvariantCultureIgnoreCase)))
            {
                return;
            }
            // Any earlier exists issue for DuplicateCustomers is dropped, so only the
            // matches-found issue can remain for that property.
            var key = IssueBase.GetIssueKey("DUPLICATE_CUSTOMER_EXISTS_ISSUE", oCustomer, "DuplicateCustomers");
            oCustomer.ValidationIssues.Remove(key);

            key = IssueBase.GetIssueKey("DUPLICATE_CUSTOMER_MATCHES_FOUND_ISSUE", oCustomer, "DuplicateCustomers");
            // Looks up the matches-found issue by its key; null means no match check has raised it
            // yet.
            IssueBase cusDupIssues = oCustomer.ValidationIssues[key];
            // Called from the customer quick add deal 
            if (cusDupIssues == null)
            {
                // Runs the customer's duplicate-match check, which may add the matches-found
                // issue, then builds the key again and reads the issue to pick it up.
                oCustomer.IsDuplicateMatchCheckComplete();
                key = IssueBase.GetIssueKey("DUPLICATE_CUSTOMER_MATCHES_FOUND_ISSUE", oCustomer, "DuplicateCustomers");
                cusDupIssues = oCustomer.ValidationIssues[key];
            }
            if (cusDupIssues != null)
            {
                // if the backup issue has been responded  and the last response is Bypass - (ContinueSave) , reset the issue
                if ((cusDupIssues.Responded == true) && (cusDupIssues.Responses[StandardResponseEnum.ContinueSave] != null) && cusDupIssues.Response.Value == cusDupIssues.Responses[StandardResponseEnum.ContinueSave].Value)
                {
                    // A previous ContinueSave answer is cleared, so the earlier bypass does not
                    // carry over and the matches must be answered again.
                    cusDupIssues.Responses.ResetResponded();
                }
            }
            // When segmentation is not enforced, both organization fields are blanked on the new
            // customer.
            if (Common.IsSegmentationEnforced(oCustomer.BusinessContext) == false)
            {
                oCustomer.OrganizationId = string.Empty;
                oCustomer.OrganizationUnitId = string.Empty;
            }
        }

        /// <summary>
        /// Runs the duplicate check plug-in ("DuplicateCustomerCheck", activity PBBI; with the setting
        /// ThirdPartyInterfaces/UserDefinedDuplicateCheckService on, "UserDefinedDuplicateCustomerCheck",
        /// activity UserDefinedSampleCheck) once for a new
        /// customer, on his name, e-mail and first address, and raises the matches-found question
        /// with the constituents it returns. Skipped when the check is overridden or already done.
        /// </summary>
        /// <param name="oCustomer"></param>
        public virtual void IsDuplicateMatchCheckComplete(Customer oCustomer)
        {
            // Runs at most once per new customer. An existing customer, an explicit override or a
            // completion flag already set all return before any external call.
            if (!oCustomer.IsNewObjectFlag || oCustomer.OverrideDuplicateCheck || oCustomer.IsDuplicateMatchCheckCompleteFlag)
            {
                return;
            }
            // The configuration value is read as a string, lower-cased and compared with true, so
            // True or TRUE also select the user-defined plug-in; any other value selects
            // DuplicateCustomerManager.
            bool userDefined = TIMSS.Configuration.Settings.GetStringValue("ThirdPartyInterfaces", "UserDefinedDuplicateCheckService", "Enabled").ToLower() == "true";
            Milerel.Contract.User.UserDefinedCustomerInput input = new Milerel.Contract.User.UserDefinedCustomerInput
            {
                OrgId = oCustomer.BusinessContext.OrgId, OrgUnitId = oCustomer.BusinessContext.OrgUnitId, SegmentControlFlag = Common.IsSegmentationEnforced(oCustomer.BusinessContext),
                MasterCustomerId = oCustomer.MasterCustomerId,
                SubCustomerId = oCustomer.SubCustomerId.ToString(),
                RecordType = oCustomer.RecordType,
                FirstName = oCustomer.FirstName,
                LastName = oCustomer.LastName,
                LabelName = oCustomer.LabelName,
                EmailAddress = oCustomer.PrimaryEmailAddress
            };
            // The address text stays empty when the customer has no address detail or its first
            // detail has no Address object; it travels with the issue as string data.
            string address = string.Empty;
            if (oCustomer.AddressDetails.Count > 0 && oCustomer.AddressDetails[0].Address != null)
            {
                var oAddress = oCustomer.AddressDetails[0].Address;
                input.Address1 = oAddress.Address1;
                input.Address2 = oAddress.Address2;
                input.City = oAddress.City;
                input.State = oAddress.State;
                input.PostalCode = oAddress.PostalCode;
                input.Country = oAddress.CountryCode;
                // Joins the non-blank parts with commas. Example: Address1 A1, City C, State S and
                // PostalCode P give 'A1, C, S P'; with State empty the third part trims to 'P',
                // giving 'A1, C, P'; if all are empty the result is empty.
                address = string.Join(", ", new[] { oAddress.Address1, oAddress.City, (oAddress.State + " " + oAddress.PostalCode).Trim() }.Where(x => !string.IsNullOrWhiteSpace(x)));
            }
            // A contract-level context carrying only the user, organization and unit ids is built
            // for the external call.
            Milerel.Contract.BusinessContext localContext = new Milerel.Contract.BusinessContext { UserId = oCustomer.BusinessContext.UserId, OrgId = oCustomer.BusinessContext.OrgId, OrgUnitId = oCustomer.BusinessContext.OrgUnitId };
            // The 'as' cast yields null when either path returns something other than a
            // DuplicateMatchingResponse, and the next line treats that null as no records.
            Milerel.Contract.DuplicateMatchingResponse response = (userDefined
                ? new Milerel.PluginManager.PluginExecutor().Execute(new Milerel.Contract.ProcessContext { BusinessContext = localContext, PluginName = "UserDefinedDuplicateCustomerCheck", ActivityName = "UserDefinedSampleCheck", Parameter = input })
                : DuplicateCustomerManager.DuplicateCheck(oCustomer.BusinessContext, "PBBI", input, localContext)) as Milerel.Contract.DuplicateMatchingResponse;
            // The user-defined response type is tested first so its own record list is used. A
            // null response becomes an empty list; anything else supplies its DuplicateRecords.
            IEnumerable<Milerel.Contract.DuplicateRecord> records = response is Milerel.Contract.User.UserDefinedDuplicateMatchingResponse ? ((Milerel.Contract.User.UserDefinedDuplicateMatchingResponse)response).UserDefinedDuplicateRecords : response == null ? new List<Milerel.Contract.DuplicateRecord>() : response.DuplicateRecords;

            // A failed call comes back as one record without a customer id: no match.
            List<Milerel.ValidationIssueAdditionalInfo.DuplicateCustomerInfo> matches = new List<Milerel.ValidationIssueAdditionalInfo.DuplicateCustomerInfo>();
            foreach (Milerel.Contract.DuplicateRecord record in records.Where(r => !string.IsNullOrEmpty(r.MasterCustomerId)))
            {
                // Each match reloads the stored customer by master and sub id, to supply label
                // name, work phone and status that the returned record does not carry.
                Customers existing = (Customers)oCustomer.GetCollection(NamespaceEnum.CustomerInfo, "Customers");
                existing.Filter.Add("MasterCustomerId", record.MasterCustomerId);
                existing.Filter.Add("SubCustomerId", record.SubCustomerId);
                existing.Fill();
                // When no stored customer is found, the label is built from the record's names:
                // first Ann and last Lee give 'Ann Lee', and null names count as empty. WorkPhone
                // then stays null. CustomerStatus is true only for a stored status code of ACTIVE,
                // in any case.
                matches.Add(new Milerel.ValidationIssueAdditionalInfo.DuplicateCustomerInfo
                {
                    MasterCustomerId = record.MasterCustomerId,
                    SubCustomerId = record.SubCustomerId,
                    FirstName = record.FirstName,
                    LastName = record.LastName,
                    Address1 = record.AddressLine1,
                    RecordType = record.RecordType,
                    LabelName = existing.Count > 0 ? existing[0].LabelName : ConcatLabelNameORSalutationComponents("", record.FirstName ?? "", "", record.LastName ?? "", "", ""),
                    WorkPhone = existing.Count > 0 ? existing[0].WorkPhone : null,
                    CustomerStatus = existing.Count > 0 && string.Equals(existing[0].CustomerStatusCode, "ACTIVE", StringComparison.InvariantCultureIgnoreCase)
                });
            }
            // The issue carries the match count as its message argument, the match list as
            // collection data and the entered address as string data; with no matches no issue is
            // raised.
            if (matches.Count > 0)
            {
                IssueBase issue = new IssueBase("DUPLICATE_CUSTOMER_MATCHES_FOUND_ISSUE", oCustomer, "DuplicateCustomers", new string[] { matches.Count.ToString() });
                issue.SetAdditionalInfoValue<List<Milerel.ValidationIssueAdditionalInfo.DuplicateCustomerInfo>>("AdditionalDataAsCollection", matches);
                issue.SetAdditionalInfoValue<string>("AdditionalDataAsString", address);
                oCustomer.ValidationIssues.Assert(true, issue);
            }
            // The flag is set even when nothing matched, so later validations do not call the
            // service again. If anything above throws, the flag stays unset and the check runs
            // again next time.
            oCustomer.IsDuplicateMatchCheckCompleteFlag = true;
        }

        /// <summary>
        /// This method is used to validate constituent roles for customer
        /// </summary>
        /// <param name="oCustomer"></param>
        public virtual void ValidateConstituentRoles(Customer oCustomer)
        {
	        // New customers are skipped; the role requirement applies only once the customer
	        // already exists.
	        if (oCustomer.IsNewObjectFlag == false)
	        {
		        // Confirm that this customer has constituent roles if using tracking
                if (CachedApplicationParameter.GetParameterValue<bool>("CUS", "REQ_USE_OF_CONSTITUENT_ROLES"))
                {
			        oCustomer.ConstituentRoles.Expand();
			        // Raises the role-exist issue only when the role collection is still empty
			        // after Expand().
			        oCustomer.ValidationIssues.Assert(oCustomer.ConstituentRoles.Count == 0, new IssueBase("CONSTITUENT_ROLE_EXIST_ISSUE", oCustomer, "ConstituentRoleExist", null));
		        }
	        }
        }

        /// <summary>
        /// This method is used to clear customer duplicate validation issue
        /// </summary>
        /// <param name="oCustomer"></param>
        public virtual void ClearCustomerDuplicateValidationIssue(Customer oCustomer)
        {
	        _logger.Debug("Start method: ClearCustomerDuplicateValidationIssue");
	        var customerIdIssueKey = "";
	        var markAddressIssueKey = "";

            // Keys are matched by substring, and when several issues match the same text, the last
            // one in iteration order is the one kept.
            foreach (IssueBase tempIssueBase in oCustomer.ValidationIssues)
            {
                if (tempIssueBase.Key.Contains("CustomerIDIsAlreadyAssignedToAnotherCustomerIssue"))
                {
                    customerIdIssueKey = tempIssueBase.Key;
                }
                else if (tempIssueBase.Key.Contains("MarkAddressAsBillToORShipToIssue"))
                {
                    // A mark-address issue that has already been answered is not picked up, so it
                    // stays in place.
                    if (!(tempIssueBase.Responded))
                    {
                        markAddressIssueKey = tempIssueBase.Key;
                    }
                }
            }

            // The mark-address issue is removed only together with a customer-id issue; on its own
            // it is left alone.
            if (!string.IsNullOrEmpty(customerIdIssueKey))
            {
		        oCustomer.ValidationIssues.Remove(customerIdIssueKey);
                if (!string.IsNullOrEmpty(markAddressIssueKey))
                {
			        oCustomer.ValidationIssues.Remove(markAddressIssueKey);
		        }
	        }
	        _logger.Debug("End method: ClearCustomerDuplicateValidationIssue");
        }

        /// <summary>
        /// This method is used to validate web segment for customer
        /// </summary>
        /// <param name="oCustomer"></param>
        public virtual void ValidateWebSegment(Customer oCustomer)
        {
            if (oCustomer.WebSegmentCreationFlag == true)
            {
                // The issue is raised unless rule code, qualifier 1 and qualifier 2 are all
                // non-empty. Example: rule R, qualifier 1 X and qualifier 2 empty make the left
                // side false but the right side true, so the issue is raised; with all three
                // filled both sides are false and nothing is raised.
                oCustomer.ValidationIssues.Assert(!(oCustomer.SegmentRuleCode.Length != 0 && oCustomer.SegmentQualifier1.Length != 0) || oCustomer.SegmentQualifier2.Length == 0, new IssueBase("BLANK_SEGMENT_SPECIFIED_ISSUE", oCustomer, "BlankSegment"));
            }
        }

        /// <summary>
        /// This method is used to get primary search group for customer
        /// </summary>
        /// <param name="oCustomer"></param>
        /// <returns></returns>
        public virtual string GetPrimarySearchGroupForCustomer(Customer oCustomer)
        {
	        // Stays empty in every case that does not reach the database call below.
	        string strSearchGroup = string.Empty;
            
	        // only populate the search group if the control parameter is enabled
            if (CachedApplicationParameter.GetParameterValue<bool>("CUS", "POPULATE_PRIMARY_SEARCH_GROUP_FLAG"))
            {
		        // only populate a brand new object
                if (oCustomer.IsNewObjectFlag && String.IsNullOrEmpty(oCustomer.PrimarySearchGroup))
                {
			        // check if the customer belongs to a company
                    if (oCustomer.AddressDetails.Count > 0 && !String.IsNullOrEmpty(oCustomer.AddressDetails[0].CompanyMasterCustomer))
                    {
				        // The search group comes from a database scalar function keyed on the
				        // company master and sub ids of the first address detail.
				        strSearchGroup = Milerel.API.Generated.DatabaseInfo.Functions.ScalarValued.GetPrimarySearchGroupForCustomer.GetData(oCustomer.BusinessContext, oCustomer.AddressDetails[0].CompanyMasterCustomer, oCustomer.AddressDetails[0].CompanySubCustomer);
			        }
		        }
            }

            return strSearchGroup;
        }

        /// <summary>
        /// This method is use for concatenate search name for customer
        /// </summary>
        /// <param name="pstrPrefix"></param>
        /// <param name="pstrFirstName"></param>
        /// <param name="pstrMiddleName"></param>
        /// <param name="pstrLastName"></param>
        /// <param name="pstrSuffix"></param>
        /// <param name="pstrCredentials"></param>
        /// <returns></returns>
        public virtual string ConcatenateSearchNameComponents(string pstrPrefix, string pstrFirstName, string pstrMiddleName, string pstrLastName, string pstrSuffix, string pstrCredentials)
        {
            System.Text.StringBuilder strBuilder = null;

            strBuilder = new System.Text.StringBuilder();

            // The order is last, first, middle, prefix, suffix, credentials, with a semicolon
            // between each even when a part is empty, so positions stay fixed. Example: Dr, John,
            // Q, Smith, Jr, PhD give 'SMITH;JOHN;Q;DR;JR;PHD'; with no middle name the result is
            // 'SMITH;JOHN;;DR;JR;PHD'.
            strBuilder.Append(pstrLastName);
            strBuilder.Append(";");
            strBuilder.Append(pstrFirstName);
            strBuilder.Append(";");
            strBuilder.Append(pstrMiddleName);
            strBuilder.Append(";");
            strBuilder.Append(pstrPrefix);
            strBuilder.Append(";");
            strBuilder.Append(pstrSuffix);
            strBuilder.Append(";");
            strBuilder.Append(pstrCredentials);

            // Upper-casing uses the current culture, so the same name can give different search
            // text under cultures with special casing rules.
            return strBuilder.ToString().ToUpper();
        }

        /// <summary>
        /// This method is use to concatenate the label and addreess components
        /// </summary>
        /// <param name="pstrPrefix"></param>
        /// <param name="pstrFirstName"></param>
        /// <param name="pstrMiddleName"></param>
        /// <param name="pstrLastName"></param>
        /// <param name="pstrSuffix"></param>
        /// <param name="pstrCredentials"></param>
        /// <returns></returns>
        public virtual string ConcatLabelNameORSalutationComponents(string pstrPrefix, string pstrFirstName, string pstrMiddleName, string pstrLastName, string pstrSuffix, string pstrCredentials="")
        {

            System.Text.StringBuilder strBuilder = null;


            //Function will check and only concatenate values that have a length greater than zero

            strBuilder = new System.Text.StringBuilder();
            // Each non-empty part is followed by one space and empty parts add nothing, so no
            // double spaces appear. Length is read directly, so every part must be a string, not
            // null.
            if (pstrPrefix.Length > 0)
            {
                strBuilder.Append(pstrPrefix);
                strBuilder.Append(" ");
            }

            if (pstrFirstName.Length > 0)
            {
                strBuilder.Append(pstrFirstName);
                strBuilder.Append(" ");
            }

            if (pstrMiddleName.Length > 0)
            {
                strBuilder.Append(pstrMiddleName);
                strBuilder.Append(" ");
            }

            if (pstrLastName.Length > 0)
            {
                strBuilder.Append(pstrLastName);
                strBuilder.Append(" ");
            }

            if (pstrSuffix.Length > 0)
            {
                strBuilder.Append(pstrSuffix);
                strBuilder.Append(" ");
            }

            // Credentials are set off by a comma: the trailing space is dropped and ', ' appended.
            // Example: Dr, John, empty, Smith, Jr, PhD build 'Dr John Smith Jr ' and then 'Dr John
            // Smith Jr, PhD'.
            if (pstrCredentials.Length > 0)
            {
                if (strBuilder.ToString().Substring(strBuilder.ToString().Length - 1) == " ")
                {
                    // Replace swaps the whole current text for that text minus its last character,
                    // which trims the builder in place.
                    strBuilder.Replace(strBuilder.ToString(), strBuilder.ToString().Substring(0, strBuilder.ToString().Length - 1));
                    strBuilder.Append(", ");
                }
                strBuilder.Append(pstrCredentials);
            }

            //Must strip off the final space to complete the string

            if (strBuilder.Length > 0)
            {
                // Without credentials the text ends in a space, which is removed here, so 'John
                // Smith ' becomes 'John Smith'.
                if (strBuilder.ToString().Substring(strBuilder.ToString().Length - 1) == " ")
                {
                    strBuilder.Replace(strBuilder.ToString(), strBuilder.ToString().Substring(0, strBuilder.ToString().Length - 1));
                }
            }

            return strBuilder.ToString();
        }

        /// <summary>
        /// This method used for build formal salutation for customer
        /// </summary>
        /// <param name="strFirstName"></param>
        /// <param name="strLastName"></param>
        /// <param name="strPrefix"></param>
        /// <param name="strGenderCode"></param>
        /// <param name="strMaritalStatusCode"></param>
        /// <returns></returns>
        public virtual string BuildFormalSalutation(string strFirstName, string strLastName, string strPrefix, string strGenderCode, string strMaritalStatusCode)
        {
	        string strGreeting = string.Empty;

            // An explicit prefix wins over gender. GetCodeDescription appends a space, so a prefix
            // described as 'Dr.' with last name Smith gives 'Dr. Smith'.
            if (!String.IsNullOrEmpty(strPrefix))
            {
                strGreeting = GetCodeDescription("CUS", "NAME_PREFIX", strPrefix) + strLastName;
            }
            else if (strGenderCode == "MALE")
            {
                strGreeting = GetCodeDescription("CUS", "NAME_PREFIX", "MR") + strLastName;
            }
            else if (strGenderCode == "FEMALE" && (String.IsNullOrEmpty(strMaritalStatusCode) || (strMaritalStatusCode == "DIVORCED")))
            {
                // A woman with no marital status or DIVORCED gets MS, and MARRIED gets MRS below.
                // Any other status, such as WIDOWED, falls through to the name-only branches.
                strGreeting = GetCodeDescription("CUS", "NAME_PREFIX", "MS") + strLastName;
            }
            else if ((strGenderCode == "FEMALE") && (strMaritalStatusCode == "MARRIED"))
            {
                strGreeting = GetCodeDescription("CUS", "NAME_PREFIX", "MRS") + strLastName;
            }
            else if (!(String.IsNullOrEmpty(strFirstName)))
            {   //'Neither gender nor prefix is defined, so just remove the prefix and use first/last names
                strGreeting = strFirstName + " " + strLastName;
            }
            else
            {   //'Neither gender nor prefix is defined, so just remove the prefix and use first/last names
                strGreeting = strLastName;
            }

            // The result is capped at 80 characters; longer text is cut, not rejected.
            if (strGreeting.Length > 80)
            {
                strGreeting = strGreeting.Substring(0, 80);
            }

            return strGreeting;
        }

        /// <summary>
        /// This method used to get code description for supplied app type and code
        /// </summary>
        /// <param name="Subsystem"></param>
        /// <param name="AppType"></param>
        /// <param name="AppCode"></param>
        /// <returns></returns>
        public virtual string GetCodeDescription(string Subsystem, string AppType, string AppCode)
        {
            // The lookup uses a new BusinessContext rather than any caller's context.
            CachedApplicationCode appCodeTemp = CachedApplicationCode.GetCachedData(new BusinessContext(), Subsystem, AppType, AppCode);
            if (appCodeTemp != null)
            {
                // Every non-empty result ends with one space, so callers can append a last name
                // directly.
                return appCodeTemp.Description + " ";
            }
            else if (!String.IsNullOrEmpty(AppCode))
            {
                // With no cached code, the code itself is lower-cased and title-cased in the
                // current culture, so MRS becomes 'Mrs '.
                return (System.Threading.Thread.CurrentThread.CurrentCulture.TextInfo).ToTitleCase(AppCode.ToLower()) + " ";
            }
            else
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// This method used to build in formal salutation for customer
        /// </summary>
        /// <param name="isNewObject"></param>
        /// <param name="newFirstName"></param>
        /// <param name="newLastName"></param>
        /// <param name="oldFirstName"></param>
        /// <param name="oldLastName"></param>
        /// <param name="oldInformalSalutation"></param>
        /// <returns></returns>
        public virtual string BuildInFormalSalutation(bool isNewObject, string newFirstName, string newLastName, string oldFirstName, string oldLastName, string oldInformalSalutation)
        {
            string strInformalSalut = string.Empty;

            // Null old values become empty strings so the Length checks and comparisons below
            // work; the new names are used as given.
            if (oldFirstName == null) { oldFirstName = string.Empty; };
            if (oldLastName == null) { oldLastName = string.Empty; };
            if (oldInformalSalutation == null) { oldInformalSalutation = string.Empty; };

            // The salutation is rebuilt for a new object, or when it still equals the old first
            // name (or, with no old first name, the old last name). Example: old first Ann,
            // salutation Ann, new first Anna gives 'Anna'; salutation Annie gives an empty string.
            if (isNewObject || (oldFirstName.Length > 0 && TIMSS.Common.Utilities.StringsEqual(oldFirstName, oldInformalSalutation)) || (oldFirstName.Length <= 0 && TIMSS.Common.Utilities.StringsEqual(oldLastName, oldInformalSalutation)))
            {
                //Use the first name or last name
                if (newFirstName.Length > 0)
                {
                    strInformalSalut = newFirstName;
                }
                else
                {
                    // An empty new first name falls back to the new last name.
                    strInformalSalut = newLastName;
                }
            }
            return strInformalSalut;
        }

        /// <summary>
        /// This method used to create salutation for customer
        /// </summary>
        /// <param name="oCustomer"></param>
        /// <param name="salutationType"></param>
        public virtual void CreateSalutation(Customer oCustomer, string salutationType)
        {
	        // The type code is compared without regard to case. An existing salutation of that
	        // type is reused, and a new one is added only when none exists.
	        CustomerSalutation custSalutation = (Milerel.API.Base.CustomerInfo.CustomerSalutation)oCustomer.Salutations.Find(x => x.SalutationTypeCode.Equals(salutationType, StringComparison.InvariantCultureIgnoreCase));

	        if (custSalutation == null)
            {
		        custSalutation = (Milerel.API.Base.CustomerInfo.CustomerSalutation)oCustomer.Salutations.Add();
	        }

	        // The type code is overwritten with the exact string given, so a matched row takes on
	        // the caller's casing.
	        custSalutation.SalutationTypeCode = salutationType;

	        // Types other than FORMAL, INFORMAL and FAMILY keep whatever salutation text the row
	        // already had.
	        switch (salutationType.ToUpper())
            {
		        case "FORMAL":
                    custSalutation.Salutation = oCustomer.FormalSalutation;
			        break;

		        case "INFORMAL":
                    custSalutation.Salutation = oCustomer.InformalSalutation;
			        break;

		        case "FAMILY":
                    // The family text is produced by the customer from its current first and last
                    // names.
                    custSalutation.Salutation = oCustomer.GetFamilySalutation(oCustomer.FirstName, oCustomer.LastName);
			        break;
	        }
        }

        /// <summary>
        /// This method is used to update salutation for customer
        /// </summary>
        /// <param name="oCustomer"></param>
        /// <param name="salutationType"></param>
        public virtual void UpdateSalutation(Customer oCustomer, string salutationType)
        {
	        CustomerSalutation custSalutation = null;
	        string oldFirstName = string.Empty;
	        string oldLastName = string.Empty;
	        string oldInformalSalt = string.Empty;
	        string originalSalutation = string.Empty;
	        string newValue = null;

	        // Original values come from the object's change tracking; a null original leaves the
	        // empty default in place.
	        object objTemp = oCustomer.get_GetOriginalPropertyValue("FirstName");
	        if (objTemp != null) 
            { 
                oldFirstName = objTemp.ToString();
            }

            objTemp = oCustomer.get_GetOriginalPropertyValue("LastName");
	        if (objTemp != null) 
            { 
                oldLastName = objTemp.ToString();
            }

            if (oCustomer.Salutations != null)
            {
                // Unlike CreateSalutation, the type code here is compared with ==, so its casing
                // must match. When no row is found, nothing is updated.
                custSalutation = (Milerel.API.Base.CustomerInfo.CustomerSalutation)oCustomer.Salutations.Find(x => x.SalutationTypeCode == salutationType);
            }
            
            if (custSalutation != null)
            {
                // originalSalutation is the value the row was loaded with; empty means the row had
                // no stored text.
                objTemp = custSalutation.get_GetOriginalPropertyValue("Salutation");
                if (objTemp != null) 
                {
                    originalSalutation = objTemp.ToString();
                }

                if (string.Equals(salutationType, "FORMAL", StringComparison.InvariantCultureIgnoreCase))
                {
                    // Only an object whose exact type is IndividualCustomer supplies prefix,
                    // gender and marital status. Any other customer type, a subclass included,
                    // gets the name-only formal salutation.
                    if (oCustomer.GetType() == typeof(IndividualCustomer))
                    {
                        newValue = CustomerCommon.HelperObject.BuildFormalSalutation(oCustomer.FirstName, oCustomer.LastName, ((IndividualCustomer)oCustomer).NamePrefix, ((IndividualCustomer)oCustomer).GenderCode, ((IndividualCustomer)oCustomer).MaritalStatusCode);
                    }
                    else
                    {
                        newValue = CustomerCommon.HelperObject.BuildFormalSalutation(oCustomer.FirstName, oCustomer.LastName, "", "", "");
                    }

                    /////Starting point of original salutation conditions
                    if (!(string.IsNullOrEmpty(originalSalutation)))
                    {
                        // With a stored original, the computed value replaces the row's text
                        // whenever it differs and is non-empty.
                        if ((!string.Equals(custSalutation.Salutation, newValue)) && (newValue.Length > 0))
                        {
                            custSalutation.Salutation = newValue;
                        }
                    }
                    else if ((string.Equals(originalSalutation, string.Empty)) && (!(string.Equals(custSalutation.Salutation, string.Empty))))
                    {
                        // With no stored original but text on the row, the row's text is copied
                        // onto the customer's FormalSalutation instead.
                        oCustomer.FormalSalutation = custSalutation.Salutation;
                    }
                    /////ending point of original salutation condition
                }
                else if (string.Equals(salutationType, "INFORMAL", StringComparison.InvariantCultureIgnoreCase))
                {
                    // The first argument is true, so the result is always the current first name
                    // or, when that is empty, the current last name. The three property values
                    // passed after it do not change the outcome.
                    newValue = CustomerCommon.HelperObject.BuildInFormalSalutation(true, oCustomer.FirstName, oCustomer.LastName, oCustomer.GetPropertyValue("FirstName").ToString(), oCustomer.GetPropertyValue("LastName").ToString(), oCustomer.GetPropertyValue("InformalSalutation").ToString());

                    /////Starting point of original salutation conditions
                    if (!(string.IsNullOrEmpty(originalSalutation)))
                    {
                        if ((!string.Equals(custSalutation.Salutation, newValue)) && (newValue.Length > 0))
                        {
                            custSalutation.Salutation = newValue;
                        }
                    }
                    else if ((string.Equals(originalSalutation, string.Empty)) && (!(string.Equals(custSalutation.Salutation, string.Empty))))
                    {
                        // Same rule as the formal branch: a row with no stored original pushes its
                        // text onto InformalSalutation.
                        oCustomer.InformalSalutation = custSalutation.Salutation;
                    }
                    /////ending point of original salutation condition
                }
                else if (string.Equals(salutationType, "FAMILY", StringComparison.InvariantCultureIgnoreCase))
                {
                    // Formula does not use field level validation, so it will never be dirty, we must have to check first name change
                    if ((oldFirstName == oCustomer.FirstName) && (oldLastName == oCustomer.LastName) && (oCustomer.IsNewObjectFlag == false) && (originalSalutation != custSalutation.Salutation))
                    {
                        //.'Operator has modified salutation, so do nothing
                    }
                    else
                    {
                        ///'Customer name has changed, so query database to see if formula has been changed
                        if ((string.Equals(originalSalutation, oCustomer.GetFamilySalutation(oldFirstName, oldLastName))) == true)
                        {
                            ///'Operator has not modified salutation, so update it
                            custSalutation.Salutation = oCustomer.GetFamilySalutation(oCustomer.FirstName, oCustomer.LastName);
                        }
                    }
                }
            }
        }
	
        /// <summary>
	    /// Use to check if the master customer and sub customer exists in customer
	    /// </summary>
	    /// <param name="pstrMasterCustomerID"></param>
	    /// <param name="pintSubCustomerID"></param>
	    public virtual bool IsCustomerDuplicate(string pstrMasterCustomerID, int pintSubCustomerID, BusinessObject pObject)
        {
	        // Counts customer rows with the given master and sub id through
	        // Common.ReturnDataTableQuery.
	        SelectRequest pSelectRequest = new SelectRequest();
	        DataSet pDataSet = null;
	        
            try
            {
		        pSelectRequest.AddTable("customer");
		        pSelectRequest.AddColumn("count(*)");
		        
		        pSelectRequest.AddCondition("master_customer_id=" + Functions.QuoteString(pstrMasterCustomerID));
		        pSelectRequest.AddCondition("sub_customer_id=" + pintSubCustomerID.ToString());

                pDataSet = Common.ReturnDataTableQuery(pSelectRequest, pObject);
                // A null DataSet gives false; a count above zero gives true.
                return ((pDataSet != null) && (pDataSet.Tables.Count == 1) && (Convert.ToDouble(pDataSet.Tables[0].Rows[0][0]) > 0));
            }
            catch (Exception ex)
            {
                // Any exception, a failed query included, makes the method report a duplicate.
                return true;
            }
            finally
            {
                // The DataSet is cleared and disposed whether the query succeeded or threw.
                if (pDataSet != null)
                {
                    pDataSet.Clear();
                    pDataSet.Dispose();
                }
                pDataSet = null;
                pSelectRequest = null;
            }
        }
        /// <summary>
        /// This function is used to check if Customer Specialty already exists for master customer
        /// </summary>
        /// <param name="businessContext"></param>
        /// <param name="pstrMasterCustomerID"></param>
        /// <param name="pintSubCustomerID"></param>
        /// <param name="CustomerSpecialtyCode"></param>
        /// <param name="pObject"></param>
        /// <returns></returns>
        public virtual bool IsCustomerSpecialInterestExists(BusinessContext businessContext, string pstrMasterCustomerID, int pintSubCustomerID, string CustomerSpecialtyCode, BusinessObject pObject)
        {
            SelectRequest pSelectRequest = new SelectRequest();
            DataSet pDataSet = null;

            try
            {
                pSelectRequest.AddTable("CUS_SPECIALTY");
                pSelectRequest.AddColumn("count(*)");

                pSelectRequest.AddCondition("master_customer_id=" + Functions.QuoteString(pstrMasterCustomerID));
                pSelectRequest.AddCondition("sub_customer_id=" + pintSubCustomerID.ToString());
                // A match needs master id, sub id and specialty code together.
                pSelectRequest.AddCondition("CUS_SPECIALTY_CODE=" + Functions.QuoteString(CustomerSpecialtyCode));

                pDataSet = Common.ReturnDataTableQuery(pSelectRequest, pObject);
                
                return ((pDataSet != null) && (pDataSet.Tables.Count == 1) && (Convert.ToDouble(pDataSet.Tables[0].Rows[0][0]) > 0));
            }
            catch (Exception ex)
            {
                // As in IsCustomerDuplicate, any exception reports that the specialty exists.
                return true;
            }
            finally
            {
                if (pDataSet != null)
                {
                    pDataSet.Clear();
                    pDataSet.Dispose();
                }
                pDataSet = null;
                pSelectRequest = null;
            }
        }
	    /// <summary>
	    /// Checks if a customer already has a primary constituent role
	    /// </summary>
	    /// <param name="masterCustomerID"></param>
	    /// <param name="SubCustomerID"></param>
	    public virtual bool IsPrimaryRoleCountExists(string masterCustomerID, int SubCustomerID, bool primaryFlag, BusinessObject pObject) 
        {
	        SelectRequest pSelectRequest = new SelectRequest();
	        DataSet pDataSet = null;
	        
            try
            {
		        pSelectRequest.AddTable("CUS_CONSTITUENT_ROLE");
		        pSelectRequest.AddColumn("count(*)");
		        
		        // Counts roles for the customer whose PRIMARY_FLAG equals the requested flag, so
		        // passing false counts non-primary roles.
		        pSelectRequest.AddCondition("MASTER_CUSTOMER_ID=" + Functions.QuoteString(masterCustomerID));
                pSelectRequest.AddCondition("SUB_CUSTOMER_ID=" + SubCustomerID.ToString());
                // The flag column holds Y or N.
                pSelectRequest.AddCondition("PRIMARY_FLAG=" + Functions.QuoteString(primaryFlag ? "Y" : "N"));

                pDataSet = Common.ReturnDataTableQuery(pSelectRequest, pObject);

                return ((pDataSet != null) && (pDataSet.Tables.Count == 1) && (Convert.ToDouble(pDataSet.Tables[0].Rows[0][0]) > 0));
            }
            catch (Exception ex)
            {
                // An error reports true, so a failed lookup reads as the role count being present.
                return true;
            }
            finally
            {
                if (pDataSet != null)
                {
                    pDataSet.Clear();
                    pDataSet.Dispose();
                }
                pDataSet = null;
                pSelectRequest = null;
            }
        }

	    /// <summary>
	    /// Checks if a customer already has an constituent role
	    /// </summary>
	    /// <param name="masterCustomerID"></param>
	    /// <param name="SubCustomerID"></param>
        public virtual bool IsConstituentRoleExists(string masterCustomerID, int SubCustomerID, string ConstituentRoleCode, BusinessObject pObject)
        {
	        SelectRequest pSelectRequest = new SelectRequest();
	        DataSet pDataSet = null;
	        
            try
            {
		        pSelectRequest.AddTable("CUS_CONSTITUENT_ROLE");
		        pSelectRequest.AddColumn("count(*)");
		        
                pSelectRequest.AddCondition("MASTER_CUSTOMER_ID=" + Functions.QuoteString(masterCustomerID));
                pSelectRequest.AddCondition("SUB_CUSTOMER_ID=" + SubCustomerID.ToString());
                // True when the customer already holds this role code, or when the query throws.
                pSelectRequest.AddCondition("CONSTITUENT_ROLE_CODE=" + Functions.QuoteString(ConstituentRoleCode));

                pDataSet = Common.ReturnDataTableQuery(pSelectRequest, pObject);

                return ((pDataSet != null) && (pDataSet.Tables.Count == 1) && (Convert.ToDouble(pDataSet.Tables[0].Rows[0][0]) > 0));
            }
            catch (Exception ex)
            {
                return true;
            }
            finally
            {
                if (pDataSet != null)
                {
                    pDataSet.Clear();
                    pDataSet.Dispose();
                }
                pDataSet = null;
                pSelectRequest = null;
            }
        }

	    /// <summary>
	    /// Use to check if there are any duplicate basis history records in the customer basis rates history table. 
	    /// </summary>
	    /// <param name="pstrMasterCustomerID"></param>
	    /// <param name="pintSubCustomerID"></param>
	    /// <param name="BasisCategoryCode"></param>
	    /// <param name="StartDate"></param>
	    /// <param name="OrgId"></param>
	    public virtual bool IsDuplicateDuesBasisRecordExists(string pstrMasterCustomerID, int pintSubCustomerID, string BasisCategoryCode, DateTime StartDate, string OrgId, BusinessObject pObject)
        {
	        SelectRequest pSelectRequest = new SelectRequest();
	        DataSet pDataSet = null;
	        
            try
            {
		        pSelectRequest.AddTable("CUS_BASIS_HISTORY");
		        pSelectRequest.AddColumn("count(*)");
		        
                pSelectRequest.AddCondition("master_customer_id=" + Functions.QuoteString(pstrMasterCustomerID));
                pSelectRequest.AddCondition("sub_customer_id=" + pintSubCustomerID.ToString());
                pSelectRequest.AddCondition("BASIS_CATEGORY_CODE=" + Functions.QuoteString(BasisCategoryCode));
                // The start date is sent quoted, as the current culture's short date string, so
                // the database must read that format; the time of day is dropped.
                pSelectRequest.AddCondition("START_DATE=" + Functions.QuoteString(StartDate.ToShortDateString()));
                // ORG_ID comes from the argument, not from pObject's context.
                pSelectRequest.AddCondition("ORG_ID=" + Functions.QuoteString(OrgId));

                pDataSet = Common.ReturnDataTableQuery(pSelectRequest, pObject);
                
                return ((pDataSet != null) && (pDataSet.Tables.Count == 1) && (Convert.ToDouble(pDataSet.Tables[0].Rows[0][0]) > 0));
            }
            catch (Exception ex)
            {
                // An error reports that a matching basis record exists.
                return true;
            }
            finally
            {
                if (pDataSet != null)
                {
                    pDataSet.Clear();
                    pDataSet.Dispose();
                }
                pDataSet = null;
                pSelectRequest = null;
            }
        }

        /// <summary>
        /// This method used to get SSO login manager
        /// </summary>
        /// <param name="Customer"></param>
        /// <returns></returns>
        public virtual TIMSS.SSOLoginManager GetSSOLoginManager(Milerel.API.Generated.CustomerInfo.Customer Customer)
        {
            _logger.Debug("Start method: GetSSOLoginManager");
            string ssoUserName = null;
            string ssoPassword = null;
            string ssoWebServiceURL = null;
            bool ssoEnabled = false;
            string enabledSSOValue = null;
            string ssoVendorIdValue = null;

            TIMSS.SSOLoginManager ssoLoginManager = null;
            BusinessContext businessContext = Customer.BusinessContext;
            try
            {
                // All five values come from the SSO interface parameters for the customer's
                // organization and unit.
                ssoUserName = CachedApplicationInterfaceParameterDetail.GetCachedData(businessContext, businessContext.OrgId, businessContext.OrgUnitId, "SSO", "M", "SSO", "SSO USERNAME").ParameterValue;
                ssoPassword = CachedApplicationInterfaceParameterDetail.GetCachedData(businessContext, businessContext.OrgId, businessContext.OrgUnitId, "SSO", "M", "SSO", "SSO PASSWORD").ParameterValue;
                ssoWebServiceURL = CachedApplicationInterfaceParameterDetail.GetCachedData(businessContext, businessContext.OrgId, businessContext.OrgUnitId, "SSO", "M", "SSO", "SSO WEB SERVICE URL").ParameterValue;
                enabledSSOValue = CachedApplicationInterfaceParameterDetail.GetCachedData(businessContext, businessContext.OrgId, businessContext.OrgUnitId, "SSO", "M", "SSO", "Enable SSO").ParameterValue;
                ssoVendorIdValue = CachedApplicationInterfaceParameterDetail.GetCachedData(businessContext, businessContext.OrgId, businessContext.OrgUnitId, "SSO", "M", "SSO", "SSO VENDOR IDENTIFIER").ParameterValue;

                // SSO counts as enabled only for Y in any case; an empty or any other value
                // disables it.
                ssoEnabled = !String.IsNullOrEmpty(enabledSSOValue) && (enabledSSOValue.ToUpper() == "Y");
                // Without both the enabled flag and a web service URL, the method returns null,
                // and CreateSSOWebLogin checks for that null.
                if (ssoEnabled && !String.IsNullOrEmpty(ssoWebServiceURL))
                {
                    ssoLoginManager = new TIMSS.SSOLoginManager(ssoUserName, ssoPassword, ssoWebServiceURL, ssoVendorIdValue, ssoEnabled);
                }
            }
            catch (Exception ex)
            {
                // Any exception while reading parameters or building the manager becomes a generic
                // SSO issue on the customer, and null is returned.
                Customer.ValidationIssues.Assert(true, new IssueBase("SSO_GENERIC_ERROR_ISSUE", Customer, "SSOGeneric", new string[] { "Unable to connect to authentication service. Please try again."}));
            }
            _logger.Debug("End method: GetSSOLoginManager");
            return ssoLoginManager;
        }
        
        /// <summary>
        /// This method used to create SSO web login
        /// </summary>
        /// <param name="oCustomer"></param>
        public virtual void CreateSSOWebLogin(Customer oCustomer)
        {
	        _logger.Debug("Execuating method: CreateSSOWebLogin");
	        string email = "";
	        CustomerCommunication communication = null;
	        string masterCustomerIdSubCustomerId = "";
        	string ssoValidationValues = string.Empty;
	        SSOUserNameExistsResponse ssoUserResponse = 0;
	        string ssoUserExistsMesg = string.Empty;
	        // The flag starts false and becomes true only when a token already exists or a new
	        // login is attempted.
	        oCustomer.CreateSSOLoginFlag = false;
	        string msgValidator = string.Empty;
            //' We can only create SSO login if 1) the SSO Login Manager object can succesfully instantiated 2) there are 
            //' no validation issues from base object 3) there is no SSO customer token available
            //' 4) a primary email address for the customer
	        TIMSS.SSOLoginManager ssoLoginManager = oCustomer.GetSSOLoginManager();

            // The checks run in order, and each failure only logs: no manager, then any
            // error-level validation issue, then an existing SSO token.
            if (ssoLoginManager == null)
            {
                _logger.Error("Unable to create/get instance of SSOLoginManager! Please verify the SSO setup information is correctly entered and SSO is enabled.");
	        }
            else if (oCustomer.ValidationIssues.ErrorCount() > 0)
            {
                _logger.Error("SSO web login cannot be created! Please review the oCustomer.ValidationIssues of error type.");
	        }
            else if (oCustomer.SSOCustomerToken.Length > 0)
            {
                // An existing token means a login is already there; the flag is set but nothing is
                // created.
                oCustomer.CreateSSOLoginFlag = true;
                _logger.Debug("SSOCustomerToken exits for customer.");
	        }
            else
            {
                // The SSO key joins master and sub id with a bar, so master 123 and sub 0 give
                // '123|0'.
                masterCustomerIdSubCustomerId = oCustomer.MasterCustomerId + "|" + oCustomer.SubCustomerId;
		        communication = ReturnPrimaryCommunicationRecord(oCustomer, "EMAIL");
		        // Without a primary e-mail, a web registration continues with a validation
		        // message, while any other customer stops here with only a debug log.
		        if (communication == null || String.IsNullOrEmpty(communication.FormattedPhoneAddress))
                {
			        if (oCustomer.WebCustomerRegistrationFlag)
			        {
				        ssoValidationValues = "Primary Email does not exist." + Environment.NewLine;
			        }
			        else
			        {
                        _logger.Debug("SSO default web login cannot be created as the primary email address is not defined for customer");
				        return;
			        }
                }
                else
                {
			        email = communication.FormattedPhoneAddress;
		        }

		        // Web user id and password are generated even when the e-mail message is set,
		        // before that issue is asserted.
		        oCustomer.CreateWebUserIDAndPassword();

		        // The SSO validation issue is raised only when a message was collected, and in
		        // that case no SSO call follows.
		        oCustomer.ValidationIssues.Assert(String.IsNullOrEmpty(ssoValidationValues) == false, new IssueBase("SSO_VALIDATION_ISSUE", oCustomer, String.Empty, new string[]{ssoValidationValues}));
		        if (string.IsNullOrEmpty(ssoValidationValues))
		        {
			        string out1 = oCustomer.WebUserID;
			        // The web user id goes in through a ref copy, and whatever the manager leaves
			        // there is written back to the customer.
			        ssoUserResponse = ssoLoginManager.DoesSSOUserNameExists(oCustomer.WebUserID, masterCustomerIdSubCustomerId, ref ssoUserExistsMesg, ref out1);
                    oCustomer.WebUserID = out1;
			        // An id already held by another customer becomes an issue only for web
			        // registrations; for other customers nothing is raised.
			        if (ssoUserResponse == SSOUserNameExistsResponse.Exists)
			        {
				        // User ID Exists for another customer
				        if (oCustomer.WebCustomerRegistrationFlag)
				        {
					        oCustomer.ValidationIssues.Assert(true, new IssueBase("SSO_VALIDATION_ISSUE", oCustomer, "SSOValidation", new string[]{ssoUserExistsMesg}));
					        _logger.Error(string.Format("Unable to create SSO login as the user information already exists in SSO database. Review the error for detail : {0}", ssoUserExistsMesg));
				        }
			        }
                    else if (ssoUserResponse == SSOUserNameExistsResponse.DoesNotExist)
                    {
				        // The flag is set before the creation call, so it stays true even when
				        // creation fails.
				        oCustomer.CreateSSOLoginFlag = true;
                        // communication is non-null here: without an e-mail the method either
                        // returned earlier or set a message that skips this block.
                        bool success = ssoLoginManager.CreateSSOLoginInfo(masterCustomerIdSubCustomerId, oCustomer.WebUserID, oCustomer.WebPassword, communication.FormattedPhoneAddress, ref msgValidator, true, false);
                        if (!success)
				        {
					        // A failed creation adds a generic issue carrying the manager's
					        // message.
					        oCustomer.ValidationIssues.Assert(true, new IssueBase("SSO_GENERIC_ERROR_ISSUE", oCustomer, String.Empty, new string[]{"Error during the CreateSSOWebUserRecord: " + msgValidator}));
					        _logger.Error(string.Format("Unable to create SSO login. Please review the error for details : {0}", msgValidator));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// This function is used to return the primary communication record for a customer.
        /// Just pass in the communication code of the method to pick from, for example "EMAIL".
        /// </summary>
        /// <param name="oCustomer"></param>
        /// <param name="pCommTypeCode"></param>
        /// <param name="pPrimaryRecord"></param>
        /// <returns></returns>
        public virtual CustomerCommunication ReturnPrimaryCommunicationRecord(Customer oCustomer, string pCommTypeCode, bool pPrimaryRecord = true)
        {
	        _logger.Debug("Start method: ReturnPrimaryCommunicationRecord");
            // The communications are filled before every search.
            oCustomer.Communications.Fill();
	        _logger.Debug("End method: ReturnPrimaryCommunicationRecord");
	        // Returns the first communication whose type code equals pCommTypeCode exactly and
	        // whose primary flag matches; null when none does.
	        return (CustomerCommunication)oCustomer.Communications.Find(x => x.CommTypeCode == pCommTypeCode && x.PrimaryFlag == pPrimaryRecord);
        }       

        public string GetDonorGivingClassIcon(Customer oCustomer)
        {
            // A customer with no fund-raising record gets prospect.
            string donorTier = "prospect";
            if (oCustomer.FundRaisingCustomer != null)
            {
                donorTier = oCustomer.FundRaisingCustomer.DonorGivingClassCode;
                if (oCustomer.FundRaisingCustomer.AnonymousFlag)
                {
                    // Anonymous donors get _a appended, so class GOLD becomes 'GOLD_a'.
                    donorTier = string.Format("{0}_a", donorTier);
                }
            }
            return donorTier;
        }
        
        /// <summary>
        /// Get IMS Roles for customer
        /// </summary>
        /// <param name="MasterCustomerId"></param>
        /// <param name="SubCustomerId"></param>
        /// <returns></returns>
        public virtual IMSRoleResult GetRolesForCustomer(string MasterCustomerId, int SubCustomerId)
        {
            // Parameters are read with a new BusinessContext, not with a customer's context.
            BusinessContext businessContext = new BusinessContext();
            string ssoUserName = null;
            string ssoPassword = null;
            string wsURL = null;
            string validationMsg = string.Empty;
            IMSRoleResult roleResult = new IMSRoleResult();

            ssoUserName = CachedApplicationInterfaceParameterDetail.GetCachedData(businessContext, businessContext.OrgId, businessContext.OrgUnitId, "SSO", "M", "SSO", "SSO USERNAME").ParameterValue;
            ssoPassword = CachedApplicationInterfaceParameterDetail.GetCachedData(businessContext, businessContext.OrgId, businessContext.OrgUnitId, "SSO", "M", "SSO", "SSO PASSWORD").ParameterValue;
            wsURL = CachedApplicationInterfaceParameterDetail.GetCachedData(businessContext, businessContext.OrgId, businessContext.OrgUnitId, "SSO", "M", "SSO", "IMS WEB SERVICE URL").ParameterValue;
            if (String.IsNullOrEmpty(ssoUserName))
            {
                // Missing settings are gathered into one message. With all three missing it reads
                // ' SSO USERNAME is not defined.\n SSO PASSWORD is not defined.\n IMS WEB SERVICE
                // URL is not defined.', each part with a leading space.
                validationMsg = string.Format("{0} SSO USERNAME is not defined.", (String.IsNullOrEmpty(validationMsg) ? validationMsg : string.Format("{0}\n", validationMsg)));
            }
            if (String.IsNullOrEmpty(ssoPassword))
            {
                validationMsg = string.Format("{0} SSO PASSWORD is not defined.", (String.IsNullOrEmpty(validationMsg) ? validationMsg : string.Format("{0}\n", validationMsg)));
            }
            if (String.IsNullOrEmpty(wsURL))
            {
                validationMsg = string.Format("{0} IMS WEB SERVICE URL is not defined.", (String.IsNullOrEmpty(validationMsg) ? validationMsg : string.Format("{0}\n", validationMsg)));
            }
            if (string.IsNullOrEmpty(validationMsg))
            {
                try
                {
                    // The stored password is decrypted before it is passed to the IMS manager.
                    TIMSS.IMSLoginManager manager = new TIMSS.IMSLoginManager(ssoUserName, TIMSS.Common.Encryption.Decrypt(ssoPassword), wsURL);
                    TIMSS.IMSWebService.IMSCustomerRoleGetResult ret = manager.GetCustomerRoles(MasterCustomerId, SubCustomerId);
                    if (ret != null && ret.CustomerRoles != null)
                    {
                        foreach (TIMSS.IMSWebService.Role role in ret.CustomerRoles)
                        {
                            // Empty role values are skipped. Roles stays null until the first
                            // non-empty role, so a customer with no roles returns null Roles and
                            // no failure message.
                            if (!string.IsNullOrEmpty(role.Value))
                            {
                                if (roleResult.Roles == null)
                                {
                                    roleResult.Roles = new List<string>();
                                }
                                roleResult.Roles.Add(role.Value);
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Any exception while connecting or reading roles sets a fixed message; roles
                    // collected before the exception are kept.
                    roleResult.FailiureMessage = "Unable to connect to authentication service. Please try again.";
                }
            }
            else
            {
                roleResult.FailiureMessage = validationMsg;
            }
            return roleResult;
        }

        /// <summary>
        /// Works on any business object by reading the master and sub id properties named in the
        /// arguments; PropertyName only fills the issue text.
        /// </summary>
        public virtual void CustomerValidatorAssert(BusinessObject BusinessObject, string MasterCustomerIDFieldName = "MasterCustomerId", string SubCustomerIDFieldName = "SubCustomerId", string PropertyName = "customer")
        {
            bool IsActive = false;
            // A previous inactive-customer issue is removed first, so the result reflects the
            // current ids.
            BusinessObject.ValidationIssues.Remove(IssueBase.GetIssueKey("INACTIVE_CUSTOMER_ISSUE", BusinessObject, null));

            string MasterCustomerID = BusinessObject.GetPropertyValue(MasterCustomerIDFieldName).ToString();
            string SubCustomerID = BusinessObject.GetPropertyValue(SubCustomerIDFieldName).ToString();
            // An empty master id counts as active and raises nothing.
            if (MasterCustomerID.Length > 0)
            {
                System.Text.StringBuilder sbSelectCommand = new System.Text.StringBuilder();
                SimpleRequest simpleSelect = null;
                DataSet customerDataSet = new DataSet();

                int ctr = 0;

                sbSelectCommand.Append(" SELECT * ");
                sbSelectCommand.Append(" FROM CUS_STATUS_VW ");
                sbSelectCommand.Append(" WHERE MASTER_CUSTOMER_ID = ");
                sbSelectCommand.Append(Functions.QuoteString(MasterCustomerID));
                sbSelectCommand.Append(" AND SUB_CUSTOMER_ID = ");
                // The sub id is sent quoted as text here.
                sbSelectCommand.Append(Functions.QuoteString(SubCustomerID));

                simpleSelect = new SimpleRequest("ActiveFlag", sbSelectCommand.ToString());

                try
                {
                    RequestSet requestSet = new RequestSet();
                    IResultSet result = Global.App.GetData(BusinessObject.BusinessContext, simpleSelect);
                    customerDataSet = result.Unpack();
                }
                catch (Exception ex)
                {
                    // A query failure adds an SQL issue with the exception message and then
                    // rethrows, so the caller still receives the exception.
                    BusinessObject.ValidationIssues.Assert(true, new IssueBase("SQL_VALIDATION_ISSUE", BusinessObject, string.Empty, new string[] { ex.Message }));
                    throw ex;
                }

                // When the view returns no row, IsActive stays false and an unknown customer is
                // reported as inactive; only an ACTIVE_FLAG of exactly Y counts as active.
                if (customerDataSet.Tables.Count > 0 && customerDataSet.Tables[0].Rows.Count > 0)
                {
                    IsActive = customerDataSet.Tables[0].Rows[0]["ACTIVE_FLAG"].ToString() == "Y";
                }

            }
            else
            {
                IsActive = true;
            }
            BusinessObject.ValidationIssues.Assert(!IsActive, new IssueBase("INACTIVE_CUSTOMER_ISSUE", BusinessObject, MasterCustomerIDFieldName, new string[] { PropertyName }));
        }
        /// <summary>
        /// This method used to check address interface
        /// </summary>
        /// <param name="CountryCode"></param>
        /// <returns></returns>
        public virtual bool AddressInterfaceCheck(string CountryCode)
        {
            // Returns false only for a known country whose AddressInterface is empty or NONE in
            // any case; an unknown country returns true. The country is looked up up to three
            // times, each with a new context.
            if (CachedApplicationCountry.GetCachedData(new BusinessContext(), CountryCode) != null &&
                      (String.IsNullOrEmpty(CachedApplicationCountry.GetCachedData(new BusinessContext(), CountryCode).AddressInterface) ||
                        string.Equals(CachedApplicationCountry.GetCachedData(new BusinessContext(), CountryCode).AddressInterface.ToUpper(), "NONE")))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// This method is used to check for existing web segment members
        /// In case of error, resend original value to the originating field to allow a chance to correct
        /// </summary>
        /// <param name="oCustomer"></param>
        /// <param name="NewValue"></param>
        /// <returns></returns>
        public virtual bool CanChangeSegmentMemberExist(Milerel.API.Generated.CustomerInfo.Customer oCustomer, string NewValue)
        {
            Boolean Available = false;
	        Boolean membersExist = false;
	        CustomerSegmentMembers oCusSegMembers = null;
	        string[] originalSegmentInfo = new string[4];
	        string[] newSegmentInfo = new string[4];
	        string key = null;
	        BusinessContext bContext = new BusinessContext();
	        IssueBase issue = null;
            // The change starts as allowed; only the member warning below can refuse it.
            Available = true;
            originalSegmentInfo[0] = oCustomer.SegmentRuleCode;
            originalSegmentInfo[1] = oCustomer.SegmentQualifier1;
            originalSegmentInfo[2] = oCustomer.SegmentQualifier2;
            originalSegmentInfo[3] = oCustomer.SegmentDescription;

	        //' set the values for response confirmation message
            newSegmentInfo[0] = NewValue;
            newSegmentInfo[1] = oCustomer.SegmentQualifier1;
            newSegmentInfo[2] = oCustomer.SegmentQualifier2;
            // For a non-blank new value, the description comes from the customer's current
            // SegmentRuleCode, followed by ' - ' and the label name; a blank new value is used as
            // it is.
            newSegmentInfo[3] = (!String.IsNullOrWhiteSpace(NewValue) ? CachedApplicationCode.GetCachedData(bContext, "CUS", "SEGMENT_RULE", oCustomer.SegmentRuleCode).Description : NewValue) + " - " + oCustomer.LabelName;

            // Members are counted under the original rule code and qualifiers, that is, the
            // segment being changed.
            oCusSegMembers = ReturnCusSegmentMembers(originalSegmentInfo[0], originalSegmentInfo[1], originalSegmentInfo[2]);

            //'if these segment fields contain something, count how many member records there are
            membersExist = oCusSegMembers.Count > 0;

            // show the warning issue
            key = IssueBase.GetIssueKey("SEGMENT_CHANGE_WITH_MEMBERS_ISSUE", oCustomer, "SegmentChangeWithMembers");
            // HandleResponseRequiredIssue is consulted first. Only when it returns false is the
            // warning asserted, and the change is refused only when members exist.
            if (!oCustomer.ValidationIssues.HandleResponseRequiredIssue(key, null, null))
            {
                if (membersExist)
                {
                    // The message arguments are, in order, new rule code, description, qualifier 1
                    // and qualifier 2.
                    oCustomer.ValidationIssues.Assert(true, new IssueBase("SEGMENT_CHANGE_WITH_MEMBERS_ISSUE", oCustomer, "SegmentChangeWithMembers", new string[]{newSegmentInfo[0], newSegmentInfo[3], newSegmentInfo[1], newSegmentInfo[2] }));
                    // return the original values
                    Available = false;
                }
            }
	        return Available;
        }
        /// <summary>
        /// Use to Return CustomerSegmenetMembers Collection
        /// </summary>
        /// <param name="pSegmentRuleCode"></param>
        /// <param name="pSegmentQualifier1"></param>
        /// <param name="pSegmentQualifier2"></param>
        /// <returns></returns>
        private static CustomerSegmentMembers ReturnCusSegmentMembers(string pSegmentRuleCode, string pSegmentQualifier1, string pSegmentQualifier2)
        {
            CustomerSegmentMembers oCusSegmentMembers = null;
            StringBuilder sb = new StringBuilder();
            BusinessContext businessContext = new BusinessContext();
            oCusSegmentMembers = (CustomerSegmentMembers)Global.GetCollection(businessContext, NamespaceEnum.CustomerInfo, "CustomerSegmentMembers");

            // Filters on the three segment values plus the default context's organization and
            // unit, also accepting rows marked [ALL] for either.
            sb.Append(" segment_rule_code=" + Functions.QuoteString(pSegmentRuleCode));
            sb.Append(" and segment_qualifier1=" + Functions.QuoteString(pSegmentQualifier1));
            sb.Append(" and segment_qualifier2=" + Functions.QuoteString(pSegmentQualifier2));
            sb.Append(" and org_id in ( ");
            sb.Append(Functions.QuoteString(businessContext.OrgId) + ",'[ALL]'");
            sb.Append(" ) ");
            sb.Append(" and org_unit_id in ( ");
            sb.Append(Functions.QuoteString(businessContext.OrgUnitId) + ",'[ALL]'");
            sb.Append(" ) ");

            oCusSegmentMembers.Filter.Add(new FilterItem(sb.ToString()));
            oCusSegmentMembers.Fill();

            return oCusSegmentMembers;
        }

        /// <summary>
        /// This method is used to check whether the customer status is active
        /// </summary>
        /// <param name="oCustomer"></param>
        /// <returns></returns>
        public bool IsCustomerActive(Customer oCustomer)
        {

            // An empty status code is inactive without a lookup.
            if (oCustomer.CustomerStatusCode.Length == 0)
            {
                return false;
            }

            CachedApplicationCode appCode = CachedApplicationCode.GetCachedData(oCustomer.BusinessContext, "CUS", "CUSTOMER_STATUS", oCustomer.CustomerStatusCode);

            if (appCode != null)
            {
                // Active means the cached status code's Option2 equals ACTIVE in any case; an
                // unknown code is inactive.
                if (appCode.Option2.ToUpper() == "ACTIVE" )
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// This method is used to delete customer address
        /// </summary>
        /// <param name="oCustomer"></param>
        /// <param name="CusAddressId"></param>
        /// <param name="AddressType"></param>
        /// <param name="AddressIdString"></param>
        /// <param name="AddressTypeString"></param>
        /// <returns></returns>
        public virtual bool DeleteCustomerAddress(Customer oCustomer, long CusAddressId, string AddressType, ref string AddressIdString, ref string AddressTypeString)
        {
            _logger.Debug("Start method: DeleteCustomerAddress");

            //'Validate deletes to determine if address is being used by orders
            bool success = false;
            CustomerAddressDetail customeraddress = null;
            // The detail must match both address id and address type; when no such detail exists,
            // false is returned.
            customeraddress = (CustomerAddressDetail)oCustomer.AddressDetails.Find(x => x.CustomerAddressId == CusAddressId && x.AddressTypeCode == AddressType);
            if (customeraddress != null)
            {
                // Validation raises any blocking issue on the customer; the detail itself is not
                // removed here.
                if (IsDeleteAddressValid(oCustomer, customeraddress))
                {
                    //'Update commit string to include the deleted address id and address type

                    if (string.IsNullOrEmpty(AddressIdString))
                    {
                        AddressIdString = CusAddressId.ToString();
                    }
                    else
                    {
                        // Ids and types are appended in step, separated by ':', so the same
                        // position refers to the same address: '12' and 'HOME' become '12:34' and
                        // 'HOME:WORK'.
                        AddressIdString = AddressIdString + ":" + CusAddressId.ToString();
                    }

                    if (string.IsNullOrEmpty(AddressTypeString))
                    {
                        AddressTypeString = AddressType;
                    }
                    else
                    {
                        AddressTypeString = AddressTypeString + ":" + AddressType;
                    }

                    success = true;
                }
            }
            _logger.Debug("End method: DeleteCustomerAddress");
            return success;
        }

        /// <summary>
        /// This method is used to make the object dirty
        /// </summary>
        /// <param name="oCustomer"></param>
        public virtual void MakeCustomerDirty(Customer oCustomer)
        {
            _logger.Debug("Start method: MakeMeDirty");

	        DateTime existingDate = DateTime.MinValue;
	        
            // Only a customer that is not yet dirty is touched.
            if ( oCustomer.IsDirty == false )
            {
		        existingDate =oCustomer.CustomerStatusDate;
		        // The date is set one day later and then back, so CustomerStatusDate ends at its
		        // original value after two assignments through its setter.
		        oCustomer.CustomerStatusDate = oCustomer.CustomerStatusDate.AddDays( 1 );
		        oCustomer.CustomerStatusDate = existingDate;
	        }

            _logger.Debug("End method: MakeMeDirty");
        }

        /// <summary>
        /// This method is used to get delete command for address
        /// </summary>
        /// <param name="masterCustomerId"></param>
        /// <param name="subCustomerId"></param>
        /// <param name="AddressIdString"></param>
        /// <param name="AddressTypeString"></param>
        /// <returns></returns>
        public IRequest GetDeleteCommandsForAddress(string masterCustomerId, int subCustomerId, ref string AddressIdString, ref string AddressTypeString)
        {
            SimpleRequest request = null;

            //Need to separate Address Id and Type
            string[] addressIdArray = null;
            string[] addressTypeArray = null;
            string deleteSQL = "";

            // Both strings are split on ':', and ids and types must line up position by position
            // as DeleteCustomerAddress builds them.
            addressIdArray = AddressIdString.Split(':');
            addressTypeArray = AddressTypeString.Split(':');

            for (var ctr = 0; ctr <= addressIdArray.Length - 1; ctr++)
            {
                //'Delete Address Links
                if (string.IsNullOrEmpty(deleteSQL))
                {
                    // Each address adds three statements to one batch, separated by spaces:
                    // history first, then detail, then the address row. Example: ids '12:34' give
                    // six DELETE statements.
                    deleteSQL = "DELETE FROM CUS_ADDRESS_HISTORY WHERE CUS_ADDRESS_ID = " + Functions.QuoteString(addressIdArray[ctr]) + " AND ADDRESS_TYPE_CODE=" + Functions.QuoteString(addressTypeArray[ctr]) + " AND MASTER_CUSTOMER_ID = " + Functions.QuoteString(masterCustomerId) + " AND SUB_CUSTOMER_ID = " + subCustomerId;
                }
                else
                {
                    deleteSQL = deleteSQL + " DELETE FROM CUS_ADDRESS_HISTORY WHERE CUS_ADDRESS_ID = " + Functions.QuoteString(addressIdArray[ctr]) + " AND ADDRESS_TYPE_CODE=" + Functions.QuoteString(addressTypeArray[ctr]) + " AND MASTER_CUSTOMER_ID = " + Functions.QuoteString(masterCustomerId) + " AND SUB_CUSTOMER_ID = " + subCustomerId;
                }
                deleteSQL = deleteSQL + " DELETE FROM CUS_ADDRESS_DETAIL WHERE CUS_ADDRESS_ID = " + Functions.QuoteString(addressIdArray[ctr]) + " AND ADDRESS_TYPE_CODE=" + Functions.QuoteString(addressTypeArray[ctr]) + " AND MASTER_CUSTOMER_ID = " + Functions.QuoteString(masterCustomerId) + " AND SUB_CUSTOMER_ID = " + subCustomerId;
                // The address row is deleted by id and customer only; its type is not part of this
                // condition.
                deleteSQL = deleteSQL + " DELETE FROM CUS_ADDRESS WHERE CUS_ADDRESS_ID = " + Functions.QuoteString(addressIdArray[ctr]) + " AND MASTER_CUSTOMER_ID = " + Functions.QuoteString(masterCustomerId) + " AND SUB_CUSTOMER_ID = " + subCustomerId;
            }

            //'only init the request if there is deletes to perform
            if (addressIdArray.Length != 0)
            {
                // The ref strings are cleared once the request is built, so the same deletes are
                // not queued again.
                request = new SimpleRequest("Delete Address", deleteSQL);
                AddressIdString = "";
                AddressTypeString = "";
            }

            return request;
        }

        /// <summary>
        /// This method used to check delete address is valid
        /// </summary>
        /// <param name="oCustomer"></param>
        /// <param name="oAddrDetail"></param>
        /// <returns></returns>
        private bool IsDeleteAddressValid(Customer oCustomer, CustomerAddressDetail oAddrDetail)
        {
	        _logger.Debug("Start method: IsDeleteAddressValid");

            //'RESET OUTPUT VALUE
	        string issueKeyPrimaryAddress = "";
	        // Any earlier primary-address issue is removed before the check.
	        issueKeyPrimaryAddress = IssueBase.GetIssueKey("DELETE_PRIMARY_ADDRESS_ISSUE", oCustomer, "PrimaryAddress");
	        oCustomer.ValidationIssues.Remove(IssueBase.GetIssueKey("DELETE_PRIMARY_ADDRESS_ISSUE", oCustomer, "PrimaryAddress"));
            // A detail with PrioritySeq 0 is refused with the primary-address issue and no further
            // checks run.
            if (oAddrDetail.PrioritySeq == 0)
            {
                oCustomer.ValidationIssues.Assert(true, new IssueBase("DELETE_PRIMARY_ADDRESS_ISSUE", oCustomer, "PrimaryAddress"));
                _logger.Debug("End method: IsDeleteAddressValid");
                return false;
            }

	        // The remaining checks run in order (orders, committees, link state, other customers),
	        // and the first hit decides the result.
	        oCustomer.ValidationIssues.Remove(IssueBase.GetIssueKey("DELETE_ADDRESS_ISSUE", oCustomer, "DELETE_ADDRESS_ISSUE"));
            //'Check order history table to see if another order uses it
            //'If another order uses it, just return false you cannot delete it
            if (IsAddressUsedInOrders(oAddrDetail))
            {
                oCustomer.ValidationIssues.Assert(true, new IssueBase("DELETE_ADDRESS_ISSUE", oCustomer, "DELETE_ADDRESS_ISSUE", new string[] { "The address cannot be deleted.  It is referenced by one or more order records." }));
                _logger.Debug("End method: IsDeleteAddressValid");
                return false;
            }

            //'check order committee table to see if any committee in-use
            //'If another order uses it, just return false you cannot delete it
            if (IsAddressUsedForCommittees(oCustomer, oAddrDetail))
            {
                oCustomer.ValidationIssues.Assert(true, new IssueBase("DELETE_ADDRESS_ISSUE", oCustomer, "DELETE_ADDRESS_ISSUE", new string[] { "The address cannot be deleted.  It is referenced by one or more order committees." }));
                _logger.Debug("End method: IsDeleteAddressValid");
                return false;
            }

            //'Check if address is linked to multiple customers
            //'IF linked to multiple customers, delete ONLY the link unless only one customer uses it, then delete it
            if (oAddrDetail.IsAddressLinked)
            {
                // A linked detail is allowed before the other-customers check is reached.
                _logger.Debug("End method: IsDeleteAddressValid");
                return true;
            }

            //'Check if the address is linked to multiple customers, delete, but removes a link from others
            if (IsAddressUsedByMultipleCustomers(oAddrDetail))
            {
                oCustomer.ValidationIssues.Assert(true, new IssueBase("DELETE_ADDRESS_ISSUE", oCustomer, "DELETE_ADDRESS_ISSUE", new string[] { "This address is being referenced by other customers.  Deletion is not allowed." }));
                _logger.Debug("End method: IsDeleteAddressValid");
                return false;
            }

            _logger.Debug("End method: IsDeleteAddressValid");
            return true;
        }

        /// <summary>
        /// This method used check address is used in orders
        /// </summary>
        /// <param name="oAddrDetail"></param>
        /// <returns></returns>
        public virtual bool IsAddressUsedInOrders(CustomerAddressDetail oAddrDetail)
        {
	        _logger.Debug("Start method: IsAddressUsedInOrders");
	        StringBuilder sbSelectCommand = new StringBuilder();
            RequestSet requestSet = new RequestSet();
	        SimpleRequest simpleSelect = null;
	        DataSet customerDataSet = null;
	        bool addressUsedInOrders = false;
	        //'This method checks to see if the address is being used by any order

	        //'Check ORDER_ADDRESS_HISTORY table
	        sbSelectCommand.Append("Select Top 1 Order_Line_No  from ORDER_ADDRESS_HISTORY ");
	        // First query: any order address history row for this address id, customer and address
	        // type.
	        sbSelectCommand.Append(" Where cus_address_id = " + oAddrDetail.CustomerAddressId);
	        sbSelectCommand.Append(" And master_customer_id = " + Functions.QuoteString(oAddrDetail.MasterCustomerId));
	        sbSelectCommand.Append(" And sub_customer_id = " + oAddrDetail.SubCustomerId);
            sbSelectCommand.Append(" And ADDRESS_TYPE_CODE=" + Functions.QuoteString( oAddrDetail.AddressTypeCode));

	        simpleSelect = new SimpleRequest("Order Address History Information", sbSelectCommand.ToString());
			requestSet.Add(simpleSelect);

			customerDataSet = Global.GetDataSet(oAddrDetail.BusinessContext, requestSet);

			if ((customerDataSet != null) && (customerDataSet.Tables.Count > 0) && (customerDataSet.Tables[0].Rows.Count > 0))
            {
				addressUsedInOrders = true;
				return addressUsedInOrders;
			}
			
			//'Check ORDER_DETAIL WITH Ship CUSTOMER/ADDRESS Info
			simpleSelect = null;
			requestSet = null;
			customerDataSet = null;
	
			sbSelectCommand.Length = 0;
			// The second query unions the ship address on order detail with the bill and ship
			// addresses on order master, without the address type. A row from either query marks
			// the address as in use.
			sbSelectCommand.Append("Select Top 1 Order_Line_No from ORDER_DETAIL OD ");
			sbSelectCommand.Append(" Where OD.ship_address_id = " + oAddrDetail.CustomerAddressId);
			sbSelectCommand.Append(" And OD.Ship_master_customer_id = " + Functions.QuoteString( oAddrDetail.MasterCustomerId));
			sbSelectCommand.Append(" And OD.Ship_sub_customer_id = " + oAddrDetail.SubCustomerId);
			sbSelectCommand.Append(" UNION ALL ");

            //'check ORDER_MASTER with Ship Or Bill Customer/Address Info
			sbSelectCommand.Append("Select Top 1 1 from ORDER_MASTER OM ");
			sbSelectCommand.Append(" Where OM.bill_address_id = " + oAddrDetail.CustomerAddressId);
			sbSelectCommand.Append(" And OM.Bill_master_customer_id = " + Functions.QuoteString(oAddrDetail.MasterCustomerId));
			sbSelectCommand.Append(" And OM.Bill_sub_customer_id = " + oAddrDetail.SubCustomerId);
			sbSelectCommand.Append(" UNION ALL ");

			sbSelectCommand.Append("Select Top 1 1 from ORDER_MASTER OM ");
			sbSelectCommand.Append(" Where OM.ship_address_id = " + oAddrDetail.CustomerAddressId);
			sbSelectCommand.Append(" And OM.Ship_master_customer_id = " + Functions.QuoteString(oAddrDetail.MasterCustomerId));
			sbSelectCommand.Append(" And OM.Ship_sub_customer_id = " + oAddrDetail.SubCustomerId);

			requestSet = new RequestSet();
			simpleSelect = new SimpleRequest("Order Master Information", sbSelectCommand.ToString());
            requestSet.Add(simpleSelect);

			customerDataSet = Global.GetDataSet(oAddrDetail.BusinessContext, requestSet);

			if ((customerDataSet != null) && (customerDataSet.Tables.Count > 0) && (customerDataSet.Tables[0].Rows.Count > 0))
            {
				addressUsedInOrders = true;
				return addressUsedInOrders;
			}

			simpleSelect = null;
			requestSet = null;
			customerDataSet = null;
			sbSelectCommand = null;
            _logger.Debug("End method: IsAddressUsedInOrders");
			return addressUsedInOrders;
        }

        /// <summary>
        /// This method used check address is used for any committees
        /// </summary>
        /// <param name="oCustomer"></param>
        /// <param name="oAddrDetail"></param>
        /// <returns></returns>
        public virtual bool IsAddressUsedForCommittees(Customer oCustomer, CustomerAddressDetail oAddrDetail)
        {
	        _logger.Debug("Start method: IsAddressUsedForCommittees");
	        //'This method checks to see if the address is being used by any order committee, and prevents deletes
	        CommitteeMembers cmneMbrs = (CommitteeMembers)oCustomer.GetCollection(NamespaceEnum.CommitteeInfo, "CommitteeMembers");
	        cmneMbrs.Filter.Add("MemberMasterCustomer", oAddrDetail.MasterCustomerId);
            cmneMbrs.Filter.Add("MemberSubCustomer", oAddrDetail.SubCustomerId.ToString());
	        cmneMbrs.Filter.Add("MemberAddressId", oAddrDetail.CustomerAddressId.ToString());
            cmneMbrs.Filter.Add("MemberAddressTypeCode", oAddrDetail.AddressTypeCode);
	        // Any committee member row using this customer, address id and type counts as a use.
	        cmneMbrs.Fill();

            if (cmneMbrs.Count > 0)
            {
                _logger.Debug("End method: IsAddressUsedForCommittees");
                return true;
            }

            _logger.Debug("End method: IsAddressUsedForCommittees");
            return false;
        }

        /// <summary>
        /// This method used check address is used from the any other customers
        /// </summary>
        /// <param name="oAddrDetail"></param>
        /// <returns></returns>
        public virtual bool IsAddressUsedByMultipleCustomers(CustomerAddressDetail oAddrDetail)
        {
	        _logger.Debug("Start method: IsAddressUsedByMultipleCustomers");

            StringBuilder sbSelectCommand = new StringBuilder();
            RequestSet requestSet = new RequestSet();
            SimpleRequest simpleSelect = null;
            DataSet customerDataSet = null;
            //'This method determines whether an address is linked to several customers

            sbSelectCommand.Append("select count(*) from customer ");
            sbSelectCommand.Append(" Where master_customer_id in ");
            sbSelectCommand.Append(" (select master_customer_id from cus_address_detail ");
            sbSelectCommand.Append(" Where cus_address_id = " + oAddrDetail.CustomerAddressId);
            sbSelectCommand.Append(" And (master_customer_id <> " + Functions.QuoteString(oAddrDetail.MasterCustomerId));
            // A link counts as other when either master or sub id differs, so another sub-customer
            // of the same master counts. Example: links for A/0 and A/1, checked from A/0: the
            // subquery yields A, and every non-DUPL customer row with master A is counted.
            sbSelectCommand.Append(" Or sub_customer_id <> " + oAddrDetail.SubCustomerId + "))");
            sbSelectCommand.Append(" And customer_status_code <> 'DUPL'");

            simpleSelect = new SimpleRequest("Customer", sbSelectCommand.ToString());
            requestSet.Add(simpleSelect);

            customerDataSet = Global.GetDataSet(oAddrDetail.BusinessContext, requestSet);

            if ((customerDataSet != null) && (customerDataSet.Tables.Count > 0) && (customerDataSet.Tables[0].Rows.Count > 0) && (Convert.ToInt32(customerDataSet.Tables[0].Rows[0][0]) > 0))
            {
                _logger.Debug("End method: IsAddressUsedByMultipleCustomers");
                return true;
            }
            _logger.Debug("End method: IsAddressUsedByMultipleCustomers");
            return false;
        }
        /// <summary>
        /// This method is used to get preferred communication code group
        /// </summary>
        /// <param name="oCustomer"></param>
        /// <returns></returns>
        public virtual string GetPreferredCommMethodCodeGroup(Customer oCustomer)
        {
            // A null customer gives an empty string.
            if (oCustomer != null)
            {
                if (String.IsNullOrEmpty(oCustomer.PreferredCommMethodCode))
                {
                    return String.Empty;
                }
                // MAIL returns Mail without looking at the communications.
                if (oCustomer.PreferredCommMethodCode == "MAIL")
                {
                    return "Mail";
                }
                if (oCustomer.Communications != null)
                {
                    var customerCommunication = oCustomer.Communications.Find(x => x.CommTypeCode == oCustomer.PreferredCommMethodCode);
                    if (customerCommunication != null && customerCommunication.CommTypeCodeInfo != null)
                    {
                        System.Globalization.CultureInfo cultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture;
                        System.Globalization.TextInfo textInfo = cultureInfo.TextInfo;
                        // Otherwise the group is Option3 of the matching communication type,
                        // lower-cased and title-cased, so 'WEB SITE' becomes 'Web Site'. With no
                        // match, or no type info, the result is empty.
                        return textInfo.ToTitleCase(customerCommunication.CommTypeCodeInfo.Option3.ToLower());
                    }
                }
            }
            return String.Empty;
        }     

    /// <summary>
    /// This method used to upload profile image
    /// </summary>
    /// <param name="businessContext"></param>
    /// <param name="oCustomers"></param>
    /// <param name="imageData"></param>
    /// <param name="fileNameExtension"></param>
    /// <returns></returns>
    public virtual string UploadProfileImage(BusinessContext businessContext, Customers oCustomers, byte[] imageData, string fileNameExtension)
        {
            string systemReturnMsg = string.Empty;
            long appImageId = 0;
            string newFileName = string.Empty;
            string returnMsg = string.Empty;
            bool isNewImage = false;
            try
            {
                // Only the first customer in the collection is used.
                if (oCustomers != null && oCustomers.Count > 0)
                {
                    _logger.Debug(businessContext, string.Format("Started uploading the Profile Image for Constituent: {0}|{1}", oCustomers[0].MasterCustomerId, oCustomers[0].SubCustomerId));


                    TIMSS.SqlObjects.QueryRequestCollection qrc = null;
                    TIMSS.SqlObjects.QueryResultCollection qrcResult = null;
                    qrc = new TIMSS.SqlObjects.QueryRequestCollection();
                    // An existing ImageId overwrites that APP_IMAGE row's image and date;
                    // otherwise a new id is drawn and a row inserted.
                    if (oCustomers[0].ImageId > 0) //Update the existing image
                    {
                        TIMSS.SqlObjects.UpdateRequest updateRequest = null;
                        updateRequest = new TIMSS.SqlObjects.UpdateRequest("APP_IMAGE");
                        updateRequest.UpdateParameters.Add("APP_IMAGE", "BITMAP_IMAGE", "pBITMAP_IMAGE", imageData);
                        updateRequest.UpdateParameters.Add("APP_IMAGE", "ADDDATE", "pADDDATE", Global.App.ServerDateTime);
                        updateRequest.QueryParameters.Add("APP_IMAGE", "IMAGE_ID", "pIMAGE_ID", oCustomers[0].ImageId);
                        qrc.Add(new TIMSS.SqlObjects.QueryRequest(updateRequest, null));
                        appImageId = oCustomers[0].ImageId;
                    }
                    else // Insert new image
                    {
                        appImageId = Global.App.NextNumber(businessContext, "APP_IMAGE", "IMAGE_ID");
                        TIMSS.SqlObjects.IInsertRequest insertReq = null;
                        insertReq = new TIMSS.SqlObjects.InsertRequest("APP_IMAGE");
                        insertReq.Parameters.Add("APP_IMAGE", "IMAGE_ID", "pIMAGE_ID", appImageId);
                        insertReq.Parameters.Add("APP_IMAGE", "BITMAP_IMAGE", "pBITMAP_IMAGE", imageData);
                        insertReq.Parameters.Add("APP_IMAGE", "ADDOPER", "pADDOPER", businessContext.UserId);
                        insertReq.Parameters.Add("APP_IMAGE", "ADDDATE", "pADDDATE", Global.App.ServerDateTime);
                        qrc.Add(new TIMSS.SqlObjects.QueryRequest(insertReq, null));
                        // The new id is set on the customer at once, but the customer is saved
                        // only after the image request and file upload have run.
                        oCustomers[0].ImageId = appImageId;
                        isNewImage = true;
                    }

                    // The file name is the id, '.profile.' and the given extension, so 57 and png
                    // give '57.profile.png'.
                    newFileName = appImageId + ".profile." + fileNameExtension;

                    // The database request runs before the file upload, so a failed upload can
                    // leave the image row already written.
                    qrcResult = Global.App.Execute(businessContext, qrc);
                    
                    returnMsg = Milerel.ThirdPartyInterfaces.FileOperation.UploadFileAsBytes(businessContext, TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.MasterCustomer, imageData, newFileName, "", true);
                    
                    if (isNewImage)
                    {
                        // Saving is needed only for a new image, because only then did ImageId
                        // change.
                        oCustomers.Save();
                    }


                }
                _logger.Debug(businessContext, string.Format("Profile Image uploaded successfully for Constituent: {0}|{1}", oCustomers[0].MasterCustomerId, oCustomers[0].SubCustomerId));
                // Success returns an empty string, and any exception returns the fixed error text,
                // so callers can test for empty.
                return systemReturnMsg;
            }
            catch (Exception ex)
            {
                _logger.Error(businessContext, string.Format("Error occurred while uploading the Profile Image: {0}", ex.Message), ex);
                return "Error while uploading image. Please verify that image is in correct format";

            }
        }
        /// <summary>
        /// This method used to delete profile image
        /// </summary>
        /// <param name="businessContext"></param>
        /// <param name="customers"></param>
        /// <returns></returns>
        public virtual bool DeleteProfileImage(BusinessContext businessContext, Customers customers)
        {
            if (customers != null && customers.Count > 0)
            {
                Customer oCustomer = customers[0];
                long imageId = oCustomer.ImageId;
                // The image row is loaded by the customer's ImageId.
                ApplicationImages applicationImages = (ApplicationImages)Global.GetCollection(businessContext, NamespaceEnum.ApplicationInfo, "ApplicationImages");
                applicationImages.Fill(imageId);
                if (applicationImages != null && applicationImages.Count > 0)
                {
                    // The file name always uses the png extension, whatever extension the upload
                    // was given.
                    string filename = string.Format("{0}.profile.png", oCustomer.ImageId);
                    // ImageId is set to null and the image row removed in memory before both
                    // collections are saved.
                    oCustomer.SetNull("ImageId");
                    applicationImages.Remove((Milerel.API.Generated.ApplicationInfo.ApplicationImage)applicationImages[0]);
                    // && stops at the first failed save: if the customer save fails, the image
                    // collection is not saved and false is returned.
                    if (customers.Save() && applicationImages.Save())
                    {
                        string returnMsg = null;
                        try
                        {
                            _logger.Debug(businessContext, string.Format("Started removing the Profile Image for Constituent: {0}|{1}", oCustomer.MasterCustomerId, oCustomer.SubCustomerId));
                            // The stored file is removed only when present; a missing file still
                            // returns true.
                            if (Milerel.ThirdPartyInterfaces.FileOperation.ResourceFileExist(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.MasterCustomer, filename, ref returnMsg, ""))
                            {
                                returnMsg = Milerel.ThirdPartyInterfaces.FileOperation.DeleteFile(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.MasterCustomer, filename, "");
                            }
                            _logger.Debug(businessContext, string.Format("Removed Profile Image successfully for Constituent:  {0}|{1}", oCustomer.MasterCustomerId, oCustomer.SubCustomerId));

                            return true;
                        }
                        catch (Exception ex)
                        {
                            _logger.Error(businessContext, string.Format("Error occurred while uploading the Profile Image: {0}", ex.Message), ex);

                            return false;
                        }
                    }
                }
            }

            return false;

        }

        /// <summary>
        /// This method used to create default address
        /// </summary>
        /// <param name="oCustomer"></param>
        /// <returns></returns>
        public virtual CustomerAddressDetail CreateDefaultAddress(Customer oCustomer)
        {
            _logger.Debug("Start method: CreateDefaultAddress");

            Customers custs = null;
            CustomerAddressDetails sibAddrs = null;
            
            CustomerAddressDetail addrsDetail = null;
            CustomerAddress addr = null;
            
            // Starting at -1 makes the new priority 0 when there is no stored detail to follow.
            int siblPriorityNo = -1;
            //'Sort the collection so max() no can be returned on top
            if (!oCustomer.IsNewObjectFlag)
            {
                custs = (Customers)oCustomer.GetCollection(NamespaceEnum.CustomerInfo, "Customers");
                custs.Filter.Add("MasterCustomerId", oCustomer.MasterCustomerId);
                custs.Filter.Add("SubCustomerId", oCustomer.SubCustomerId.ToString());
                // For an existing customer, its stored copy is reloaded to read the stored address
                // priorities.
                custs.Fill();

                //'we got sibling customer but is it valid?
                if (custs.Count == 1)
                {
                    sibAddrs = (CustomerAddressDetails)custs[0].AddressDetails.Expand();
                    sibAddrs.Sort();
                    //'New address will have higher priority
                    if (sibAddrs.Count > 0)
                    {
                        // The first detail after Sort() sets the base, and the new detail gets
                        // that PrioritySeq plus one. Example: a first stored priority of 2 gives
                        // 3; a new customer or none stored gives 0.
                        siblPriorityNo = sibAddrs[0].PrioritySeq;
                    }
                }
            }

            // The new detail is always added, even in the sub-customer case that links to an
            // existing address.
            addrsDetail = (CustomerAddressDetail)oCustomer.AddressDetails.Expand().Add();

            // A new CustomerAddress is created for a main customer, or for a sub-customer with no
            // inherited primary address id.
            if (oCustomer.SubCustomerId == 0 || (oCustomer.SubCustomerId > 0 && oCustomer.PrimaryAddressIDForNewSubCustomer == 0))
            {
                addr = (CustomerAddress)oCustomer.Addresses.Add();
            }
            // When this is the only detail, it becomes both bill-to and ship-to.
            if (oCustomer.AddressDetails.Expand().Count == 1)
            {
                addrsDetail.BillToFlag = true;
                addrsDetail.ShipToFlag = true;
            }
            // An earlier no-primary-address issue is cleared before this call decides again.
            oCustomer.ValidationIssues.Remove(IssueBase.GetIssueKey("NO_GOOD_PRIMARY_ADDRESS_FOUND_ISSUE", oCustomer, string.Empty));
            if (oCustomer.SubCustomerId == 0 || (oCustomer.SubCustomerId > 0 && oCustomer.PrimaryAddressIDForNewSubCustomer == 0))
            {

                if (addrsDetail.Address == null) { }

                //' Address Object must have a new CusAddressId to be linked when save, it will be replaced by the
                //' property on detail object when from Open and loaded
                //' Verify that the has been no CusAddressId assigned
                if (addrsDetail.Children.Contains("Address"))
                {
                    addrsDetail.Children["Address"].IsFilled = false;
                }
                // addr was created under the same condition above, so it is set here.
                addrsDetail.CustomerAddressId = addr.CustomerAddressId;
            }
            else
            {
                // A negative inherited id raises the no-good-primary-address issue; -1 leaves the
                // detail unlinked, while any other value links it.
                oCustomer.ValidationIssues.Assert(oCustomer.PrimaryAddressIDForNewSubCustomer <= -1, new IssueBase("NO_GOOD_PRIMARY_ADDRESS_FOUND_ISSUE", oCustomer, string.Empty, new string[] { oCustomer.MasterCustomerId }));
                if (oCustomer.PrimaryAddressIDForNewSubCustomer != -1)
                {
                    if (addrsDetail.Address == null)
                    {

                    }
                    //' Address Object must have a new CusAddressId to be linked when save, it will be replaced by the
                    //' property on detail object when from Open and loaded
                    //' Verify that the has been no CusAddressId assigned
                    if (addrsDetail.Children.Contains("Address"))
                    {
                        addrsDetail.Children["Address"].IsFilled = false;
                    }
                    addrsDetail.CustomerAddressId = oCustomer.PrimaryAddressIDForNewSubCustomer;
                }
            }

            addrsDetail.PrioritySeq = siblPriorityNo + 1;

            if (addrsDetail.Children.Contains("Address"))
            {
                addrsDetail.Children["Address"].IsFilled = false;
            }
            if (addrsDetail.Address == null) { }

            _logger.Debug("End method: CreateDefaultAddress");
            return addrsDetail;
        }

        /// <summary>
        /// This method used to update the command for related records
        /// </summary>
        /// <param name="CustomerStatusCode"></param>
        /// <param name="AddModOperatorAlias"></param>
        /// <param name="MasterCustomerId"></param>
        /// <returns></returns>
        public virtual IRequest GetUpdateCommandForRelatedRecords(string CustomerStatusCode, string AddModOperatorAlias, string MasterCustomerId)
        {
            UpdateRequest updateCommand = null;
            //Function to return the Request required to update the related records.

            updateCommand = new UpdateRequest();
            updateCommand.TableName = "customer";
            // Values are quoted into the update text; moddate is the server time in the invariant
            // date format.
            updateCommand.AddColumn("customer_status_code", Functions.QuoteString(CustomerStatusCode));
            updateCommand.AddColumn("modoper", Functions.QuoteString(AddModOperatorAlias));
            updateCommand.AddColumn("moddate", Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime)));
            updateCommand.AddCondition("master_customer_id=" + Functions.QuoteString(MasterCustomerId));
            //'only update the sub customers
            updateCommand.AddCondition("sub_customer_id > 0");
            return updateCommand;
        }
        /// <summary>
        /// This method used to update the command for related shopping cart items
        /// </summary>
        /// <param name="CurrencyCode"></param>
        /// <param name="AddModOperatorAlias"></param>
        /// <param name="MasterCustomerId"></param>
        /// <returns></returns>
        public virtual IRequest GetUpdateCommandForShoppingCartItems(string CurrencyCode, string AddModOperatorAlias, string MasterCustomerId)
        {
            UpdateRequest updateCommand = null;
            //Function to return the Request required to update the related records.
            updateCommand = new UpdateRequest();
            updateCommand.TableName = "WEB_SHOPPING_CART_ITEM";
            updateCommand.AddColumn("PREFERRED_CURRENCY_CODE", Functions.QuoteString(CurrencyCode));
            updateCommand.AddColumn("modoper", Functions.QuoteString(AddModOperatorAlias));
            updateCommand.AddColumn("moddate", Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime)));
            updateCommand.AddCondition("master_customer_id=" + Functions.QuoteString(MasterCustomerId));
            //'only update the person's shopping cart. Organizations can't have a shopping cart
            updateCommand.AddCondition("sub_customer_id = 0");
            return updateCommand;

        }
        /// <summary>
        /// This method used to Create New SubCustomer
        /// </summary>
        /// <param name="Customers"></param>
        /// <param name="MasterCustomerId"></param>
        /// <returns></returns>
        public virtual Customer CreateNewSubCustomer(Customers Customers, string MasterCustomerId)
        {
            Customer oNewSubCustomer = null;
            Customers oPersists = null;
            Customer oMainCust = null;
            int intMaxSubCust = -1;
            int intMasterCustomer = -1;

            try
	        {
		        // All stored rows of the master are loaded; if none exist, an exception is thrown.
		        oPersists = (Customers)Customers.GetCollection(NamespaceEnum.CustomerInfo, "Customers");
		        oPersists.Filter.Add("MasterCustomerId", MasterCustomerId);
		        ((BusinessObjectCollection)oPersists).Fill();
		        if (oPersists.Count == 0)
                {
			        throw new Exception("Could not find record for master customer id");
		        }

		        //'Get the master customer's max sub_customer_id by looping the persisted obj(s)
		        intMaxSubCust = GetMaxSubCustomerId(oPersists, Customers, MasterCustomerId);
		        //'CreateChild the sub customer and set up the sub cust id
		        oNewSubCustomer = Customers.Add();
		        // The new sub-customer goes into the caller's collection, not the loaded one, so
		        // clearing the loaded rows later does not remove it.
		        oNewSubCustomer.MasterCustomerId = MasterCustomerId;

		        ((BusinessObjectCollection)oPersists).Schema["SubCustomerID"].IsReadOnly.OnInsert = false;
                // The schema's read-only-on-insert flag is lifted only around this assignment.
                // Example: stored subs 0, 1 and 2 plus an unsaved sub 3 in Customers give new sub
                // 4.
                oNewSubCustomer.SubCustomerId = intMaxSubCust + 1;
		        ((BusinessObjectCollection)oPersists).Schema["SubCustomerID"].IsReadOnly.OnInsert = true;

		        //'Get the main customer's Primary Address and automatically populates it in the new SubCustomer Object 
                intMasterCustomer = GetMainCustomerIndex(oPersists);
		        // The main customer (sub 0) supplies the address: its PrimaryAddress when set,
		        // otherwise the first detail after Sort().
		        if (oPersists[intMasterCustomer].AddressDetails.Count > 0)
                {
			        if (oPersists[intMasterCustomer].PrimaryAddress != null)
                    {
                        oNewSubCustomer.PrimaryAddressIDForNewSubCustomer = oPersists[intMasterCustomer].PrimaryAddress.CustomerAddressId;
			        }
			        else
                    {
				        //'if (prioity_seq is null) then cst_addr.prioity_seq = 999
				        oPersists[intMasterCustomer].AddressDetails.Sort();
                        oNewSubCustomer.PrimaryAddressIDForNewSubCustomer = oPersists[intMasterCustomer].AddressDetails[0].CustomerAddressId;
			        }
		        }
		        //return the new sub
                return oNewSubCustomer;
	        }
	        catch (Exception ex)
	        {
                // Any exception is rethrown as a plain Exception with the method signature
                // appended to its message.
                throw new Exception(ex.Message + "CreateNewSubCustomer(ByVal MasterCustomerId As String)");
	        }
            finally
            {
                if (oPersists != null)
                {
                    // The loaded rows are cleared whether creation succeeded or failed.
                    oPersists.Clear();
                    oPersists = null;
                }
            }
        }
        /// <summary>
        /// This method is used to get customer's latest order
        /// </summary>
        /// <param name="businessContext"></param>
        /// <param name="OrganizationId"></param>
        /// <param name="OrganizationUnitId"></param>
        /// <param name="MasterCustomerId"></param>
        /// <param name="SubCustomerId"></param>
        /// <returns></returns>
        public virtual List<GetCusLatestOrdersOutput> GetCusLatestOrders(BusinessContext businessContext, string OrganizationId, string OrganizationUnitId, string MasterCustomerId, int SubCustomerId)
        {
            List<GetCusLatestOrdersOutput> ds = null;
            // Passes the arguments to the database table-valued function and returns its list
            // unchanged.
            ds = Milerel.API.Generated.DatabaseInfo.Functions.TableValued.GetCusLatestOrders.GetData(businessContext, OrganizationId, OrganizationUnitId, MasterCustomerId, SubCustomerId);
            return ds;
        }
        #endregion Public Method
        #region Private Method
        /// <summary>
        /// This method is used to get max sub customer id
        /// </summary>
        /// <param name="oPCustomers"></param>
        /// <param name="oNewCustomers"></param>
        /// <param name="mastCust"></param>
        /// <returns></returns>
        private int GetMaxSubCustomerId(Customers oPCustomers, Customers oNewCustomers, string mastCust)
        {
            // Starting at -1 means a master with no rows at all yields 0 as the next id.
            int intMaxSubCust = -1;
	        foreach (Customer obj in oPCustomers)
            {
		        if (obj.SubCustomerId > intMaxSubCust)
                {
			        intMaxSubCust = obj.SubCustomerId;
		        }
	        }

	        //'Now we need to find the new ones we have added to the collection call List
	        List<Customer> col = oNewCustomers.FindAll(x => x.MasterCustomerId == mastCust);
	        // Unsaved customers in the caller's collection for the same master also count, so two
	        // subs created before one save get distinct ids.
	        foreach (Customer obj in col)
            {
		        if (obj.SubCustomerId > intMaxSubCust)
                {
			        intMaxSubCust = obj.SubCustomerId;
                }
	        }

	        return intMaxSubCust;
        }

        /// <summary>
        /// This method Return main customer index
        /// </summary>
        /// <param name="oPCustomers"></param>
        /// <returns></returns>
        private int GetMainCustomerIndex(Customers oPCustomers)
        {
            int intReturn = 0;
            foreach (Customer obj in oPCustomers)
            {
                if (obj.SubCustomerId == 0)
                {
                    // Returns the position of the first sub 0 row; when there is none, the result
                    // equals the number of rows.
                    return intReturn;
                }
                intReturn++;
            }
            return intReturn;
        }

        /// <summary>
        /// This method used to return as DataSet
        /// </summary>
        /// <param name="businessContext"></param>
        /// <param name="pSelectRequest"></param>
        /// <returns></returns>
        private DataSet ReturnDataTableQuery(BusinessContext businessContext, SelectRequest pSelectRequest)
        {
            RequestSet pRequestSet = null;
            IResultSet pResultSetRef = null;

            pRequestSet = new RequestSet();
            
            // The select runs under the given context, and its result set is unpacked into a
            // DataSet.
            pResultSetRef = Global.App.GetData(businessContext, pSelectRequest);
            DataSet pDataSet = null;
            pDataSet = pResultSetRef.Unpack();
            
            return pDataSet;
        }
        #endregion Private Method

    }
}
