using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using TIMSS.Common;
using TIMSS.Interfaces;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;

using System.Data.SqlTypes;
using Milerel.API.Generated.CustomerInfo;
using System.Xml.Serialization;
using System.Data;
using Milerel.DataAccess;
using Milerel.Logging;
using Milerel.API.Base.BusinessObjects.Activity;


namespace Milerel.API.Base.CustomerInfo
{
    [Serializable()]
    [System.ComponentModel.Description("Contact Tracking Activity")]
    public class ContactTrackingActivity : Milerel.API.Generated.CustomerInfo.ContactTrackingActivity
    {
        /// <summary>The key properties of an activity, by name.</summary>
        public enum Keys { CustomerActivityId }

        #region Private Declaration

        /// <summary>
        /// Set only from the user's answer to UPDATE_FOLLOWUP_ACTIVITIES_ISSUE in
        /// ConfirmFollowUpActivityUpdate, and read by GetCommands to decide whether the follow-up
        /// update runs.
        /// </summary>
        private bool _UpdateFollowUpRecordsAsResolved = false;
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
        #endregion

        #region Constructor
        public ContactTrackingActivity()
        {

        }
        //This constructor is for the first contact of Contact Tracking
        public ContactTrackingActivity(BusinessObjectCollection Container) :
            base(Container)
        {
            // Used for a brand-new first contact: org, unit and staff come from the caller's
            // context, and both dates start at server time.
            this.OrganizationId = base.BusinessContext.OrgId;
            this.OrganizationUnitId = base.BusinessContext.OrgUnitId;
            this.StaffUserId = base.BusinessContext.UserId;          
            this.ActivityDate = Global.App.ServerDateTime;
            // Follow-up date is truncated to the day while ActivityDate keeps the time, since
            // Validate compares only the date parts.
            this.FollowupDate = Global.App.ServerDateTime.Date;
        }

        public ContactTrackingActivity(Schema Schema)
            : base(Schema)
        { }

        public ContactTrackingActivity(BusinessObjectCollection Container, System.Data.DataRow Row)
            : base(Container, Row)
        { }


