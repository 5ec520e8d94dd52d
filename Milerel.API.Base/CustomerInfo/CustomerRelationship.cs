/*
 * Extends the generated customer relationship business object with extra validation and extra save
 * commands. Validate runs a fixed sequence of checks that raise or clear validation issues; some
 * issues are yes/no questions, and the answers are stored in private fields on the instance.
 * GetCommands starts from the base request set and adds a mirror ("reciprocal") row for the
 * related customer, inserted, updated or deleted to match ObjectState. Then, as those fields
 * direct, it adds updates that clear other primary employer or primary contact flags, or that end
 * an overlapping corporate subsidiary row. Validate must run before GetCommands for the answers to
 * reach the saved commands.
 */
namespace Milerel.API.Base.CustomerInfo
{
    #region Usings ...

        using System;
        using System.Collections.Generic;
        using System.Data;
        using System.Linq;

        using TIMSS.Common;
        using Functions = TIMSS.Common.Functions;
        using TIMSS.Enumerations;
        using TIMSS.Interfaces;

        using Milerel.Logging;
        using Milerel.DataAccess;

        using Milerel.API.Core;
        using Milerel.API.Core.Validation;
        using Milerel.API.Generated;
        using Milerel.API.Generated.GlobalDataCacheInfo;
    #endregion


    /// <summary>
    /// This CustomerRelationship class is defined to include additional logic to the generated CustomerRelationship class.  
    /// </summary>
    [Serializable]	
    public class CustomerRelationship : Milerel.API.Generated.CustomerInfo.CustomerRelationship
    {
        #region Constructors ...

        /// <summary>
        /// Shared by every instance. Each method logs its start and end at debug level through it.
        /// </summary>
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

        /// <summary>
        /// Deserialization constructor that hands the serialized state to the generated base; the
        /// other constructors also only forward to the base.
        /// </summary>
        public CustomerRelationship(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : 
                base(info, context)
        {
        }

        public CustomerRelationship() : 
                base() 
        { 
        }		

        public CustomerRelationship(BusinessObjectCollection Container) : 
            base(Container)
        {
        }

        public CustomerRelationship(BusinessObjectCollection Container, DataRow Row) : 
            base(Container, Row)
        {
        }

        public CustomerRelationship(Schema Schema) : 
            base(Schema)
        {
        }


        #endregion
        #region Fields ...

        /// <summary>
        /// Id of an existing overlapping corporate subsidiary row, set in
        /// ValidateEndDateForCorporateSubsidiary when the user answers yes. It stays 0 until then.
        /// With several overlapping rows, each loop pass overwrites it, so the last one is kept.
        /// </summary>
        private long _UpdateEndDateForOtherCorporateSubsidiaryRelationshipsCusRelationshipId = 0;

        /// <summary>
        /// Set only by a "yes" in SetPrimaryEmploymentInfo. GetCommands then adds
        /// UpdatePrimaryEmploymentFlags, which sets it back to false.
        /// </summary>
        private bool _IsPrimaryEmployerCommandRequired = false;

        /// <summary>
        /// Set by either answer in ValidatePrimaryContactInfo. While true, GetCommands adds
        /// UpdatePrimaryContactFlags.
        /// </summary>
        private bool _IsPrimaryContactCommandRequired = false;

        /// <summary>
        /// True only after a "yes" to the primary contact question. It makes the flag-clearing
        /// updates also write END_DATE, and it makes Validate skip the duplicate check.
        /// SetPrimaryEmploymentInfo resets it to false when it handles an answer, and it runs later
        /// in Validate.
        /// </summary>
        private bool _EndRelationshipCommandRequired = false;

        /// <summary>
        /// BeginDate of the first other primary contact found. It is the lower bound in the
        /// END_DATE choice of the flag-clearing updates, and it stays DateTime.MinValue until a
        /// "yes" sets it.
        /// </summary>
        private System.DateTime _PrimaryContactBeginDate;

        /// <summary>
        /// Set by the answer to the corporate subsidiary question. While true, GetCommands adds the
        /// end-date update for the remembered row.
        /// </summary>
        private bool _UpdateEndDateForOtherCorporateSubsidiaryRelationships = false;

        #endregion

        #region Custom Method Overrides ...

        /// <summary>
        /// This overridden method adds additional validation logic based on business rule.
        /// </summary>	
        public override void Validate()
        {
            _logger.Debug("Start method: Validate");

            // The order matters. SetRelatedName fills RelatedName before
            // CheckDuplicateRelationship filters on it. ValidatePrimaryContactInfo and
            // SetPrimaryEmploymentInfo set the fields that the check below reads.
            // SetPrimaryEmploymentInfo may also clear PrimaryEmployerFlag.
            ValidateRelationshipType();
            CheckSelfRelationship();
            ValidateBeginEndDate();
            SetRelatedName();
            ValidatePrimaryContactInfo();
            SetPrimaryEmploymentInfo();
            // The duplicate check is skipped when an existing primary contact is being ended, and
            // while the primary employer question is still pending in ValidationIssues.
            if (!_EndRelationshipCommandRequired)
            {
                if (!ValidationIssues.Contains(Milerel.API.Core.Validation.IssueBase.GetIssueKey("EXISTING_PRIMARY_EMPLOYER_ISSUE", this, null)))
                {
                    CheckDuplicateRelationship();
                }
            }
            // The comparison ignores case. RelationshipType and RelationshipCode must not be null
            // here, or ToUpper throws.
            if (RelationshipType.ToUpper() == "CORPORATE" && RelationshipCode.ToUpper() == "SUBSIDIARY")
            {
                ValidateEndDateForCorporateSubsidiary();
            }
            else
            {
                // For any other type or code, a corporate subsidiary issue left from an earlier
                // Validate call is removed.
                ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("EXISTING_CORPORATE_SUBSIDARY_ISSUE", this, null));
            }
            // The base validation runs after all the custom checks have raised or removed their
            // issues.
            base.Validate();

            _logger.Debug("End method: Validate");
        }

