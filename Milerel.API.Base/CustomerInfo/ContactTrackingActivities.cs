using System;
using System.ComponentModel;
using System.Linq;
using System.IO;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging;
using Milerel.UserManagement;
using Milerel.ThirdPartyInterfaces;
using TIMSS.Common;
using TIMSS.Server.BusinessMessages.FileUploadDownload;
using Milerel.API.Generated.CustomerInfo;
using System.Text;
using System.Collections;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// A collection of ContactTrackingActivity objects.
    /// </summary>
    [Serializable]
    [Bindable(true)]
    [Description("A collection of ContactTrackingActivity objects.")]
    [ListBindable(true)]
    public class ContactTrackingActivities : Generated.CustomerInfo.ContactTrackingActivities
    {
        #region Member variables
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
        private ArrayList _DeletableFiles = new ArrayList();
        #endregion

        /// <summary>
        /// Serialization constructor.
        /// </summary>
        /// <param name="info">Serialization info</param>
        /// <param name="context">Serialization context</param>
        public ContactTrackingActivities(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
            this.BeforeSave += new BeforeSaveEventHandler(ContactTrackingActivities_BeforeSave);
            this.AfterSave += new AfterSaveEventHandler(ContactTrackingActivities_AfterSave);
        }
        private void ContactTrackingActivities_BeforeSave(ref bool Cancel)
        {
            foreach (ContactTrackingActivity oActivity in this.Where(o=>o.ObjectState != TIMSS.Enumerations.BusinessObjectState.Deleted))
            {
                // Support file upload in restful resource takes shared area path and we need to add them into activity docs for processing
                if (!string.IsNullOrEmpty(oActivity.ActivityDocsTempUploadSharedFilePath))
                {
                    var filesList = oActivity.ActivityDocsTempUploadSharedFilePath.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);
                    if (filesList != null && filesList.Length > 0)
                    {
                        foreach (var filePath in filesList)
                        {
                            if (!oActivity.ActivityDocs.Where(a => ((a as CustomerActivityDocument).DocumentUploadPath.Equals(filePath))).Any())
                            {
                                if (File.Exists(filePath))
                                {
                                    var oActivityDoc = oActivity.ActivityDocs.Add();
                                    oActivityDoc.DocumentUploadDate = Global.App.ServerDateTime.Date;
                                    oActivityDoc.DocumentUploadPath = filePath;
                                    oActivityDoc.DocumentDescription = Path.GetFileName(filePath);
                                    oActivityDoc.IsFileUploadRequired = true;
                                    
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Create a new collection.
        /// </summary>
        public ContactTrackingActivities() : base()
        {
            this.AfterSave += new AfterSaveEventHandler(ContactTrackingActivities_AfterSave);
        }


        /// <summary>
        /// Create a new collection.
        /// </summary>
        public ContactTrackingActivities(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId)
        {
            this.AfterSave += new AfterSaveEventHandler(ContactTrackingActivities_AfterSave);
        }


        /// <summary>
        /// Create a new collection.
        /// </summary>
        public ContactTrackingActivities(string Name, BusinessObject ParentObject) : base(Name, ParentObject) 
        {
            this.AfterSave += new AfterSaveEventHandler(ContactTrackingActivities_AfterSave);
        }
        /// <summary>
        /// Add an Activity to the collection.  
        /// </summary>
        /// <returns>Created activity</returns>
        public override Generated.CustomerInfo.ContactTrackingActivity AddContactTrackingRecord(string masterCustomerId, int subCustomerId)
        {
            _logger.Debug("Start method AddContactTrackingRecord");
            ContactTrackingActivity oActivity = null;
            //Add a ContactTracking Activity
            oActivity = (ContactTrackingActivity)this.Add();
            oActivity.MasterCustomerId = masterCustomerId;
            oActivity.SubCustomerId = subCustomerId;

            ActivitiesCommon.HelperObject.ActionsOnCustomerChange(oActivity);

            _logger.Debug("End method AddContactTrackingRecord");
            return oActivity;
        }

        /// <summary>
        /// Deletes the activity and saves the collection
        /// </summary>
        /// <param name="ActivityId">Activity Id</param>
        public override bool DeleteActivityAndSave(long ActivityId)
        {
            Generated.CustomerInfo.ContactTrackingActivity oActivity = null;
            bool deleteSuccess = false;
            //Fetch Activity
            if (this.Count > 0)
            {
                oActivity = this.Find(x => x.CustomerActivityId == ActivityId);
            }
            if (oActivity == null)
            {
                this.Filter.Reset();
                this.Filter.Add("CustomerActivityId", ActivityId.ToString());
                this.Fill(false, true, false);
                oActivity = this.Find(x => x.CustomerActivityId == ActivityId);
            }

            //If there are no child activity the activity can be deleted
            if (oActivity != null && !(((IEnumerable)oActivity.FollowUpActivities.Expand()).Cast<Generated.CustomerInfo.CustomerActivity>().Any(x => (x.ParentActivityId != x.CustomerActivityId))))
            {
                if (((System.Collections.Generic.List<Milerel.API.Core.BusinessObject>)oActivity.ActivityDocs.Expand()).Count > 0)
                {
                    foreach (BusinessObject obj in ((System.Collections.Generic.List<Milerel.API.Core.BusinessObject>)oActivity.ActivityDocs))
                    {
                        oActivity.ActivityDocs.AddAppServerResourceToBeDeleted(UploadResourceType.CustomerActivityTracking, ActivityId.ToString(), ((CustomerActivityDocument)obj).DocumentDescription);

                    }
                }

                this.Remove(oActivity);
                deleteSuccess = this.Save();
            }
            if (!deleteSuccess && oActivity != null)
            {
                this.ValidationIssues.Assert(true,
                    new IssueBase(
                        "CONTACT_TRACKING_RECORD_CANNOT_DELETED_ISSUE",
                        oActivity,
                        ContactTrackingActivity.Keys.CustomerActivityId.ToString(),
                        new string[] { oActivity.CustomerActivityId.ToString() }
                    )
                );
            }
            return deleteSuccess;
        }

        /// <summary>
        /// This function first adds additional filters before filling the contact tracking activities
        /// This function is for better encapsulation purpose after the recent refactoring.
        /// </summary>
        public override void Fill()
        {

            this.AddAdditionalFilter();
            base.Fill();
        }

        /// <summary>
        /// this function add the additional filters to the filter collection present in this class.
        /// This function will call the GetAdditionalFilter method for getting the filter string
        /// </summary>
        private void AddAdditionalFilter()
        {
            string sAdditionalFilter = this.GetAdditionalFilter();

            if(!string.IsNullOrEmpty(sAdditionalFilter))
                this.Filter.Add(new FilterItem(sAdditionalFilter));
        }
        /// <summary>
        /// This function tells the which are the additional filters to be applied.
        /// This function gets the SQL query , that needs to be applied, for the filter.
        /// </summary>
        /// <returns>The SQL query string</returns>
        public override string GetAdditionalFilter()
        {
            StringBuilder sbFilter = new StringBuilder();
            if (!AuthorizationService.HasAccesspointPermission(this.BusinessContext, "VIEWPVTCONT"))
            {
                sbFilter.AppendFormat("(( STAFF_USER_ID = '{0}' ) OR ( PRIVATE_CONTACT_FLAG = 'N' ))", EscapeSqlLiteral(this.BusinessContext.UserId));
            }
            string invalidCodeFilter = this.GetInvalidCodeFilter();
            if (sbFilter.Length > 0 && !string.IsNullOrWhiteSpace(invalidCodeFilter))
            {
                sbFilter.Append(" AND ");
            }
            sbFilter.Append(invalidCodeFilter);

            return sbFilter.ToString();
        }
        /// <summary>
        /// Sets the File to delete. The file will be deleted after the data is deleted
        /// </summary>
        /// <param name="FileName">File name with path</param>
        public override void SetFilesToDelete(string FileName, long FolderName)
        {
            _DeletableFiles.Add(FileName + "|" + FolderName);
        }

        #region Private methods

        private void ContactTrackingActivities_AfterSave(bool SaveSuccessful)
        {
            DeleteServerFiles();
        }
        /// <summary>
        /// Deletes the yet to be deleted file
        /// </summary>
        private void DeleteServerFiles()
        {
            string sTemp = string.Empty;
            string sFileName;
            string[] sFileArray;

            if (_DeletableFiles != null && _DeletableFiles.Count > 0)
            {
                for (int iCount = _DeletableFiles.Count - 1; iCount >= 0; iCount += -1)
                {
                    sFileName = _DeletableFiles[iCount].ToString();
                    sTemp = "";
                    sFileArray = sFileName.Split(new char[] { '|' });
                    sTemp = FileOperation.DeleteFile(UploadResourceType.CustomerActivityTracking, sFileArray[0], sFileArray[1]);
                    if (string.IsNullOrEmpty(sTemp))
                        _DeletableFiles.Remove(sFileName);
                }
            }
        }
        private string GetInvalidCodeFilter()
        {
            StringBuilder sbFilter = new StringBuilder(), sbCallTopicList = new StringBuilder();
            var callTopics = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(this.BusinessContext, "MRM", "CALL_TOPIC");
            foreach (Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode oTopic in
                callTopics.Where(oTopic => (oTopic.AccessPointCode.Length > 0 && !Milerel.UserManagement.AuthorizationService.HasAccesspointPermission(this.BusinessContext, oTopic.AccessPointCode))))
            {
                if (sbCallTopicList.Length > 0)
                    sbCallTopicList.Append(",");
                sbCallTopicList.AppendFormat("'{0}'", EscapeSqlLiteral(oTopic.Code));
            }
            if (sbCallTopicList.Length > 0)
            {
                //This check is required to ensure that (ACTIVITY_CODE IN('CASE', 'TASK')) remains always true
                sbFilter.Append(" (ACTIVITY_CODE<>'CONTACTTRACKING' OR ((CALL_TOPIC_CODE IS NULL OR CALL_TOPIC_CODE NOT IN(");
                sbFilter.Append(sbCallTopicList);
                sbFilter.Append(")) AND ACTIVITY_CODE='CONTACTTRACKING'))");
            }
            return sbFilter.ToString();
        }
        private static string EscapeSqlLiteral(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
        #endregion
    }
}
