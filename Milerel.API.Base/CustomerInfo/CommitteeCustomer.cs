/*
 * Customer business object for committee records, built on the generated committee customer class.
 * During a save, BeforeValidate first derives the name fields (search, label, formal and informal
 * salutation, last-first) and pushes the label into address details. It then runs the committee
 * checks: structure enforcement, VIP priority clash, short name code clash and status change.
 * Validate follows with the duplicate and primary search group checks. GetCommands then gathers
 * the SQL for this row, its children, pending address deletions and related status and currency
 * updates, relying on the flag and address strings set earlier. Much of the work is handed to
 * CustomerCommon.HelperObject.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Runtime.Serialization;
using System.Text;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Interfaces;
using TIMSS.SqlObjects;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.CommitteeInfo;

using Milerel.DataAccess;
using Milerel.Logging;
using GlobalDataCacheInfo = Milerel.API.Generated.GlobalDataCacheInfo;
using SelectRequest = TIMSS.SqlObjects.SelectRequest;

namespace Milerel.API.Base.CustomerInfo
{
	/// <summary>
	/// Indicates whether a Customer is a person or an organization indicator.
	/// </summary>
	/// <remarks>
	/// Indicates if a customer represents an individual person or a business.
	/// </remarks>
	[Serializable]
	public class CommitteeCustomer : API.Generated.CustomerInfo.CommitteeCustomer
	{
		private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

		/// <summary>
		/// Set from MasterCustomerId in SetDefaults and passed to the duplicate check in
		/// ValidateDuplicateCustomer; it stays null if SetDefaults never ran on this instance.
		/// </summary>
		public string strOriginalMasterCustomerID;
		private Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList _CommitteeParticipation;
		private Milerel.API.Generated.CommitteeInfo.CommitteeMemberListViewList _oCommitteeMemberListViewList= null;
		private Milerel.API.Generated.CommitteeInfo.CommitteeMemberListView _PrimaryCommitteeMembership= null;
		private string _OldComMasterCustomerId= string.Empty;
		/// <summary>
		/// Together with _AddressTypeString this holds the pending address deletions.
		/// DeleteCustomerAddress fills both by reference, and GetCommands adds a delete request
		/// only when both are non-empty.
		/// </summary>
		public string _AddressIdString = "";
		public string _AddressTypeString = "";
		/// <summary>
		/// Cache for CommitteeMembersCurrent; it is built on first read and then reused for the
		/// life of the instance.
		/// </summary>
		private CommitteeMembers _ActiveCommitteeMembersCurrent = null;
		#region Constructors

		/// <summary>
		/// Initializes a new CommitteeCustomer
		/// </summary>
		/// <remarks>
		/// Instantiates a new instance of the CommitteeCustomer class.
		/// </remarks>
		/// <exclude/>
        public CommitteeCustomer()
			: base()
    	{
    	}


		/// <summary>
		/// Initializes a new CommitteeCustomer using the specified container
		/// </summary>
		/// <param name="Container"></param>
		/// <exclude/>
        public CommitteeCustomer(BusinessObjectCollection Container)
			: base(Container)
    	{
    	}


		/// <summary>
		/// Initializes a new CommitteeCustomer using the specified container and Row
		/// </summary>
		/// <param name="Container"></param>
		/// <param name="Row"></param>
		/// <exclude/>
        public CommitteeCustomer(BusinessObjectCollection Container, DataRow Row)
			: base(Container,Row)
    	{
    	}


		/// <summary>
		/// Initializes a new CommitteeCustomer using the specified schema
		/// </summary>
		/// <param name="Schema"></param>
		/// <exclude/>
        public CommitteeCustomer(Schema Schema)
			: base(Schema)
    	{
    	}

    	/// <summary>
    	/// Constructor for deserialization
    	/// </summary>
    	/// <param name="info"></param>
    	/// <param name="context"></param>
        public CommitteeCustomer(SerializationInfo info, StreamingContext context)
          : base(info, context)
        {
        }
      
		#endregion
        public override bool IsCustomerActive
        {
            get
            {
                // Activity is decided entirely by the shared customer helper, given this whole
                // object.
                return CustomerCommon.HelperObject.IsCustomerActive(this);
            }

        }

        /// <summary>
        /// Collection of CommitteeMembers
        /// </summary>
        /// <remarks></remarks>
        public override CommitteeMembers CommitteeMembersCurrent
        {
            get
            {

                // The filters and the server date are fixed at first access. Later changes to
                // MasterCustomerId, SubCustomerId or the date do not rebuild the collection.
                if (_ActiveCommitteeMembersCurrent == null)
                {
                    // Creates an uninitialized relationship
                  


                    _ActiveCommitteeMembersCurrent = (CommitteeMembers)this.GetCollection(NamespaceEnum.CommitteeInfo, "CommitteeMembers");
                    _ActiveCommitteeMembersCurrent.Filter.Add("CommitteeMasterCustomer", this.MasterCustomerId);
                    _ActiveCommitteeMembersCurrent.Filter.Add("CommitteeSubCustomer", this.SubCustomerId.ToString());
                    // Only memberships that have already begun are kept: a begin date on or before
                    // the server's current date, formatted invariantly for the query.
                    _ActiveCommitteeMembersCurrent.Filter.Add("BeginDate", QueryOperatorEnum.LessThanOrEqualTo, Functions.InvariantDateFormat(Global.App.ServerDateTime.Date));
                    _ActiveCommitteeMembersCurrent.Filter.Add("ParticipationStatusCode", "ACTIVE");
                    // Raw filter text: a null End_Date is replaced by today's date, so it passes
                    // the >= today test. Open-ended memberships therefore count as current.
                    _ActiveCommitteeMembersCurrent.Filter.Add(new FilterItem("isnull(End_Date, " + Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime.Date)) + ")  >=  " + Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime.Date))));
                    // Expand loads the filtered members; the result is cached in the field above.
                    _ActiveCommitteeMembersCurrent.Expand();
                }

                return _ActiveCommitteeMembersCurrent;
            }

        }


        /// <summary>
        /// This method will set EnforceCommitteeStructure flag
        /// </summary>
        /// <remarks></remarks>
        public void SetEnforceCommitteeStructureFlag()
        {
             // Stays false unless all three nested tests pass: the object is Modified, the
             // original EnforceCommitteeStructureFlag was "N", and the flag is now set. Only then
             // does it take the negation of ValidateMemberPosition.
             bool bValid =false;
            
            if (this.ObjectState == BusinessObjectState.Modified)
            {
                // The original value is compared as the text "N", so the stored original must be
                // that string form, not a bool.
                if(get_GetOriginalPropertyValue("EnforceCommitteeStructureFlag").ToString() =="N")
                {
                    if(this.EnforceCommitteeStructureFlag)
                    {
                        // True here means the current members do not fit the committee structure;
                        // this value is what goes to Assert below.
                        bValid =!(ValidateMemberPosition());
                    }
                }
            }
            // we need to validate whether committee members fits in newly defined committiee structure
            ValidationIssues.Assert(bValid,
                new IssueBase("CANNOT_CHANGE_COMMITTEE_ENFORCE_FLAG_ISSUE", this, "CommitteeEnforceFlag"));
        }

        /// <summary>
        /// This method will validate CustomerStatusCode in PreSave call
        /// </summary>
        /// <remarks></remarks>
        public override void ValidateCustomerStatus()
        {
            if (this.ObjectState == BusinessObjectState.Modified)
            {
                // The static object Equals compares the original and current status codes. A
                // change raises UpdateSubCustomerStatusCodeFlag, which GetCommands later reads to
                // add the related-records update, so this must run before commands are built.
                if (!Equals(this.get_GetOriginalPropertyValue("CustomerStatusCode"), this.CustomerStatusCode))
                {
                    UpdateSubCustomerStatusCodeFlag = true;   
                }
            }
        }


        /// <summary>
        /// This method will set priority if priority of committee already exisits 
        /// </summary>
        /// <remarks></remarks>
        public void SetVipCommitteePriority()
        {
  
            bool bAnotherCommitteeExistsWithSamePriority = false;
            int nNextPriority = 0;

            // Short-circuit order matters: the database lookup runs only for a positive priority,
            // and IsNewObjectFlag is tested after it. The lookup therefore also runs for existing
            // objects that have a priority.
            bAnotherCommitteeExistsWithSamePriority = VipCommitteePriority > 0 && IsVipCommitteePriorityAlreadyExists() && this.IsNewObjectFlag;
    

            if (bAnotherCommitteeExistsWithSamePriority)
            {
                string responseKey = IssueBase.GetIssueKey("ANOTHER_COMMITTEE_EXISTS_WITH_SAME_PRIORITY_ISSUE", this,"AnotherCommitteeSamePriority");
                string responseValue = "";
                // A yes/no response is requested under the issue key. When a response is available
                // and it is "no", the priority moves to the next free value; "yes" keeps the
                // shared priority.
                if (ValidationIssues.HandleResponseRequiredIssue(responseKey, ref responseValue, new string[] { "" }, new string[] { "yes", "no" }))
                {
                     if(responseValue.ToLower() == "no")
                     {
                         // Example: if the highest priority on record for this org and unit is 7,
                         // GetNextPriority returns 8.
                         nNextPriority = GetNextPriority();
                         VipCommitteePriority = nNextPriority;
                     }
                }
                else
                {
                    ValidationIssues.Assert(true, new IssueBase("ANOTHER_COMMITTEE_EXISTS_WITH_SAME_PRIORITY_ISSUE", this, "AnotherCommitteeSamePriority", new string[] { nNextPriority.ToString() }));
                } 
            }
        }


        /// <summary>
        /// This method will validate Short Name Code
        /// </summary>
        /// <remarks></remarks>
        public void ValidateShortNameCode()         
        {
            string responseValue = "";

            // The database comparison runs only when the response-required short name issue has
            // not already been handled.
            if (!ValidationIssues.HandleResponseRequiredIssue(IssueBase.GetIssueKey("SHORT_NAME_CODE_REPEATED_FOR_COMMITTEE_AND_SUBGROUPS_ISSUE", this, "ShortNameCode"), null, null))
            {
                // CheckSimilarShortNameCodes returns true when any committee customer in the same
                // organization, unit and record type has this ShortNameCode.
                ValidationIssues.Assert(CheckSimilarShortNameCodes(), new IssueBase("SHORT_NAME_CODE_REPEATED_FOR_COMMITTEE_AND_SUBGROUPS_ISSUE", this, "ShortNameCode", null));
             }

        }

        /// <summary>
        /// This method will set compute name fields before save
        /// </summary>
        /// <remarks></remarks>
        public override void BeforeValidate()
        {
            // Order matters: name fields are derived before the checks. ValidateCustomerStatus
            // sets the flag that GetCommands reads later.
            base.BeforeValidate();
            ComputeNameFields();
            SetEnforceCommitteeStructureFlag();
            SetVipCommitteePriority();
            ValidateShortNameCode();
            ValidateCustomerStatus();
        }
        	/// <summary>
		/// This method will validate Committee for duplicate
		/// </summary>
		/// <remarks></remarks>		
		public override void Validate()
		{
			base.Validate();
            // Duplicate checking is followed by the search group step; both run only after base
            // validation.
            ValidateDuplicateCustomer();
            SetPrimarySearchGroupOfParent();
		}
		/// <summary>
		/// This method will validate committee for duplicate
		/// </summary>
		/// <remarks></remarks>
		public override void ValidateDuplicateCustomer()
		{
			// The helper gets the master id captured at SetDefaults time along with the current
			// object.
			CustomerCommon.HelperObject.ValidateDuplicateCustomer(this, this.strOriginalMasterCustomerID);
		}
        protected virtual void SetPrimarySearchGroupOfParent()
        {
            // The helper's value replaces PrimarySearchGroup only when it is non-empty, so an
            // existing group is never blanked here.
            string sSearchGroup = CustomerCommon.HelperObject.GetPrimarySearchGroupForCustomer(this);
            if (!string.IsNullOrEmpty(sSearchGroup))
            {
                this.PrimarySearchGroup = sSearchGroup;
            }
        }
        /// <summary>
        /// This method will compute name fields specific to committee
        /// </summary>
        /// <remarks></remarks>
        public override void ComputeNameFields()
        {
            // Search and label names must be computed first. The segment description below and the
            // address label propagation both read LabelName.
            ComputeSearchName();
            ComputeLabelName();
            ComputeFormalSalutation();
            ComputeInformalSalutation();
            ComputeLastFirstName();

            // Segment fields are touched only when the helper allows the segment member to change
            // for this rule code.
            if (CustomerCommon.HelperObject.CanChangeSegmentMemberExist(this, this.SegmentRuleCode))
            {
                // With an empty rule code the segment qualifiers are cleared; otherwise they
                // point at this customer and the description is rebuilt from the rule code and
                // label name.
                if (string.IsNullOrEmpty(this.SegmentRuleCode))
                {
                    this.SegmentQualifier1 = "";
                    this.SegmentQualifier2 = "";
                    this.SegmentDescription = "";
                }
                else
                {
                    // Example: rule code "R1" with LabelName "Finance Committee" gives the
                    // description "R1 - Finance Committee", and qualifier 2 is the sub customer id
                    // as text.
                    this.SegmentQualifier1 = this.MasterCustomerId;
                    this.SegmentQualifier2 = this.SubCustomerId.ToString();
                    //Matched the segment description with COMPUTE_NAME_FIELDS_BEFORE_INSERT
                    this.SegmentDescription = this.SegmentRuleCode + " - " + this.LabelName;
                }
            }
            // For a new committee, the first alias (the one SetDefaults adds with sequence 0)
            // takes the computed SearchName, and every address detail takes the LabelName.
            if (this.ObjectState == BusinessObjectState.Added)
            {
                if (this.Aliases.Expand().Count > 0)
                {
                    this.Aliases[0].SearchName = this.SearchName;
                }
				if (this.AddressDetails.Expand().Count > 0)
				{
					foreach (CustomerAddressDetail oTempCAD in this.AddressDetails)
					{
						oTempCAD.LabelName = this.LabelName;
					}
				}									
            }
			// For an edited committee, an address label follows the new LabelName only when its
			// original value equals the customer's original LabelName. Example: old label "Board
			// A" with an address also "Board A" changes; an address labelled "Attn Treasurer"
			// keeps its text.
			if (this.ObjectState == BusinessObjectState.Modified)
		 {
               // if LabelName same as default label name before change then, default label name should be changed to changed LabelName value in committee address as well
				if (this.AddressDetails.Expand().Count > 0)
				{
						foreach (CustomerAddressDetail oTempCAD in this.AddressDetails)
						{
								// Both original values must be non-null before they are compared
								// as strings.
								if (get_GetOriginalPropertyValue("LabelName") != null && oTempCAD.get_GetOriginalPropertyValue("LabelName") != null)
								{
                                   if ((get_GetOriginalPropertyValue("LabelName")).ToString() == (oTempCAD.get_GetOriginalPropertyValue("LabelName")).ToString())
                                  {
                                       oTempCAD.LabelName = this.LabelName;
                                  }
								}
						}
				}
            }          
        }


        /// <summary>
        /// Compute SearchName logic based on committee
        /// </summary>
        /// <remarks></remarks>
        protected override void ComputeSearchName()
        {
            // The SearchName column's maximum length caps the computed value.
            int nColumnWidth = ((StringValuePropertyInfo)this.Schema.ValueProperties["SearchName"]).MaxLength;

            // Read-only on SearchName is lifted for insert and update only long enough to assign
            // it, then restored below. Assigning the value without lifting it first would run into
            // the read-only setting.
            this.Schema.Schema["SearchName"].IsReadOnly.OnInsert = false;
            this.Schema.Schema["SearchName"].IsReadOnly.OnUpdate = false;

            // SearchName is LastName, cut to the column width. Example: width 10 and "Audit and
            // Risk" (14 characters) give "Audit and ".
            if (this.LastName.Length <= nColumnWidth)
            {
                this.SearchName = this.LastName;

            }
            else if (this.LastName.Length > nColumnWidth)
            {
                this.SearchName = this.LastName.Substring(0, nColumnWidth);
            }
            this.Schema.Schema["SearchName"].IsReadOnly.OnInsert = true;
            this.Schema.Schema["SearchName"].IsReadOnly.OnUpdate = true;
 
        }

        /// <summary>
        /// ComputeLabelName logic based on committee for inserting new customer
        /// </summary>
        /// <remarks></remarks>
        protected override void ComputeLabelName()
        {
            int nUpdateLoop = 0;
            string strLabelName = string.Empty;
            string sFirstAbbri = string.Empty;
            string sGFirstName = string.Empty;
            string sGLastName = string.Empty;

            // The LabelName column width sets how far the fallback sequence below must shorten the
            // label.
            int nLabelNameColumnWidth = ((StringValuePropertyInfo)this.Schema.ValueProperties["LabelName"]).MaxLength;

            sGFirstName = this.FirstName;
            sGLastName = this.LastName;

            // First attempt: full first name plus last name, joined by the helper.
            strLabelName = CustomerCommon.HelperObject.ConcatLabelNameORSalutationComponents("", sGFirstName, "", sGLastName, "", "");

            if (sGFirstName.Trim().Length == 0)
            {
                sFirstAbbri = "";
            }
            else
            {
                // sFirstAbbri is only the first character of FirstName; it stays empty when
                // FirstName is blank after trimming.
                sFirstAbbri = sGFirstName.Substring(0, 1);
            }
            // When the full form is too long, two shorter forms are tried in turn: first initial
            // with last name, then last name alone. The first one that fits becomes LabelName and
            // ends the loop.
            if (strLabelName.Length > nLabelNameColumnWidth)
            {
                for (nUpdateLoop = 1; nUpdateLoop <= 2; nUpdateLoop++)
                {
                    switch (nUpdateLoop)
                    {
                        case 1:
                            strLabelName = CustomerCommon.HelperObject.ConcatLabelNameORSalutationComponents("", sFirstAbbri, "", sGLastName, "", "");
                            break;
                        case 2:
                            strLabelName = CustomerCommon.HelperObject.ConcatLabelNameORSalutationComponents("", "", "", sGLastName, "", "");
                            break;

                    }

                    if (strLabelName.Length <= nLabelNameColumnWidth)
                    {
                        this.LabelName = strLabelName;
                        break;
                    }
                }

                // Reached with an over-long value only after both fallbacks failed; the
                // last-name-only form is then cut to the column width.
                if (strLabelName.Length > nLabelNameColumnWidth)
                {
                    this.LabelName = strLabelName.Substring(0, nLabelNameColumnWidth);
                }

            }
            else
            {
                this.LabelName = strLabelName;
            }
        }


        /// <summary>
        /// This method computes the value of the FormalSalutation field.
        /// </summary>
        /// <remarks>
        /// This method computes the value of the FormalSalutation field and sets it.
        /// </remarks>
        protected override void ComputeFormalSalutation()
        {
            _logger.Debug("Start method: ComputeFormalSalutation");
            string currentFS = null;
            // The raw stored FormalSalutation is read so it can be compared with the default built
            // from the original name.
            currentFS = GetPropertyValue("FormalSalutation").ToString();

            if (currentFS == null)
            {
                currentFS = string.Empty;
            }
            // The salutation is rebuilt when the object is new or when the stored value still
            // equals the default built from the original name fields. A salutation that was edited
            // by hand is therefore kept.
            if (this.IsNewObjectFlag || Utilities.StringsEqual(currentFS, GetDefaultFormalSalutationBeforeNameChanged()))
            {
                // The new value is built from the current first and last names only, with empty
                // prefix, gender and marital codes.
                FormalSalutation = CustomerCommon.HelperObject.BuildFormalSalutation(FirstName, LastName, "", "", "");
            }
            _logger.Debug("End method: ComputeFormalSalutation");

        }  			
		/// <summary>
		/// This method will build a default formal salutation using the given inputs.
		/// </summary>
		/// <remarks>
		/// This method will build a default formal salutation using the given inputs.
		/// </remarks>
		/// <returns>
		/// The default formal salutation.
		/// </returns>
		protected override string GetDefaultFormalSalutationBeforeNameChanged()
		{
			// Convert.ToString turns null original values into empty strings before they reach the
			// helper.
			return CustomerCommon.HelperObject.BuildFormalSalutation(
				Convert.ToString(get_GetOriginalPropertyValue("FirstName")),
				Convert.ToString(get_GetOriginalPropertyValue("LastName")),
				Convert.ToString(get_GetOriginalPropertyValue("NamePrefix")),
				Convert.ToString(get_GetOriginalPropertyValue("GenderCode")),
				Convert.ToString(get_GetOriginalPropertyValue("MaritalStatusCode")));
		}
		/// <summary>
		/// This method computes the value of the InformalSalutation field.
		/// </summary>
		/// <remarks>
		/// This method computes the value of the InformalSalutation field.
		/// </remarks>
		protected override void ComputeInformalSalutation()
		{
            // The helper gets the new-object flag, the current names, the original names and the
            // original InformalSalutation, and decides from these whether to rebuild.
            InformalSalutation = CustomerCommon.HelperObject.BuildInFormalSalutation(IsNewObjectFlag, FirstName, LastName,
                                                Convert.ToString(get_GetOriginalPropertyValue("FirstName")),
                                                Convert.ToString(get_GetOriginalPropertyValue("LastName")),
                                                Convert.ToString(get_GetOriginalPropertyValue("InformalSalutation")));
		}
		/// <summary>
		/// This method computes the value of the LastFirstName field.
		/// </summary>
		/// <remarks>
		/// This method computes the value of the LastFirstName field.
		/// </remarks>
		protected override void ComputeLastFirstName()
		{
			StringBuilder sb = null;
			int mLastFirstNameColumnWidth = 0;
			string sGFirstName = null;
			string sGLastName = null;

			// The LastFirstName column width decides which of the three forms below is used.
			mLastFirstNameColumnWidth = ((StringValuePropertyInfo)this.Schema.ValueProperties["LastFirstName"]).MaxLength;
			sGLastName = this.LastName;
			sGFirstName = this.FirstName;

			try
			{
				sb = new StringBuilder();
				// First form: "Last, First". Example: width 15, LastName "Finance" and FirstName
				// "Committee" give "Finance, Committee" (18 characters), which is too long.
				sb.Append(sGLastName);
				if (!Convert.ToString(sGFirstName.Trim()).Equals(System.String.Empty))
				{
					sb.Append(", ");
					sb.Append(sGFirstName);
				}

				if (sb.ToString().Length <= mLastFirstNameColumnWidth)
				{
					this.LastFirstName = sb.ToString();
				}
				else
				{
					// Second form: "Last, F". In the example above this gives "Finance, C" (10
					// characters), which fits.
					sb = new StringBuilder();
					sb.Append(sGLastName);
					if (!Convert.ToString(sGFirstName.Trim()).Equals(System.String.Empty))
					{
						sb.Append(", ");
						sb.Append(sGFirstName.Substring(0, 1));
					}
					else
					{
						// With a blank FirstName, the first form was LastName alone and already
						// overflowed, so it is cut to the width here.
						this.LastFirstName = sb.ToString().Substring(0, mLastFirstNameColumnWidth);
					}

					if (sb.ToString().Length <= mLastFirstNameColumnWidth)
					{
						this.LastFirstName = sb.ToString();
					}
					else
					{
						// Last form: LastName alone, cut to the column width, with the initial
						// dropped.
						sb = new StringBuilder();
						sb.Append(sGLastName);
						this.LastFirstName = sb.ToString().Substring(0, mLastFirstNameColumnWidth);
					}
				}
			}
			catch (System.Exception ex)
			{
				throw ex;
			}
			finally
			{
				sb = null;
			}
		}
		/// <summary>
		/// Gets the SQL commands pending for the current object and its related objects
		/// </summary>
		/// <returns></returns>
		/// <remarks>
		/// The GetCommands method collects the SQL commands to be transmitted to the database.
		/// </remarks>
		public override IRequestSet GetCommands()
		{
			RequestSet requestSet = new RequestSet();
			string key = null;
			bool bNeedDelete = false;

			// The command for this object's own row comes first, chosen by its state. A Modified
			// row with a changed status also adds the related-records update right after its own
			// update.
			switch (this.ObjectState)
			{
				case BusinessObjectState.Added:
					requestSet.Add(this.GetInsertCommand());
					break;
				case BusinessObjectState.Modified:
					requestSet.Add(this.GetUpdateCommand());
					if(UpdateSubCustomerStatusCodeFlag)
					{
						requestSet.Add(GetUpdateCommandForRelatedRecords());
					}
					break;
				case BusinessObjectState.Deleted:
					requestSet.Add(this.GetDeleteCommand(false));
					break;
			}

			// The Addresses child's commands are added before those of every other child, and the
			// loop below skips that key so they are not added twice.
			bNeedDelete = this.Children.ContainsKey("Addresses");
			if (bNeedDelete)
			{
				IRequestSet r = null;
				r = this.Children["Addresses"].GetCommands();
				requestSet.Add(r);
			}            
            
			// process related objects
			foreach (string key_loopVariable in this.Children.Keys)
			{
				key = key_loopVariable;
				if ( key != "Addresses")
				{
					requestSet.Add(this.Children[key].GetCommands());
				}
			}

			// for Customer Special Business Rule
			if (_AddressIdString != null && _AddressIdString != "" && _AddressTypeString != null && _AddressTypeString != "")
			{
                SimpleRequest oReq = (SimpleRequest)GetDeleteCommandsForAddress();
				if (oReq != null)
				{
					requestSet.Add(oReq);
				}
			}
			//////////////////
            // Updation the shopping Card Items for Shopping_Cart_Item_Flows
            // Based on the Records.Existance of the DataSet in Shopping_Cart_Item_Flows and from the
            // Corresponding Customer Table, Shopping_Cart_Item_Flows will be updated 
            // This methodshould be called before Updating the Customer, because COSTUMER.CURRANCY_CODE will
            // Override to the  SHOPPING_CART_ITEMS_FLOWS.CURRANCY_CODE values
            //////////////////
            if(CheckIfCurrencyChanged())
            {
                requestSet.Add(GetUpdateCommandForShoppingCartItems());
            }
            return requestSet;
		}
        private bool CheckIfCurrencyChanged()
        {
            // This uses the DataRow state, not ObjectState. It is true only when the new
            // CurrencyCode is non-empty and differs from the original.
            if (this.SourceRow.RowState == DataRowState.Modified)
            {
                if (!string.IsNullOrEmpty(this.CurrencyCode) && this.CurrencyCode != get_GetOriginalPropertyValue("CurrencyCode").ToString())
                {
                    return true;
                }
            }
            return false;
        }


        private TIMSS.Interfaces.IRequest GetUpdateCommandForShoppingCartItems()
        {   
            // The shopping cart update is built from the current currency, the operator alias and
            // the master customer id.
            return CustomerCommon.HelperObject.GetUpdateCommandForShoppingCartItems(this.CurrencyCode, this.AddModOperatorAlias, this.MasterCustomerId);
        }
        private TIMSS.Interfaces.IRequest GetUpdateCommandForRelatedRecords()
        {
            
            // The related-records update carries the new CustomerStatusCode for this master
            // customer id.
            return CustomerCommon.HelperObject.GetUpdateCommandForRelatedRecords(this.CustomerStatusCode, this.AddModOperatorAlias, this.MasterCustomerId);
        }

		/// <summary>
		/// Generates sql command for deleting the record from Cust Address delete special rule
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>        
        private TIMSS.Interfaces.IRequest GetDeleteCommandsForAddress()
		{
			// Both strings are passed by reference, so the helper may change the pending deletion
			// lists while it builds the request.
			return CustomerCommon.HelperObject.GetDeleteCommandsForAddress(this.MasterCustomerId, this.SubCustomerId, ref this._AddressIdString, ref this._AddressTypeString);
		}

		/// <summary>
		/// Create CustomerAddressDetail object based on the customer values
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		public override Milerel.API.Generated.CustomerInfo.CustomerAddressDetail CreateDefaultAddress()
		{			
			return CustomerCommon.HelperObject.CreateDefaultAddress(this);
		}

		/// <summary>
		/// Validate CustomerAddressDetail
		/// </summary>
		/// <param name="CusAddressId"></param>
		/// <param name="AddressType"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		public override bool DeleteCustomerAddress(long CusAddressId, string AddressType)
		{
            bool bDeletedAddress = false;
			
			// The helper may record the address in the pending strings that GetCommands reads.
			// Only on success is the customer marked dirty.
			bDeletedAddress = CustomerCommon.HelperObject.DeleteCustomerAddress(this, CusAddressId, AddressType, ref this._AddressIdString, ref this._AddressTypeString);
			if (bDeletedAddress)
			{
				CustomerCommon.HelperObject.MakeCustomerDirty(this);
			}

			return bDeletedAddress;
		}

        
		/// <summary>
		/// This method sets committee base default property
		/// </summary>
		/// <remarks></remarks>
		public override void SetDefaults()
		{
			// Base defaults run first. The master id is then captured for the duplicate check, and
			// RecordType "T" matches the record type used by the priority queries below.
			base.SetDefaults();	
			strOriginalMasterCustomerID = this.MasterCustomerId;
			this.RecordType = "T";
			// The currency comes from the cached application organization for the current OrgId.
			this.CurrencyCode = GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).CurrencyCode;	
			// This adds one alias, one credit record and one segment member, then the helper adds
			// the constituent role.
			AddAlias();
			AddCreditInfo();		        
            AddSegmentMember();
            CustomerCommon.HelperObject.AddConstituentRole(this);
		}

        
        /// <summary>
        /// Generates sql command for fetching the record from SEGMENTATION
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        private TIMSS.SqlObjects.ISelectRequest GetSegmentationSelectRequest(string MasterCustomerId, int SubCustomerId)
        {
            // This builds a select of CUS_SEGMENT_ID from CUS_SEGMENT_MEMBER. The filters are rule
            // code "ORG_UNIT", qualifiers equal to the context org and unit, and the given
            // customer ids.
            SelectRequest pSelRequest = null;

            pSelRequest = new SelectRequest("oSelectRequest");

            pSelRequest.Tables.Add("CUS_SEGMENT_MEMBER", "CUS_SEGMENT_MEMBER");
            pSelRequest.Tables["CUS_SEGMENT_MEMBER"].ResultColumns.Add("CUS_SEGMENT_ID", "CUS_SEGMENT_ID");

            pSelRequest.QueryParameters.Add(new ParameterItem("CUS_SEGMENT_MEMBER", "SEGMENT_QUALIFIER1", "SEGMENT_QUALIFIER1", this.BusinessContext.OrgId, ParameterDirection.Input, QueryOperatorType.Equals));
            pSelRequest.QueryParameters.Add(new ParameterItem("CUS_SEGMENT_MEMBER", "SEGMENT_QUALIFIER2", "SEGMENT_QUALIFIER2", this.BusinessContext.OrgUnitId, ParameterDirection.Input, QueryOperatorType.Equals));
            pSelRequest.QueryParameters.Add(new ParameterItem("CUS_SEGMENT_MEMBER", "SEGMENT_RULE_CODE", "SEGMENT_RULE_CODE", "ORG_UNIT", ParameterDirection.Input, QueryOperatorType.Equals));
            pSelRequest.QueryParameters.Add(new ParameterItem("CUS_SEGMENT_MEMBER", "MASTER_CUSTOMER_ID", "MASTER_CUSTOMER_ID", MasterCustomerId, ParameterDirection.Input, QueryOperatorType.Equals));
            pSelRequest.QueryParameters.Add(new ParameterItem("CUS_SEGMENT_MEMBER", "SUB_CUSTOMER_ID", "SUB_CUSTOMER_ID", SubCustomerId, ParameterDirection.Input, QueryOperatorType.Equals));

            return pSelRequest;
        }
        /// <summary>
        /// This method will check whether committee short name code and sub group short name code are same
        /// </summary>
        /// <remarks></remarks>
        private bool CheckSimilarShortNameCodes()
        {
     
            CommitteeCustomers oCommitteeCustomers = (CommitteeCustomers)this.GetCollection(NamespaceEnum.CustomerInfo, "CommitteeCustomers");
            // Merge fill mode combined with the org, unit, record type and short name filters; any
            // row returned counts as a match.
            oCommitteeCustomers.FillMode = CollectionFillModeEnum.Merge;
            oCommitteeCustomers.Filter.Add("OrganizationId", this.OrganizationId);
            oCommitteeCustomers.Filter.Add("OrganizationUnitId", this.OrganizationUnitId);
            oCommitteeCustomers.Filter.Add("RecordType", this.RecordType);
            oCommitteeCustomers.Filter.Add("ShortNameCode", this.ShortNameCode);
            oCommitteeCustomers.Fill();
            return oCommitteeCustomers.Count > 0;
        }

        /// <summary>
        /// This method will check whether committee priority already exisits 
        /// </summary>
        /// <remarks></remarks>
        private bool IsVipCommitteePriorityAlreadyExists()
        {
            bool bExists = false;
            TIMSS.SqlObjects.ExistsRequest pExistRequest = null;
            TIMSS.SqlObjects.IQueryResult pQueryResult = null;

            // This builds an exists query on CUSTOMER for the same org, unit, VIP priority and
            // record type "T".
            pExistRequest = new TIMSS.SqlObjects.ExistsRequest("CUSTOMER");
            pExistRequest.Tables.Add("CUSTOMER");
            pExistRequest.QueryParameters.Add("CUSTOMER", "ORG_ID", "ORG_ID", this.BusinessContext.OrgId.ToString(), ParameterDirection.Input, QueryOperatorType.Equals);
            pExistRequest.QueryParameters.Add("CUSTOMER", "ORG_UNIT_ID", "ORG_UNIT_ID", this.BusinessContext.OrgUnitId.ToString(), ParameterDirection.Input, QueryOperatorType.Equals);
            pExistRequest.QueryParameters.Add("CUSTOMER", "VIP_COMMITTEE_PRIORITY", "VIP_COMMITTEE_PRIORITY", this.VipCommitteePriority, ParameterDirection.Input, QueryOperatorType.Equals);
            pExistRequest.QueryParameters.Add("CUSTOMER", "RECORD_TYPE", "RECORD_TYPE","T", ParameterDirection.Input, QueryOperatorType.Equals);

            pQueryResult = Global.App.Execute(this.BusinessContext, pExistRequest);

            // The result is true only when the query succeeded and returned at least one row; a
            // failed or empty result gives false.
            if (pQueryResult != null && pQueryResult.Success && pQueryResult.DataSet != null && pQueryResult.DataSet.Tables.Count > 0)
            {
                bExists = pQueryResult.DataSet.Tables[0].Rows.Count > 0;
            }
            return bExists;
        }

        /// <summary>
        /// This method will get next priority which can be given for given committee
        /// </summary>
        /// <remarks></remarks>
        private int GetNextPriority()
        {
            StringBuilder sbBuildQuery = new StringBuilder();
            SimpleRequest pSelectRequest = null;
            DataSet dsMaxPriority = new DataSet();
            int nPriority = 0;
       
           // ISNULL turns "no committees yet" into 0, so the first committee gets priority 1 after
           // the +1 below.
           sbBuildQuery.Append(" SELECT ISNULL(MAX(VIP_COMMITTEE_PRIORITY),0) VIP_COMMITTEE_PRIORITY  ");
           sbBuildQuery.Append(" FROM CUSTOMER ");
           sbBuildQuery.Append(" WHERE ORG_ID = ");
           sbBuildQuery.Append(Functions.QuoteString(this.BusinessContext.OrgId.ToString()));
            sbBuildQuery.Append(" AND ORG_UNIT_ID = ");
            sbBuildQuery.Append(Functions.QuoteString(this.BusinessContext.OrgUnitId.ToString()));
            sbBuildQuery.Append(" AND RECORD_TYPE = ");
            sbBuildQuery.Append(Functions.QuoteString("T"));

            pSelectRequest = new SimpleRequest("MaxVIPCOMMITTEEPRIORITY", sbBuildQuery.ToString());
            dsMaxPriority = this.ReturnDataTableQuery(pSelectRequest);

            if (dsMaxPriority.Tables.Count > 0)
            {
                if (dsMaxPriority.Tables[0].Rows.Count > 0)
                {
                    nPriority = Convert.ToInt32(dsMaxPriority.Tables[0].Rows[0]["VIP_COMMITTEE_PRIORITY"]) + 1;
                }
            }
            // The dataset is cleared and disposed once the value has been read.
            if (dsMaxPriority != null)
            {
                dsMaxPriority.Clear();
                dsMaxPriority.Dispose();
                dsMaxPriority = null;
            }
            pSelectRequest = null;
            sbBuildQuery = null;
            return nPriority;
        }

        /// <summary>
        /// This method will check whether committee fits in newly defined committee structure
        /// </summary>
        /// <remarks></remarks>
        private bool ValidateMemberPosition()
        {
            int nCurrentNoOfMembers = 0;
            Milerel.API.Generated.CommitteeInfo.CommitteeStructureMaster oCommitteeStructureMaster = null;
            Milerel.API.Generated.CommitteeInfo.CommitteeStructureDetails oCommitteeStructDetails = null;
            bool bValid;
           
            // With enforcement off, any membership layout is accepted.
            if (!this.EnforceCommitteeStructureFlag)
            {
                return true;
            }

            // If there is no current structure, or it has no details, there is no limit to check,
            // so the method returns true.
            oCommitteeStructureMaster=  this.CommitteeStructureMasters.GetCurrentCommitteeStructure(this.MasterCustomerId,this.SubCustomerId);

            if (oCommitteeStructureMaster != null)
            {
                    if (oCommitteeStructureMaster.Details != null)
                    {
                        oCommitteeStructDetails = oCommitteeStructureMaster.Details.Expand();
                        if (oCommitteeStructDetails.Count > 0)
                        {
                            string strPositionCode = string.Empty;
                            int nNumberfMembers = 0;
                            CommitteeStructureDetail oComStructDetail = null;
                            List<BusinessObject> oSortedBusinessObjLst = null;

                            // Sorting by PositionCode puts members of the same position next to
                            // each other, so the running count resets once per position.
                            this.CommitteeMembers.SortProperties.Clear();
                            oSortedBusinessObjLst = this.CommitteeMembers.GetSortedList(new SortPropertyInfo[] { new SortPropertyInfo("PositionCode", SortDirection.Ascending) });
                            foreach (CommitteeMember oComMember in oSortedBusinessObjLst)
                            {
                                // Only currently active members are counted: begun by today, and
                                // either with no end date (MinValue) or ending today or later.
                                if(oComMember.BeginDate.Date <= Global.App.ServerDateTime.Date && (oComMember.EndDate.Date == System.DateTime.MinValue || oComMember.EndDate.Date >= Global.App.ServerDateTime.Date))
                                {
                                    if (!strPositionCode.Equals(oComMember.PositionCode))
                                    {
                                        // Each new position is looked up in the structure details.
                                        // A position not listed there makes the method return
                                        // false.
                                        oComStructDetail = oCommitteeStructDetails.Find(x => x.PositionCode == oComMember.PositionCode);
                                        nCurrentNoOfMembers = 0;
                                        strPositionCode = oComMember.PositionCode;
                                    }

                                    if (oComStructDetail == null)
                                    {
                                        return false;
                                    }
                                    nCurrentNoOfMembers = nCurrentNoOfMembers + 1;
                                    // Example: if the structure allows 2 members for position
                                    // "P1", the third active "P1" member makes the method return
                                    // false.
                                    if (oComStructDetail.NumberOfMembers < nCurrentNoOfMembers)
                                    {
                                        return false;
                                    }
                                }
                              }
                        }
                   }
            }
            return true;
        }

        /// <summary>
        /// Function will return the queryresult dataset
        /// </summary>
        /// <remarks></remarks>

        private DataSet ReturnDataTableQuery(SimpleRequest pSelectRequest)
        {
            _logger.Debug("Start/Stop method: ReturnDataTableQuery");
            // The query itself is run by Common.ReturnDataTableQuery with this object as context.
            return Common.ReturnDataTableQuery(pSelectRequest, this);
        }
        /// <summary>
        /// This method will set primary search group of parent
        /// </summary>
        /// <remarks></remarks>
        private void SetPrimarySearchGroupOfParent(string ParentMasterCustomerId, int ParentSubCustomerId)
        {
            string sColVal = null;
            // A parent's search group is looked up only when this committee has none yet, and it
            // is applied only when non-empty.
            if (string.IsNullOrEmpty(this.PrimarySearchGroup))
            {
                sColVal = GetPrimarySearchGroupFromParent(ParentMasterCustomerId, ParentSubCustomerId);
                if (sColVal.Length > 0)
                {
                    this.PrimarySearchGroup = sColVal;
                }
            }
        }

        /// <summary>
        /// This method will get primary search group using organization search group override
        /// </summary>
        /// <remarks></remarks>
        private string GetPrimarySearchGroupFromParent(string ParentMasterCustomerId, int ParentSubCustomerId)
        {
            DataSet dsLocal = null;
            TIMSS.Interfaces.IResultSet QueryResult = null;
            string sSearchGroup = string.Empty;
            string nVal1 = string.Empty;
            string sVal1 = string.Empty;

            StringBuilder sSelectQuery = new StringBuilder();
            sSelectQuery.Append(" SELECT C.PRIMARY_SEARCH_GROUP  ");
            sSelectQuery.Append(" FROM CUSTOMER C ");
            sSelectQuery.Append(" WHERE  C.PRIMARY_SEARCH_GROUP = ");
            // When the override flag is 'N', the parent's own PRIMARY_SEARCH_GROUP matches itself.
            // Otherwise it must equal the postal map group found for the parent's address country
            // and postal code.
            sSelectQuery.Append("   ( CASE C.PRIMARY_SEARCH_GROUP_OVERRIDE_FLAG ");
            sSelectQuery.Append("       WHEN 'N' THEN C.PRIMARY_SEARCH_GROUP ");
            sSelectQuery.Append("                ELSE ");
            sSelectQuery.Append("                   (SELECT TOP 1 CP.PRIMARY_SEARCH_GROUP FROM CUS_POSTAL_MAP CP ");
            sSelectQuery.Append("                       INNER JOIN CUS_ADDRESS_VW CAV ON C.MASTER_CUSTOMER_ID = CAV.MASTER_CUSTOMER_ID ");
            sSelectQuery.Append("                        AND  C.SUB_CUSTOMER_ID = CAV.SUB_CUSTOMER_ID ");
            sSelectQuery.Append("                        AND  CP.COUNTRY_CODE = CAV.COUNTRY_CODE");
            sSelectQuery.Append("                        AND  CP.POSTAL_CODE = ");
            // US postal codes longer than five characters are cut to five before the map lookup.
            // Example: "12345-6789" is matched as "12345".
            sSelectQuery.Append("                            (CASE WHEN CAV.COUNTRY_CODE = 'USA' AND LEN(CAV.POSTAL_CODE) > 5");
            sSelectQuery.Append("                                   THEN SUBSTRING(CAV.POSTAL_CODE, 1, 5) ");
            sSelectQuery.Append("                                   ELSE CAV.POSTAL_CODE ");
            sSelectQuery.Append("                             END) ");
            sSelectQuery.Append("                   )");
            sSelectQuery.Append("     END");
            sSelectQuery.Append("    )");
            sSelectQuery.Append(" AND C.MASTER_CUSTOMER_ID = ");
            sSelectQuery.Append(Functions.QuoteString(ParentMasterCustomerId));
            sSelectQuery.Append(" AND C.SUB_CUSTOMER_ID =  ");
            sSelectQuery.Append(ParentSubCustomerId);

            QueryResult = Global.App.GetData(this.BusinessContext, new SimpleRequest("ParentSearchGroup", sSelectQuery.ToString()));
            dsLocal = QueryResult.Unpack();
            // A value is taken only when exactly one table comes back with at least one row;
            // otherwise an empty string is returned.
            if (dsLocal != null && ((dsLocal.Tables.Count == 1 & dsLocal.Tables[0].Rows.Count > 0)))
            {
                sSearchGroup = dsLocal.Tables[0].Rows[0][0].ToString();
            }

            return sSearchGroup;
        }

        /// <summary>
        /// Sets the Alias object associated with subgroup based on whether record type is Subgroup
        /// </summary>
        /// <remarks></remarks>
        private void AddAlias()
        {
            CustomerAlias pNewAlias = null;

            // This is the alias that ComputeNameFields reaches as Aliases[0] when the committee is
            // new.
            pNewAlias = (Milerel.API.Base.CustomerInfo.CustomerAlias)this.Aliases.Add();
            pNewAlias.CustomerAliasSeq = 0;
        }

        /// <summary>
        /// Sets the Credit object associated with subgroup
        /// </summary>
        /// <remarks></remarks>
        private void AddCreditInfo()
        {
            CustomerCreditInfo pCreditInfo = this.CreditInfoList.Add();
            // Credit terms come from the cached organization, while the credit limit comes from
            // the cached organization unit's default individual limit, converted to decimal.
            pCreditInfo.CreditTermsCode = GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).DefaultCreditTerms;
            pCreditInfo.CreditLimit = Convert.ToDecimal(GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId).DefaultIndivCreditLimit);
        }

        /// <summary>
        /// Sets the CustomerSegmentMember object associated with committee
        /// </summary>
        /// <remarks></remarks>
        private void AddSegmentMember()
        {
            CustomerSegmentMember pSegmentMember = null;
            // The segment member is tied to the context org and unit with rule code "ORG_UNIT".
            // The customer ids are copied as they stand when SetDefaults runs.
            pSegmentMember = this.SegmentMembers.Add();
            pSegmentMember.OrganizationId = this.BusinessContext.OrgId;
            pSegmentMember.OrganizationUnitId = this.BusinessContext.OrgUnitId;
            pSegmentMember.MasterCustomerId = this.MasterCustomerId;
            pSegmentMember.SubCustomerId = this.SubCustomerId;
            pSegmentMember.SegmentRuleCode = "ORG_UNIT";
            pSegmentMember.SegmentQualifier1 = this.BusinessContext.OrgId;
            pSegmentMember.SegmentQualifier2 = this.BusinessContext.OrgUnitId;
        }
    }
}