        /// <summary>
		/// This overridden method adds the commands for the reciprocal relationship and for the primary flag and end date updates.
		/// </summary>
        public override IRequestSet GetCommands()
        {
            _logger.Debug("Start method: GetCommands");

            //create a variable of IRequestSet type and assign the command object returned from base.GetCommand method. 
            IRequestSet requestSet = base.GetCommands();

            // The mirror command follows the row's state. Rows without RelatedMasterCustomerId
            // have no mirror customer; CheckDuplicateRelationship matches such rows by
            // RelatedName.
            switch (ObjectState)
            {
                case TIMSS.Enumerations.BusinessObjectState.Added:
                    if (!string.IsNullOrEmpty(RelatedMasterCustomerId))
                    {
                        // InsertReciprocalRelationship returns a set of two requests, the mirror
                        // insert and the back-link update.
                        requestSet.Add(InsertReciprocalRelationship());
                    }
                    break;

                case TIMSS.Enumerations.BusinessObjectState.Modified:
                    if (!string.IsNullOrEmpty(RelatedMasterCustomerId))
                    {
                        requestSet.Add(UpdateReciprocal());
                    }
                    break;
                case TIMSS.Enumerations.BusinessObjectState.Deleted:
                    if (!string.IsNullOrEmpty(RelatedMasterCustomerId))
                    {
                        requestSet.Add(DeleteReciprocal());
                    }
                    break;
            }

            // These commands come after the base and mirror requests, and only when the answers
            // given during Validate asked for them.
            if (_IsPrimaryEmployerCommandRequired)
            {
                requestSet.Add(UpdatePrimaryEmploymentFlags());
            }

            if (_IsPrimaryContactCommandRequired)
            {
                requestSet.Add(UpdatePrimaryContactFlags());
            }

            if (_UpdateEndDateForOtherCorporateSubsidiaryRelationships)
            {
                requestSet.Add(UpdateEndDateForOtherCorporateSubsidiaryRelationships());
            }

            _logger.Debug("End method: GetCommands");

            //return the variable that holds the command object.
            return requestSet;
        }

        #endregion Custom Method Overrides ...

        #region Custom Mehthods ...

        /// <summary>
        /// This is a command method
        /// </summary>
        public virtual IRequestSet InsertReciprocalRelationship()
        {
            _logger.Debug("Start method: InsertReciprocalRelationship");

            // Builds a mirror row owned by the related customer, then links this row to it.
            RequestSet requestSet = new RequestSet();

            Milerel.DataAccess.InsertRequest insertRequest = new Milerel.DataAccess.InsertRequest { TableName = "CUS_RELATIONSHIP" };
            LongValuePropertyInfo valueProperty = null;
            valueProperty = ((LongValuePropertyInfo)Schema.ValueProperties["CustomerRelationshipId"]);
            // The mirror gets its own new key, taken from the same numbering source as
            // CustomerRelationshipId.
            long newNumber = Global.App.NextNumber(BusinessContext, Schema.TableName, valueProperty.ColumnName);

            // Owner and related customer swap roles on the mirror: its MASTER/SUB ids are this
            // row's related ids. Text values go through QuoteString, while numbers are written as
            // they are.
            insertRequest.AddColumn("CUS_RELATIONSHIP_ID", newNumber.ToString());
            insertRequest.AddColumn("MASTER_CUSTOMER_ID", Functions.QuoteString(RelatedMasterCustomerId));
            insertRequest.AddColumn("SUB_CUSTOMER_ID", RelatedSubCustomerId.ToString());

            // The back-reference to this customer is written only when MasterCustomerId is set.
            if (!string.IsNullOrEmpty(MasterCustomerId))
            {
                insertRequest.AddColumn("RELATED_MASTER_CUSTOMER_ID", Functions.QuoteString(MasterCustomerId));
                insertRequest.AddColumn("RELATED_SUB_CUSTOMER_ID", SubCustomerId.ToString());
            }

            // RELATED_NAME on the mirror is this record's customer name, because from the mirror's
            // side this customer is the related one. Held by a customer being created, the record
            // finds no customer through its Customer lookup: he is read on his own.
            Milerel.API.Generated.CustomerInfo.Customer customer = Customer;
            if (customer == null)
            {
                var customers = (Milerel.API.Generated.CustomerInfo.Customers)GetCollection(TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "Customers");
                customers.Filter.Add("MasterCustomerId", MasterCustomerId);
                customers.Filter.Add("SubCustomerId", SubCustomerId.ToString());
                customers.Fill();
                // If no customer is found, RELATED_NAME is left out of the insert.
                customer = customers.Count > 0 ? customers[0] : null;
            }
            if (customer != null && !string.IsNullOrEmpty(customer.LastFirstName))
            {
                insertRequest.AddColumn("RELATED_NAME", Functions.QuoteString(customer.LastFirstName));
            }

            insertRequest.AddColumn("RELATIONSHIP_TYPE", Functions.QuoteString(RelationshipType));
            // Codes also swap. A row with RelationshipCode "Subsidiary" and ReciprocalCode
            // "Parent" gets a mirror with RELATIONSHIP_CODE "Parent" and RECIPROCAL_CODE
            // "Subsidiary".
            insertRequest.AddColumn("RELATIONSHIP_CODE", Functions.QuoteString(ReciprocalCode));
            insertRequest.AddColumn("RECIPROCAL_CODE", Functions.QuoteString(RelationshipCode));
            // The mirror's RECIPROCAL_ID points back at this row; the update below makes this row
            // point at the mirror.
            insertRequest.AddColumn("RECIPROCAL_ID", CustomerRelationshipId.ToString());
            insertRequest.AddColumn("BEGIN_DATE", Functions.QuoteString(Functions.InvariantDateFormat(BeginDate)));

            // DateTime.MinValue stands for "no end date", so the column is omitted.
            if (EndDate != DateTime.MinValue)
            {
                insertRequest.AddColumn("END_DATE", Functions.QuoteString(Functions.InvariantDateFormat(EndDate)));
            }
            // Boolean flags are stored as 'Y' or 'N'.
            insertRequest.AddColumn("PRIMARY_EMPLOYER_FLAG", Functions.QuoteString(PrimaryEmployerFlag ? "Y" : "N"));
            insertRequest.AddColumn("FULL_TIME_FLAG", Functions.QuoteString(FullTimeFlag ? "Y" : "N"));

            if (!string.IsNullOrEmpty(JobFunctionCode))
            {
                insertRequest.AddColumn("JOB_FUNCTION_CODE", Functions.QuoteString(JobFunctionCode));
            }

            if (!string.IsNullOrEmpty(SupervisorName))
            {
                insertRequest.AddColumn("SUPERVISOR_NAME", Functions.QuoteString(SupervisorName));
            }

            insertRequest.AddColumn("PRIMARY_CONTACT_FLAG", Functions.QuoteString(PrimaryContactFlag ? "Y" : "N"));
            // Only ADDOPER is set on insert; MODOPER and MODDATE appear only in the update
            // commands.
            insertRequest.AddColumn("ADDOPER", Functions.QuoteString(AddedBy));

            if (!string.IsNullOrEmpty(Comments))
            {
                insertRequest.AddColumn("COMMENTS", Functions.QuoteString(Comments));
            }
            requestSet.Add(insertRequest);

            // This update writes the new mirror id into this row. It is added after the base
            // commands that write this row, within the same request set.
            Milerel.DataAccess.UpdateRequest updateRequest = new Milerel.DataAccess.UpdateRequest { TableName = "CUS_RELATIONSHIP" };
            updateRequest.AddColumn("RECIPROCAL_ID", newNumber.ToString());
            updateRequest.AddCondition("CUS_RELATIONSHIP_ID = " + CustomerRelationshipId.ToString());
            requestSet.Add(updateRequest);

            _logger.Debug("End method: InsertReciprocalRelationship");

            return requestSet;
        }

