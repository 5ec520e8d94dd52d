using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Milerel.API.Core;
using Milerel.API.Generated.AccountingInfo;
using TIMSS.Enumerations;
using TIMSS.Interfaces;
using Milerel.UserManagement;
using System.Runtime.Serialization;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Core.Validation;
using Milerel.DataAccess;
using TIMSS.Common;
using TIMSS.SqlObjects;
using System.Text;
using TIMSS.Enumerations.AccountingInfo;
using static Milerel.API.Base.AccountingInfo.AccountingCommon;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    public class ARBatch : Milerel.API.Generated.AccountingInfo.ARBatch
    {
        public ARBatch() : base() { }
        public ARBatch(BusinessObjectCollection Container) : base(Container) { }
        public ARBatch(BusinessObjectCollection Container, DataRow Row) : base(Container, Row) { }
        public ARBatch(Schema Schema) : base(Schema) { }
        public ARBatch(SerializationInfo info, StreamingContext context) : base(info, context) { }

        /// <summary>
        /// Performance Issue----Calling AvailableActions ( ) calling Method HasPolicyGroup ( ) & querying database to fetch PolicyGroup in loop
        /// </summary>
        private bool _PermissionRetrieved = false;

        #region "Status Handling"

        /// <summary>
        /// Calling AvailableActions ( ) calling Method HasPolicyGroup ( ) & querying database to fetch PolicyGroup in loop 25% Improvement
        /// </summary>
        public override bool HasPermissionToOpenAndCloseBatch
        {
            get
            {
                // Once the check passes, the result is cached on this instance because
                // AvailableActions reads this property several times. A false result is not
                // cached, so it is checked again on the next read.
                if (!_PermissionRetrieved)
                {
                    // Either the FAR001 screen update permission or the EDITBATCH privilege is
                    // enough.
                    _PermissionRetrieved = AuthorizationService.HasApplicationPermission(BusinessContext, "SCREEN", "FAR001", "UPDATE")
                                            || AccountingCommon.HelperObject.CheckPrevilegeForOperation(BusinessContext, "EDITBATCH");
                }

                return _PermissionRetrieved;
            }
        }

        public override bool IsDirectPostingBatch
        {
            get
            {
                // These four types post receipts straight away. The deferred types, lockbox,
                // refund and adjustment return false.
                switch (GetBatchTypeEnum(BatchTypeCode))
                {
                    case BatchType.DirectPosting:
                    case BatchType.RapidDirect:
                    case BatchType.EFT:
                    case BatchType.ECommerce:
                        return true;
                    default:
                        return false;
                }
            }
        }

        /// <summary>
        /// Batch status of this batch as enum
        /// </summary>
        public virtual BatchStatus BatchStatus
        {
            get { return GetBatchStatusEnum(BatchStatusCode); }
        }

        /// <summary>
        /// Batch type of this batch as enum
        /// </summary>
        public virtual BatchType BatchType
        {
            get { return GetBatchTypeEnum(BatchTypeCode); }
        }

        #endregion

        #region "Batch Totals"

        /// <summary>
        /// Total field indicating Total Actual Control Amount.  In non-direct batches, management enters the amount. 
        /// In direct and RAPID batches, the amounts are derived from the receipt level.
        /// </summary>
        public override decimal TotalActualControlAmount
        {
            // In direct and RAPID batches, SetControlValues zeroes the detail control values, so
            // this total comes only from what the details currently hold.
            get { return GetTotalFromBatchDetails("ActualControlAmount"); }
        }

        /// <summary>
        /// Total Control Count.  In non-direct batches, management enters the amount.
        /// In direct and RAPID batches, the amounts are derived from receipt level.
        /// </summary>
        public override long TotalControlCount
        {
            // The decimal sum is converted to long. A fractional sum would be rounded by
            // Convert.ToInt64.
            get { return Convert.ToInt64(GetTotalFromBatchDetails("ControlCount")); }
        }

        /// <summary>
        /// Sum of CalculatedCount for all the batch details.
        /// </summary>
        public override long TotalCalculatedCount
        {
            get { return Convert.ToInt64(GetTotalFromBatchDetails("CalculatedCount")); }
        }

        /// <summary>
        /// Total Actual Deferred Amount.
        /// </summary>
        public override decimal TotalActualDeferredAmount
        {
            get { return GetTotalFromBatchDetails("ActualDeferredAmount"); }
        }

        /// <summary>
        /// Total calculated amount in the base currency.  Rep.  User enters amount in the receipt currency 
        /// but base amounts display in the totals.  The system calculates the base amount.
        /// </summary>
        public override decimal TotalBaseCalculatedAmount
        {
            get { return GetTotalFromBatchDetails("BaseCalculatedAmount"); }
        }

        /// <summary>
        /// Total control amount in base currency.  In non-direct batches, management enters the amount. 
        /// In direct and RAPID batches, the amounts are derived from the receipt level (sum of all receipts).
        /// </summary>
        public override decimal TotalBaseControlAmount
        {
            get { return GetTotalFromBatchDetails("BaseControlAmount"); }
        }

        /// <summary>
        /// Total actual amount in base currency.  User enters amount in the receipt currency 
        /// but base amounts display in the totals.  The system calculates the base amount.
        /// </summary>
        public override decimal TotalBaseDeferredAmount
        {
            get { return GetTotalFromBatchDetails("BaseDeferredAmount"); }
        }

        /// <summary>
        /// Total Difference Amount in base currency
        /// </summary>
        public override decimal TotalBaseDifferenceAmount
        {
            get { return GetTotalFromBatchDetails("BaseDifferenceAmount"); }
        }
        /// <summary>
        /// Total Difference Count - Sum of DifferenceCount for all the batch details.
        /// </summary>
        public override long TotalDifferenceCount
        {
            get { return Convert.ToInt64((GetTotalFromBatchDetails("DifferenceCount"))); }
        }

        /// <summary>
        /// Total Actual Calculated Amounts.
        /// </summary>
        public override decimal TotalActualCalculatedAmount
        {
            get { return GetTotalFromBatchDetails("ActualCalculatedAmount"); }
        }

        /// <summary>
        /// A positive value means the control amount is higher than the calculated amount. For
        /// example, 500 control and 480 calculated gives 20.
        /// </summary>
        public override decimal TotalActualAmountDifference
        {
            get { return TotalActualControlAmount - TotalActualCalculatedAmount; }
        }

        /// <summary>
        /// Total field combining base calculated amount and base deferred amount       
        /// </summary>
        public override decimal TotalDepositAmount
        {
            // The deferred part is subtracted. For example, 1000 calculated and 150 deferred gives
            // a deposit of 850.
            get { return TotalBaseCalculatedAmount - TotalBaseDeferredAmount; }
        }

        #endregion

        #region "Other property methods"

        /// <summary>
        /// Counts how many receipts remain to be processed in a 'Pending' status in this batch.
        /// </summary>
        public override long TotalPendingReceipts
        {
            // Only receipts with status code lowercase "p" are counted. The comparison is exact,
            // so "P" is not counted. Posting is refused while this count is above zero.
            get { return BatchReceipts.Expand().Cast<Milerel.API.Generated.AccountingInfo.ARReceipt>().Count(o => o.ReceiptStatusCode == "p"); }
        }

        #endregion

        #region "Core overrides - Defaults, Fill, etc"

        /// <summary>
        /// The batch type is assigned first because every later check reads BatchType, which is
        /// derived from BatchTypeCode.
        /// </summary>
        public override bool SetBatchTypeCode(string batchTypeCode)
        {
            this.BatchTypeCode = batchTypeCode;

            // A posted batch keeps its details and settled flag, and only has its control values
            // reset below.
            if (BatchStatus != BatchStatus.Posted)
            {
                // Lockbox batches are always credit-card settled, so the flag is set and locked.
                // For other types it is cleared and unlocked.
                CCSettledFlag = (BatchType == BatchType.LockBox);
                set_ReadOnly("CCSettledFlag", (BatchType == BatchType.LockBox));

                //Create batch Detail by changing batch type in lock box batch
                //and get count column in batch detail shows error or as zero
                Details.Expand().RemoveAll();

                // Details are rebuilt only when a batch number exists. A blank Batch leaves the
                // batch with no details.
                if (Details.Expand().Count == 0 && Batch.Length > 0)
                {
                    if (BatchType != BatchType.Refund && BatchType != BatchType.Adjustment)
                    {
                        //Considering the cache to get the list of receipt types and create batch details for it only if there're no details. 
                        AddBatchDetails();
                    }
                }
            }

            // SetControlValues runs even for posted batches, because it sits outside the status
            // check above.
            bool IsDirectOrRapidBatch = (BatchType == BatchType.DirectPosting || BatchType == BatchType.RapidDirect);
            foreach (ARBatchDetail oARBatchDetail in Details)
            {
                SetControlValues(oARBatchDetail, IsDirectOrRapidBatch);
            }

            return true;
        }

        public override bool SetBatchDate(DateTime batchDate)
        {
            this.BatchDate = batchDate;
            // Each detail recalculates its exchange rate for the new batch date. The date must be
            // assigned before the loop so the details read the new value.
            for (Int16 index = 0; index <= Details.Expand().Count - 1; index++)
            {
                ((ARBatchDetail)(Details[index])).SetExchangeRate();
            }
            return true;
        }

        /// <summary>
        /// Returns false and records a validation issue when the transition is not allowed. The
        /// status code is stored only after every check passes.
        /// </summary>
        public override bool SetBatchStatusCode(string batchStausCode)
        {
            //If there is a change in state
            if (BatchStatusCode.StringsEqual(batchStausCode))
                return true;

            // An unknown code maps to Available here, because GetBatchStatusEnum falls back to
            // Available.
            BatchStatus batchStatus = this.GetBatchStatusEnum(batchStausCode);

            // Batch is in "AVAILABLE" status before being saved in database            
            if (this.ObjectState == BusinessObjectState.Added)
            {
                //ObjectState of the object can be new when data fill happens or object constructor is called.
                this.BatchStatusCode = batchStausCode;
                return true;
            }

            // For opening and posting, the issue is raised when the organization has no GL close
            // date, meaning it still holds DateTime.MinValue. Processing continues even then.
            if (batchStatus == BatchStatus.Editing || batchStatus == BatchStatus.Posted)
            {
                ValidationIssues.Assert(CachedApplicationOrganization.GetCachedData(BusinessContext, this.OrganizationId).GLCloseDate == DateTime.MinValue, new IssueBase("BATCH_GL_ACCOUNT_DATE_NOT_DEFINED_ISSUE", this, null, null));
            }

            // An EFT batch can never be opened for editing.
            bool IsDirectBatchUnavailable = batchStatus == BatchStatus.Editing && this.BatchType == BatchType.EFT;
            ValidationIssues.Assert(IsDirectBatchUnavailable, new IssueBase("BATCH_CAN_NOT_OPEN_EFT_ISSUE", this, null, null));

            if (IsDirectBatchUnavailable) return false;

            // A stale invalid-status issue is cleared before re-evaluating. Otherwise an earlier
            // failure would still block saving after a valid transition.
            ValidationIssues.Remove(IssueBase.GetIssueKey("BATCH_INVALID_STATUS_ISSUE", this, null));
            // Any transition clears the in-memory editing operator. Opening for edit sets it again
            // below.
            SetCurrentEditingOperator(string.Empty);

            switch (batchStatus)
            {
                case BatchStatus.Available:
                    if (BatchStatus == BatchStatus.Available)
                        return true;

                    // A batch can return to Available only from Editing or Marked For Posting.
                    if (this.BatchStatus != BatchStatus.Editing && this.BatchStatus != BatchStatus.Marked_For_Posting)
                    {
                        ValidationIssues.Assert(true, new IssueBase("BATCH_INVALID_STATUS_ISSUE", this, null, new string[] { "'EDITING'", "made available" }));
                        return false;
                    }
                    break;
                case BatchStatus.Closed:
                    //Transfer from EDITING to CLOSED is applicable through CloseEditingBatch() method
                    break;
                case BatchStatus.Editing:
                    // Only an Available batch can be opened. The current user then becomes the
                    // in-memory editing operator.
                    if (this.BatchStatus != BatchStatus.Available)
                    {
                        ValidationIssues.Assert(true, new IssueBase("BATCH_INVALID_STATUS_ISSUE", this, null, new string[] { "'Available'", "edited" }));
                        return false;
                    }
                    SetCurrentEditingOperator(BusinessContext.UserId);
                    break;
                case BatchStatus.Marked_For_Posting:

                    // This issue and the two unequal-total issues are cleared first, so a batch
                    // that has been corrected can be marked without stale errors.
                    ValidationIssues.Remove(IssueBase.GetIssueKey("BATCH_TYPE_HAS_TO_BE_DEFERRED_FOR_MARKED_FOR_POSTING_ISSUE", this, null));
                    if (this.BatchStatus != BatchStatus.Available)
                    {
                        ValidationIssues.Assert(true, new IssueBase("BATCH_INVALID_STATUS_ISSUE", this, null, new string[] { "'Available'", "Marked For Posting" }));
                        return false;
                    }
                    //DEFERRED_POSTING  or RAPID_DEFERRED
                    if (this.BatchType != BatchType.DeferredPosting && this.BatchType != BatchType.RapidDeferred)
                    {
                        ValidationIssues.Assert(true, new IssueBase("BATCH_TYPE_HAS_TO_BE_DEFERRED_FOR_MARKED_FOR_POSTING_ISSUE", this, null, null));
                        return false;
                    }
                    if (this.BatchType == BatchType.DeferredPosting || this.BatchType == BatchType.RapidDeferred || this.BatchType == BatchType.LockBox)
                    {
                        // Every detail must balance: control amount equal to calculated amount,
                        // and control count equal to calculated count. A single mismatched detail
                        // blocks the transition.
                        bool IsPostingInterfaceUnequalAmounts = (Details.Expand().Cast<ARBatchDetail>().Any(o => o.ActualControlAmount != o.ActualCalculatedAmount));
                        bool IsPostingInterfaceUnequalCounts = (Details.Expand().Cast<ARBatchDetail>().Any(o => o.ControlCount != o.CalculatedCount));

                        ValidationIssues.Remove(IssueBase.GetIssueKey("BATCH_TO_BE_POSTED_HAS_UNEQUAL_AMOUNTS_ISSUE", this, null));
                        if (IsPostingInterfaceUnequalAmounts)
                        {
                            ValidationIssues.Assert(true, new IssueBase("BATCH_TO_BE_POSTED_HAS_UNEQUAL_AMOUNTS_ISSUE", this, null, new string[] { "Control Amounts and Calculated Amounts" }));
                        }

                        ValidationIssues.Remove(IssueBase.GetIssueKey("BATCH_TO_BE_POSTED_HAS_UNEQUAL_COUNTS_ISSUE", this, null));
                        if (IsPostingInterfaceUnequalCounts)
                        {
                            ValidationIssues.Assert(true, new IssueBase("BATCH_TO_BE_POSTED_HAS_UNEQUAL_COUNTS_ISSUE", this, null, new string[] { "Control Counts and Calculated Counts" }));
                        }

                        if (IsPostingInterfaceUnequalAmounts || IsPostingInterfaceUnequalCounts) return false;
                    }
                    break;
                case BatchStatus.Posted:
                    // Posting is allowed only from Available or Marked For Posting. This means an
                    // open (Editing) batch cannot be posted directly.
                    if (this.BatchStatus != BatchStatus.Available && this.BatchStatus != BatchStatus.Marked_For_Posting)
                    {
                        ValidationIssues.Assert(true, new IssueBase("BATCH_INVALID_STATUS_ISSUE", this, null, new string[] { "'Available' or 'Marked For Posting'", "Posted" }));
                        return false;
                    }

                    ValidationIssues.Remove(IssueBase.GetIssueKey("BATCH_DETAILS_NOT_AVAILABLE_FOR_POSTING_ISSUE", this, null));
                    // Refund and adjustment batches carry no details. Every other type needs at
                    // least one detail before it can be posted.
                    if (this.BatchType != BatchType.Refund && this.BatchType != BatchType.Adjustment && Details.Expand().Count == 0)
                    {
                        ValidationIssues.Assert(true, new IssueBase("BATCH_DETAILS_NOT_AVAILABLE_FOR_POSTING_ISSUE", this, null, null));
                        return false;
                    }

                    // As with marking, stale unequal issues are removed here before the check.
                    if (this.BatchType == BatchType.DeferredPosting || this.BatchType == BatchType.RapidDeferred || this.BatchType == BatchType.LockBox)
                    {
                        bool IsPostingInterfaceUnequalAmounts = (Details.Expand().Cast<ARBatchDetail>().Any(o => o.ActualControlAmount != o.ActualCalculatedAmount));
                        bool IsPostingInterfaceUnequalCounts = (Details.Expand().Cast<ARBatchDetail>().Any(o => o.ControlCount != o.CalculatedCount));

                        ValidationIssues.Remove(IssueBase.GetIssueKey("BATCH_TO_BE_POSTED_HAS_UNEQUAL_AMOUNTS_ISSUE", this, null));
                        ValidationIssues.Remove(IssueBase.GetIssueKey("BATCH_TO_BE_POSTED_HAS_UNEQUAL_COUNTS_ISSUE", this, null));
                        if (IsPostingInterfaceUnequalAmounts)
                        {
                            ValidationIssues.Assert(true, new IssueBase("BATCH_TO_BE_POSTED_HAS_UNEQUAL_AMOUNTS_ISSUE", this, null, new string[] { "Control Amounts and Calculated Amounts" }));
                        }

                        if (IsPostingInterfaceUnequalCounts)
                        {
                            ValidationIssues.Assert(true, new IssueBase("BATCH_TO_BE_POSTED_HAS_UNEQUAL_COUNTS_ISSUE", this, null, new string[] { "Control Counts and Calculated Counts" }));
                        }

                        if (IsPostingInterfaceUnequalAmounts || IsPostingInterfaceUnequalCounts) return false;
                    }

                    ValidationIssues.Remove(IssueBase.GetIssueKey("BATCH_PENDING_RECEIPTS_EXIST_ISSUE", this, null));
                    if (TotalPendingReceipts > 0)
                    {
                        ValidationIssues.Assert(true, new IssueBase("BATCH_PENDING_RECEIPTS_EXIST_ISSUE", this, null, null));
                        return false;
                    }

                    // PostDate is normally read-only. It is unlocked just long enough to stamp the
                    // server date, then locked again.
                    this.set_ReadOnly("PostDate", false);
                    this.PostDate = Global.App.ServerDateTime.Date;
                    this.set_ReadOnly("PostDate", true);
                    break;
            }
            // BatchStatusCode is kept read-only outside this method, so status changes go through
            // these transition rules.
            this.set_ReadOnly("BatchStatusCode", false);
            this.BatchStatusCode = batchStausCode;
            // The read-only state of other fields depends on the new status, so it is recalculated
            // after the code is stored.
            SetBatchReadOnlyProperties();
            this.set_ReadOnly("BatchStatusCode", true);
            return true;
        }

        /// <summary>
        /// A batch cannot be deleted while it is being edited, while any order references it, or,
        /// for refund and adjustment batches, while AR transactions reference it.
        /// </summary>
        public override bool CanDelete
        {
            get
            {
                bool ExistsinOrders = false;
                if (this.BatchStatus == BatchStatus.Editing) { return false; }

                BusinessObjectCollection oordermastercollection = GetCollection(TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMasters");
                BusinessObjectCollection oOrderMasterCollection = oordermastercollection;
                oOrderMasterCollection.Filter.Add("BATCH", Batch);
                oOrderMasterCollection.Fill();
                if (oordermastercollection != null)
                {
                    ExistsinOrders = (oordermastercollection.Count > 0);
                    if (ExistsinOrders)
                    {
                        return false;
                    }
                }
                if (GetBatchTypeEnum(BatchTypeCode) == BatchType.Refund || GetBatchTypeEnum(BatchTypeCode) == BatchType.Adjustment)
                {
                    BusinessObjectCollection oARTransactions = GetCollection(TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "ARTransactions");
                    BusinessObjectCollection oARTransactionCollection = oARTransactions;
                    oARTransactionCollection.Filter.Add("BATCH", Batch);
                    oARTransactionCollection.Fill();
                    if (oARTransactions.Count > 0)
                    {
                        return false;
                    }
                }
                // Reading CanDelete clears the in-memory detail collection as a side effect.
                Details.Expand().RemoveAll();
                if (Details.Expand().Count > 0)
                {
                    return false;
                }
                return true;
            }
        }

        public override void SetDefaults()
        {
            base.SetDefaults();
            // The creator becomes the editing operator, stored in upper case. Comparisons
            // elsewhere rely on this case.
            this.EditingOperator = BusinessContext.UserId.ToUpper();  // Rev rep.changed to use current logged in user
            if (String.IsNullOrEmpty(BatchStatusCode))
            {
                BatchStatusCode = "AVAILABLE";
            }
            PosFlag = false;
            // The batch number is built from BatchDate, so this must run after the base defaults
            // are set.
            SetDefaultBatchID();
        }

        public override void OnFillComplete()
        {
            base.OnFillComplete();
            // Filled rows arrive without read-only flags, so they are applied from the loaded
            // status and receipts.
            SetBatchReadOnlyProperties();
        }

        #endregion

        #region "Validate related methods"

        public bool ValidateBatchTypeCode()
        {
            // Posted batches are never changed by type validation.
            if (BatchStatus == BatchStatus.Posted) return true;

            switch (BatchType)
            {
                // Refund and adjustment batches must have no details, so any details are dropped.
                case BatchType.Adjustment:
                case BatchType.Refund:
                    Details.Expand().RemoveAll();
                    break;

                default:
                    ValidationIssues.Assert((Details.Expand().Count == 0 && Batch.Length > 0), new IssueBase("BATCH_DETAIL_NOT_DEFINED_ISSUE", this, null, null));
                    break;
            }

            //For a lockbox batch, there is no necessity to choose this flag to get control counts and 
            //control amounts at the batch detail level.
            if (BatchType == BatchType.LockBox)
            {
                CCSettledFlag = true;
            }

            return true;
        }

        public bool ValidateBatchDate()
        {
            for (Int16 index = 0; index <= Details.Expand().Count - 1; index++)
            {
                ((ARBatchDetail)(Details[index])).SetExchangeRate();
            }
            return true;
        }

        public override void Validate()
        {

            // Type and date side effects run only for new objects or when those fields changed, to
            // avoid clearing details or refreshing rates on every save.
            if (ObjectState == TIMSS.Enumerations.BusinessObjectState.Added || get_IsPropertyValueChanged("BatchTypeCode"))
            {
                ValidateBatchTypeCode();
            }
            if (ObjectState == TIMSS.Enumerations.BusinessObjectState.Added || get_IsPropertyValueChanged("BatchDate"))
            {
                ValidateBatchDate();
            }
            // Point-of-sale fields are blanked for non-POS batches before base validation. This
            // keeps stale POS data from being saved.
            if (PosFlag == false)
            {
                this.PosCountryCode = "";
                this.PosState = "";
                this.PosCity = "";
                this.PosPostalCode = "";
                this.PosCounty = "";
                this.PosWarehouseId = "";
            }
            base.Validate();

            ValidationIssues.Remove(IssueBase.GetIssueKey("BATCH_DETAILS_SHOULD_NOT_BE_DEFINED_ISSUE", this, null));

            // Refund and adjustment batches must have no details. Every other type must have at
            // least one.
            bool toUpdateDetails = (BatchType == BatchType.Adjustment || BatchType == BatchType.Refund);
            ValidationIssues.Assert((toUpdateDetails && (Details.Expand().Count > 0)), new IssueBase("BATCH_DETAILS_SHOULD_NOT_BE_DEFINED_ISSUE", this, null, null));

            bool areMult = !toUpdateDetails;
            ValidationIssues.Assert(areMult && (Details.Expand().Count <= 0), new IssueBase("BATCH_DETAIL_NOT_DEFINED_ISSUE", this, null, null));

            // The batch date may not be earlier than the organization's GL close date. The close
            // date is shown in the message.
            ValidationIssues.Assert((BatchDate < CachedApplicationOrganization.GetCachedData(BusinessContext, this.OrganizationId).GLCloseDate), new IssueBase("BATCH_DATE_SHOULD_BE_AFTER_GL_CLOSE_DATE_ISSUE", this, null,
                                      new string[] { CachedApplicationOrganization.GetCachedData(BusinessContext, this.OrganizationId).GLCloseDate.ToShortDateString() }));

            //Either Editing Operator or Editing User Group can be null to open to for business
            ValidationIssues.Assert(EditingOperator.Length == 0 && EditingUserGroup.Length == 0, new IssueBase("BATCH_EDITING_USER_AND_GROUP_NULL_ISSUE", this, null, null));

            bool isPosFlag = false;
            string message = "";
            // For country USA the county is also required. The postal code is named in the
            // messages but is not checked in either branch.
            if (PosCountryCode.StringsEqual("USA"))
            {
                isPosFlag = PosFlag && ((PosCountryCode.Length == 0 || PosState.Length == 0 || PosWarehouseId.Length == 0 || PosCounty.Length == 0) || PosCity.Length == 0);
                message = "POS fields: Country, State, County, City, Postal Code  and Warehouse need to be filled in for POS Batches";
            }
            else
            {
                isPosFlag = PosFlag && ((PosCountryCode.Length == 0 || PosState.Length == 0 || PosWarehouseId.Length == 0) || PosCity.Length == 0);
                message = "POS fields: Country, State, City, Postal Code  and Warehouse need to be filled in for POS Batches";
            }
            ValidationIssues.Assert(isPosFlag, new IssueBase("BATCH_POS_FIELDS_ARE_EMPTY_ISSUE", this, null, new string[] { message }));

            // Filling all the batch details as we have complex validation per detail
            foreach (ARBatchDetail oARBatchDetail in this.Details)
            {
                // In rapid-deferred batches, the control count and control amount of each detail
                // must be both zero or both non-zero. For example, a count of 3 with an amount of
                // 0 raises the issue.
                ValidationIssues.Assert(BatchType == BatchType.RapidDeferred && ((oARBatchDetail.ControlCount == 0 && oARBatchDetail.ActualControlAmount != 0) || (oARBatchDetail.ControlCount != 0 && oARBatchDetail.ActualControlAmount == 0)), new IssueBase("BATCH_DETAIL_CONTROL_COUNTS_NO_PROPER_ISSUE", oARBatchDetail, null, null));
            }
        }
        #endregion

        #region "ARBatch service operations"

        /// <summary>
        /// This moves an Editing batch back to Available and saves it. It returns false for any
        /// other status or when access is denied.
        /// </summary>
        public override bool CloseEditingBatch()
        {
            if (BatchStatusCode == "EDITING")
            {
                // RTA issue - Call isn't checking if the the same operator group etc are same to close the same batch
                ValidationIssues.Assert(false, new IssueBase("PAYMENT_INVALID_BATCH_ISSUE", this, null, new string[] { "Cannot access this batch." }));
                if (!HelperObject.CanAccessCurrentBatch(BusinessContext, "MAKE_BATCH_AVAILABLE", EditingOperator, EditingUserGroup))
                {
                    ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_BATCH_ISSUE", this, null, new string[] { "Cannot access this batch." }));
                    return false;
                }

                //Sending Batch Status Code as "AVAILABLE" because to call "CloseEditingBatch" batch should be in "EDITING"
                BatchStatusCode = "AVAILABLE";
                SetCurrentEditingOperator(string.Empty);

                // The session's open-batch record is cleared only when it refers to this batch.
                // Another open batch is left alone.
                if (CurrentOpenBatchInfo != null && CurrentOpenBatchInfo.BatchId.StringsEqual(Batch))
                {
                    Global.FinancialBatches.Clear(BusinessContext);
                }
                return Container.Save();
            }
            return false;
        }

        /// <summary>
        /// This opens the batch for the current user, saves it if anything changed, and records it
        /// as the session's open batch.
        /// </summary>
        public override bool OpenBatchForEdit()
        {
            bool bRetVal = true;

            ValidationIssues.Assert(false, new IssueBase("PAYMENT_INVALID_BATCH_ISSUE", this, null, new string[] { "Cannot access this batch." }));
            if (!HelperObject.CanAccessCurrentBatch(BusinessContext, "EDITBATCH", EditingOperator, EditingUserGroup))
            {
                ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_BATCH_ISSUE", this, null, new string[] { "Cannot access this batch." }));
                return false;
            }

            if (!SetBatchStatusCode("EDITING"))
            {
                return false;
            }

            // The save happens only when something changed, so opening an unchanged batch does not
            // write to the database.
            if (IsDirty)
            {
                bRetVal = Container.Save();
            }

            //If there is no change in the Editing flag on Batch table, we're not supposed to add anything here!
            if (bRetVal == false)
            {
                if (CurrentOpenBatchInfo != null && CurrentOpenBatchInfo.BatchId.StringsEqual(Batch))
                {
                    Global.FinancialBatches.Clear(BusinessContext);
                }
            }
            else
            {
                // Store information about the current open batch in the session for re-use across screens
                AddCurrentBatchToFinancialBatch();
            }

            return bRetVal;
        }

        /// <summary>
        /// Mark is true for Marked For Posting and false for Available. The save happens only after
        /// the transition succeeds.
        /// </summary>
        public override bool MarkUnmarkDeferredBatchForPosting(bool Mark)
        {
            //Saving the Batch when Deferred Batch is mark for Posting 
            //If there is no change in the Marked for Posting flag on Batch table, we're not supposed to add anything here!
            ValidationIssues.Assert(false, new IssueBase("PAYMENT_INVALID_BATCH_ISSUE", this, null, new string[] { "Cannot access this batch." }));
            if (!HelperObject.CanAccessCurrentBatch(BusinessContext, "EDITBATCH", EditingOperator, EditingUserGroup))
            {
                ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_BATCH_ISSUE", this, null, new string[] { "Cannot access this batch." }));
                return false;
            }

            if (SetBatchStatusCode(Mark ? "MARKED_FOR_POSTING" : "AVAILABLE"))
            {
                return Container.Save();
            }

            return false;
        }

        /// <summary>
        /// The posting commands are added during the save through GetCommands, once the status has
        /// changed to POSTED.
        /// </summary>
        public override bool PostBatch()
        {
            ValidationIssues.Assert(false, new IssueBase("PAYMENT_INVALID_BATCH_ISSUE", this, null, new string[] { "Cannot access this batch." }));
            if (!HelperObject.CanAccessCurrentBatch(BusinessContext, "POSTBATCH", EditingOperator, EditingUserGroup))
            {
                ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_BATCH_ISSUE", this, null, new string[] { "Cannot access this batch." }));
                return false;
            }

            if (SetBatchStatusCode("POSTED"))
            {
                return Container.Save();
            }

            return false;
        }

        #endregion

        #region "Availability of operations"
        /// <summary>
        /// decides the availability of available actions/operations that are currently allowed on this batch.
        /// </summary>
        /// <returns>set of operations that Batch Status, BatchUserGroup, PolicyGroup and Type</returns>
        public override object AvailableActions()
        {
            List<String> orders = new List<String>();
            BatchStatus batchStatus = GetBatchStatusEnum(BatchStatusCode);
            BatchType batchType = GetBatchTypeEnum(BatchTypeCode);

            //If this batch is not open, we can open this for edit.
            if ((batchStatus == BatchStatus.Available) && HasPermissionToOpenAndCloseBatch)
            {
                orders.Add("OpenBatch");
            }

            // If this batch was opened by current user, then this batch can be closed.  
            // Assuming that the current screen behaviour ensures that there'll be only one batch opened by each user at any given moment!
            //To close the batch, the
            // i)   batch has to be in "EDITING" status
            // ii)  it has to the 'current editing batch' for the current user
            // ii)  and the user must have either the ADMN policy in the batch user group or must have the SCREEN 'FAR001' 'UPDATE' permission groups assigned
            if ((batchStatus == BatchStatus.Editing) && (CurrentOpenBatchInfo != null) && CurrentOpenBatchInfo.BatchId.StringsEqual(Batch) && HasPermissionToOpenAndCloseBatch)
            {
                orders.Add("CloseBatch");
            }

            // Flag to tell if the batch is in use by some one else
            // 1) the batch is EDITING BUT
            // 2) the current open batch is another one.
            // 3) has permission to work with batches
            if ((batchStatus == BatchStatus.Editing) && ((CurrentOpenBatchInfo == null) || !CurrentOpenBatchInfo.BatchId.StringsEqual(Batch)) && HasPermissionToOpenAndCloseBatch)
            {
                orders.Add("MakeBatchAvailable");
            }

            // Finalize - Post the batch immediately, only direct "PostBatch" capability.  
            // 1) user must be in a group that has "POSTBATCH" policy
            // 2) current batch is a "DIRECT_POSTING", "EFT", "RAPID_DIRECT" or "ECOMMERCE" type
            // 3) current batch is in Available state
            switch (batchType)
            {
                case BatchType.EFT:
                case BatchType.RapidDirect:
                case BatchType.ECommerce:
                case BatchType.DirectPosting:
                    if (batchStatus == BatchStatus.Available && HelperObject.CanAccessCurrentBatch(BusinessContext, "POSTBATCH", EditingOperator, EditingUserGroup))
                        orders.Add("FinalizeBatch");
                    break;
            }


            // Post the batch  - Post the batch immediately
            // MarkedForPosting - Mark the batch to be ready for posting by the background process

            switch (batchType)
            {
                case BatchType.DeferredPosting:
                case BatchType.RapidDeferred:
                    {
                        // Deferred batches can be marked from any status except Posted, Editing
                        // and Marked For Posting.
                        if ((batchStatus != BatchStatus.Posted) && (batchStatus != BatchStatus.Editing) && (batchStatus != BatchStatus.Marked_For_Posting))
                        {
                            orders.Add("MarkBatchForPosting");
                        }
                    }
                    break;
            }

            //Displaying Unmark Deferred Batch button when Batch is in "Marked_For_Posting" Status
            if (batchStatus == BatchStatus.Marked_For_Posting)
            {
                orders.Add("UnmarkDeferredBatch");
            }

            switch (batchType)
            {
                case BatchType.DeferredPosting:
                case BatchType.RapidDeferred:
                case BatchType.Adjustment:
                case BatchType.Refund:
                    //Rev R&R 1.3 to check if batch status is Available or Marked for Posting then user should have permission to Post the Batch 
                    //instead of batch status Available then there should be an permission to post the Batch
                    if (((batchStatus == BatchStatus.Available) || (batchStatus == BatchStatus.Marked_For_Posting)) && HelperObject.CanAccessCurrentBatch(BusinessContext, "POSTBATCH", BusinessContext.UserId.ToUpper(), EditingUserGroup))
                        orders.Add("PostBatch");
                    break;
            }

            return orders;
        }
        #endregion

        #region "Helper methods"

        /// <summary>
        /// Method to enable/disable properties depending on Batch Type or the Batch Status code
        /// CALLED once the batch object is in an ADDED/FILLED state OR after the object is SAVED.
        /// </summary>
        protected virtual void SetBatchReadOnlyProperties()
        {
            // Posted and Editing batches lock all batch-level fields. Otherwise the fields are
            // unlocked, except the type, date and settlement flags once receipts exist.
            if (GetBatchStatusEnum(BatchStatusCode) == BatchStatus.Posted || GetBatchStatusEnum(BatchStatusCode) == BatchStatus.Editing)
            {
                //Batch Level
                set_ReadOnly("Batch", true);
                set_ReadOnly("BatchDate", true);
                set_ReadOnly("BatchTypeCode", true);
                set_ReadOnly("CCSettledFlag", true);
                set_ReadOnly("Comments", true);
                set_ReadOnly("EditingOperator", true);
                set_ReadOnly("EditingUserGroup", true);
                set_ReadOnly("PosCountryCode", true);
                set_ReadOnly("PosFlag", true);
                set_ReadOnly("PosPostalCode", true);
                set_ReadOnly("PosState", true);
                set_ReadOnly("PosCounty", true);
                set_ReadOnly("PosCity", true);
                set_ReadOnly("PostDate", true);
                set_ReadOnly("PosWarehouseID", true);
            }
            else
            {
                //Batch Level
                set_ReadOnly("EditingOperator", false);
                set_ReadOnly("EditingUserGroup", false);
                set_ReadOnly("PosFlag", false);
                set_ReadOnly("Comments", false);

                // Once receipts exist, the type, date, settled flag and POS flag are frozen,
                // because the receipts depend on them.
                if (BatchReceipts.Expand().Count > 0)
                {
                    set_ReadOnly("BatchTypeCode", true);
                    set_ReadOnly("BatchDate", true);
                    set_ReadOnly("CCSettledFlag", true);
                    set_ReadOnly("PosFlag", true);
                }
                else
                {
                    set_ReadOnly("BatchTypeCode", false);
                    set_ReadOnly("BatchDate", false);
                }

            }
        }

        /// <summary>
        /// Method to add the current batch to session. 
        /// </summary>
        protected virtual void AddCurrentBatchToFinancialBatch()
        {
            // An empty detail collection is expanded so that stored details are loaded before they
            // are copied into the session.
            if (Details.Count == 0) { Details.Expand(); }
            if (CurrentOpenBatchInfo != null) { Global.FinancialBatches.Clear(BusinessContext); }

            // The session entry is keyed by BusinessContext. Receipt screens later read the batch
            // type, date, POS fields and detail defaults from it.
            Global.FinancialBatches.Add(BusinessContext, Batch, BatchTypeCode, BatchDate, CCSettledFlag);
            if (Global.FinancialBatches[BusinessContext] != null)
            {
                if (PosFlag)
                {
                    Global.FinancialBatches[BusinessContext].PosFlag = true;
                    Global.FinancialBatches[BusinessContext].PosCountryCode = PosCountryCode;
                    Global.FinancialBatches[BusinessContext].PosPostalCode = PosPostalCode;
                    Global.FinancialBatches[BusinessContext].PosState = PosState;
                    Global.FinancialBatches[BusinessContext].PosCity = PosCity;
                    Global.FinancialBatches[BusinessContext].PosCounty = PosCounty;
                    Global.FinancialBatches[BusinessContext].PosWarehouseID = PosWarehouseId;
                }
                else
                {
                    Global.FinancialBatches[BusinessContext].PosFlag = false;
                    Global.FinancialBatches[BusinessContext].PosCountryCode = "";
                    Global.FinancialBatches[BusinessContext].PosPostalCode = "";
                    Global.FinancialBatches[BusinessContext].PosState = "";
                    Global.FinancialBatches[BusinessContext].PosCity = "";
                    Global.FinancialBatches[BusinessContext].PosCounty = "";
                    Global.FinancialBatches[BusinessContext].PosWarehouseID = "";
                }
            }
            foreach (ARBatchDetail oARBatchDetail in Details)
            {
                OpenBatchDetailInformation oOpenBatchDetailInformation = new OpenBatchDetailInformation(oARBatchDetail.ReceiptTypeCode,
                                                                        oARBatchDetail.CurrencyCode, oARBatchDetail.DebitAccount, oARBatchDetail.Xrate,
                                                                        oARBatchDetail.XrateDate, oARBatchDetail.PaymentHandler, oARBatchDetail.MerchantId);
                Global.FinancialBatches[BusinessContext].Details.Add(oOpenBatchDetailInformation);
            }
        }

        /// <summary>
        /// Method to clear the control values of a batch detail for direct and RAPID direct batches
        /// </summary>
        /// <param name="oARBatchDetail"></param>
        /// <param name="IsDirectOrRapidBatch"></param>
        protected virtual void SetControlValues(ARBatchDetail oARBatchDetail, bool IsDirectOrRapidBatch)
        {
            // Direct and RAPID direct batches derive their controls from receipts, so any control
            // values that were entered are zeroed.
            if (IsDirectOrRapidBatch)
            {
                oARBatchDetail.ControlCount = 0;
                oARBatchDetail.ActualControlAmount = 0;
            }
        }

        /// <summary>
        /// Method to enable/disable batch detail properties depending on Batch Type or the Batch Status code
        /// </summary>
        protected virtual void SetBatchDetailsReadOnlyProperties()
        {
            BatchType batchType = GetBatchTypeEnum(BatchTypeCode);
            BatchStatus batchStatus = GetBatchStatusEnum(BatchStatusCode);
            // Posted, Editing and Closed batches lock the account, currency and rate on every
            // detail.
            bool isStatusLocked = (batchStatus == BatchStatus.Posted || batchStatus == BatchStatus.Editing || batchStatus == BatchStatus.Closed);

            if (batchType == BatchType.DirectPosting || batchType == BatchType.RapidDirect || isStatusLocked)
            {
                foreach (ARBatchDetail oARBatchDetail in Details)
                {
                    oARBatchDetail.set_ReadOnly("ControlCount", true);
                    oARBatchDetail.set_ReadOnly("ActualControlAmount", true);
                    if (isStatusLocked)
                    {
                        oARBatchDetail.set_ReadOnly("DebitAccount", true);
                        oARBatchDetail.set_ReadOnly("CurrencyCode", true);
                        oARBatchDetail.set_ReadOnly("Xrate", true);
                    }
                    else
                    {
                        oARBatchDetail.set_ReadOnly("DebitAccount", false);
                        oARBatchDetail.set_ReadOnly("Xrate", false);
                    }
                }
            }
            else
            {
                foreach (ARBatchDetail oARBatchDetail in Details)
                {
                    if (batchType == BatchType.Adjustment || batchType == BatchType.Refund)
                    {
                        oARBatchDetail.set_ReadOnly("ControlCount", true);
                        oARBatchDetail.set_ReadOnly("ActualControlAmount", true);
                        oARBatchDetail.set_ReadOnly("DebitAccount", true);
                        oARBatchDetail.set_ReadOnly("CurrencyCode", true);
                        oARBatchDetail.set_ReadOnly("Xrate", true);
                    }
                    else
                    {
                        oARBatchDetail.set_ReadOnly("ControlCount", false);
                        oARBatchDetail.set_ReadOnly("ActualControlAmount", false);
                        oARBatchDetail.set_ReadOnly("DebitAccount", false);
                    }
                }
            }
        }
        #endregion

        #region "Helper Functions"

        /// <summary>
        /// Method to return BatchStatus enum for the given BatchStatusCode
        /// </summary>
        /// <param name="BatchStatusCode"></param>
        /// <returns></returns>
        protected virtual BatchStatus GetBatchStatusEnum(string BatchStatusCode)
        {
            // The match is case-sensitive, and an unknown or null code maps to Available.
            switch (BatchStatusCode)
            {
                case "AVAILABLE":
                    return BatchStatus.Available;
                case "CLOSED":
                    return BatchStatus.Closed;
                case "EDITING":
                    return BatchStatus.Editing;
                case "LOCKBOX":
                    return BatchStatus.LockBox;
                case "MARKED_FOR_POSTING":
                    return BatchStatus.Marked_For_Posting;
                case "POSTED":
                    return BatchStatus.Posted;
            }

            return BatchStatus.Available;
        }

        /// <summary>
        /// Method to return BatchType enum for the given BatchType string
        /// </summary>
        /// <param name="batchTypeCode"></param>
        /// <returns></returns>
        protected virtual BatchType GetBatchTypeEnum(string batchTypeCode)
        {
            // The case is normalized before matching. Unrecognized codes map to NA.
            switch (BatchTypeCode.ToUpper())
            {
                case "ADJUSTMENT":
                    return BatchType.Adjustment;
                case "DEFERRED_POSTING":
                    return BatchType.DeferredPosting;
                case "DIRECT_POSTING":
                    return BatchType.DirectPosting;
                case "ECOMMERCE":
                    return BatchType.ECommerce;
                case "EFT":
                    return BatchType.EFT;
                case "LOCKBOX":
                    return BatchType.LockBox;
                case "RAPID_DEFERRED":
                    return BatchType.RapidDeferred;
                case "RAPID_DIRECT":
                    return BatchType.RapidDirect;
                case "REFUND":
                    return BatchType.Refund;
            }
            return BatchType.NA;
        }

        protected virtual decimal GetTotalFromBatchDetails(string PropertyName)
        {
            // Each detail value is converted to decimal and summed. With no details the total is
            // 0.
            return (from BusinessObject oARBatchDetail in Details.Expand() select Convert.ToDecimal(oARBatchDetail.GetPropertyValue(PropertyName))).Sum();
        }

        #endregion

        #region "Default Batch Id"

        /// <summary>
        /// Method to generate next globally unique id for the given organization
        /// </summary>
        public virtual void SetDefaultBatchID()
        {
            // An unset date takes the server date. Any time-of-day part is dropped so the number
            // uses the calendar day.
            if (this.BatchDate == DateTime.MinValue)
            {
                BatchDate = Global.App.ServerDateTime.Date;
            }
            else
            {
                BatchDate = BatchDate.Date;
            }

            Batch = GetDefaultBatchID(BatchDate);
        }

        /// <summary>
        /// Method to generate next globally unique id for the given organization
        /// </summary>
        public virtual string GetDefaultBatchID(DateTime batchDate)
        {
            string nextBatchID = null;
            string year4Digit;
            string year2Digit;
            long lintNextBatchNum = 0;

            string BatchIDFormat = CachedApplicationParameter.GetParameterValue<string>("FAR", "DEFAULT_BATCH_FORMAT");
            // A missing parameter falls back to the four-digit-year format.
            if (string.IsNullOrEmpty(BatchIDFormat)) BatchIDFormat = "YYYY";    // the default format
            year2Digit = "YYYY";
            if (BatchIDFormat != "YYYY") { year2Digit = "YY"; }                // YYMMDD using serial #
            string[] dateNum = new string[3];
            dateNum[0] = batchDate.Month.ToString();
            dateNum[1] = batchDate.Day.ToString();
            dateNum[2] = batchDate.Year.ToString();
            if (dateNum[0].Length == 1) dateNum[0] = "0" + dateNum[0];
            if (dateNum[1].Length == 1) dateNum[1] = "0" + dateNum[1];
            if (year2Digit == "YY") dateNum[2] = dateNum[2].Substring(2, 2);
            year4Digit = dateNum[2] + dateNum[0] + dateNum[1];

            // A serial of 0 or 1, including the 0 returned on failure, keeps the default suffix
            // "01" or "0001".
            lintNextBatchNum = GetNextBatchID(BusinessContext, batchDate);
            string strBatchYear = year4Digit;
            if (year2Digit == "YYYY")
            {
                nextBatchID = strBatchYear + "01";      //Rev 5.5 Patch 10       Added leading zeros
            }
            else
            {
                nextBatchID = strBatchYear + "0001";     //Rev 5.5 Patch 10       Added leading zeros
            }
            // Serials longer than the suffix width are handled differently per format. With YYYY
            // they are appended unpadded. With YY, a serial of five or more digits keeps "0001".
            if (lintNextBatchNum > 1)
            {
                if (year2Digit == "YYYY")
                {
                    if (lintNextBatchNum.ToString().Length == 1)
                    {
                        nextBatchID = strBatchYear + "0" + Convert.ToString(lintNextBatchNum);
                    }
                    else
                    {
                        nextBatchID = strBatchYear + Convert.ToString(lintNextBatchNum);
                    }
                }
                else
                {
                    if (lintNextBatchNum.ToString().Length == 1) //Rev 5.5 Patch 10       Added leading zeros
                    {
                        nextBatchID = strBatchYear + "000" + Convert.ToString(lintNextBatchNum);
                    }
                    if (lintNextBatchNum.ToString().Length == 2) //Rev 5.5 Patch 10       Added leading zeros
                    {
                        nextBatchID = strBatchYear + "00" + Convert.ToString(lintNextBatchNum);
                    }
                    if (lintNextBatchNum.ToString().Length == 3) //Rev 5.5 Patch 10       Added leading zeros
                    {
                        nextBatchID = strBatchYear + "0" + Convert.ToString(lintNextBatchNum);
                    }
                    if (lintNextBatchNum.ToString().Length == 4) //Rev 5.5 Patch 10       Added leading zeros
                    {
                        nextBatchID = strBatchYear + Convert.ToString(lintNextBatchNum);
                    }
                }
            }
            return nextBatchID;
        }

        /// <summary>
        /// Calls GetBatchNextID for this organization, unit and date. The serial is read from the
        /// second column of the first row. An execution failure, no rows or a non-numeric value
        /// yields 0.
        /// </summary>
        protected virtual long GetNextBatchID(BusinessContext businessContext, DateTime pdtBatchDate)
        {
            IStoredProcedureRequest oStoredProcedureRequest = null;
            IQueryRequest oQueryRequest = null;
            IQueryResult oQueryResult = null;
            int i = 0;
            StringBuilder oStringBuilder = null;
            long lintNextBatchNum = 0;

            oStoredProcedureRequest = (IStoredProcedureRequest)new StoredProcedureRequest("GetBatchNextID");
            oStoredProcedureRequest.InvocationParameters.Add(new StoredProcedureParameterItem("pstrOrgId", BusinessContext.OrgId, ParameterDirection.Input));
            oStoredProcedureRequest.InvocationParameters.Add(new StoredProcedureParameterItem("pstrOrgUnitId", BusinessContext.OrgUnitId, ParameterDirection.Input));
            oStoredProcedureRequest.InvocationParameters.Add(new StoredProcedureParameterItem("pdtBatchDate", pdtBatchDate, ParameterDirection.Input));
            oStoredProcedureRequest.InvocationParameters.Add(new StoredProcedureParameterItem("pstrUser", BusinessContext.UserId, ParameterDirection.Input));
            oStoredProcedureRequest.InvocationParameters.Add(new StoredProcedureParameterItem("NewId", "", ParameterDirection.Output));
            oQueryRequest = (IQueryRequest)new QueryRequest((IBaseRequest)oStoredProcedureRequest, null);
            oQueryResult = Global.App.Execute(businessContext, oQueryRequest);
            if (!oQueryResult.Success)
            {
                oStringBuilder = new StringBuilder();
                for (i = 0; i <= oQueryResult.ValidationMessages.Count - 1; i++)
                {
                    oStringBuilder.Append(oQueryResult.ValidationMessages[i]);
                    oStringBuilder.Append(Environment.NewLine);
                }
                lintNextBatchNum = 0L;
            }
            else
            {

                if (!(oQueryResult.DataSet.Tables[0].Rows.Count > 0 && (long.TryParse(oQueryResult.DataSet.Tables[0].Rows[0][1].ToString(), out lintNextBatchNum))))
                    lintNextBatchNum = 0;

            }
            return lintNextBatchNum;
        }


        #endregion

        /// <summary>
        /// Method to set the InMemory only property CurrentEditingOperator
        /// </summary>
        /// <param name="editingOperator"></param>
        public override void SetCurrentEditingOperator(string editingOperator)
        {
            // The in-memory field is unlocked only for this assignment and locked again
            // afterwards, so other code cannot set it directly.
            base.Schema["CurrentEditingOperator"].IsReadOnly.OnInsert = false;
            base.Schema["CurrentEditingOperator"].IsReadOnly.OnUpdate = false;
            if (String.IsNullOrEmpty(editingOperator))
            {
                CurrentEditingOperator = string.Empty;
            }
            else if (!string.Equals(CurrentEditingOperator, editingOperator, StringComparison.InvariantCultureIgnoreCase))
            {
                CurrentEditingOperator = editingOperator.ToUpper();
            }

            base.Schema["CurrentEditingOperator"].IsReadOnly.OnInsert = true;
            base.Schema["CurrentEditingOperator"].IsReadOnly.OnUpdate = true;
        }

        /// <summary>
        /// Method to add Batch Details based on Batch Type, by default all active receiptType with Default for batch type = 'Y' will be added to Batch Detail collection. Except for below batch types - NA, Refund, Adjustment
        /// </summary>
        public virtual void AddBatchDetails()
        {
            if ((!string.IsNullOrEmpty(BatchTypeCode)) && (BatchTypeCode != "ADJUSTMENT" && BatchTypeCode != "REFUND"))
            {
                List<CachedARReceiptType> lstReceiptTypes = CachedARReceiptType.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId);

                foreach (var cachedReceiptType in lstReceiptTypes)
                {
                    // The receipt type must be active and marked as a default for new batches.
                    // "BOTH" types apply to every batch, "WEB" types only to ECOMMERCE, and
                    // "MILEREL" types to all other types.
                    if (cachedReceiptType.ActiveFlag && cachedReceiptType.DefaultForNewBatchFlag && ((cachedReceiptType.Availability == "BOTH") || (BatchTypeCode == "ECOMMERCE" && cachedReceiptType.Availability == "WEB") || (BatchTypeCode != "ECOMMERCE" && cachedReceiptType.Availability == "MILEREL")))
                    {
                        ARBatchDetail oARBatchDetail = (ARBatchDetail)Details.Add();
                        oARBatchDetail.SetReceiptTypeCode(cachedReceiptType.ReceiptTypeCode);
                    }
                }
            }
        }

        /// <summary>
        /// Mtehod to get commands to post accounting batch
        /// </summary>
        /// <returns></returns>
        public override IRequestSet GetCommands()
        {
            RequestSet oRequestSet = null;
            oRequestSet = (RequestSet)base.GetCommands();
            // Posting commands are added only on the save where an existing batch changes its
            // status to POSTED. Later saves of a posted batch do not repeat them.
            if (ObjectState == BusinessObjectState.Modified && (BatchStatus == BatchStatus.Posted && get_IsPropertyValueChanged("BatchStatusCode")))
            {
                AddBatchPostingRequest(ref oRequestSet);
            }
            return oRequestSet;
        }

        /// <summary>
        /// Method to add batch posting call
        /// </summary>
        /// <param name="oRequestSet"></param>
        protected virtual void AddBatchPostingRequest(ref RequestSet oRequestSet)
        {
            SimpleRequest oSimpleRequest = null;

            // Lockbox batches also get a direct status update, which is queued before the posting
            // procedure.
            if (this.BatchStatus == BatchStatus.Posted && this.BatchType == BatchType.LockBox)
            {
                oSimpleRequest = new SimpleRequest("Update Batch", CommandToUpdateBatchStatus(), null);
                oRequestSet.Add(oSimpleRequest);
            }

            if (this.BatchStatus == BatchStatus.Posted && (this.BatchType == BatchType.DeferredPosting || this.BatchType == BatchType.RapidDeferred || this.BatchType == BatchType.LockBox))
            {
                oSimpleRequest = new SimpleRequest("Post Receipt", CommandForPostAccountingBatch(), null);
                oRequestSet.Add(oSimpleRequest);
            }
        }

        /// <summary>
        /// Method to frame command for post accounting batch 
        /// Once new framework support schema level call this needs to be moved to batchPosting.xml file
        /// </summary>
        /// <returns></returns>
        protected virtual string CommandForPostAccountingBatch()
        {
            StringBuilder sb = new StringBuilder();
            string dlmtr = ",";
            sb.Append("usp_PostAccountingBatch ");
            // Argument order is batch, operator, organization, unit, then a literal 0.
            sb.Append(Functions.QuoteString(Batch));
            sb.Append(dlmtr);
            sb.Append(Functions.QuoteString(base.AddModOperatorAlias.ToUpper()));
            sb.Append(dlmtr);
            sb.Append(Functions.QuoteString(BusinessContext.OrgId));
            sb.Append(dlmtr);
            sb.Append(Functions.QuoteString(this.BusinessContext.OrgUnitId));
            sb.Append(dlmtr);
            sb.Append((0).ToString());

            return sb.ToString();
        }

        /// <summary>
        /// Method to frame command to update BatchSatus 
        /// Once new framework support schema level call this needs to be moved to batchPosting.xml file as Package Level command
        /// </summary>
        /// <returns></returns>
        protected virtual string CommandToUpdateBatchStatus()
        {
            StringBuilder sb = new StringBuilder();
            string dlmtr = ",";

            sb.Append("Update FAR_BATCH set BATCH_STATUS_CODE = 'POSTED', POST_DATE = ");
            sb.Append(Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime.Date)));
            sb.Append(", MODOPER = ");
            sb.Append(Functions.QuoteString(this.BusinessContext.UserId.ToUpper()));
            sb.Append(", MODDATE = ");
            sb.Append(Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime)));
            // CONCURRENCY_ID is incremented so that concurrent edits of this row see it as
            // changed.
            sb.Append(", CONCURRENCY_ID = CONCURRENCY_ID + 1 ");
            sb.Append(" where ORG_ID = ");
            sb.Append(Functions.QuoteString(this.BusinessContext.OrgId));
            sb.Append(" and ORG_UNIT_ID = ");
            sb.Append(Functions.QuoteString(this.BusinessContext.OrgUnitId));
            sb.Append(" and BATCH = ");
            sb.Append(Functions.QuoteString(this.Batch));
            return sb.ToString();
        }

    }
}
