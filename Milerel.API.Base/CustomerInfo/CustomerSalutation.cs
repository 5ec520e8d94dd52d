/*
 * Keeps a customer's salutations consistent: a new formal salutation becomes the default, changed
 * formal or informal text is copied onto the parent customer, and at most one default salutation
 * is allowed. Validate chooses where to check the default: among the sibling salutations in memory
 * when the parent is a Customer, or against the CUS_SALUTATION table otherwise. When the database
 * check finds another default and the answer is "yes", it sets _FireUpdateCommand. GetCommands
 * then adds an update that clears the other defaults. Validate must therefore run before
 * GetCommands for that update to be sent.
 */
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.DataAccess;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using TIMSS.Common;
using TIMSS.Interfaces;

namespace Milerel.API.Base.CustomerInfo
{

    /// <summary>
    /// CustomerSalutation is a subclass of the CustomerSalutation generated class.
    /// 
    /// CUS_SALUTATION BusinessObject details:
    /// ___________________
    /// </summary>
    [Serializable]
    public class CustomerSalutation : Milerel.API.Generated.CustomerInfo.CustomerSalutation
    {
        /// <summary>
        /// Set to true by ValidateDefaultSalutationInDb after a "yes" answer. Read and reset by
        /// GetCommands, so one "yes" adds the clearing update once.
        /// </summary>
        private bool _FireUpdateCommand = false;

        #region constructors

        /// <summary>
        /// Deserialize (Deep clone) this BusinessObject.
        /// If the base class overrides this constructor, then this must as well.
        /// </summary>
        /// <param name="info"></param>
        /// <param name="context"></param>
        public CustomerSalutation(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }
        public CustomerSalutation()
            : base()
        { }

        public CustomerSalutation(Milerel.API.Core.BusinessObjectCollection Container) : base(Container) { }
        public CustomerSalutation(Milerel.API.Core.BusinessObjectCollection Container, System.Data.DataRow Row)
            : base(Container, Row)
        { }
        public CustomerSalutation(Milerel.API.Core.Schema Schema)
            : base(Schema)
        { }

        #endregion

        #region functions

        /// <summary>
        /// A new formal salutation becomes the default one.
        /// </summary>
        protected void SetDefaultFlag()
        {
            // Only a new object with the exact, case-sensitive type code "FORMAL" is changed.
            // Existing rows and other types keep their flag.
            if (this.IsNewObjectFlag && string.Equals(SalutationTypeCode, "FORMAL"))
            {
                DefaultFlag = true;
            }
        }

        public override void Validate()
        {
            base.Validate();
            // This runs before the default checks below, so a new formal salutation already counts
            // as a default in them.
            SetDefaultFlag();

            Milerel.API.Generated.CustomerInfo.Customer customer = null;
            if (this.ParentObject is Milerel.API.Generated.CustomerInfo.Customer)
            {
                customer = (Milerel.API.Generated.CustomerInfo.Customer)this.ParentObject;
            }

            if (customer != null)
            {
                // Only a changed Salutation is copied, and only when it differs from the parent's
                // value. Type codes other than FORMAL and INFORMAL leave the parent unchanged.
                if (this.get_IsPropertyValueChanged("Salutation"))
                {
                    if (string.Equals(SalutationTypeCode, "FORMAL") && !string.Equals(Salutation, customer.FormalSalutation))
                    {
                        customer.FormalSalutation = Salutation;
                    }
                    else if (string.Equals(SalutationTypeCode, "INFORMAL") && !string.Equals(Salutation, customer.InformalSalutation))
                    {
                        customer.InformalSalutation = Salutation;
                    }
                }
                // With a Customer parent, the default rule is checked against the in-memory
                // salutations; the database check is not used.
                ValidateDefaultSalutationInParent();
            }
            else
            {
                // Without a Customer parent there are no siblings in memory, so the rule is
                // checked with a database query.
                ValidateDefaultSalutationInDb();
            }
        }