        /// <summary>
        /// This is a command method
        /// </summary>
        public virtual IRequest UpdateReciprocal()
        {
            _logger.Debug("Start method: UpdateReciprocal");

            Milerel.DataAccess.UpdateRequest updateRequest = new Milerel.DataAccess.UpdateRequest { TableName = "CUS_RELATIONSHIP" };
            // The target row is the mirror, found through ReciprocalId.
            updateRequest.AddCondition("CUS_RELATIONSHIP_ID = " + ReciprocalId.ToString());

            // A change to any one of the three fields rewrites all three on the mirror, with the
            // codes swapped as in InsertReciprocalRelationship.
            if (get_IsPropertyValueChanged("RelationshipType") || get_IsPropertyValueChanged("RelationshipCode") || get_IsPropertyValueChanged("ReciprocalCode"))
            {
                updateRequest.AddColumn("RELATIONSHIP_TYPE", Functions.QuoteString(RelationshipType));
                updateRequest.AddColumn("RELATIONSHIP_CODE", Functions.QuoteString(ReciprocalCode));
                updateRequest.AddColumn("RECIPROCAL_CODE", Functions.QuoteString(RelationshipCode));
            }

            // Only properties the base reports as changed are copied. Fields outside this list,
            // such as the customer ids and RELATED_NAME, are not sent to the mirror.
            if (get_IsPropertyValueChanged("PrimaryEmployerFlag"))
            {
                updateRequest.AddColumn("PRIMARY_EMPLOYER_FLAG", Functions.QuoteString(PrimaryEmployerFlag ? "Y" : "N"));
            }

            if (get_IsPropertyValueChanged("PrimaryContactFlag"))
            {
                updateRequest.AddColumn("PRIMARY_CONTACT_FLAG", Functions.QuoteString(PrimaryContactFlag ? "Y" : "N"));
            }

            if (get_IsPropertyValueChanged("FullTimeFlag"))
            {
                updateRequest.AddColumn("FULL_TIME_FLAG", Functions.QuoteString(FullTimeFlag ? "Y" : "N"));
            }

            if (get_IsPropertyValueChanged("JobFunctionCode"))
            {
                updateRequest.AddColumn("JOB_FUNCTION_CODE", Functions.QuoteString(JobFunctionCode));
            }

            if (get_IsPropertyValueChanged("SupervisorName"))
            {
                updateRequest.AddColumn("SUPERVISOR_NAME", Functions.QuoteString(SupervisorName));
            }

            if (get_IsPropertyValueChanged("Comments"))
            {
                updateRequest.AddColumn("COMMENTS", Functions.QuoteString(Comments));
            }

            if (get_IsPropertyValueChanged("BeginDate"))
            {
                updateRequest.AddColumn("BEGIN_DATE", Functions.QuoteString(Functions.InvariantDateFormat(BeginDate)));
            }

            if (get_IsPropertyValueChanged("EndDate"))
            {
                updateRequest.AddColumn("END_DATE", Functions.QuoteString(Functions.InvariantDateFormat(EndDate)));
            }

            // MODOPER and MODDATE are always written, so the update carries at least these two
            // columns even when no tracked property changed.
            updateRequest.AddColumn("MODOPER", Functions.QuoteString(ChangedBy));
            updateRequest.AddColumn("MODDATE", Functions.QuoteString(Functions.InvariantDateFormat(ChangedOn)));

            _logger.Debug("End method: UpdateReciprocal");

            //Always return a command object 
            return updateRequest;
        }

