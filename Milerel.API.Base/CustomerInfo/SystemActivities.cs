/*
 * Holds system activity records and deletes one by id, loading it from storage when it is not
 * already in the collection. An activity with follow-up activities is left in place and the method
 * reports false. The collection also keeps a list of server files waiting to be deleted, which
 * DeleteServerFiles works through when the after-save handler runs, keeping entries whose deletion
 * fails for a later attempt.
 */
using System;
using System.ComponentModel;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging;
using Milerel.UserManagement;
using Milerel.ThirdPartyInterfaces;
using TIMSS.Common;
using TIMSS.Server.BusinessMessages.FileUploadDownload;
using Milerel.API.Generated.CustomerInfo;
using System.Collections;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// A collection of SystemActivity objects.
    /// </summary>
    [Serializable]
    [Bindable(true)]
    [Description("A collection of SystemActivity objects.")]
    [ListBindable(true)]
    public class SystemActivities : Generated.CustomerInfo.SystemActivities
    {
        #region Member variables
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
        /// <summary>
        /// Each entry is a string of file name and folder joined by '|', the format
        /// DeleteServerFiles splits.
        /// </summary>
        private ArrayList _DeletableFiles = new ArrayList();
        #endregion

        /// <summary>
        /// Serialization constructor.
        /// </summary>
        /// <param name="info">Serialization info</param>
        /// <param name="context">Serialization context</param>
        public SystemActivities(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
        /// <summary>
        /// Create a new collection.
        /// </summary>
        public SystemActivities()
            : base()
        {
        }

        /// <summary>
        /// Create a new collection.
        /// </summary>
        public SystemActivities(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        {
        }
        /// <summary>
        /// Create a new collection.
        /// </summary>
        public SystemActivities(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
        {
        }
        /// <summary>
        /// Deletes the activity and saves the collection
        /// </summary>
        /// <param name="ActivityId">Activity Id</param>
        public override bool DeleteActivityAndSave(long ActivityId)
        {
            Generated.CustomerInfo.SystemActivity oActivity = null;
            bool deleteSuccess = false;
            //Fetch Activity
            oActivity = this.Find(x => x.CustomerActivityId == ActivityId);

            // When the activity is not loaded, the filter is reset to this id alone and the
            // collection refilled; the filter stays set to that id after the call returns.
            if (oActivity == null)
            {
                this.Filter.Reset();
                this.Filter.Add("CustomerActivityId", ActivityId.ToString());
                this.Fill(false, true, false);
                oActivity = this.Find(x => x.CustomerActivityId == ActivityId);
            }

            //If there are no child activity the activity can be deleted
            if (oActivity != null && oActivity.FollowUpActivities.Expand().Count == 0)
            {
                this.Remove(oActivity);
                deleteSuccess = this.Save();
            }
            // False when the activity is missing, has follow-ups or the save fails.
            return deleteSuccess;
        }
        #region Events
        /// <summary>
        /// Ignores the save result and always attempts the pending file deletions.
        /// </summary>
        private void ContactTrackingActivities_AfterSave(bool SaveSuccessful)
        {
            DeleteServerFiles();
        }
        #endregion
        #region Private methods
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
                // Walks from the end so that removing an entry does not shift the entries still to
                // be visited.
                for (int iCount = _DeletableFiles.Count - 1; iCount >= 0; iCount += -1)
                {
                    sFileName = _DeletableFiles[iCount].ToString();
                    sTemp = "";
                    sFileArray = sFileName.Split(new char[] { '|' });
                    // The first part is the file name and the second the folder; an empty return
                    // counts as success and removes the entry, while any other return leaves it
                    // queued.
                    sTemp = FileOperation.DeleteFile(UploadResourceType.CustomerActivityTracking, sFileArray[0], sFileArray[1]);
                    if (string.IsNullOrEmpty(sTemp))
                        _DeletableFiles.Remove(sFileName);
                }
            }
        }
        #endregion
    }
}