        /// <summary>
        /// Checks the default salutation against the other salutations of the parent customer.
        /// </summary>
        private void ValidateDefaultSalutationInParent()
        {
            Milerel.API.Generated.CustomerInfo.Customer customer = null;
            if (this.ParentObject != null && this.ParentObject is Milerel.API.Generated.CustomerInfo.Customer)
            {
                customer = (Milerel.API.Generated.CustomerInfo.Customer)this.ParentObject;
            }

            if (customer != null)
            {
                // Lists every sibling whose DefaultFlag is set, then removes this object, so the
                // count holds only the other defaults. Example: three salutations, with this one
                // and one other marked default, gives a count of 1.
                List<CustomerSalutation> defaultSalutations = customer.Salutations.OfType<CustomerSalutation>().Where(o => o.DefaultFlag).ToList();
                if (defaultSalutations.Contains(this))
                {
                    defaultSalutations.Remove(this);
                }

                // The issue is raised when neither this salutation nor any sibling is default,
                // which would leave the customer with no default.
                ValidationIssues.Assert(defaultSalutations.Count == 0 && !DefaultFlag, new IssueBase("DEFAULT_SALUTATION_MUST_EXIST_ISSUE", this, string.Empty, null));

                // The conflict prompt appears only when this object is default and is either new
                // or has a changed flag. Any other case goes to the else branch, which clears an
                // earlier conflict issue.
                if (defaultSalutations.Count > 0 && DefaultFlag && (this.IsNewObjectFlag || this.get_IsPropertyValueChanged("DefaultFlag")))
                {
                    string issueKey = IssueBase.GetIssueKey("ANOTHER_DEFAULT_SALUTATION_EXISTS_ISSUE", this, string.Empty);
                    string response = "";
                    // When a response is already present, "yes" keeps this default and "no" drops
                    // it. Without a response, the issue is raised below so the caller can ask for
                    // one.
                    if (ValidationIssues.HandleResponseRequiredIssue(issueKey, ref response, new string[] { "" }, new string[] { "yes", "no" }))
                    {
                        if (response.ToLower() == "yes")
                        {
                            foreach (CustomerSalutation salutation in defaultSalutations)
                            {
                                // Clears the first other default whose type code differs from this
                                // one, then stops. A sibling default with the same type code is
                                // skipped.
                                if (!Utilities.StringsEqual(salutation.SalutationTypeCode, SalutationTypeCode))
                                {
                                    salutation.DefaultFlag = false;
                                    break;
                                }
                            }
                        }
                        else
                        {
                            DefaultFlag = false;
                        }
                    }
                    else
                    {
                        ValidationIssues.Assert(true, new IssueBase("ANOTHER_DEFAULT_SALUTATION_EXISTS_ISSUE", this, string.Empty, null));
                    }
                }
                else
                {
                    ValidationIssues.Remove(IssueBase.GetIssueKey("ANOTHER_DEFAULT_SALUTATION_EXISTS_ISSUE", this, null));
                }
            }
        }