        /// <summary>
        /// This is a command method
        /// </summary>
        public virtual IRequest DeleteReciprocal()
        {
            _logger.Debug("Start method: DeleteReciprocal");

            Milerel.DataAccess.DeleteRequest DeleteRequest = new Milerel.DataAccess.DeleteRequest() { TableName = "CUS_RELATIONSHIP" };
            // Removes only the mirror, by ReciprocalId; this row's own delete comes from
            // base.GetCommands.
            DeleteRequest.AddCondition("CUS_RELATIONSHIP_ID = " + ReciprocalId.ToString());

            _logger.Debug("End method: DeleteReciprocal");

            //Always return a command object 
            return DeleteRequest;
        }
        /// <summary>
        /// This is a command method
        /// </summary>
        public virtual IRequest UpdateEndDateForOtherCorporateSubsidiaryRelationships()
        {
            _logger.Debug("Start method: UpdateEndDateForOtherCorporateSubsidiaryRelationships");

            Milerel.DataAccess.UpdateRequest updateRequest = new Milerel.DataAccess.UpdateRequest { TableName = "CUS_RELATIONSHIP" };
            if (BeginDate.Date.AddDays(-1) >= BeginDate)
                updateRequest.AddColumn("END_DATE", Functions.QuoteString(Functions.InvariantDateFormat(BeginDate.Date.AddDays(-1))));
            else
                updateRequest.AddColumn("END_DATE", Functions.QuoteString(Functions.InvariantDateFormat(BeginDate)));

            // The same audit columns as in UpdateReciprocal are written to the ended rows.
            updateRequest.AddColumn("MODOPER", Functions.QuoteString(ChangedBy));
            updateRequest.AddColumn("MODDATE", Functions.QuoteString(Functions.InvariantDateFormat(ChangedOn)));
            // The OR matches the remembered row and also its mirror, whose RECIPROCAL_ID holds
            // that id, so both sides get the same END_DATE.
            updateRequest.AddCondition("CUS_RELATIONSHIP_ID = " + _UpdateEndDateForOtherCorporateSubsidiaryRelationshipsCusRelationshipId.ToString() + " OR RECIPROCAL_ID = " + _UpdateEndDateForOtherCorporateSubsidiaryRelationshipsCusRelationshipId.ToString());
            _logger.Debug("End method: UpdateEndDateForOtherCorporateSubsidiaryRelationships");

            //Always return a command object 
            return updateRequest;
        }

        protected override void NewKey(bool Temporary = false)
        {
            _logger.Debug("Start method: NewKey");

            LongValuePropertyInfo valueProperty = null;
            valueProperty = ((LongValuePropertyInfo)Schema.ValueProperties["CustomerRelationshipId"]);

            // The base key is assigned first.
            base.NewKey(Temporary);

            // For a temporary key, CustomerRelationshipId is replaced by a number from NextNumber.
            // The mirror insert and the flag updates rely on this id in their conditions and in
            // RECIPROCAL_ID.
            if (Temporary)
            {
                CustomerRelationshipId = Global.App.NextNumber(BusinessContext, Schema.TableName, valueProperty.ColumnName);
            }

            _logger.Debug("End method: NewKey");
        }

        protected virtual void ValidatePrimaryContactInfo()
        {
            _logger.Debug("Start method: ValidatePrimaryContactInfo");

            // Runs only for relationship type "Contact", in any case.
            if (RelationshipType.ToUpper() == "CONTACT")
            {
                string issueKey;

                // Looks for other rows of this customer that are primary contacts of type
                // "Contact", excluding this row by id.
                Milerel.API.Generated.CustomerInfo.CustomerRelationships contacts = (Milerel.API.Generated.CustomerInfo.CustomerRelationships)GetCollection(NamespaceEnum.CustomerInfo, "CustomerRelationships");
                contacts.Filter.Add("MasterCustomerID", MasterCustomerId);
                contacts.Filter.Add("SubCustomerID", SubCustomerId.ToString());
                contacts.Filter.Add("CustomerRelationshipType", "Contact");
                contacts.Filter.Add("PrimaryContactFlag", "Y");
                contacts.Filter.Add("CustomerRelationshipId", QueryOperatorEnum.NotEqual, CustomerRelationshipId.ToString());
                contacts.Fill();
                // Existing primary contacts are checked only when this link claims to be primary.
                // The fill runs either way. The filter excludes this row, so re-saving a link
                // that is already primary does not find itself.
                if (PrimaryContactFlag && contacts.Count > 0)
                {
                    // HandleResponseRequiredIssue returning true means an answer is already
                    // available in issueResponse. Otherwise the issue is raised below as a
                    // question.
                    issueKey = IssueBase.GetIssueKey("ANOTHER_PRIMARY_CONTACT_EXISTS_ISSUE", this, string.Empty);
                    string issueResponse = "";
                    if (ValidationIssues.HandleResponseRequiredIssue(issueKey, ref issueResponse, new string[] { "" }, new string[] { "yes", "no" }))
                    {
                        // "yes" clears the other primary flags and ends those rows, keeping the
                        // first match's BeginDate for the end-date rule. "no" clears the flags
                        // without ending the rows. Any other answer changes nothing.
                        if (issueResponse.ToLower() == "yes")
                        {
                            _IsPrimaryContactCommandRequired = true;
                            _EndRelationshipCommandRequired = true;
                            _PrimaryContactBeginDate = contacts[0].BeginDate;
                        }
                        else if (issueResponse.ToLower() == "no")
                        {
                            _IsPrimaryContactCommandRequired = true;
                            _EndRelationshipCommandRequired = false;
                        }
                    }
                    else
                    {
                        // Raises the question; Validate must run again once it is answered.
                        ValidationIssues.Assert(true, new IssueBase("ANOTHER_PRIMARY_CONTACT_EXISTS_ISSUE", this, string.Empty));
                    }
                }
            }

            _logger.Debug("End method: ValidatePrimaryContactInfo");
        }