        public ContactTrackingActivity(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        {
        }

        #endregion

        #region Overriden Methods
        public override void OnFillComplete()
        {
            base.OnFillComplete();
            // Market and list codes are locked once a key code is present, so they cannot be
            // edited against it.
            MarkFieldsRequiredForContactTracking(this);
            SetMKTFieldsReadonly(this.KeyCode.Length > 0);
        }

        //Add Request to GetCommands for Updating Follow up Activities as Resolved
        public override TIMSS.Interfaces.IRequestSet GetCommands()
        {
            _logger.Debug("Start method: GetCommands");
            RequestSet oRequestSet = null;
            SimpleRequest oSimpleRequest = null;

            oRequestSet= (RequestSet) base.GetCommands();
            // The extra follow-up update is added only for a saved, changed first contact (its own
            // parent) whose resolved flag actually changed and where the user answered Yes to
            // cascading.
            if (ObjectState == BusinessObjectState.Modified && CustomerActivityId == ParentActivityId && 
                OriginalResolvedFlag!=ResolvedFlag  && _UpdateFollowUpRecordsAsResolved)
            {               
                // Runs in the same request set as this record's own save.
                oSimpleRequest =new SimpleRequest("UpdateFollowUpActivities", UpdateFollowUpActivitiesRequest());
                oRequestSet.Add(oSimpleRequest);
            }
            _logger.Debug("End method: GetCommands");
            return oRequestSet;
        }

        ///This method performs all the validation for a ContactTrackingActivity
        public override void Validate()
        {
            _logger.Debug("Start method: Validate");
            //If ParentActivityId is blank then it is the first Activity, hence set its parentactivity as self
            ParentActivityId = (ParentActivityId == 0) ? CustomerActivityId : ParentActivityId;

            //ResolvedDate will be required upon ResolvedFlag
            MarkFieldsRequiredForContactTracking(this);
          
            if (this.IsNewObjectFlag)
            {
                // Staff assignment happens only on creation, so later edits keep the chosen staff
                // user.
                this.AssignBestStaffToHandleCall();
            }
            this.ActionsOnCustomerChange();
            this.ActionsOnReferenceCustomerChange();
            this.ValidateCodeValues();
            base.Validate();
            //This validation needs to be done as soon as confirmation is received
            //If not on right place subsequent validations will be caused
            if (this.OriginalResolvedFlag != this.ResolvedFlag)
            {
                // Must run after base.Validate so the confirmation is raised or consumed in this
                // pass; a Yes or No answer removes the issue and sets the cascade flag for
                // GetCommands.
                this.ConfirmFollowUpActivityUpdate();
            }
            //Assert if Resolved Flag N and ResolvedDate is not null 
            if (!this.ResolvedFlag)
            {
                // An unresolved activity must not carry a resolved date; the issue fires when the
                // date is set.
                ValidationIssues.Assert(this.ResolvedDate != DateTime.MinValue, new IssueBase("RESOLVED_DATE_CANNOT_SET_ISSUE", this, "ResolvedDate", this.ResolvedDate.Date.ToShortDateString()));
            }

            //If the Followupdate is not greater than Activity date then raise the issue
            ValidationIssues.Assert(this.FollowupDate > DateTime.MinValue && this.FollowupDate.Date < this.ActivityDate.Date, new IssueBase("FOLLOWUP_DATE_SHOULD_BE_GREATER_ISSUE", this, "FollowUpDate", this.ParentActivityRecord.ActivityDate.Date.ToShortDateString()));  
             
            //For a new ContactTrackingActivity without a customer and without errors set Resolved Flag to true
            if (this.IsNewObjectFlag)
            {
                // A new activity with no customer and no errors is treated as resolved at once.
                if (string.IsNullOrWhiteSpace(this.MasterCustomerId) && this.ValidationIssuesForMe.ErrorCount() == 0)
                {
                    if (!this.ResolvedFlag)
                    {
                        this.ResolvedFlag = true;
                    }
                }
            }
            _logger.Debug("End method: Validate");
        }

        protected override void NewKey(bool Temporary=false)
        {
            _logger.Debug("Start method: NewKey");
            LongValuePropertyInfo info = null;

            info = (LongValuePropertyInfo)Schema.ValueProperties["CustomerActivityId"];

            // Temporary keys get a real number from the server sequence for this table and column,
            // so follow-ups can reference the id before save.
            base.NewKey(Temporary);
            if (Temporary)
            {
                this.CustomerActivityId = Global.App.NextNumber(this.BusinessContext, Schema.TableName, info.ColumnName);
            }
            _logger.Debug("End method: NewKey");
        }

        #endregion

        #region Business Methods

        //Clone is a seperate method from GetNextId as activities of different Type can be created from within a method
        //such as CreateFolloUp
        public Milerel.API.Generated.CustomerInfo.ContactTrackingActivity Clone()
        {
            _logger.Debug("Start method: Clone");
            Milerel.API.Generated.CustomerInfo.ContactTrackingActivity oContactTrackingActivity = null;
            DataColumn oCol = null;
            String Col = null;            
            string strStaffUserId =string.Empty;

            oContactTrackingActivity = (Milerel.API.Generated.CustomerInfo.ContactTrackingActivity)this.Container.Add();
            // Remembered so the staff lookup is refreshed only if the copy changed the staff user.
            strStaffUserId = oContactTrackingActivity.StaffUserId;
            foreach (DataColumn oPropCol in this.SourceRow.Table.Columns)
            {
                Col = oPropCol.ColumnName.ToLower();
                switch (Col)
                {
                    case "cus_activity_id":
                        break;
                    case "activity_text":
                    case "modoper":
                    case "moddate":
                    case "adddate":
                    case "addoper":
                    case "resolved_flag":
                    case "resolved_date":
                    case "email_header":
                    case "email_file":
                    case "resolution":
                    case "on_behalf_mast_cust":
                    case "on_behalf_sub_cust":
                    case "employer_mast_cust":
                    case "employer_sub_cust":
                    case "comments":
                    case "letter_id":
                        break;
                    //Iterate through each field and apply SetField
                    case "concurrency_id":
                        oContactTrackingActivity.SourceRow.SetField(Col, 0); //Set concurrency to default while cloning the first contact activity
                        break;
                    //Added this to skip to copy the inactive staff users
                    case "staff_user_id":
                        // An inactive or missing staff user is not copied; the clone gets a null
                        // staff id plus an informational issue.
                        if (this.StaffUserInfo != null && this.StaffUserInfo.ActiveFlag)
                        {
                            oContactTrackingActivity.SourceRow[Col] = this.SourceRow[Col]; ;
                        }
                        else
                        {
                            oContactTrackingActivity.ValidationIssues.Assert(true, new IssueBase("INFORM_INACTIVE_STAFF_USER_ISSUE", this, "InactiveStaffUser"));
                            oContactTrackingActivity.SourceRow[Col] = System.DBNull.Value;
                        }
                        break;

                    default:
                       oContactTrackingActivity.SourceRow[Col] = this.SourceRow[Col];
                        break;
                }
            }

            if (strStaffUserId!= oContactTrackingActivity.StaffUserId)
            {
                 // Marks the cached staff info stale so it is reloaded for the new staff id.
                 oContactTrackingActivity.StaffUserInfo.Container.IsFilled = false;
            }
            _logger.Debug("End method: Clone");
            return oContactTrackingActivity;
        }

        //Followup activity created by copying the contact activity record
        public override Milerel.API.Generated.CustomerInfo.ContactTrackingActivity AddFollowupRecord()
        {
            Milerel.API.Generated.CustomerInfo.ContactTrackingActivity oContactTrackingActivity = null;
            //Calls the Clone which creates a new record	
            oContactTrackingActivity = this.Clone();

            //An older ActivityDate will cause a follow-up record to be created everytime a soft save is done by copying the new record. 
            oContactTrackingActivity.ActivityDate = Global.App.ServerDateTime;
            oContactTrackingActivity.FollowupDate = Global.App.ServerDateTime.Date;

            // The follow-up points to the same root as this record, so all follow-ups of a chain
            // share one parent id.
            oContactTrackingActivity.ParentActivityId = ParentActivityId;
            //extended properties marked field as not in schema. to keep previous value for contact tracking codes
            oContactTrackingActivity.Campaign = Campaign; 
            oContactTrackingActivity.Fund = Fund;
            oContactTrackingActivity.Appeal = Appeal;
           
            // The follow-up's id differs from its parent, so staff becomes optional for it.
            MarkFieldsRequiredForContactTracking(oContactTrackingActivity);


            return oContactTrackingActivity;
        }
        public override Milerel.API.Generated.CustomerInfo.CustomerActivityDocument CreateActivityDocument(string DocumentPath, string DocumentName)
        {
            //Check if document already exists
            _logger.Debug("Start method: CreateActivityDocument");
            Milerel.API.Generated.CustomerInfo.CustomerActivityDocument oCustomerActivityDocument= null;

            // A document matches on both path and name; re-adding a match refreshes it instead of
            // duplicating it.
            oCustomerActivityDocument = this.ActivityDocs.Find(x => x.DocumentUploadPath == DocumentPath && x.DocumentDescription == DocumentName);
            if (oCustomerActivityDocument ==null)
            {
                //Adds an Activity document and takes in the document details as parameters
                oCustomerActivityDocument = this.ActivityDocs.Add();
                oCustomerActivityDocument.DocumentUploadPath = DocumentPath;
                oCustomerActivityDocument.DocumentDescription = DocumentName;
            }
            else
            {
                oCustomerActivityDocument.DocumentUploadDate = Global.App.ServerDateTime;
            }
            
            // This overwrites the time-of-day stamp set in the else branch, so both paths end with
            // the date only.
            oCustomerActivityDocument.DocumentUploadDate = Global.App.ServerDateTime.Date;            
            oCustomerActivityDocument.IsFileUploadRequired=true;
                      
            _logger.Debug("End method: CreateActivityDocument");
            return oCustomerActivityDocument;
        }

        public override bool DeleteActivityDocument(long CustomerActivityDocumentId)
        {
            _logger.Debug("Start method: DeleteActivityDocument");
            Milerel.API.Generated.CustomerInfo.CustomerActivityDocument oCustomerActivityDocument = null;
            bool blnFlag = false;
            //Gets the activity document to be removed
            oCustomerActivityDocument = this.ActivityDocs.Find(x => x.CustomerActivityDocumentId == CustomerActivityDocumentId);
            if (oCustomerActivityDocument != null)
            {
                //App server call only required if this object has been persisted
                if (this.ObjectState == BusinessObjectState.NoChange || this.ObjectState == BusinessObjectState.Modified)
                {
                    //Marks as scheduled to delete the specified UploadResource URI
                    this.ActivityDocs.AddAppServerResourceToBeDeleted(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.LinkedFile, CustomerActivityId.ToString(), oCustomerActivityDocument.DocumentDescription);
                }

                //Remove BO from Linkedcollection
                this.ActivityDocs.Remove(oCustomerActivityDocument);
                blnFlag= true;
            }
            _logger.Debug("End method: DeleteActivityDocument");
            // False when no document with that id is attached.
            return blnFlag;
        }

        ///This method Assigns StaffUserId based on the availability for the topic/subtopic chosen
        public override string AssignBestStaffToHandleCall()
        {
            _logger.Debug("Start method: AssignBestStaffToHandleCall");
            SimpleRequest oSimpleRequest = null;
            StringBuilder sbdSqlSelect = new StringBuilder();
            StringBuilder sbdWhereCond = new StringBuilder();
            DataSet ocCallTopic=null;

            //Default topic and subtopic will already be there in the activity
            //Get default topic values if they are available
            sbdWhereCond.Append(" where ");
            // The same filter is used in the outer query and in the MIN subquery so the minimum is
            // taken over the same staff pool.
            sbdWhereCond.Append(" Org_Id =" + Functions.QuoteString(this.BusinessContext.OrgId));
            sbdWhereCond.Append(" And Org_Unit_Id  =" + Functions.QuoteString(this.BusinessContext.OrgUnitId));
            sbdWhereCond.Append(" And call_topic_code  ");
            if (this.CallTopicCode.Length > 0)
            {
                sbdWhereCond.Append("=" + Functions.QuoteString(this.CallTopicCode));
            }
            else
            {
                sbdWhereCond.Append(" is null ");
            }
            sbdWhereCond.Append(" And call_topic_subcode  ");

            if (this.CallTopicSubcode.Length > 0)
            {
                sbdWhereCond.Append("=" + Functions.QuoteString(this.CallTopicSubcode));
            }
            else
            {
                sbdWhereCond.Append(" is null ");
            }

            try
            {
                //Get staff user for the org/topic with minimum number of calls assigned
                sbdSqlSelect.Append(" Select staff_user_id");
                sbdSqlSelect.Append(" from mrm_staff_assignment ");
                sbdSqlSelect.Append(sbdWhereCond.ToString());
                sbdSqlSelect.Append(" and calls_assigned=(");
                sbdSqlSelect.Append(" select min(calls_assigned) from mrm_staff_assignment");
                sbdSqlSelect.Append(sbdWhereCond.ToString());
                sbdSqlSelect.Append(" )");

                oSimpleRequest = new SimpleRequest("STAFF_WITH_LEAST_CALLS", sbdSqlSelect.ToString());

                ocCallTopic = ReturnDataTableQuery(oSimpleRequest);
            }
            catch (Exception objEx)
            {
                throw new Exception("Error while finding staff assigned for call", objEx);
            }

            try
            {
                if (ocCallTopic != null && ocCallTopic.Tables.Count == 1 && ocCallTopic.Tables[0].Rows.Count > 0)
                {
                    this.StaffUserId = Convert.ToString(ocCallTopic.Tables[0].Rows[0][0]);
                    return this.StaffUserId;
                }
                else
                {
                    return "";
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if (ocCallTopic != null)
                {
                    ocCallTopic.Dispose();
                    ocCallTopic = null;
                    _logger.Debug("End method: AssignBestStaffToHandleCall");
                }
            }
        }

        #endregion

        #region "Private Methods"
        //Name of the private methods 
        //seperates public signature and private implementation
        public override void SetDefaults()
        {
            base.SetDefaults();

            this.ActivityCode = "CONTACTTRACKING";
            this.Subsystem = "MRM";
            this.set_Required(ActivityPropertyInfo.CallTypeCode.PropertyName, true);
            
        }        

        protected void SetCallTopicCode()
        {
            this.AssignBestStaffToHandleCall();
        }
        #endregion

        #region Private Methods

        /// <summary>
        /// Saved value of ResolvedFlag; a null original value, as on a new record, counts as not
        /// resolved.
        /// </summary>
        private bool OriginalResolvedFlag
        {
            get
            {
                if (this.get_GetOriginalPropertyValue("ResolvedFlag") == null)
                    return false;

                return this.get_GetOriginalPropertyValue("ResolvedFlag").ToString() == "Y";
            }
        }

        
        private void ConfirmFollowUpActivityUpdate()
        {
            _logger.Debug("Start method: ConfirmFollowUpActivityUpdate");
            string issueKey = null;
            IssueBase issue = null;
            // The first pass raises the question when follow-ups exist; a later pass reads the
            // answer. A response other than Yes or No leaves the flag unchanged but still clears
            // the issue.
            issueKey = IssueBase.GetIssueKey("UPDATE_FOLLOWUP_ACTIVITIES_ISSUE", this, "");
            issue = ValidationIssues[issueKey];
            if (FollowUpActivities.Count() > 0 && issue == null)
            {
                ValidationIssues.Assert(true, new IssueBase("UPDATE_FOLLOWUP_ACTIVITIES_ISSUE", this, "Followup"));
            }
            if (issue != null && issue.Responded)
            {
                if (issue.Response.StandardResponseValue == StandardResponseEnum.Yes)
                {
                    _UpdateFollowUpRecordsAsResolved = true;
                }
                else if (issue.Response.StandardResponseValue == StandardResponseEnum.No)
                {
                    _UpdateFollowUpRecordsAsResolved = false;
                }
                ValidationIssues.Remove(issue);
            }
            _logger.Debug("End method: ConfirmFollowUpActivityUpdate");
        }

        private string UpdateFollowUpActivitiesRequest()
        {
            _logger.Debug("Start method: UpdateFollowUpActivitiesRequest");
            StringBuilder oSqlText = new StringBuilder();
            string strResolvedFlag = null;
            oSqlText.Append("UPDATE CUS_ACTIVITY ");

            // Resolving stamps every follow-up with the current server time; unresolving clears
            // the date.
            if (ResolvedFlag)
            {

                strResolvedFlag = "Y";
                oSqlText.Append("SET RESOLVED_FLAG = 'Y', RESOLVED_DATE = ");
                oSqlText.Append(Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime)));
            }
            else
            {
                strResolvedFlag = "N";
                oSqlText.Append("SET RESOLVED_FLAG = 'N', RESOLVED_DATE = NULL ");
            }
            //This is done in RDB command as multiple objects is just updated and not inserted
            //Here BO will not be involved hence BO does not set this value
            oSqlText.Append(", MODDATE = ");
            oSqlText.Append(Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime)));
            oSqlText.Append(", CONCURRENCY_ID = CONCURRENCY_ID + 1 ");
            // Only rows whose flag differs are touched, which includes the parent row itself when
            // its id is the parent id.
            oSqlText.AppendFormat("WHERE RESOLVED_FLAG <> '{0}'  AND PARENT_ACTIVITY_ID = {1} ", strResolvedFlag, CustomerActivityId.ToString());
            _logger.Debug("End method: UpdateFollowUpActivitiesRequest");
            return oSqlText.ToString();
        }
               
        private void MarkFieldsRequiredForContactTracking(Milerel.API.Generated.CustomerInfo.ContactTrackingActivity oContactTrackingActivity)
        {
            _logger.Debug("Start method: MarkFieldsRequiredForContactTracking");
            oContactTrackingActivity.set_Required(ActivityPropertyInfo.CallTypeCode.PropertyName, true);

            //Only first contact activity will have StaffUserId input(Parent Activity=Activity)
            if (oContactTrackingActivity.CustomerActivityId == oContactTrackingActivity.ParentActivityId)
            {
                oContactTrackingActivity.set_Required(ActivityPropertyInfo.StaffUserId.PropertyName, true);
            }
            else
            {
                oContactTrackingActivity.set_Required(ActivityPropertyInfo.StaffUserId.PropertyName, false);
            }

            // ResolvedDate is required exactly when ResolvedFlag is set.
            oContactTrackingActivity.set_Required(ContactTrackingActivityPropertyInfo.ResolvedDate.PropertyName, oContactTrackingActivity.ResolvedFlag);
            _logger.Debug("End method: MarkFieldsRequiredForContactTracking");

        }


        //This function call the common function in ActivityCommon HelperObject
        //This code needs to be commonize for all the activities so please do not make any change in this region
        #region Begin : ActivitiesCommon Code
        /// <summary>
        /// When we change the Master Customer ID with contact tracking activity : 
        /// We need to reset the Sub Customer ID (to 0), Address Information and Undisclosed Address Flag
        /// The address Information based on the Primary Flag and if primary flag is not available then select the first address
        /// If there is an address information found then set the undisclosed flag to be false by default
        /// </summary>
        private void ActionsOnCustomerChange()
        {
            
            ActivitiesCommon.HelperObject.ActionsOnCustomerChange(this);
        }

        /// <summary>
        /// When we any of the below value (MasterCustomerId,SubCustomerId, AddressTypeCode, AddressKey) in this activity
        /// Then we need to reset the following from this activity
        /// 
        /// ReferenceMasterCustomerId = null
        /// ReferenceSubCustomerId = 0
        /// ReferenceAddressTypeCode = null
        /// ReferenceAddressKey = null
        /// ReferenceUndisclosedAddressFlag = false
        /// ReferenceAddressLine1 = null
        /// ReferenceAddressLine2 = null
        /// ReferenceAddressLine3 = null
        /// ReferenceAddressLine4 = null
        /// ReferenceAddressCity = null
        /// ReferenceAddressState = null
        /// ReferenceAddressCountry = null
        /// ReferenceAddressPostalCode = null
        /// 
        /// </summary>
        private void ActionsOnReferenceCustomerChange()
        {
            ActivitiesCommon.HelperObject.ActionsOnReferenceCustomerChange(this);
        }

        /// <summary>
        /// Sets the Market Code and List Code Fields ReadOnly property to true or false based on input
        /// </summary>
        /// <param name="boolReadonly">Set Market Code And List Code Fields ReadOnly Property to True Or False based on this input</param>
        private void SetMKTFieldsReadonly(bool boolReadonly)
        {
            this.set_ReadOnly(ContactTrackingActivityPropertyInfo.MarketCode.PropertyName, boolReadonly);
            this.set_ReadOnly(ContactTrackingActivityPropertyInfo.ListCode.PropertyName, boolReadonly);
        }
        #endregion End : ActivitiesCommon Code
        /// <summary>
        /// This methods returns data and creates request and call to GetData
        /// </summary>
        /// <param name="oSimpleRequest"></param>
        /// <returns></returns>
        /// 
        private DataSet ReturnDataTableQuery(SimpleRequest oSimpleRequest)
        {
            _logger.Debug("Start method: ReturnDataTableQuery");
            RequestSet oRequestSet = null;
            IResultSet oResultSet = null;
            DataSet oDataSet = null;
            try
            {
                oRequestSet = new RequestSet();

                oResultSet = Global.App.GetData(BusinessContext, oSimpleRequest);

                oDataSet = oResultSet.Unpack();
            }
            catch (Exception ex)
            {
                // The SQL failure is recorded as a validation issue before being rethrown, so the
                // caller sees both.
                this.ValidationIssues.Assert(true, new IssueBase("SQL_VALIDATION_ISSUE", this, string.Empty, ex.Message));
                throw ex;
            }
            finally
            {
                if (oRequestSet != null)
                { oRequestSet.Clear();
                oRequestSet = null;
            }

            }
            _logger.Debug("End method: ReturnDataTableQuery");
            return oDataSet;

        }
        #endregion

    
        
        #region Serialization/Private
        /// <summary>
        /// This methods validate the coce values 
        /// </summary>
        private void ValidateCodeValues()
        {
            Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode oCachedApplicationCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(this.BusinessContext, "CUS", "ACTIVITY", "CONTACTTRACKING");
            bool blnIssue = false;

            //Assert when the Contact Tracking activity code is not valid or not active
            blnIssue = (null == oCachedApplicationCode || !oCachedApplicationCode.ActiveFlag);
            // The issue fires when the CONTACTTRACKING activity code is missing from the cache or
            // inactive.
            this.ValidationIssues.Assert(blnIssue, new IssueBase("INACTIVE_CONTACTTRACKING_CODE_ISSUE", this, ActivityPropertyInfo.ActivityCode.PropertyName));

            //Assign blankissue var, in case it was changed during a prior assert
            blnIssue = string.IsNullOrWhiteSpace(this.KeyCode);

            // Blank codes clear any earlier invalid-code issue instead of checking; a code is
            // checked only when new or changed, which saves a lookup per validate.
            if (blnIssue)
            {
                //the value is empty, so remove the issue
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_ACTIVITY_KEY_CODE_ISSUE", this, BusinessObjects.Activity.ActivityPropertyInfo.KeyCode.PropertyName));
            }
            else if (IsNewObjectFlag || !Object.Equals(KeyCode, get_GetOriginalPropertyValue(BusinessObjects.Activity.ActivityPropertyInfo.KeyCode.PropertyName)))
            {

                ValidationIssues.Assert(!ActivitiesCommon.HelperObject.IsValidKeyCode(this.BusinessContext, this.KeyCode), new IssueBase("INVALID_ACTIVITY_KEY_CODE_ISSUE", this, ActivityPropertyInfo.KeyCode.PropertyName, this.KeyCode));
            }
            //Assign blankissue var, in case it was changed during a prior assert
            blnIssue = string.IsNullOrWhiteSpace(this.MarketCode);

            if (blnIssue)
            {
                //the value is empty, so remove the issue
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_ACTIVITY_MARKET_CODE_ISSUE", this, BusinessObjects.Activity.ActivityPropertyInfo.MarketCode.PropertyName));
            }
            else if (IsNewObjectFlag || !Object.Equals(MarketCode, get_GetOriginalPropertyValue(BusinessObjects.Activity.ActivityPropertyInfo.MarketCode.PropertyName)))
            {

                ValidationIssues.Assert(!ActivitiesCommon.HelperObject.IsValidMarketCode(this.BusinessContext, this.MarketCode), new IssueBase("INVALID_ACTIVITY_MARKET_CODE_ISSUE", this, ActivityPropertyInfo.MarketCode.PropertyName, this.MarketCode));
            }

            //Assign blankissue var, in case it was changed during a prior assert
            blnIssue = string.IsNullOrWhiteSpace(this.ListCode);

            if (blnIssue)
            {
                //the value is empty, so remove the issue
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_ACTIVITY_LIST_CODE_ISSUE", this, BusinessObjects.Activity.ActivityPropertyInfo.ListCode.PropertyName));
            }
            else if (IsNewObjectFlag || !Object.Equals(ListCode, get_GetOriginalPropertyValue(BusinessObjects.Activity.ActivityPropertyInfo.ListCode.PropertyName)))
            {

                ValidationIssues.Assert(!ActivitiesCommon.HelperObject.IsValidListCode(this.BusinessContext, this.ListCode), new IssueBase("INVALID_ACTIVITY_LIST_CODE_ISSUE", this, ActivityPropertyInfo.ListCode.PropertyName, this.ListCode));
            }

            //Assign blankissue var, in case it was changed during a prior assert
            blnIssue = string.IsNullOrWhiteSpace(this.OrderNumber);

            if (blnIssue)
            {
                //the value is empty, so remove the issue
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_ACTIVITY_ORDER_ISSUE", this, BusinessObjects.Activity.ActivityPropertyInfo.OrderNumber.PropertyName));
            }
            else if (OrderLineNumber > 0)
            {
                //validate order information with order number and line number
                if (IsNewObjectFlag || !Object.Equals(OrderNumber, get_GetOriginalPropertyValue(ActivityPropertyInfo.OrderNumber.PropertyName))
                    || OrderLineNumber != (decimal)get_GetOriginalPropertyValue(ActivityPropertyInfo.OrderLineNumber.PropertyName))

                {
                    ValidationIssues.Assert(!ActivitiesCommon.HelperObject.IsValidOrderInfo(this.BusinessContext, this.OrderNumber, this.OrderLineNumber), new IssueBase("INVALID_ACTIVITY_ORDER_ISSUE", this, ActivityPropertyInfo.OrderNumber.PropertyName, this.OrderNumber));
                }
            }
        }

        #endregion
    }  

}
