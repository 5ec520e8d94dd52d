/*
 * Extends generated customer-information business objects with extra behaviour for save,
 * validation, filtering, sorting and cloning. SystemActivity is the largest: Validate reads the
 * user's answer to a follow-up validation issue and sets a private flag, and GetCommands reads
 * that flag to add a bulk SQL update for the activity's child rows, so Validate has to run before
 * GetCommands for that update to be issued. SystemActivity also keeps two parallel arrays of
 * documents queued for removal, which DeleteActivityDocument fills and
 * DeleteServerSideActivityDocument empties. The collection classes add row filters and sort orders
 * before Fill, check for duplicate or overlapping relationships, keep exactly one primary
 * constituent role, and run a row-count query.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.Serialization;
using System.Security.Principal;
using System.Text;
using Milerel.UserManagement;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Interfaces;
using Milerel.Contract;
using Milerel.Logging;
using Milerel.API.Core;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.DataAccess;
using System.ComponentModel;


namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// Activity record that defaults ownership fields for new rows, cascades a change of its
    /// resolved state to its follow-up activities, manages attached documents and can copy itself
    /// into a new activity in the same collection.
    /// </summary>
    [Serializable]
    [Description("System Activity")]
    public class SystemActivity : Milerel.API.Generated.CustomerInfo.SystemActivity
    {
        /// <summary>
        /// One logger shared by every instance; it writes only start and end debug traces.
        /// </summary>
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
        #region Local fields	
        /// <summary>
        /// Set only by ConfirmFollowUpActivityUpdate from the user's Yes or No answer, and read
        /// only in GetCommands. It starts false, so child rows are never updated unless that answer
        /// was Yes.
        /// </summary>
        private bool _UpdateFollowUpRecordsAsResolved = false;
        /// <summary>
        /// Highest valid index into both deletion arrays, not a count. It starts at 1 to match the
        /// initial array length of 2, and GetNextAvailableIndex raises it by one on each resize,
        /// which is why every loop compares with &lt;=.
        /// </summary>
        private int _MaxLengthForActivityDocs = 1;
        /// <summary>
        /// Slot i here and slot i in _FileDocTypeToDelete describe the same queued deletion. A null
        /// or empty name marks the slot as free.
        /// </summary>
        private string[] _FileNameToDelete = new string[2];
        private string[] _FileDocTypeToDelete = new string[2];
        #endregion
        #region Constructors

        public SystemActivity() : base() { }

        /// <summary>
        /// Used when a new activity is created inside a collection. It takes the organization, the
        /// organization unit and the staff user from the current context.
        /// </summary>
        public SystemActivity(BusinessObjectCollection Container) : base(Container)
        {
            // when set these will fill automatically with the user's IDs
            OrganizationId = BusinessContext.OrgId;
            OrganizationUnitId = BusinessContext.OrgUnitId;
            ActivityDate = Global.App.ServerDateTime;
            // ActivityDate keeps the full server timestamp, but FollowupDate keeps only the date
            // part, so it falls at midnight of the same day.
            FollowupDate = Global.App.ServerDateTime.Date;

            StaffUserId = Global.App.Context.UserId;
        }

        public SystemActivity(Schema Schema) : base(Schema)
        {
        }

        public SystemActivity(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {
        }

        public SystemActivity(SerializationInfo info, StreamingContext context) : base(info, context) { }
        #endregion

        #region Overriders

        /// <summary>
        /// Runs after a row is loaded. ResolvedDate stays editable only while the activity is
        /// resolved, and the market and list codes are locked once a KeyCode is present.
        /// </summary>
        public override void OnFillComplete()
        {
            base.OnFillComplete();
            set_ReadOnly("ResolvedDate", !ResolvedFlag);
            SetMKTFieldsReadonly(KeyCode.Length > 0);
        }

        public override IRequestSet GetCommands()
        {
            _logger.Debug("Start method: GetCommands");
            RequestSet oRequestSet = null;
            SimpleRequest oRequest = null;

            // The base commands are collected first, so the bulk follow-up update is queued after
            // this record's own save request.
            oRequestSet = (RequestSet)base.GetCommands();
            // All four conditions must hold: the record was loaded and then changed, it is its own
            // parent (a top-level activity), its resolved flag differs from the loaded value, and
            // the user confirmed. For example, activity 500 with parent 500, loaded as N and now
            // Y, adds an UPDATE for rows whose parent is 500.
            if (ObjectState == BusinessObjectState.Modified && ParentActivityId == CustomerActivityId && OriginalResolvedFlag != ResolvedFlag && _UpdateFollowUpRecordsAsResolved)
            {
                oRequest = new SimpleRequest("UpdateFollowUpActivities", UpdateFollowUpActivitiesRequest());
                oRequestSet.Add(oRequest);
            }
            _logger.Debug("End method: GetCommands");

            return oRequestSet;
        }

        public override void Validate()
        {
            _logger.Debug("Start method: Validate");
            // The customer and reference-customer helpers run before base validation, so the base
            // checks see the values they adjust.
            ActionsOnCustomerChange();
            ActionsOnReferenceCustomerChange();
            base.Validate();
            // The user's answer to the follow-up issue is looked up only when the resolved flag
            // differs from its loaded value.
            if (!(OriginalResolvedFlag == ResolvedFlag))
            {
                ConfirmFollowUpActivityUpdate();
            }
            // A new activity with no master customer and no validation errors is marked resolved
            // automatically. The error count is read after base.Validate, so any base error keeps
            // it unresolved.
            if (this.IsNewObjectFlag && string.IsNullOrWhiteSpace(this.MasterCustomerId) && base.ValidationIssuesForMe.ErrorCount() == 0 && !this.ResolvedFlag)
            {
                this.ResolvedFlag = true;
            }
            _logger.Debug("End method: Validate");
        }

        /// <summary>
        /// The property info is read before the base call only to get the column name. Temporary
        /// keys are then replaced by the next number for this table and column, and permanent keys
        /// are left to the base class.
        /// </summary>
        protected override void NewKey(bool Temporary = false)
        {
            _logger.Debug("Start method: NewKey");
            LongValuePropertyInfo oPropertyInfo = null;

            oPropertyInfo = (LongValuePropertyInfo)Schema.ValueProperties["CustomerActivityId"];
            base.NewKey(Temporary);
            if (Temporary)
            {
                CustomerActivityId = Global.App.NextNumber(BusinessContext, Schema.TableName, oPropertyInfo.ColumnName);
            }
            _logger.Debug("End method: NewKey");
        }

        /// <summary>
        /// If an existing document has the same path and description, it is reused, so calling this
        /// twice with the same pair leaves one entry. Either way the document is marked as needing
        /// upload, and a new entry gets the current server date with no time part.
        /// </summary>
        public override CustomerActivityDocument CreateActivityDocument(string DocumentPath, string DocumentName)
        {
            _logger.Debug("Start method: CreateActivityDocument");
            CustomerActivityDocument oCustomerActivityDocument = null;
            oCustomerActivityDocument = ActivityDocs.Find(delegate (CustomerActivityDocument x)
            { return x.DocumentUploadPath == DocumentPath && x.DocumentDescription == DocumentName; });
            if (oCustomerActivityDocument == null)
            {
                oCustomerActivityDocument = ActivityDocs.Add();
                oCustomerActivityDocument.DocumentUploadDate = Global.App.ServerDateTime.Date;
                oCustomerActivityDocument.DocumentUploadPath = DocumentPath;
                oCustomerActivityDocument.DocumentDescription = DocumentName;
            }
            oCustomerActivityDocument.IsFileUploadRequired = true;

            _logger.Debug("End method: CreateActivityDocument");
            return oCustomerActivityDocument;
        }

        /// <summary>
        /// Finds the document by its id and returns false when no document has that id; nothing is
        /// queued then.
        /// </summary>
        public override bool DeleteActivityDocument(long CustomerActivityDocumentId)
        {
            _logger.Debug("Start method: DeleteActivityDocument");
            CustomerActivityDocument oCustomerActivityDocument = null;
            bool blnDeleted = false;
            oCustomerActivityDocument = ActivityDocs.Find(delegate (CustomerActivityDocument x)
            { return x.CustomerActivityDocumentId == CustomerActivityDocumentId; });
            if (oCustomerActivityDocument != null)
            {
                // The name and the owning activity id are queued only when the activity has
                // already been saved (NoChange or Modified). For a newly added activity the
                // document is removed from the collection without being queued.
                if (ObjectState == BusinessObjectState.NoChange || ObjectState == BusinessObjectState.Modified)
                {
                    int intArrayIndex = GetNextAvailableIndex();
                    _FileNameToDelete[intArrayIndex] = oCustomerActivityDocument.DocumentDescription;
                    _FileDocTypeToDelete[intArrayIndex] = oCustomerActivityDocument.CustomerActivityId.ToString();
                }
                ActivityDocs.Remove(oCustomerActivityDocument);
                blnDeleted = true;
            }
            _logger.Debug("End method: DeleteActivityDocument");
            return blnDeleted;
        }

        /// <summary>
        /// Returns true when at least one queued slot held a name. It then resets every slot in
        /// both arrays, so the queue is empty afterwards, but the arrays keep any length they grew
        /// to.
        /// </summary>
        public override bool DeleteServerSideActivityDocument()
        {
            _logger.Debug("Start method: DeleteServerSideActivityDocument");
            bool blnDeleted = false;
            if (!IsArrayEmpty())
            {
                // Because every array length equals _MaxLengthForActivityDocs plus one, the
                // inclusive bound reaches the last slot.
                for (int intLoopCount = 0; intLoopCount <= _MaxLengthForActivityDocs; intLoopCount++)
                {
                    if (!string.IsNullOrEmpty(_FileNameToDelete[intLoopCount]))
                    {
                        _FileNameToDelete[intLoopCount] = "";
                        _FileDocTypeToDelete[intLoopCount] = "";
                        blnDeleted = true;
                    }
                }
                // Array.Clear sets every slot back to null, which also covers slots the loop
                // skipped because their name was already empty.
                Array.Clear(_FileNameToDelete, 0, _FileNameToDelete.Length);
                Array.Clear(_FileDocTypeToDelete, 0, _FileDocTypeToDelete.Length);
            }
            _logger.Debug("End method: DeleteServerSideActivityDocument");
            return blnDeleted;
        }

        #endregion

        #region Privates
        /// <summary>
        /// Hands this record to the shared activities helper, which applies the changes that follow
        /// a change of customer.
        /// </summary>
        private void ActionsOnCustomerChange()
        {
            ActivitiesCommon.HelperObject.ActionsOnCustomerChange(this);
        }

        private void ActionsOnReferenceCustomerChange()
        {
            ActivitiesCommon.HelperObject.ActionsOnReferenceCustomerChange(this);
        }

        /// <summary>
        /// Reads the resolved flag as it was loaded. A missing original value, as on a new row,
        /// counts as false, and any text other than "Y" counts as false.
        /// </summary>
        private bool OriginalResolvedFlag { get { if (get_GetOriginalPropertyValue("ResolvedFlag") == null) return false; else return get_GetOriginalPropertyValue("ResolvedFlag").ToString() == "Y"; } }

        /// <summary>
        /// Reads an issue that is already in the validation list and does not raise it itself. If
        /// the issue is absent or unanswered, nothing changes. A Yes sets the flag, a No clears it,
        /// and any other answer leaves it as it was.
        /// </summary>
        private void ConfirmFollowUpActivityUpdate()
        {
            _logger.Debug("Start method: ConfirmFollowUpActivityUpdate");
            string strIssueKey = null;
            Milerel.API.Core.Validation.IssueBase issue = null;

            strIssueKey = "UPDATE_FOLLOWUP_ACTIVITIES_ISSUE";
            // Pairs each issue with its index, then keeps the first issue whose key matches. The
            // index itself is not used afterwards.
            issue = Enumerable.Range(0, this.ValidationIssues.Count)
                        .Select(i => new { i, vi = this.ValidationIssues[i] })
                        .Where(a => a.vi.UniqueIssueKey == strIssueKey)
                        .Select(a => a.vi).FirstOrDefault();
            if (issue != null && issue.Responded)
            {
                if (issue.Response.StandardResponseValue == Milerel.API.Core.Validation.StandardResponseEnum.Yes)
                    _UpdateFollowUpRecordsAsResolved = true;
                else if (issue.Response.StandardResponseValue == Milerel.API.Core.Validation.StandardResponseEnum.No)
                    _UpdateFollowUpRecordsAsResolved = false;
                // The answered issue is removed once it has been read, so it does not stay in the
                // list.
                this.ValidationIssues.Remove(issue);
            }

            _logger.Debug("End method: ConfirmFollowUpActivityUpdate");
        }

        /// <summary>
        /// Builds one UPDATE that copies this activity's new resolved state to every CUS_ACTIVITY
        /// row whose parent is this activity and whose flag differs. Y stamps the current server
        /// time as the resolved date, N clears that date, and both refresh MODDATE and increment
        /// CONCURRENCY_ID.
        /// </summary>
        private string UpdateFollowUpActivitiesRequest()
        {
            _logger.Debug("Start method: UpdateFollowUpActivitiesRequest");
            StringBuilder sbSql = new StringBuilder();
            string strResolvedFlag = null;

            sbSql.Append("UPDATE CUS_ACTIVITY ");
            if (ResolvedFlag)
            {
                strResolvedFlag = "Y";
                sbSql.Append("SET RESOLVED_FLAG = 'Y', RESOLVED_DATE = ");
                sbSql.Append(Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime)));
            }
            else
            {
                strResolvedFlag = "N";
                sbSql.Append("SET RESOLVED_FLAG = 'N', RESOLVED_DATE = NULL ");
            }

            sbSql.Append(", MODDATE = ");
            sbSql.Append(Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime)));
            sbSql.Append(", CONCURRENCY_ID = CONCURRENCY_ID + 1 ");
            // With id 500 and resolved set to Y, the condition reads RESOLVED_FLAG <> 'Y' AND
            // PARENT_ACTIVITY_ID = 500, so rows that already carry the new value are left
            // untouched.
            sbSql.AppendFormat("WHERE RESOLVED_FLAG <> '{0}'  AND PARENT_ACTIVITY_ID = {1} ", strResolvedFlag, this.CustomerActivityId.ToString()); _logger.Debug("End method: UpdateFollowUpActivitiesRequest");
            return sbSql.ToString();
        }

        /// <summary>
        /// Adds a new row to the same container and copies each source column except the key and a
        /// fixed set of columns: text, audit, resolution, email, related-party, comment and letter.
        /// The concurrency id restarts at 0, and the staff user is copied only when that user is
        /// active.
        /// </summary>
        public Milerel.API.Generated.CustomerInfo.SystemActivity Clone()
        {
            _logger.Debug("Start method: Clone");
            Milerel.API.Generated.CustomerInfo.SystemActivity oNewActivity = null;

            DataColumn oDataColumn = null;
            string strColumnName = null;
            string sOriginalStaffUser = string.Empty;

            oNewActivity = (Milerel.API.Generated.CustomerInfo.SystemActivity)base.Container.Add();
            // Holds the staff user the new row received by default, so a change caused by the copy
            // can be detected afterwards.
            sOriginalStaffUser = oNewActivity.StaffUserId;

            foreach (DataColumn oDataColumn_loopVariable in base.SourceRow.Table.Columns)
            {
                oDataColumn = oDataColumn_loopVariable;
                strColumnName = oDataColumn.ColumnName.ToLower();
                switch (strColumnName)
                {
                    // The key column is skipped, so the new row keeps the key it was given when it
                    // was added.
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
                    case "concurrency_id":
                        oNewActivity.SourceRow.SetField(strColumnName, 0);
                        break;
                    case "staff_user_id":
                        // StaffUserInfo belongs to the source activity. If it is missing or
                        // inactive, the copy gets a null staff user and an informational issue.
                        if (StaffUserInfo != null && StaffUserInfo.ActiveFlag)
                        {
                            oNewActivity.SourceRow[strColumnName] = base.SourceRow[strColumnName];
                        }
                        else
                        {
                            // The issue is attached to the new activity but refers to this source
                            // record.
                            oNewActivity.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("INFORM_INACTIVE_STAFF_USER_ISSUE", this, "InactiveStaffUser"));
                            oNewActivity.SourceRow[strColumnName] = DBNull.Value;
                        }
                        break;
                    default:
                        oNewActivity.SourceRow[strColumnName] = base.SourceRow[strColumnName];
                        break;
                }
            }

            ((CustomerActivities)base.Container).Add(oNewActivity);
            // If the copied staff user differs from the default, the cached staff user data is
            // marked unfilled so that it reloads for the new id.
            if (sOriginalStaffUser != oNewActivity.StaffUserId)
            {
                oNewActivity.StaffUserInfo.Container.IsFilled = false;
            }
            _logger.Debug("End method: Clone");
            return oNewActivity;
        }

        /// <summary>
        /// Returns the first free slot. When every slot is taken, both arrays grow by one and the
        /// new last index is returned. For example, at length 2 with slots 0 and 1 in use, the
        /// arrays grow to length 3, the method returns 2 and the bound becomes 2.
        /// </summary>
        private int GetNextAvailableIndex()
        {
            _logger.Debug("Start method: GetNextAvailableIndex");
            int blIndex = -1;
            for (int intLoopCount = 0; intLoopCount <= _MaxLengthForActivityDocs; intLoopCount++)
            {
                if (string.IsNullOrEmpty(_FileNameToDelete[intLoopCount]))
                {
                    blIndex = intLoopCount;
                    break;
                }
            }
            if (blIndex == -1)
            {
                // Array.Resize keeps the existing entries, and both arrays are resized together so
                // they stay parallel.
                Array.Resize(ref _FileNameToDelete, _MaxLengthForActivityDocs + 2);
                Array.Resize(ref _FileDocTypeToDelete, _MaxLengthForActivityDocs + 2);
                blIndex = _MaxLengthForActivityDocs + 1;
                _MaxLengthForActivityDocs++;
            }

            _logger.Debug("End method: GetNextAvailableIndex");
            return blIndex;
        }

        /// <summary>
        /// Checks only the name array. It returns true when no slot up to the bound holds a
        /// non-empty name.
        /// </summary>
        private bool IsArrayEmpty()
        {
            _logger.Debug("Start method: IsArrayEmpty");
            for (int intLoopCount = 0; intLoopCount <= _MaxLengthForActivityDocs; intLoopCount++)
            {
                if (!string.IsNullOrEmpty(_FileNameToDelete[intLoopCount]))
                {
                    _logger.Debug("End method: IsArrayEmpty");
                    return false;
                }
            }
            _logger.Debug("End method: IsArrayEmpty");
            return true;
        }
        /// <summary>
        /// Sets the MarketCode and ListCode fields together to the same read-only state.
        /// </summary>
        private void SetMKTFieldsReadonly(bool boolReadonly)
        {
            set_ReadOnly("MarketCode", boolReadonly);
            set_ReadOnly("ListCode", boolReadonly);
        }
        /// <summary>
        /// Runs the select and returns its unpacked DataSet. On any exception it records a SQL
        /// validation issue that includes the message, the method name and the type, and returns
        /// null instead of throwing.
        /// </summary>
        private DataSet ReturnDataTableQuery(SelectRequest pSelectRequest)
        {
            _logger.Debug("Start method: ReturnDataTableQuery");
            IResultSet oResult = null;
            DataSet DS = null;
            try
            {
                oResult = Global.App.GetData(BusinessContext, pSelectRequest);
                DS = oResult.Unpack();
            }
            catch (Exception ex)
            {
                base.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("SQL_VALIDATION_ISSUE", this, string.Empty, new string[] { ex.Message + " ReturnDataTableQuery " + this.GetType().ToString() }));
            }
            finally
            {
                if (pSelectRequest != null)
                {
                    // Setting the parameter to null changes only this method's local copy and does
                    // not affect the caller's request.
                    pSelectRequest = null;
                }
            }
            _logger.Debug("End method: ReturnDataTableQuery");
            return DS;
        }
        /// <summary>
        /// Unlike the SelectRequest overload, this one records the issue and then rethrows the
        /// exception, so the caller gets both the validation issue and the exception.
        /// </summary>
        private DataSet ReturnDataTableQuery(SimpleRequest pSelectRequest)
        {
            _logger.Debug("Start method: ReturnDataTableQuery");
            RequestSet oRequestSet = null;
            IResultSet oResult = null;
            DataSet DS = null;
            try
            {
                oRequestSet = new RequestSet();

                oResult = Global.App.GetData(BusinessContext, pSelectRequest);
                DS = oResult.Unpack();
            }
            catch (Exception ex)
            {
                base.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("SQL_VALIDATION_ISSUE", this, string.Empty, new string[] { ex.Message }));
                throw ex;
            }
            finally
            {
                if (oRequestSet != null)
                {
                    oRequestSet.Clear();
                    oRequestSet = null;
                }
            }
            _logger.Debug("End method: ReturnDataTableQuery");
            return DS;
        }
        #endregion
    }
/// <summary>
/// Company customer collection that loads duplicate-match settings on first use and leaves the
/// creation of new sub-customers to the shared customer helper.
/// </summary>
[Serializable]
public class CompanyCustomers : Milerel.API.Generated.CustomerInfo.CompanyCustomers
{
    private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
    private CustomerDuplicateMatchFunctionDetails _CustomerDuplicateMatchFunctionDetails;
    #region Constructors
    public CompanyCustomers(SerializationInfo info, StreamingContext context) : base(info, context) { }
    public CompanyCustomers() { }
    public CompanyCustomers(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { }
    public CompanyCustomers(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { }
    #endregion
    #region Overrides
    internal CustomerDuplicateMatchFunctionDetails CustomerDuplicateMatchFunctionDetails
    {
        get
        {
            // The helper receives the current field and this collection. Its result is cached, so
            // later reads skip the helper unless it returned null.
            if (_CustomerDuplicateMatchFunctionDetails == null)
            {
                _CustomerDuplicateMatchFunctionDetails = CustomerCommon.HelperObject.ReturnCustomerDuplicateMatchFunctionDetails(this._CustomerDuplicateMatchFunctionDetails, this);
            }
            return this._CustomerDuplicateMatchFunctionDetails;
        }
    }
    public override Customer CreateNewSubCustomer(string MasterCustomerId)
    {
        return CustomerCommon.HelperObject.CreateNewSubCustomer(this, MasterCustomerId);
    }
    #endregion
}
/// <summary>
/// Activity list that narrows every Fill according to the user's permissions.
/// </summary>
[Serializable]
public class CustomerActivityViewList : Milerel.API.Generated.CustomerInfo.CustomerActivityViewList
{

    #region Constructors
    public CustomerActivityViewList(SerializationInfo info, StreamingContext context) : base(info, context) { }
    public CustomerActivityViewList() { }
    public CustomerActivityViewList(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { }
    public CustomerActivityViewList(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { }
    #endregion
    #region Overrides
    /// <summary>
    /// The filter has to be added before base.Fill so that it limits the rows being loaded.
    /// </summary>
    public override void Fill()
    {
        this.AddAdditionalFilter();
        base.Fill();
    }

    private void AddAdditionalFilter()
    {
        String strAdditionalFilter = this.GetAdditionalFilter();
        if (!string.IsNullOrEmpty(strAdditionalFilter))
            Filter.Add(new FilterItem(strAdditionalFilter));
    }

    /// <summary>
    /// Without the VIEWPVTCONT access point, only the user's own rows or non-private rows are kept,
    /// with single quotes in the user id doubled. The call-topic filter is then joined with AND,
    /// and the result is empty when neither part applies.
    /// </summary>
    public override string GetAdditionalFilter()
    {
        System.Text.StringBuilder sbfilter = new System.Text.StringBuilder();
        if (!AuthorizationService.HasAccesspointPermission(this.BusinessContext, "VIEWPVTCONT"))
        {
            // A null user id becomes an empty string, so that part of the filter then matches only
            // non-private rows.
            sbfilter.AppendFormat("(( STAFF_USER_ID = '{0}' ) OR ( PRIVATE_CONTACT_FLAG = 'N' ))", (this.BusinessContext.UserId ?? string.Empty).Replace("'", "''"));
        }
        var CodeSet = GetInvalidCodeFilter();
        // AND is inserted only when both parts have text. An empty topic filter adds nothing after
        // the first part.
        if (sbfilter.Length > 0 && !string.IsNullOrWhiteSpace(CodeSet))
        {
            sbfilter.Append(" AND ");
        }
        sbfilter.Append(CodeSet);
        return sbfilter.ToString();
    }

    /// <summary>
    /// Collects the cached call-topic codes whose access point the user lacks; topics with an empty
    /// access point code are never excluded. Contact-tracking rows with one of those topics are
    /// hidden, and other activity codes and rows with no topic stay visible.
    /// </summary>
    private string GetInvalidCodeFilter()
    {
        System.Text.StringBuilder sfilter = new System.Text.StringBuilder();
        System.Text.StringBuilder sfilterElements = new System.Text.StringBuilder();
        List<CachedApplicationCode> cachedTopicList = CachedApplicationCode.GetCachedData(this.BusinessContext, "MRM", "CALL_TOPIC");

        foreach (CachedApplicationCode oTopic in cachedTopicList.Where(oTopic => oTopic.AccessPointCode.Length > 0 && !AuthorizationService.HasAccesspointPermission(this.BusinessContext, oTopic.AccessPointCode)))
        {
            if (sfilterElements.Length > 0)
            {
                sfilterElements.Append(",");
            }
            // Each code is quoted with its single quotes doubled. With restricted topics A and B
            // the list reads 'A','B'.
            sfilterElements.AppendFormat("'{0}'", (oTopic.Code ?? string.Empty).Replace("'", "''"));
        }
        // When every topic is allowed, this returns an empty string and no topic clause is added.
        if (sfilterElements.Length > 0)
        {
            sfilter.Append(" (ACTIVITY_CODE<>'CONTACTTRACKING' OR ((CALL_TOPIC_CODE IS NULL OR CALL_TOPIC_CODE NOT IN(");
            sfilter.Append(sfilterElements);
            sfilter.Append(")) AND ACTIVITY_CODE='CONTACTTRACKING'))");
        }
        return sfilter.ToString();
    }
    #endregion
}
/// <summary>
/// Relationship collection whose validation rejects added or changed relationships that duplicate
/// each other over overlapping dates.
/// </summary>
[Serializable]
public class CustomerRelationships : Milerel.API.Generated.CustomerInfo.CustomerRelationships
{
    #region Constructors
    public CustomerRelationships(SerializationInfo info, StreamingContext context) : base(info, context) { }
    public CustomerRelationships() { }
    public CustomerRelationships(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { }
    public CustomerRelationships(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { }
    #endregion
    #region Overrides
    protected override bool Validate()
    {
        // The duplicate check runs first, so its issue is asserted whether or not base validation
        // passes, and base validation still runs when duplicates are found.
        bool blnValidNewIttems = this.ValidateNewOrModifiedItems();
        this.ValidationIssues.Assert(!blnValidNewIttems,
            new Milerel.API.Core.Validation.IssueBase("INVALID_CUSTOMER_RELATIONSHIP_ISSUE", null, "CustomerRelationshipIssue"));
        if (!base.Validate() || !blnValidNewIttems)
            return false;
        else
            return true;
    }
    /// <summary>
    /// Compares every added or modified relationship with each later added or modified one. Two
    /// rows match when they duplicate the same customer, related party and codes, or when both
    /// claim the primary contact or primary employer flag. The result is false when any matching
    /// pair overlaps, and stays true when no pair matches.
    /// </summary>
    public override bool ValidateNewOrModifiedItems()
    {
        bool blnIsDataValid = true;
        for (int intRelationshipCount = 0; intRelationshipCount <= this.Count - 1; intRelationshipCount++)
        {
            if (this[intRelationshipCount].ObjectState == BusinessObjectState.Added
                || this[intRelationshipCount].ObjectState == BusinessObjectState.Modified)
            {
                Milerel.API.Generated.CustomerInfo.CustomerRelationship oNewRelationship = this[intRelationshipCount];
                // Starting at the next index means each pair is compared once, and a row is never
                // compared with itself.
                for (int intRelationshipCheckAgainst = intRelationshipCount + 1; intRelationshipCheckAgainst <= this.Count - 1; intRelationshipCheckAgainst++)
                {
                    Milerel.API.Generated.CustomerInfo.CustomerRelationship oRelationshipCheckAgainst = this[intRelationshipCheckAgainst];
                    // Both rows must be added or modified. Distinct entries that share a
                    // relationship id are also skipped.
                    if ((oRelationshipCheckAgainst.ObjectState == BusinessObjectState.Added
                        || oRelationshipCheckAgainst.ObjectState == BusinessObjectState.Modified)
                        && oNewRelationship.CustomerRelationshipId != oRelationshipCheckAgainst.CustomerRelationshipId)
                    {
                        // When the first row has no related master customer, the second must have
                        // none either, and the related names must be equal. Otherwise the related
                        // master and sub ids must both match.
                        if ((string.Equals(oNewRelationship.MasterCustomerId, oRelationshipCheckAgainst.MasterCustomerId)
                                && oNewRelationship.SubCustomerId == oRelationshipCheckAgainst.SubCustomerId
                                && (
                                        (string.IsNullOrEmpty(oNewRelationship.RelatedMasterCustomerId) && string.IsNullOrEmpty(oRelationshipCheckAgainst.RelatedMasterCustomerId) && string.Equals(oNewRelationship.RelatedName, oRelationshipCheckAgainst.RelatedName))
                                        || (!string.IsNullOrEmpty(oNewRelationship.RelatedMasterCustomerId)
                                            && oNewRelationship.RelatedMasterCustomerId == oRelationshipCheckAgainst.RelatedMasterCustomerId
                                            && oNewRelationship.RelatedSubCustomerId == oRelationshipCheckAgainst.RelatedSubCustomerId)
                                    )
                                && (oNewRelationship.RelationshipCode == oRelationshipCheckAgainst.RelationshipCode
                                    && oNewRelationship.RelationshipType == oRelationshipCheckAgainst.RelationshipType
                                    && oNewRelationship.ReciprocalCode == oRelationshipCheckAgainst.ReciprocalCode))
                            || (oNewRelationship.PrimaryContactFlag && oRelationshipCheckAgainst.PrimaryContactFlag)
                            || (oNewRelationship.PrimaryEmployerFlag && oRelationshipCheckAgainst.PrimaryEmployerFlag)
                            )
                        {
                            // A matching pair counts as invalid only when its date ranges overlap.
                            // The loops keep running after the first failure, so the result is
                            // false but the check does not stop early.
                            if (this.AreRelationshipsConcurrent(oNewRelationship.BeginDate, oRelationshipCheckAgainst.BeginDate, oNewRelationship.EndDate, oRelationshipCheckAgainst.EndDate))
                                blnIsDataValid = false;

                        }
                    }
                }
            }
        }

        return blnIsDataValid;
    }
    /// <summary>
    /// Support for identical relationship records that overlap
    /// </summary>
    /// <param name="BeginDate1">Begin date - 1</param>
    /// <param name="BeginDate2">Begin date - 2</param>
    /// <param name="EndDate1">End date - 1</param>
    /// <param name="EndDate2">End date - 2</param>
    /// <returns>Boolean concurrency test result</returns>
    public virtual bool AreRelationshipsConcurrent(DateTime BeginDate1, DateTime BeginDate2, DateTime EndDate1, DateTime EndDate2)
    {
        bool blnTestForConcurrency = false;
        // A MinValue end date marks an open-ended relationship, so it is widened to MaxValue. For
        // example, a range starting on day 1 with no end, tested against days 10 to 20, gives true
        // because the first begin is on or before the second begin and the first end is on or
        // after it.
        if (EndDate1 == DateTime.MinValue)
            EndDate1 = DateTime.MaxValue;
        if (EndDate2 == DateTime.MinValue)
            EndDate2 = DateTime.MaxValue;
        // Every comparison is inclusive, so a range ending on the same day another begins counts
        // as overlapping.
        if ((BeginDate1 <= BeginDate2 && EndDate1 >= BeginDate2)
            || (BeginDate1 <= EndDate2 && EndDate1 >= BeginDate2)
            || (BeginDate1 >= BeginDate2 && BeginDate1 <= EndDate2))
        {
            blnTestForConcurrency = true;
        }
        return blnTestForConcurrency;
    }
    #endregion
}
/// <summary>
/// Constituent role collection that, after successful validation, keeps exactly one role marked as
/// primary.
/// </summary>
[Serializable]
public class CustomerConstituentRoles : Milerel.API.Generated.CustomerInfo.CustomerConstituentRoles
{
    #region Constructors
    public CustomerConstituentRoles(SerializationInfo info, StreamingContext context) : base(info, context)
    {
    }

    public CustomerConstituentRoles()
    {
    }

    public CustomerConstituentRoles(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId)
    {
    }

    public CustomerConstituentRoles(string Name, BusinessObject ParentObject) : base(Name, ParentObject)
    {
    }

    #endregion

    #region Overrides
    protected override bool Validate()
    {

        if (base.Validate())
        {
            this.ResetPrimaryFlag();
            return true;
        }
        else
        {
            return false;
        }
    }
    #endregion

    #region PrivateMethods
    /// <summary>
    /// Sorts the roles by display order and then by role code, makes the first one primary and
    /// clears the flag on all others. The flag is unlocked only while it is written and is locked
    /// again afterwards. An empty collection is left unchanged.
    /// </summary>
    protected virtual void ResetPrimaryFlag()
    {
        SortPropertyInfo[] sortConstituentRole;
        List<BusinessObject> oCustomerConstituentRoles = null;
        Milerel.API.Generated.CustomerInfo.CustomerConstituentRole oCustomerConstituentRole = null;

        sortConstituentRole = new SortPropertyInfo[] { new SortPropertyInfo("DisplayOrder", SortDirection.Ascending), new SortPropertyInfo("ConstituentRoleCode", SortDirection.Ascending) };
        oCustomerConstituentRoles = this.GetSortedList(sortConstituentRole);
        for (int index = 0; index <= oCustomerConstituentRoles.Count - 1; index++)
        {
            oCustomerConstituentRole = (Milerel.API.Generated.CustomerInfo.CustomerConstituentRole)oCustomerConstituentRoles[index];
            oCustomerConstituentRole.set_ReadOnly(nameof(CustomerConstituentRole.PrimaryFlag), false);
            if (index == 0)
            {
                // Only a first role that is not already primary is changed: it becomes primary and
                // its end date is reset to MinValue. A first role that is already primary keeps
                // its end date.
                if (!oCustomerConstituentRole.PrimaryFlag)
                {
                    oCustomerConstituentRole.PrimaryFlag = true;
                    oCustomerConstituentRole.EndDate = DateTime.MinValue;
                }
            }
            else
            {
                oCustomerConstituentRole.PrimaryFlag = false;
            }
            oCustomerConstituentRole.set_ReadOnly(nameof(CustomerConstituentRole.PrimaryFlag), true);
        }
    }
    #endregion
}
/// <summary>
/// Emergency contact collection that loads its rows ordered by master customer, then sub-customer,
/// then priority.
/// </summary>
[Serializable]
public class CustomerCommunicationEmergencyContacts : Milerel.API.Generated.CustomerInfo.CustomerCommunicationEmergencyContacts
{
    private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
    #region Constructors
    /// <summary>
    /// Deserializing Constructor.
    /// </summary>
    public CustomerCommunicationEmergencyContacts(SerializationInfo info, StreamingContext context) : base(info, context) { }
    /// <summary>
    /// Constructor
    /// </summary>
    public CustomerCommunicationEmergencyContacts() { }
    public CustomerCommunicationEmergencyContacts(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { }
    public CustomerCommunicationEmergencyContacts(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { }
    #endregion
    #region Overrides
    /// <summary>
    /// The sort properties must be added before base.Fill so that the rows load in that order.
    /// </summary>
    public override void Fill()
    {
        _logger.Debug("Start method: Fill");
        SortByCustomerIDAndPriority();
        base.Fill();
        _logger.Debug("End method: Fill");
    }
    #endregion
    #region Privates
    protected void SortByCustomerIDAndPriority()
    {
        _logger.Debug("Start method: SortByCustomerIDAndPriority");
        base.SortProperties.Add("MasterCustomerId", SortDirection.Ascending);
        base.SortProperties.Add("SubCustomerId", SortDirection.Ascending);
        base.SortProperties.Add("Priority", SortDirection.Ascending);
        _logger.Debug("End method: SortByCustomerIDAndPriority");
    }
    #endregion
}
/// <summary>
/// Address detail collection with a helper that reports whether a counting query found any rows.
/// </summary>
[Serializable]
public class CustomerAddressDetails : Milerel.API.Generated.CustomerInfo.CustomerAddressDetails
{
    #region Constructors
    private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
    public CustomerAddressDetails(SerializationInfo info, StreamingContext context) : base(info, context) { }
    public CustomerAddressDetails() { }
    public CustomerAddressDetails(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { }
    public CustomerAddressDetails(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { }
    #endregion
    #region Privates
    /// <summary>
    /// Returns true only when the first column of the first row of the first table converts to an
    /// integer above zero; a count of 3 gives true and 0 gives false.
    /// </summary>
    private bool RowsExist(SimpleRequest pSelectRequest)
    {
        _logger.Debug("Start method: RowsExist");
        RequestSet oRequestSet = null;
        IResultSet oResult = null;
        DataSet DS = null;
        try
        {
            oRequestSet = new RequestSet();

            oResult = Global.App.GetData(this.BusinessContext, pSelectRequest);
            DS = oResult.Unpack();
            try
            {
                // An empty result, with no table or no row, falls through to false.
                if (DS != null)
                {
                    if (DS.Tables.Count > 0)
                    {
                        if (DS.Tables[0].Rows.Count > 0)
                        {
                            if (Convert.ToInt32(DS.Tables[0].Rows[0][0]) > 0)
                            {
                                return true;
                            }
                        }
                    }
                }
                return false;
            }
            finally
            {
                // The inner finally disposes the DataSet before either return value leaves the
                // method.
                if (DS != null)
                {
                    DS.Clear();
                    DS.Dispose();
                    DS = null;
                }
            }
        }
        catch (Exception ex)
        {
            this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("SQL_VALIDATION_ISSUE", null, string.Empty, new string[] { ex.Message + " RowsExist " + this.GetType().ToString() }));
        }
        finally
        {
            if (oRequestSet != null)
            {
                oRequestSet.Clear();
                oRequestSet = null;
            }
        }
        _logger.Debug("Start method: RowsExist");
        return false;
    }
    #endregion
}
}