        public virtual void SetRelatedName()
        {
            _logger.Debug("Start method: SetRelatedName");

            // RelatedName changes only when a related customer resolves. Otherwise it keeps its
            // current value, which CheckDuplicateRelationship can then filter on.
            if (RelatedCustomer != null)
            {
                RelatedName = RelatedCustomer.LastFirstName;
            }

            _logger.Debug("End method: SetRelatedName");
        }

        protected virtual void SetPrimaryEmploymentInfo()
        {
            _logger.Debug("Start method: SetPrimaryEmploymentInfo");

            string issueKey;
            // Only relationship types marked as employment in the cache take part. Contains
            // matches exactly, so case matters.
            List<string> relationshipTypes = GetEmploymentRelationshipTypes();

            if (relationshipTypes.Contains(RelationshipType))
            {
                Milerel.API.Generated.CustomerInfo.CustomerRelationships employers = (Milerel.API.Generated.CustomerInfo.CustomerRelationships)GetCollection(NamespaceEnum.CustomerInfo, "CustomerRelationships");

                // For an "Employer" row, the search covers rows owned by the related customer and
                // skips this row's own mirror, whose ReciprocalId equals this id. Otherwise it
                // covers this customer's own rows except this one and except rows whose code is
                // "Employer".
                if (RelationshipCode.ToUpper() == "EMPLOYER")
                {
                    employers.Filter.Add("ReciprocalId", QueryOperatorEnum.NotEqual, CustomerRelationshipId.ToString());
                    employers.Filter.Add("MasterCustomerID", RelatedMasterCustomerId);
                    employers.Filter.Add("SubCustomerID", RelatedSubCustomerId.ToString());
                }
                else
                {
                    employers.Filter.Add("CustomerRelationshipId", QueryOperatorEnum.NotEqual, CustomerRelationshipId.ToString());
                    employers.Filter.Add("MasterCustomerID", MasterCustomerId);
                    employers.Filter.Add("SubCustomerID", SubCustomerId.ToString());
                    employers.Filter.Add("RelationshipCode", QueryOperatorEnum.NotEqual, "Employer");
                }
                // Only rows already flagged as primary employer count.
                employers.Filter.Add("PrimaryEmployerFlag", "Y");
                // A raw SQL filter keeps any employment type. For cached types A and B, it reads
                // RELATIONSHIP_TYPE IN ('A','B'). The list is never empty here, because the type
                // check above passed.
                employers.Filter.Add(new FilterItem(string.Format("RELATIONSHIP_TYPE IN ('{0}')", string.Join("','", relationshipTypes.ToArray()))));
                employers.Fill();
                if (employers.Count > 0)
                {
                    // The question is asked only when this row also claims to be primary.
                    if (PrimaryEmployerFlag)
                    {
                        issueKey = IssueBase.GetIssueKey("EXISTING_PRIMARY_EMPLOYER_ISSUE", this, string.Empty);
                        string issueResponse = "";
                        if (ValidationIssues.HandleResponseRequiredIssue(issueKey, ref issueResponse, new string[] { "" }, new string[] { "yes", "no" }))
                        {
                            // "yes" keeps this row primary and queues the update that clears the
                            // others. "no" drops this row's own flag instead. Neither answer ends
                            // any rows.
                            if (issueResponse.ToLower() == "yes")
                            {
                                _IsPrimaryEmployerCommandRequired = true;
                                _EndRelationshipCommandRequired = false;
                            }
                            else if (issueResponse.ToLower() == "no")
                            {
                                PrimaryEmployerFlag = false;
                                _EndRelationshipCommandRequired = false;
                            }
                        }
                        else
                        {
                            // Raises the question, with the relationship type in lower case as its
                            // argument.
                            ValidationIssues.Assert(true, new IssueBase("EXISTING_PRIMARY_EMPLOYER_ISSUE", this, string.Empty, new string[] { RelationshipType.ToLower() }));
                        }
                    }
                }
            }

            _logger.Debug("End method: SetPrimaryEmploymentInfo");
        }