        /// <summary>
        /// Runs a count query and tells whether it returned a count above zero.
        /// </summary>
        /// <param name="pSelectRequest"></param>
        /// <returns></returns>
        private bool RowsExistForQuery(SelectRequest pSelectRequest)
        {
            // The first column of the first row is read as the count. No table, no rows, or a
            // count of 0 gives false; a count of 2 gives true.
            IResultSet resultSet = Global.App.GetData(BusinessContext, pSelectRequest);
            DataSet dataSet = resultSet.Unpack();
            if (dataSet.Tables.Count > 0 && dataSet.Tables[0].Rows.Count > 0 && Convert.ToInt32(dataSet.Tables[0].Rows[0][0]) > 0)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Checks the default salutation against the salutations saved in the database.
        /// </summary>
        private void ValidateDefaultSalutationInDb()
        {
            Milerel.API.Generated.CustomerInfo.Customer customer = null;
            if (this.ParentObject is Milerel.API.Generated.CustomerInfo.Customer)
            {
                customer = (Milerel.API.Generated.CustomerInfo.Customer)this.ParentObject;
            }

            if (customer == null)
            {
                // Nothing is checked unless the object is new or its DefaultFlag has changed.
                if (this.IsNewObjectFlag || this.get_IsPropertyValueChanged("DefaultFlag"))
                {
                    if (!DefaultFlag)
                    {
                        // A new non-default salutation raises the must-exist issue. An existing
                        // salutation whose flag was just cleared does not. Either way, a leftover
                        // conflict issue is removed.
                        ValidationIssues.Assert(!this.IsNewObjectFlag, new IssueBase("DEFAULT_SALUTATION_MUST_EXIST_ISSUE", this, string.Empty, null));
                        ValidationIssues.Remove(IssueBase.GetIssueKey("ANOTHER_DEFAULT_SALUTATION_EXISTS_ISSUE", this, null));
                    }
                    else
                    {
                        SelectRequest selectRequest = new SelectRequest();
                        bool otherDefaultExists = false;
                        try
                        {
                            // Counts this customer's stored salutations that are marked 'Y' and
                            // have a different type code. MasterCustomerId goes through
                            // QuoteString; SubCustomerId is inserted as a number.
                            selectRequest.AddColumn("count(1)");
                            selectRequest.AddTable("CUS_SALUTATION", "");
                            selectRequest.AddCondition(" MASTER_CUSTOMER_ID=" + Functions.QuoteString(MasterCustomerId));
                            selectRequest.AddCondition(" SUB_CUSTOMER_ID=" + SubCustomerId.ToString());
                            selectRequest.AddCondition(" DEFAULT_FLAG ='Y'");
                            selectRequest.AddCondition(" SALUTATION_TYPE_CODE<> " + Functions.QuoteString(SalutationTypeCode));
                            otherDefaultExists = RowsExistForQuery(selectRequest);
                        }
                        catch (SystemException ex)
                        {
                            // A failed query is recorded as an SQL validation issue.
                            // otherDefaultExists stays false, so no conflict prompt follows.
                            ValidationIssues.Assert(true, new IssueBase("SQL_VALIDATION_ISSUE", this, string.Empty, new string[] { ex.Message + " CheckDBIfExistsDuplicatePrimariesForCustomer " + this.GetType().ToString() }));
                        }

                        if (otherDefaultExists)
                        {
                            string issueKey = IssueBase.GetIssueKey("ANOTHER_DEFAULT_SALUTATION_EXISTS_ISSUE", this, string.Empty);
                            string response = "";
                            if (ValidationIssues.HandleResponseRequiredIssue(issueKey, ref response, new string[] { "" }, new string[] { "yes", "no" }))
                            {
                                if (response.ToLower() == "yes")
                                {
                                    // Asks GetCommands to clear the other stored defaults, and
                                    // withdraws the conflict issue because the user has accepted
                                    // it.
                                    _FireUpdateCommand = true;
                                    ValidationIssues.Assert(false, new IssueBase("ANOTHER_DEFAULT_SALUTATION_EXISTS_ISSUE", this, string.Empty, null));
                                }
                                else
                                {
                                    // Answering "no" makes this salutation give up the default,
                                    // which ends the conflict.
                                    DefaultFlag = false;
                                }
                            }
                            else
                            {
                                ValidationIssues.Assert(true, new IssueBase("ANOTHER_DEFAULT_SALUTATION_EXISTS_ISSUE", this, string.Empty, null));
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Adds a command that clears the default flag of the customer's other salutations when requested.
        /// </summary>
        /// <returns></returns>
        public override IRequestSet GetCommands()
        {
            // The clearing update is added after the commands returned by base.GetCommands.
            IRequestSet requestSet = base.GetCommands();
            if (_FireUpdateCommand)
            {
                UpdateRequest updateRequest = new UpdateRequest();
                updateRequest.TableName = "CUS_SALUTATION";
                // These conditions match the count query in ValidateDefaultSalutationInDb, so the
                // update clears the same rows that query counted.
                updateRequest.AddColumn("DEFAULT_FLAG", "'N'");
                updateRequest.AddCondition("MASTER_CUSTOMER_ID=" + Functions.QuoteString(MasterCustomerId));
                updateRequest.AddCondition(" SUB_CUSTOMER_ID=" + SubCustomerId.ToString());
                updateRequest.AddCondition(" DEFAULT_FLAG ='Y'");
                updateRequest.AddCondition(" SALUTATION_TYPE_CODE<>" + Functions.QuoteString(SalutationTypeCode));
                // Reset so that a later GetCommands call does not add the update again without a
                // new "yes".
                _FireUpdateCommand = false;
                requestSet.Add(updateRequest);
            }
            return requestSet;
        }

        #endregion
    }
}
