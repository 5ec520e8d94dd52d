/*
 * Finds, creates, removes and posts batches by reloading this one collection with new criteria for
 * each query. Every lookup clears the shared Filter, resets IsFilled, adds its criteria, sets
 * MaximumRows to 1 and calls Fill, so whatever the collection held before is replaced and the
 * batch returned is its first loaded item. OpenDirectBatchForEdit chains these lookups: first the
 * batch the user is already editing today, then today's available batch assigned to the user, then
 * one assigned to a group the user belongs to, and finally a newly saved batch if security allows.
 * CloseDirectBatches and PostAllCompletedDeferredBatches instead act on whatever batches are
 * currently loaded.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using System.Collections.Specialized;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    public class ARBatches : Milerel.API.Generated.AccountingInfo.ARBatches
    {
        #region "Constructors"
        public ARBatches(SerializationInfo info, StreamingContext context)
            : base(info, context)
        { }

        public ARBatches()
            : base()
        { }

        public ARBatches(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        { }

        public ARBatches(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
        { }
        #endregion

        #region "TIMSS Methods"

        public override bool OpenDirectBatchForEdit() 
        {
            // An empty batch id sends the call into the search-or-create path below rather than
            // the check for an already open batch.
            return OpenDirectBatchForEdit("");
        }

        public override bool OpenDirectBatchForEdit(string pBatch)
        {
            // Clears any invalid-batch issue left from an earlier call, so only a failure from
            // this call remains.
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_INVALID_BATCH_ISSUE"));
            ARBatch oARBatch = null;

            // With a named batch, the result only reports whether that batch is already in EDITING
            // status for the current user; nothing is opened or created.
            if (!String.IsNullOrEmpty(pBatch))
            {
                //important for new hardlock code for multiple hardlocks on same batch
                if (IsDirectBatchCurrentlyOpen(pBatch))
                    return true;
                else
                    return false;
            }
            
            // Each fallback runs only when the previous lookup found nothing, and each one reloads
            // the collection, so the batch from an earlier lookup is no longer held by it.
            oARBatch = this.GetCurrentlyEditingBatch();
            if (oARBatch == null)
                oARBatch = this.GetAvailableBatchForUser();
            if (oARBatch == null)
                oARBatch = this.GetAvailableBatchForGroup();
            if (oARBatch == null)
            {
                // Security rights check for Receipting access.
                if (!AccountingCommon.HelperObject.CanAccessCurrentBatch(base.BusinessContext, "EDITBATCH", base.BusinessContext.UserId.ToUpper(), ""))
                {
                    // The issue is raised and false is returned before any batch is created, so a
                    // user without EDITBATCH rights gets no new batch.
                    this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_BATCH_ISSUE", null, null,
                                                "You do not have security rights to access this batch."));
                    return false;
                }
                // The new batch starts in EDITING with the current user already set as its current
                // editing operator.
                oARBatch = this.CreateNewDirectBatch("DIRECT_POSTING", "EDITING", this.BusinessContext.UserId.ToUpper());
            }
            // Whichever batch was found or created must still pass its own OpenBatchForEdit, and
            // that result becomes this method's result.
            if(oARBatch != null)
                return oARBatch.OpenBatchForEdit();
            return false;
        }

        public override bool IsDirectBatchCurrentlyOpen(string pBatch)
        {
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_INVALID_DIRECT_BATCH_OPEN_ISSUE"));
            // As in every lookup here, the filter is emptied and IsFilled reset before new
            // criteria go in, so criteria from an earlier query do not carry over.
            this.Filter.Clear();
            this.IsFilled = false;
            this.Filter.Add("Batch", pBatch);
            this.Filter.Add("BatchStatusCode", "EDITING");
            // User ids are compared in upper case, the same form OpenDirectBatchForEdit passes to
            // CreateNewDirectBatch.
            this.Filter.Add("CurrentEditingOperator", this.BusinessContext.UserId.ToUpper());
            this.MaximumRows = 1;
            this.Fill();
            // Any matching row loaded means the batch is open for this user.
            if (this.Count > 0)
                return true;
            else
            {
                return false;
            }
        }
        
        /// <summary>
        /// Loads the batch with this id and deletes it through the RemoveItem override below; false
        /// covers both an unknown id and a batch whose CanDelete is false.
        /// </summary>
        public override bool RemoveBatch(string batch)
        {
            this.Filter.Clear();
            this.IsFilled = false;
            this.Filter.Add("Batch", batch);
            this.MaximumRows = 1;
            this.Fill();
            if (this.Count > 0)
            {
                if (this[0].CanDelete)
                {
                    RemoveItem(0);
                    return true;
                }
            }
            return false;
        }

        public override bool CloseDirectBatches(DateTime BatchDate)
        {
            // Works only on batches already loaded and runs no query, so an empty collection
            // returns true with nothing closed.
            if (this.Count > 0)
            {
                ListDictionary oListDictionary = new ListDictionary();
                // Status is matched regardless of case, but BatchDate must equal the argument
                // exactly, time part included; for example, a batch dated 09:00 does not match a
                // midnight argument.
                List<Milerel.API.Generated.AccountingInfo.ARBatch> lstARBatch = this.FindAll(delegate(Milerel.API.Generated.AccountingInfo.ARBatch o) { return o.BatchStatusCode.ToUpper() == "AVAILABLE" && o.BatchDate == BatchDate; });
                if (lstARBatch != null && lstARBatch.Count > 0)
                {
                    foreach (Milerel.API.Generated.AccountingInfo.ARBatch oARBatch in lstARBatch)
                    {
                        // Type codes are compared exactly; batches of any other type keep their
                        // AVAILABLE status.
                        if (oARBatch.BatchTypeCode == "DIRECT_POSTING" || oARBatch.BatchTypeCode == "RAPID_DIRECT" || oARBatch.BatchTypeCode == "ECOMMERCE")
                        {
                            // The first batch that refuses POSTED stops the loop and returns
                            // false, and batches posted before it stay posted.
                            if (!oARBatch.SetBatchStatusCode("POSTED"))
                                return false;
                        }
                    }
                }
            }
            return true;
        }

        public override bool PostAllCompletedDeferredBatches()
        {
            if (this.Count > 0)
            {
                // Unlike CloseDirectBatches, the status here is compared case-sensitively and no
                // date is checked.
                List<Milerel.API.Generated.AccountingInfo.ARBatch> lstARBatch = this.FindAll(delegate(Milerel.API.Generated.AccountingInfo.ARBatch o) { return o.BatchStatusCode == "MARKED_FOR_POSTING"; });
                if (lstARBatch != null && lstARBatch.Count > 0)
                {
                    foreach (Milerel.API.Generated.AccountingInfo.ARBatch oARBatch in lstARBatch)
                    {
                        // Only the two deferred types are posted, with the same early stop on a
                        // refused status as in CloseDirectBatches.
                        if (oARBatch.BatchTypeCode == "DEFERRED_POSTING" || oARBatch.BatchTypeCode == "RAPID_DEFERRED")
                        {
                            if (!oARBatch.SetBatchStatusCode("POSTED"))
                                return false;
                        }
                    }
                }
            }
            return true;
        }
        #endregion

        /// <summary>
        /// Removes the batch when it can be deleted.
        /// </summary>
        /// <param name="index"></param>
        protected override void RemoveItem(int index)
        {
            // RemoveBatch checks CanDelete too, but this guard also covers other callers of
            // RemoveItem; a batch that cannot be deleted stays, with no error.
            if (this[index].CanDelete)
            {
                base.RemoveItem(index);
            }
        }

        #region "Helper Methods"
        
        /// <summary>
        /// Grab the open batch in editing status which the current user has started editing.
        /// </summary>
        /// <returns></returns>
        public ARBatch GetCurrentlyEditingBatch()
        {
            this.Filter.Clear();
            this.IsFilled = false;
            // Only DIRECT_POSTING batches dated today by server date are considered, so a batch
            // left in EDITING from an earlier day is not picked up here.
            this.Filter.Add("BatchTypeCode", "DIRECT_POSTING");
            this.Filter.Add("BatchStatusCode", "EDITING");
            this.Filter.Add("BatchDate", Global.ServerDateTime.Date.ToString());
            this.Filter.Add("CurrentEditingOperator", this.BusinessContext.UserId.ToUpper());
            //The below statement is used to ignore 680/681 Batch , this must grab new defined batch rather than falling into Ignored type batches.
            string listOfIgnoredBatchCommentTypes = string.Format(@"COMMENTS IS NULL OR COMMENTS NOT IN ('FAR 680 Batch', 'FND 680 Batch', 'FND 681 Batch')");
            this.Filter.Add(new FilterItem(listOfIgnoredBatchCommentTypes));
            this.MaximumRows = 1;
            this.Fill();
            if (this.Count > 0)
                return (ARBatch)this[0];
            else
                return null;
        }

        /// <summary>
        /// Grab the batch which the current user can potentially start editing.
        /// </summary>
        /// <returns></returns>
        public ARBatch GetAvailableBatchForUser()
        {
            this.Filter.Clear();
            this.IsFilled = false;
            this.Filter.Add("BatchTypeCode", "DIRECT_POSTING");
            this.Filter.Add("BatchStatusCode", "AVAILABLE");
            this.Filter.Add("BatchDate", Global.ServerDateTime.Date.ToString());
            // Matches on EditingOperator rather than the CurrentEditingOperator used by
            // GetCurrentlyEditingBatch, so this finds an AVAILABLE batch assigned to the user but
            // not yet being edited.
            this.Filter.Add("EditingOperator", this.BusinessContext.UserId.ToUpper());
            //The below statement is used to ignore 680/681 Batch , this must grab new defined batch rather than falling into Ignored type batches.
            string listOfIgnoredBatchCommentTypes = string.Format(@"COMMENTS IS NULL OR COMMENTS NOT IN ('FAR 680 Batch', 'FND 680 Batch', 'FND 681 Batch')");
            this.Filter.Add(new FilterItem(listOfIgnoredBatchCommentTypes));
            this.MaximumRows = 1;
            this.Fill();
            if (this.Count > 0)
                return (ARBatch)this[0];
            else
                return null;
        }

        /// <summary>
        /// Grab the batch which the current users group can potentially start editing.
        /// </summary>
        /// <returns></returns>
        public ARBatch GetAvailableBatchForGroup()
        {
            string strQueryByOperatorGroups;
            this.Filter.Clear();
            this.IsFilled = false;
            this.Filter.Add("BatchTypeCode", "DIRECT_POSTING");
            this.Filter.Add("BatchStatusCode", "AVAILABLE");
            this.Filter.Add("BatchDate", Global.ServerDateTime.Date.ToString());
            // Only batches with no assigned operator qualify, and their editing group must include
            // the current user in the batch's org and org unit; apostrophes in the user id are
            // doubled so the id stays one SQL string literal, for example AB'C becomes AB''C.
            strQueryByOperatorGroups = string.Format(@"EDITING_OPERATOR IS NULL AND EDITING_USER_GROUP IN (SELECT GROUP_ID FROM PSM_GROUP_MEMBER WHERE PSM_GROUP_MEMBER.ORG_ID = FAR_BATCH.ORG_ID AND PSM_GROUP_MEMBER.ORG_UNIT_ID = FAR_BATCH.ORG_UNIT_ID AND USER_ID = '{0}')", BusinessContext.UserId.ToUpper().Replace("'", "''"));
            this.Filter.Add(new FilterItem(strQueryByOperatorGroups));
            //The below statement is used to ignore 680/681 Batch , this must grab new defined batch rather than falling into Ignored type batches.
            string listOfIgnoredBatchCommentTypes = string.Format(@"COMMENTS IS NULL OR COMMENTS NOT IN ('FAR 680 Batch', 'FND 680 Batch', 'FND 681 Batch')");
            this.Filter.Add(new FilterItem(listOfIgnoredBatchCommentTypes));
            this.MaximumRows = 1;
            this.Fill();
            if (this.Count > 0)
                return (ARBatch)this[0];
            else
                return null;
        }

        /// <summary>
        /// Add a new DIRECT_POSTING EDITING batch with the current user as the CurrentEditingOperator
        /// </summary>
        /// <returns></returns>
        public ARBatch CreateNewDirectBatch(string BatchTypeCode, string BatchStatusCode, string EditingOperator)
        {
            // Only the filter is emptied; the new batch is added to the collection as last loaded,
            // and the whole collection is then saved.
            this.Filter.Clear();
            this.IsFilled = false;
            // Empty arguments fall back to DIRECT_POSTING, AVAILABLE and the current user id in
            // upper case.
            if (string.IsNullOrEmpty(BatchTypeCode))
            {
                BatchTypeCode = "DIRECT_POSTING";
            }
            if (string.IsNullOrEmpty(BatchStatusCode))
            {
                BatchStatusCode = "AVAILABLE";
            }
            if (string.IsNullOrEmpty(EditingOperator))
            {
                EditingOperator = this.BusinessContext.UserId.ToUpper();
            }
            ARBatch oBatch = (ARBatch)this.Add();
            oBatch.SetBatchTypeCode(BatchTypeCode);
            oBatch.BatchStatusCode = BatchStatusCode;
            oBatch.EditingOperator = EditingOperator;
            // Only an EDITING batch gets a current editing operator; an AVAILABLE one records just
            // who may edit it.
            if (BatchStatusCode == "EDITING")
            {
                oBatch.SetCurrentEditingOperator(EditingOperator);
            }
            // The collection is saved before returning, so the batch has been through Save by the
            // time the caller opens it for edit.
            this.Save();
            return oBatch;
        }
        #endregion
    }
}