        public virtual IRequestSet UpdatePrimaryEmploymentFlags()
        {
            _logger.Debug("Start method: UpdatePrimaryEmploymentFlags");

            // Two updates are built: one for rows owned by the customer, and one for rows that
            // name that customer as related, which covers the mirrors.
            IRequestSet request = new RequestSet();
            Milerel.DataAccess.UpdateRequest updateRequest = new Milerel.DataAccess.UpdateRequest();
            updateRequest.TableName = "CUS_RELATIONSHIP";

            updateRequest.AddColumn("PRIMARY_EMPLOYER_FLAG", "'N'");
            // Uses the same END_DATE rule, against _PrimaryContactBeginDate, as
            // UpdatePrimaryContactFlags.
            if (_EndRelationshipCommandRequired)
            {
                if (BeginDate.Date.AddDays(-1) >= _PrimaryContactBeginDate)
                    updateRequest.AddColumn("END_DATE", Functions.QuoteString(Functions.InvariantDateFormat(BeginDate.Date.AddDays(-1))));
                else
                    updateRequest.AddColumn("END_DATE", Functions.QuoteString(Functions.InvariantDateFormat(BeginDate)));
            }
            // As in SetPrimaryEmploymentInfo, an "Employer" row aims at the related customer's
            // rows and leaves out this row's mirror.
            if (RelationshipCode.ToUpper() == "EMPLOYER")
            {
                updateRequest.AddCondition("MASTER_CUSTOMER_ID=" + Functions.QuoteString(RelatedMasterCustomerId));
                updateRequest.AddCondition(" SUB_CUSTOMER_ID=" + RelatedSubCustomerId.ToString());
                updateRequest.AddCondition(" RECIPROCAL_ID <>" + Functions.QuoteString(CustomerRelationshipId.ToString()));
            }
            else
            {
                updateRequest.AddCondition("MASTER_CUSTOMER_ID=" + Functions.QuoteString(MasterCustomerId));
                updateRequest.AddCondition(" SUB_CUSTOMER_ID=" + SubCustomerId.ToString());
                updateRequest.AddCondition(" CUS_RELATIONSHIP_ID <>" + Functions.QuoteString(CustomerRelationshipId.ToString()));
            }
            // Only rows that are currently primary are changed.
            updateRequest.AddCondition(" PRIMARY_EMPLOYER_FLAG ='Y'");
            request.Add(updateRequest);

            updateRequest = new Milerel.DataAccess.UpdateRequest();
            updateRequest.TableName = "CUS_RELATIONSHIP";

            updateRequest.AddColumn("PRIMARY_EMPLOYER_FLAG", "'N'");
            if (_EndRelationshipCommandRequired)
            {
                if (BeginDate.Date.AddDays(-1) >= _PrimaryContactBeginDate)
                    updateRequest.AddColumn("END_DATE", Functions.QuoteString(Functions.InvariantDateFormat(BeginDate.Date.AddDays(-1))));
                else
                    updateRequest.AddColumn("END_DATE", Functions.QuoteString(Functions.InvariantDateFormat(BeginDate)));
            }
            // For mirror rows, the other branch is excluded by id. For an "Employer" row this row
            // itself is skipped; otherwise its mirror is skipped.
            if (RelationshipCode.ToUpper() == "EMPLOYER")
            {
                updateRequest.AddCondition("RELATED_MASTER_CUSTOMER_ID=" + Functions.QuoteString(RelatedMasterCustomerId));
                updateRequest.AddCondition(" RELATED_SUB_CUSTOMER_ID=" + RelatedSubCustomerId.ToString());
                updateRequest.AddCondition(" CUS_RELATIONSHIP_ID <>" + Functions.QuoteString(CustomerRelationshipId.ToString()));
            }
            else
            {
                updateRequest.AddCondition("RELATED_MASTER_CUSTOMER_ID=" + Functions.QuoteString(MasterCustomerId));
                updateRequest.AddCondition(" RELATED_SUB_CUSTOMER_ID=" + SubCustomerId.ToString());
                updateRequest.AddCondition(" RECIPROCAL_ID <>" + Functions.QuoteString(CustomerRelationshipId.ToString()));
            }
            updateRequest.AddCondition(" PRIMARY_EMPLOYER_FLAG ='Y'");
            request.Add(updateRequest);

            // Reset so that a second GetCommands call without a new Validate does not queue these
            // updates again.
            _IsPrimaryEmployerCommandRequired = false;

            _logger.Debug("End method: UpdatePrimaryEmploymentFlags");

            return request;
        }


        public virtual IRequestSet UpdatePrimaryContactFlags()
        {
            _logger.Debug("Start method: UpdatePrimaryContactFlags");

            // The first update covers this customer's other primary contact rows. The second
            // covers rows naming this customer as related, except this row's mirror.
            IRequestSet request = new RequestSet();
            Milerel.DataAccess.UpdateRequest updateRequest = new Milerel.DataAccess.UpdateRequest();
            updateRequest.TableName = "CUS_RELATIONSHIP";

            updateRequest.AddColumn("PRIMARY_CONTACT_FLAG", "'N'");
            updateRequest.AddCondition("MASTER_CUSTOMER_ID=" + Functions.QuoteString(MasterCustomerId));
            updateRequest.AddCondition(" SUB_CUSTOMER_ID=" + SubCustomerId.ToString());
            updateRequest.AddCondition(" PRIMARY_CONTACT_FLAG ='Y'");
            updateRequest.AddCondition(" CUS_RELATIONSHIP_ID <>" + Functions.QuoteString(CustomerRelationshipId.ToString()));
            if (_EndRelationshipCommandRequired)
            {
                // The old row ends the day before BeginDate, unless that day falls before the old
                // row's own begin. If the old contact began 10 days before BeginDate, END_DATE is
                // the day before BeginDate. If it began on BeginDate's date, END_DATE is
                // BeginDate.
                if (BeginDate.Date.AddDays(-1) >= _PrimaryContactBeginDate)
                    updateRequest.AddColumn("END_DATE", Functions.QuoteString(Functions.InvariantDateFormat(BeginDate.Date.AddDays(-1))));
                else
                    updateRequest.AddColumn("END_DATE", Functions.QuoteString(Functions.InvariantDateFormat(BeginDate)));
            }
            request.Add(updateRequest);

            updateRequest = new Milerel.DataAccess.UpdateRequest();
            updateRequest.TableName = "CUS_RELATIONSHIP";

            updateRequest.AddColumn("PRIMARY_CONTACT_FLAG", "'N'");
            updateRequest.AddCondition("RELATED_MASTER_CUSTOMER_ID=" + Functions.QuoteString(MasterCustomerId));
            updateRequest.AddCondition(" RELATED_SUB_CUSTOMER_ID=" + SubCustomerId.ToString());
            updateRequest.AddCondition(" PRIMARY_CONTACT_FLAG ='Y'");
            updateRequest.AddCondition(" RECIPROCAL_ID <>" + Functions.QuoteString(CustomerRelationshipId.ToString()));
            if (_EndRelationshipCommandRequired)
            {
                // Uses the same END_DATE rule as the first update, so both sides of a relationship
                // end on the same date.
                if (BeginDate.Date.AddDays(-1) >= _PrimaryContactBeginDate)
                    updateRequest.AddColumn("END_DATE", Functions.QuoteString(Functions.InvariantDateFormat(BeginDate.Date.AddDays(-1))));
                else
                    updateRequest.AddColumn("END_DATE", Functions.QuoteString(Functions.InvariantDateFormat(BeginDate)));
            }
            request.Add(updateRequest);

            _logger.Debug("End method: UpdatePrimaryContactFlags");

            return request;
        }

        public virtual List<string> GetEmploymentRelationshipTypes()
        {
            _logger.Debug("Start method: GetEmploymentRelationshipTypes");

            List<string> relationshipTypes = new List<string>();
            // Reads the cached relationship types for this business context and keeps those with
            // EmploymentFlag. The list is empty when none has that flag.
            List<CachedCustomerRelationshipType> detailRows = CachedCustomerRelationshipType.GetCachedData(BusinessContext).FindAll(x => x.EmploymentFlag);
            foreach (CachedCustomerRelationshipType row in detailRows)
            {
                relationshipTypes.Add(row.RelationshipType);
            }

            _logger.Debug("End method: GetEmploymentRelationshipTypes");

            return relationshipTypes;
        }
        public virtual void ValidateEndDateForCorporateSubsidiary()
        {
            _logger.Debug("Start method: ValidateEndDateForCorporateSubsidiary");

            Milerel.API.Generated.CustomerInfo.CustomerRelationships customerRelationships = (Milerel.API.Generated.CustomerInfo.CustomerRelationships)GetCollection(NamespaceEnum.CustomerInfo, "CustomerRelationships");
            // Compares this row with the customer's other Corporate rows that have code
            // "Subsidiary" and reciprocal "Parent".
            customerRelationships.Filter.Add("CustomerRelationshipId", QueryOperatorEnum.NotEqual, CustomerRelationshipId.ToString());
            customerRelationships.Filter.Add("MasterCustomerID", MasterCustomerId);
            customerRelationships.Filter.Add("SubCustomerID", SubCustomerId.ToString());
            customerRelationships.Filter.Add("RelationshipType", "Corporate");
            customerRelationships.Filter.Add("RelationshipCode", "Subsidiary");
            customerRelationships.Filter.Add("ReciprocalCode", "Parent");

            customerRelationships.Fill();
            if (customerRelationships.Count > 0)
            {
                foreach (CustomerRelationship row in customerRelationships)
                {
                    // Assert raises the issue when its condition is true. Take an existing row
                    // from day 10 to day 20. A row from day 5 to day 12 straddles its start, so
                    // the first clause fires. A row from day 12 to day 15 lies inside it, so the
                    // second clause fires. Both name the other party.
                    ValidationIssues.Assert((BeginDate < row.BeginDate && (EndDate > row.BeginDate || EndDate == System.DateTime.MinValue)) ||
                       (BeginDate >= row.BeginDate && EndDate <= row.EndDate && EndDate != System.DateTime.MinValue && row.EndDate != System.DateTime.MinValue),
                        new IssueBase("INVALID_DATES_FOR_CORPORATE_SUBSIDIARY_ISSUE", this, string.Empty, new string[] { row.RelatedName }));

                    // This row begins inside an existing row, or on or after the start of an open
                    // one. Example: existing begins day 10 with no end, and this row begins day
                    // 15, so the user is asked whether to end the existing row.
                    if ((BeginDate >= row.BeginDate && (BeginDate <= row.EndDate || row.EndDate == System.DateTime.MinValue)))
                    {
                        string issueKey = IssueBase.GetIssueKey("EXISTING_CORPORATE_SUBSIDARY_ISSUE", this, string.Empty);
                        string issueResponse = "";
                        if (ValidationIssues.HandleResponseRequiredIssue(issueKey, ref issueResponse, new string[] { "no" }, new string[] { "yes" }))
                        {
                            if (issueResponse.ToLower() == "yes")
                            {
                                _UpdateEndDateForOtherCorporateSubsidiaryRelationships = true;
                                // The id of the overlapping row is remembered for ending.
                                _UpdateEndDateForOtherCorporateSubsidiaryRelationshipsCusRelationshipId = row.CustomerRelationshipId;
                            }
                            else
                            {
                                // Any answer other than "yes" leaves the other row untouched.
                                _UpdateEndDateForOtherCorporateSubsidiaryRelationships = false;
                            }
                        }
                        else
                        {
                            // Raises the question; Validate must run again once it is answered.
                            ValidationIssues.Assert(true, new IssueBase("EXISTING_CORPORATE_SUBSIDARY_ISSUE", this, string.Empty));
                        }
                    }
                }
            }
            _logger.Debug("End method: ValidateEndDateForCorporateSubsidiary");
        }
        public virtual void CheckDuplicateRelationship()
        {
            _logger.Debug("Start method: CheckDuplicateRelationship");

            Milerel.API.Generated.CustomerInfo.CustomerRelationships customerRelationships = (Milerel.API.Generated.CustomerInfo.CustomerRelationships)GetCollection(NamespaceEnum.CustomerInfo, "CustomerRelationships");
            // A duplicate has the same owner, type, code and reciprocal code, and the same related
            // customer, or the same RelatedName when there is no related customer id.
            customerRelationships.Filter.Add("CustomerRelationshipId", QueryOperatorEnum.NotEqual, CustomerRelationshipId.ToString());
            customerRelationships.Filter.Add("MasterCustomerID", MasterCustomerId);
            customerRelationships.Filter.Add("SubCustomerID", SubCustomerId.ToString());
            customerRelationships.Filter.Add("RelationshipType", RelationshipType);
            customerRelationships.Filter.Add("RelationshipCode", RelationshipCode);
            customerRelationships.Filter.Add("ReciprocalCode", ReciprocalCode);
            if (!string.IsNullOrEmpty(RelatedMasterCustomerId))
            {
                customerRelationships.Filter.Add("RelatedMasterCustomerId", RelatedMasterCustomerId);
                customerRelationships.Filter.Add("RelatedSubCustomerId", RelatedSubCustomerId.ToString());
            }
            else
            {
                customerRelationships.Filter.Add("RelatedName", RelatedName);
            }
            customerRelationships.Fill();
            if (customerRelationships.Count > 0)
            {
                // The issue is cleared first, so it stays only if some row overlaps.
                ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("DUPLICATE_RELATIONSHIP_ISSUE", this, null));
                foreach (CustomerRelationship row in customerRelationships)
                {
                    // Overlap means an existing row covers BeginDate, or an existing row starts
                    // within this row's range. Existing days 1–10 against this row from day 5
                    // fires the first clause. Existing from day 20 against this row from day 15
                    // with no end fires the second. Existing days 1–3 against this row from day 5
                    // raises nothing.
                    if ((row.BeginDate <= BeginDate && (row.EndDate == System.DateTime.MinValue || row.EndDate >= BeginDate)) ||
                       (row.BeginDate >= BeginDate && (row.BeginDate <= EndDate || EndDate == System.DateTime.MinValue)))
                    {
                        ValidationIssues.Assert(true, new IssueBase("DUPLICATE_RELATIONSHIP_ISSUE", this, string.Empty));
                    }
                }
            }
            else
            {
                // With no matching rows, any duplicate issue left from an earlier validation is
                // cleared. When rows exist, it is cleared before the loop and raised only on overlap.
                ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("DUPLICATE_RELATIONSHIP_ISSUE", this, null));
            }
            _logger.Debug("End method: CheckDuplicateRelationship");
        }


        public virtual void CheckSelfRelationship()
        {
            _logger.Debug("Start method: CheckSelfRelationship");

            // Raised only when both master and sub ids equal the related ids. A row without a
            // related master id never matches a set MasterCustomerId.
            ValidationIssues.Assert
            (
                (MasterCustomerId == RelatedMasterCustomerId && SubCustomerId == RelatedSubCustomerId),
                new IssueBase("RELATIONSHIP_WITH_SELF_ISSUE", this, string.Empty)
            );

            _logger.Debug("End method: CheckSelfRelationship");
        }

        public virtual void ValidateBeginEndDate()
        {
            _logger.Debug("Start method: ValidateBeginEndDate");
            // Checked only when an end date is set. Equal begin and end dates pass, because the
            // test is strict.
            ValidationIssues.Assert(EndDate != DateTime.MinValue && BeginDate > EndDate, new IssueBase("BEGIN_DATE_GREATER_THAN_END_DATE_ISSUE", this, string.Empty));
            _logger.Debug("End method: ValidateBeginEndDate");
        }

        public virtual void ValidateRelationshipType()
        {
            _logger.Debug("Start method: ValidateRelationshipType");
            // Finds the cached entry for this type by exact match.
            List<CachedCustomerRelationshipType> cachedData = CachedCustomerRelationshipType.GetCachedData(BusinessContext).FindAll(x => x.RelationshipType == RelationshipType);
            // Raised only when exactly one entry matches and the RecordType of the customer or of
            // the related customer is not found in its ForRecordType (IndexOf below 0). With no
            // match, several matches, or both customers missing, nothing is raised.
            ValidationIssues.Assert((cachedData.Count == 1 && Customer != null && cachedData[0].ForRecordType.IndexOf(Customer.RecordType) < 0) ||
                (cachedData.Count == 1 && RelatedCustomer !=null && cachedData[0].ForRecordType.IndexOf(RelatedCustomer.RecordType) < 0),
                new IssueBase("INVALID_RECORD_TYPE_FOR_RELATIONSHIP_ISSUE", this, string.Empty, new string[] { RelationshipType}));
            _logger.Debug("End method: ValidateRelationshipType");
        }
   

        #endregion End Custom Methods ...
    }
}
