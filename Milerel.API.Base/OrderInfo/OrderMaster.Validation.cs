/*
 * Extends the order header with related-line lookups, header defaults, value snapshots and the
 * save-time validation pipeline. GetRelatedLineNos and GetRecursiveRelatedLineNumbers walk
 * RelatedLineNumber links depth-first to build comma-separated line lists, which
 * StandingOrderLineNos filters by shipment status. PreserveData, RestoreData, GetOriginalValue and
 * GetPreviousValue share one OrderPreserve store held by the parent OrderMasters container, keyed
 * 0 for the header and by OrderLineNumber for lines. Validate handles bad addresses and
 * out-of-stock answers, then calls ValidateOrderAndCalculatePrice. That method checks the header
 * and each changed line, deletes lines whose issues were answered "no" and recomputes amounts.
 * Validate then handles meeting and booth lines, runs base validation, assigns invoice numbers and
 * takes a fresh snapshot, keeping IsValidating true for the whole run.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using TIMSS.Common;
using Milerel.Logging;
using TIMSS.Enumerations;


namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Represents the OrderMaster class.
    /// </summary>
    /// <remarks>
    /// All of the applicable business rules and business logic should be implemented in this class. 
    /// </remarks>
    public partial class OrderMaster : Milerel.API.Generated.OrderInfo.OrderMaster
    {
        /// <summary>
        /// Returns the related line numbers of the parent line number
        /// </summary>
        /// <param name="ParentLineNo">Parent line number to which related line numbers are desired</param>
        /// <returns>Returns the related line numbers of the parent line number </returns>
        public virtual string GetRelatedLineNos(int ParentLineNo)
        {
            string strLinesNo = "";
            // Matches are the lines whose RelatedLineNumber points at the parent, which includes
            // the parent itself when a main line relates to its own number.
            List<Generated.OrderInfo.OrderDetail> lines = Details.Expand().FindAll(o => o.RelatedLineNumber == ParentLineNo);
            if (lines != null && lines.Count > 0)
            {
                // When the parent relates to itself it is already among the matches; otherwise the
                // else branch looks the parent line up directly so its number still leads the
                // list.
                if (lines.Exists(o => o.OrderLineNumber == ParentLineNo))
                    strLinesNo += Convert.ToString(ParentLineNo) + ",";
                
                else
                {
                    Generated.OrderInfo.OrderDetail detail = Details.Expand().Find(o => o.OrderLineNumber == ParentLineNo);
                    strLinesNo += detail.OrderLineNumber + ",";
                }

                // The recursive call excludes the parent's self-relation, so the parent number is
                // not listed twice.
                strLinesNo += GetRecursiveRelatedLineNumbers(ParentLineNo);
            }
            else
            {
                // With no line related to the parent, the result is just the parent number if that
                // line exists; otherwise the method falls through and returns an empty string.
                if (Details.Expand().Exists(o => ((Generated.OrderInfo.OrderDetail)o).OrderLineNumber == ParentLineNo))
                    return ParentLineNo.ToString();

            }
            if (strLinesNo.Length > 0)
            {
                // Drops the trailing comma left by the append steps.
                strLinesNo = strLinesNo.Substring(0, strLinesNo.Length-1);
            }
            return strLinesNo;
        }

        /// <summary>
        /// Returns line numbers of shipped and unshipped lines
        /// </summary>
        /// <remarks>If both unshippedOnlyFlag and shipped flag are false it will return all lines, if it is called for main line  is called from Payment schedule library  </remarks>
        /// <param name="mainLine">Main Line Number</param>
        /// <param name="unshippedOnly">If true then only unshippedOnly is considered</param>
        /// <param name="shippedOnly">If true then only shippedOnly is considered</param>
        /// <returns>Comma seperated line numbers</returns>
        public override string StandingOrderLineNos(int mainLine, bool unshippedOnly, bool shippedOnly)
        {
            OrderDetail item = null;
            string[] LineNos = null;
            string LineNoStr = string.Empty;
            StringBuilder strStanding = null;

            // Starts from the full related-line list of the main line, in the order
            // GetRelatedLineNos produces.
            LineNoStr = GetRelatedLineNos(mainLine);

            // With both flags false no filtering applies and the unfiltered list is returned.
            if (!unshippedOnly && !shippedOnly)
                return LineNoStr;

            strStanding = new StringBuilder();
            LineNos = LineNoStr.Split(",".ToCharArray());

            for (int i = 0; i <= LineNos.Length - 1; i++)
            {
                // Each number in the list is looked up again to read its status codes; the list
                // only holds numbers of existing lines.
                item = (OrderDetail)Details.Expand().Find(delegate(Generated.OrderInfo.OrderDetail a)
                {
                    return a.OrderLineNumber == Convert.ToInt32(LineNos[i]);
                });

                // Since at least one flag is set here, this reduces to: keep the main line always;
                // keep a line when shippedOnly is set, FulfillStatusCode is "S" and LineStatusCode
                // is not "R"; or keep it when unshippedOnly is set, Subsystem is "INV" and
                // LineStatusCode is "B" or FulfillStatusCode is "N". Example: unshippedOnly with
                // an INV line whose fulfill status is "N" keeps it, while a non-INV line that is
                // not the main line is dropped.
                if (!(((unshippedOnly || shippedOnly) && ((!shippedOnly || !Utilities.StringsEqual(item.FulfillStatusCode, "S")) || (Utilities.StringsEqual(item.LineStatusCode, "R")))
                     && (!(Utilities.StringsEqual(item.Subsystem, "INV") && unshippedOnly) || (!Utilities.StringsEqual(item.LineStatusCode, "B") && !Utilities.StringsEqual(item.FulfillStatusCode, "N")))))
                    || item.OrderLineNumber == mainLine)
                {
                    strStanding.Append(LineNos[i]);
                    strStanding.Append(",");
                }

            }
            // Removes the trailing comma appended after the last kept number.
            strStanding.Remove(strStanding.Length - 1, 1);

            return strStanding.ToString();
        }

        public override Generated.OrderInfo.OrderMasters GetParentContainer()
        {
            // PreservedOrderData depends on this cast, so the order must sit in an OrderMasters
            // container.
            return (OrderMasters)Container;
        }

        public override void OnFillComplete()
        {
            _logger.Debug("Start method: OnFillComplete");
            base.OnFillComplete();

            // Snapshots the header under key 0 right after a fill, so GetPreviousValue and
            // GetOriginalValue for new objects have values before any validation has run.
            PreservedOrderData.PreserveObject(this, 0);

            // A positive AdvertisingContractId locks the field; zero or less leaves it editable.
            if (AdvertisingContractId > 0)
                this.set_ReadOnly("AdvertisingContractId", true);
            else
                this.set_ReadOnly("AdvertisingContractId", false);

            _logger.Debug("End method: OnFillComplete");
        }

        /// <summary>
        /// This method sets the defaults for the Order Header depending on whether it is Point Of Sale, or an Advertising Order or a normal one
        /// </summary>
        /// <remarks>
        /// Validates the Point of Sale Batch Value</remarks>
        public override void SetDefaults()
        {
            _logger.Debug("Start method: SetDefaults");
            base.SetDefaults();

            // An open batch supplies the batch id and order date; its PosFlag decides whether the
            // point-of-sale location fields are copied from the batch or set to null.
            if (CurrentOpenBatchInfo != null)
            {
                this.Batch = CurrentOpenBatchInfo.BatchId;
                this.OrderDate = CurrentOpenBatchInfo.BatchDate;

                if (CurrentOpenBatchInfo.PosFlag)
                {
                    this.PosFlag = true;
                    this.PosCountryCode = CurrentOpenBatchInfo.PosCountryCode;
                    this.PosPostalCode = CurrentOpenBatchInfo.PosPostalCode;
                    this.PosState = CurrentOpenBatchInfo.PosState;
                    this.PosCounty = CurrentOpenBatchInfo.PosCounty;
                    this.PosCity = CurrentOpenBatchInfo.PosCity;
                    this.POSWarehouseId = CurrentOpenBatchInfo.PosWarehouseID;
                }
                else
                {
                    this.PosFlag = false;
                    this.SetNull("PosCountryCode");
                    this.SetNull("PosPostalCode");
                    this.SetNull("PosState");
                    this.SetNull("PosCounty");
                    this.SetNull("PosCity");
                    this.SetNull("PosWareHouseId");
                }
            }
            else
            {
                // Without an open batch the order date is the server date with the time part
                // removed.
                this.OrderDate = Global.App.ServerDateTime.Date;
            }

            //Grab Organization info everytime
            OrganizationId = BusinessContext.OrgId;
            // Organization values come from the business context on every call, overriding
            // whatever the base defaults set.
            OrganizationUnitId = BusinessContext.OrgUnitId;

            // New orders start with status "A", an exchange rate of 1 and server-dated status and
            // rate dates.
            OrderStatusCode = "A";
            OrderStatusDate = Global.App.ServerDateTime.Date;

            Xrate = 1;
            XrateDate = Global.App.ServerDateTime.Date;

            _logger.Debug("End method: SetDefaults");
        }


        /// <summary>
        /// Readonly property which returns data to determine the nature of changes that have occurred.
        /// </summary>
        public virtual OrderPreserve PreservedOrderData
        {
            get {
                // The store lives on the parent OrderMasters container. The header is kept under
                // key 0 and each line under its OrderLineNumber, so line numbers must be positive
                // to avoid clashing with the header.
                return ((OrderMasters)GetParentContainer()).PreservedOrderData;
            }
        }


        /// <summary>
        /// Method to Preserve data. This method is called when the object is filled.
        /// </summary>
        protected virtual void PreserveData()
        {
            // Clears the store before taking a new snapshot, so entries for deleted lines do not
            // linger. Lines numbered 0 or not valid are skipped.
            PreservedOrderData.Clear();

            PreservedOrderData.PreserveObject(this, 0);
            foreach (OrderDetail detail in Details)
            {
                if ((detail.OrderLineNumber > 0) && (detail.IsLineValid))
                {
                    PreservedOrderData.PreserveObject(detail, detail.OrderLineNumber);
                }
            }
        }

        /// <summary>
        /// Method to Restore data. This is called whenever the object is rolledback/refilled.
        /// </summary>
        protected virtual void RestoreData()
        {
            // Uses the same keys as PreserveData, header 0 and each valid positive line number. It
            // does not clear the store, so the same snapshot can be restored again.
            PreservedOrderData.RestoreObject(this, 0);
            foreach (OrderDetail detail in Details)
            {
                if ((detail.OrderLineNumber > 0) && (detail.IsLineValid))
                {
                    PreservedOrderData.RestoreObject(detail, detail.OrderLineNumber);
                }
            }

        }

        protected virtual string GetRecursiveRelatedLineNumbers(int ParentLineNo)
        {
            string strLinesNo = "";

            // Excluding OrderLineNumber equal to the parent stops a self-related main line from
            // recursing into itself. Sorting makes siblings appear in ascending order.
            var result = Details.Expand().FindAll(o => o.RelatedLineNumber == ParentLineNo && o.OrderLineNumber != ParentLineNo).OrderBy(od => od.OrderLineNumber).ToArray();

            if (result.Length != 0)
            {
                for (int i = 0; i <= result.Length - 1; i++)
                {
                    Generated.OrderInfo.OrderDetail item = (Generated.OrderInfo.OrderDetail)result[i];

                    // Each child is written before its own subtree, which gives the depth-first
                    // order.
                    strLinesNo += item.OrderLineNumber + "," + GetRecursiveRelatedLineNumbers(item.OrderLineNumber);
                }
            }
            return strLinesNo;
        }


        protected virtual string GetLinesToRecompute()
        {

            // Collects every valid line number and the rate code package component lines found
            // along the way. It returns the valid lines minus those components and leaves the
            // component list in _RateCodePackageLineToRemove.
            StringBuilder strRelatedLines = new StringBuilder();
            StringBuilder strRateCodePackageLines = new StringBuilder();
            StringBuilder strLinesNo = new StringBuilder();
            string[] arrLine = null;

            // Reset first so a previous call's component list is not left in the field when this
            // call finds none.
            _RateCodePackageLineToRemove = string.Empty;

            for (int i = 0; i <= Details.Expand().Count - 1; i++)
            {
                Generated.OrderInfo.OrderDetail detail = Details[i];

                if (detail.IsLineValid)
                {

                    if (!strRateCodePackageLines.ToString().Contains(Convert.ToString(detail.OrderLineNumber).PadLeft(3, '0')))
                    {
                        if (IsPricingDefinedForProposedRateChange(detail.OrderLineNumber, RateStructure, ""))
                        {
                            // The component list returned here is appended as-is. The
                            // single-character trim below relies on it ending with a separator.
                            strRateCodePackageLines.Append(GetRateCodePackageComponentLinesToRemove(detail.OrderLineNumber, detail.RateStructure, detail.RateCode));
                        }
                    }
                    strRelatedLines.Append(Convert.ToString(detail.OrderLineNumber) + ",");
                }
            }

            if (strRelatedLines.Length > 0)
            {
                // Trims the trailing comma from the plain list of valid line numbers.
                strRelatedLines = strRelatedLines.Remove(strRelatedLines.ToString().Length - 1, 1);
            }

            if (strRateCodePackageLines.Length > 0)
            {
                strRateCodePackageLines = strRateCodePackageLines.Remove(strRateCodePackageLines.ToString().Length - 1, 1);
                arrLine = strRelatedLines.ToString().Split(',');

                for (int i = 0; i <= arrLine.Length - 1; i++)
                {
                    if (!strRateCodePackageLines.ToString().Contains(arrLine[i].ToString().PadLeft(3, '0')))
                    {
                        strLinesNo.Append(arrLine[i] + ",");
                    }
                }

                strLinesNo = strLinesNo.Remove(strLinesNo.ToString().Length - 1, 1);
            }
            else
            {
                // With no package components every valid line is recomputed.
                strLinesNo = strRelatedLines;
            }
            // Stores the trimmed, zero-padded component list for later callers that need to remove
            // those lines.
            _RateCodePackageLineToRemove = strRateCodePackageLines.ToString();

            return strLinesNo.ToString();
        }




        /// <summary>
        /// This method updates the InvoicePrintDate to the current create batch date for all the order details
        /// </summary>
        /// <returns>Returns true</returns>

        public override bool UpdateOrderDetailsInvoicePrintDate()
        {
            // Only lines carrying an invoice number get a new InvoicePrintDate, and it is set to
            // the current server date and time.
            foreach (OrderDetail child in Details.Expand())
            {
                if (child.InvoiceNumber.Length > 0)
                {

                    // Both the instance read-only flag and the schema's update read-only flag must
                    // be lifted before the assignment, or the write is refused. They are locked
                    // again right after so other code cannot change the date.
                    child.set_ReadOnly("InvoicePrintDate", false);
                    child.Schema["InvoicePrintDate"].IsReadOnly.OnUpdate = false;
                    child.InvoicePrintDate = Global.App.ServerDateTime;
                    child.set_ReadOnly("InvoicePrintDate", true);
                    child.Schema["InvoicePrintDate"].IsReadOnly.OnUpdate = true;
                }
            }

            // Always returns true; no line failure is reported through the result.
            return true;
        }

        /// <summary>
        /// Validates the OrderMaster properties and objects in the object hierarchy called by the extensibility framework before a save is actually performed.
        /// </summary>
        /// <remarks>This method does not run in the context of an SQL transaction, so there is no explicit rollback functionality. Issues that are found
        /// during this operation are accessible via the <see cref="ValidationIssues">ValidationIssues collection.</see></remarks>
        /// <exception cref="ApplicationException">If this method has been called after the BusinessObject has been deleted.</exception>
	    #region Milerel methods

        public override void Validate()
        {
            try
            {
                // IsValidating stays true for the whole pipeline and is reset in the finally block
                // even when a step returns early or throws.
                IsValidating = true;
                _logger.Debug("Start method: Validate");

                //Do bad address check
                ValidateBadAddress();

                // Out-of-stock answers are applied first, so deleted lines and changed quantities
                // are seen by all later checks.
                ProcessOutofStockIssueResponse();

                IsOrderAlreadyPlaced();

                // Clears any renewal error from a previous pass before the order is checked again.
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_ON_RENEWAL_ERROR", this));

                //Kickoff the validation logic here
                if (!ValidateOrderAndCalculatePrice())
                {
                    // A false result skips line processing, base validation, invoice numbering and
                    // the closing snapshot.
                    return;
                }

                //Apply Line Level Validations, Prices and other calculations
                for (int i = 0; i <= Details.Count - 1; i++)
                {
                    // Only meeting ("MTG") and exhibit ("XBT") lines get extra handling here;
                    // other subsystems pass through unchanged.
                    switch (Details[i].Subsystem)
                    {
                        case "MTG":
                            Details[i].CreateDefaultFreeBadgeIfApplicable();
                            // A wait-listed line is created only when capacity was not overridden
                            // and no capacity-override issue is still pending for this line.
                            if (!Details[i].IsMeetingCapacityOverriden && !ValidationIssues.Contains(IssueBase.GetIssueKey("ORD_CAPACITY_OVERRIDE_ISSUE", Details[i])))
                            {
                                if (Details[i].IsWaitListingRequired)
                                    Details[i].CreateWaitListedLine();
                            }
                            //If Order Detail has conflict in session time as defined by the session duplicates allowed, then end related member's order registration if the order is at order status place
                            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_CONFLICT_OF_EVENTS_ISSUE", Details[i]));

                            // Session conflicts are checked only for untransferred session
                            // products ("S") that are not cancelled and whose meeting product
                            // disallows conflicts. A conflict ends Validate at once, skipping the
                            // remaining lines and all later steps.
                            if ((Details[i].TransferToOrder == "") && Utilities.StringsEqual(Details[i].ProductTypeCode, "S") && !Utilities.StringsEqual(Details[i].LineStatusCode, "C")
                                    && !Details[i].Product.MeetingProduct.AllowSessionConflictFlag)
                            {
                                if (Details[i].IsSessionConflictExists())
                                    return;
                            }
                            
                            break;
                        case "XBT":
                            if (Details[i].ProductTypeCode.ToUpper() == "BOOTH")
                            {
                                // Booth lines are converted to a share product before their status
                                // is settled below.
                                UpdateBoothProductToShareProduct (Details[i].OrderLineNumber);

                                //Do not change the line status if reject
                                if (string.Equals(Details[i].LineStatusCode, "A") && Details[i].ProductBooth != null)
                                {
                                    // An approved booth line that has no booth number yet is set
                                    // back to pending.
                                    if (Details[i].ProductBooth.BoothNumber.Length == 0)
                                    {
                                        Details[i].LineStatusCode = "P";
                                    }
                                }

                                // A pending booth line that now has a booth number is approved,
                                // but only if its parent line is approved. Example: "P" with booth
                                // "101" and parent "A" becomes "A", then the short-pay step below
                                // can return it to "P".
                                if (string.Equals(Details[i].LineStatusCode, "P")
                                                && Details[i].ProductBooth != null && Details[i].ProductBooth.BoothNumber.Length > 0
                                                && Details[i].ParentDetail.LineStatusCode == "A")
                                {
                                        Details[i].LineStatusCode = "A";
                                }

                                //An approved booth line with a rejected short pay goes back to pending

                                if (string.Equals(Details[i].LineStatusCode, "A") && Details[i].ProductBooth != null)
                                {
                                    // A short-pay reject on an approved, numbered booth line takes
                                    // precedence and sets it to pending.
                                    if (Details[i].ProductBooth.BoothNumber.Length > 0 && Details[i].IsShortPayReject == true)
                                    {
                                        Details[i].LineStatusCode = "P";
                                    }
                                }

                          
                            }
                            // The space reduction fee applies to any exhibit line with the flag
                            // set, not only booth lines.
                            if (Details[i].AssessSpaceReductionFee)
                            {
                                Details[i].CalculateSpaceReductionFee(true);
                            }
                            break;
                        default:
                            break;
                    }
                }

                // These steps run only after every line passes. PreserveData comes last so the
                // snapshot holds the values as validation left them.
                CreateSubDetailData();
                ValidatePaymentSchedule();

                base.Validate();
                GenerateInvoiceNoAndDueDate();
                PreserveData();

                _logger.Debug("End method: Validate");
            }
            finally
            {
                IsValidating = false;
            }
        }


        #region Order Validations

        /// <summary>
        /// Validate an order, apply qualified rate structure, compute proper amount and issue all necessary warnings
        /// </summary>
        /// <returns></returns>
        public override bool ValidateOrderAndCalculatePrice()
        {
            

            string lnoToBeDeleted = "";
            // The point-of-sale batch issue is cleared on each pass.
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_POINT_OF_SALE_BATCH_NOT_OPEN_ISSUE", this));

            // An order counts as empty when it has no lines or a single line numbered 0. The same
            // condition drives both the issue and the early false return.
            bool assert = (Details.Expand().Count == 0) || ((Details.Expand().Count == 1) && (Details[0].OrderLineNumber == 0));
            ValidationIssues.Assert(assert, new IssueBase("ORD_ORDER_LINES_NOT_ENTERED_ISSUE", this, null, null));
            if (assert)
            {
                return false;
            }

            // Header checks run only for added or modified orders that are not being cancelled.
            // They stop at the first failure, and the qualified rate structure is applied before
            // ValidateRateStructure checks it.
            if ((ObjectState == BusinessObjectState.Added || ObjectState == BusinessObjectState.Modified) && !IsCancellingOrder)
            {
                if (!ValidateShipCustomer())
                {
                    return false;
                }

                if (!ValidateShipAddress())
                {
                    return false;
                }

                if (!ValidateBillCustomer())
                {
                    return false;
                }

                if (!ValidateBillAddress())
                {
                }

                if (!ApplyQualifiedStructureToOrder())
                {
                    return false;
                }

                if (!ValidateRateStructure())
                {
                    return false;
                }

                if (!ValidateCurrency())
                {
                    return false;
                }

                if (!ValidateMarketCode())
                {
                    return false;
                }

                if (!ValidateKeyCode())
                {
                    return false;
                }

                if (!ValidateListCode())
                {
                    return false;
                }

                if (!ValidateOrderStatus())
                {
                    return false;
                }
            }

            // Members-only products are checked whatever the order state is.
            ValidateMembersOnlyProducts();

            // Holds the key of the fulfilled-standing-order issue answered in the loop, if any, so
            // it can be removed once all lines have been seen.
            string removeIssueKey = "";

            //Evaluate all lines in the order
            if (!IsCancellingOrder)
            {
                foreach (Generated.OrderInfo.OrderDetail subdetail in Details)
                {
                    // Price recalculation is switched off for every line before any checks,
                    // including lines that are unchanged.
                    subdetail.CanRecalculatePrice = false;

                    // Only added or modified lines are checked. A failed check skips the rest of
                    // that line's checks but lets the loop continue with the next line.
                    if (subdetail.ObjectState == BusinessObjectState.Added || subdetail.ObjectState == BusinessObjectState.Modified)
                    {
                        //validating at  the line level

                        if (!subdetail.ValidateShipCustomer())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateShipAddress())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateShipViaCode())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateRateStructure())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateCurrencyCode())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateOrderQuantity())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateProductDiscountId())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateCouponCode())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateMarketCode())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateKeyCode())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateListCode())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateCycleBeginDate())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateCycleEndDate())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateLineStatusCode())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateFulfillStatusCode())
                        {
                            continue;
                        }

                        if (!subdetail.ValidateLineTotal())
                        {
                            continue;
                        }
                        // On a modified order, a main line, one related to itself, has its
                        // confirmation date reset to DateTime.MinValue.
                        if(this.ObjectState==BusinessObjectState.Modified && subdetail.ConfirmationDate != DateTime.MinValue && subdetail.OrderLineNumber == subdetail.RelatedLineNumber)
                        {
                            subdetail.SetConfirmationDate(DateTime.MinValue);
                        }

                        // Unmet prerequisite or required products on a line that is not cancelled
                        // abort the whole method with false. Lines already queued for deletion are
                        // then not deleted.
                        if (!Utilities.StringsEqual(subdetail.LineStatusCode, "C"))
                        {
                            if (subdetail.IsPrerequisiteProductFulfilled == false)
                            {
                                //Kick back in case a prerequisite is not met
                                return false;
                            }

                            if (subdetail.IsPrerequisiteORProductFulfilled == false)
                            {
                                //Kick back in case a prerequisite is not met
                                return false;
                            }

                            if (subdetail.IsRequiredProductFulfilled == false)
                            {
                                //Kick back in case a required product is not met
                                return false;
                            }
                        }

                        // Each response-required issue below works the same way: an answer of
                        // "no", in any case, queues the line number followed by a comma, such as
                        // "3,", and skips the line's remaining checks.
                        string strresponseValue = "";
                        string strissueKey = IssueBase.GetIssueKey("ORD_MEETING_REGISTRATION_ORDER_DATE_GREATER_THAN_AVAILABLE_DATE_ISSUE", subdetail);
                        if (ValidationIssues.HandleResponseRequiredIssue(strissueKey, ref  strresponseValue))
                        {
                            if (strresponseValue.ToLower() == "no")
                            {
                                lnoToBeDeleted = lnoToBeDeleted + subdetail.OrderLineNumber + ",";
                                continue;
                            }
                        }

                        //Issue Establishment for Registration having wait eligibility
                        strresponseValue = "";
                        strissueKey = IssueBase.GetIssueKey("ORD_MEETING_REGISTRATION_ISSUE_WAITLIST", subdetail);
                        if (ValidationIssues.HandleResponseRequiredIssue(strissueKey, ref strresponseValue))
                        {
                            if (strresponseValue.ToLower() == "no")
                            {
                                lnoToBeDeleted = lnoToBeDeleted + subdetail.OrderLineNumber + ",";
                                continue;
                            }
                        }



                        //issue establishment for registered existing customer
                        strresponseValue = "";
                        strissueKey = IssueBase.GetIssueKey("ORD_REGISTRATION_EXISTS_FOR_CUSTOMER_ISSUE", subdetail);
                        if (ValidationIssues.HandleResponseRequiredIssue(strissueKey, ref  strresponseValue))
                        {
                            if (strresponseValue.ToLower() == "no")
                            {
                                lnoToBeDeleted = lnoToBeDeleted + subdetail.OrderLineNumber + ",";
                                continue;
                            }
                        }

                      

                        ////issue establishment for registered existing member ,so not to register the same member for same session
                        strresponseValue = "";
                        strissueKey = IssueBase.GetIssueKey("ORD_MBR_REGISTRATION_EXISTS_FOR_CUSTOMER_ISSUE", subdetail);
                        if (ValidationIssues.HandleResponseRequiredIssue(strissueKey, ref  strresponseValue))
                        {
                            if (strresponseValue.ToLower() == "no")
                            {
                                lnoToBeDeleted = lnoToBeDeleted + subdetail.OrderLineNumber + ",";
                                continue;
                            }
                        }



                        strresponseValue = "";
                        strissueKey = IssueBase.GetIssueKey("ORD_MBR_DUPLICATE_EXISTS_IN_ORDER_ISSUE", subdetail);
                        if (ValidationIssues.HandleResponseRequiredIssue(strissueKey, ref  strresponseValue))
                        {
                            if (strresponseValue.ToLower() == "no")
                            {
                                lnoToBeDeleted = lnoToBeDeleted + subdetail.OrderLineNumber + ",";
                                continue;
                            }
                        }

                        //issue establishment for an existing standing order seeded from a place order
                        //for example,when there's a possiblity of both the standing order and an product with cycle frequency:'1-Time' which has been fulfilled,remove the product from the order
                        strresponseValue = "";
                        // This check runs only for child lines, those whose ParentDetail is
                        // another line. Its key is built on the parent detail with a
                        // FULFILLED_STANDING_ORDER suffix.
                        strissueKey = IssueBase.GetIssueKey("ORD_FULFILLED_STANDING_ORDER_EXISTS_ISSUE", subdetail.ParentDetail, "FULFILLED_STANDING_ORDER");
                        if (subdetail.ParentDetail.OrderLineNumber != subdetail.OrderLineNumber)
                        {
                            if (ValidationIssues.HandleResponseRequiredIssue(strissueKey, ref  strresponseValue, new string[] { "" }, new string[] { "" }))
                            {
                                // Any handled answer records the key for removal after the loop;
                                // only "no" also queues the child line for deletion.
                                removeIssueKey = strissueKey;

                                if (strresponseValue.ToLower() == "no")
                                {
                                    lnoToBeDeleted = lnoToBeDeleted + subdetail.OrderLineNumber + ",";
                                    
                                    continue;
                                }

                            }
                        }
                    }
                }
            }

            ValidationIssues.Remove(removeIssueKey);


            //Start deleting the lines outside of the loop. This is because any deletion changes the structure of the Details array for later lines    
            if (lnoToBeDeleted.Length > 1)
            {
                lnoToBeDeleted = lnoToBeDeleted.Substring(0, lnoToBeDeleted.Length - 1);//to trim the last comma
                string[] line = lnoToBeDeleted.Split(',');
                for (int j = 0; j < line.Length; j++)
                {
                    Delete(Convert.ToInt32(line[j]));
                }

                //Perform check again to see if the last detail has been removed
                assert = (Details.Expand().Count == 0) || ((Details.Expand().Count == 1) && (Details[0].OrderLineNumber == 0));
                ValidationIssues.Assert(assert, new IssueBase("ORD_ORDER_LINES_NOT_ENTERED_ISSUE", this, null, null));
                if (assert)
                {
                    return false;
                }
            }


            // The flag is cleared only when computation succeeds, so a failed computation is
            // retried on the next validation. RemoveLineDueToOutofStock sets it after changing
            // quantities.
            if ((OrderCalculationsRequired == true))
            {
                if (ComputeAmountForDetails() == true)
                {
                    OrderCalculationsRequired = false;
                }
            }


            ValidateCustomerCreditLimit();

            // When a delete message was raised, its issue is kept for this one pass and the flag
            // is reset. Otherwise any earlier invalid-delete issue is removed.
            if (DeteleMessageRaised)  
            {
                DeteleMessageRaised = false;
            }
            else
            {
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_ORDER_DETAIL_DELETE_ISSUE",this));
            }
            // The snapshot is refreshed only on this success path, so GetPreviousValue reflects
            // the last successful validation or fill.
            PreserveData();

            return true;
        }
            #endregion
        #endregion

        /// <summary>
        /// This method returns the original value of the property in the preserv order data object.
        /// </summary>
        /// <param name="propertyName">Desired Property Name</param>
        /// <returns>Returns the original value of the property in the preserv order data object.</returns>
        public virtual object GetOriginalValue(string propertyName)
        {
            // A new object has no stored original, so the header snapshot under key 0 is used.
            // Existing objects return the framework's original property value.
            if (this.IsNewObjectFlag)
            {
                return PreservedOrderData.GetValue(propertyName, 0);
            }
            else
                return this.get_GetOriginalPropertyValue(propertyName);
        }

       
        public virtual object GetPreviousValue(string propertyName)
        {
            // Always reads the header snapshot, taken at the last fill or the last PreserveData
            // call, even for existing objects.
            return PreservedOrderData.GetValue(propertyName, 0);
        }

        protected virtual void ProcessOutofStockIssueResponse()
        {
            // Iterates backwards so deleting a line does not shift the indexes of lines not yet
            // visited.
            for (int i = Details.Count - 1; i >= 0; i--)
            {
                // Guards against an index past the end after earlier deletions shrank the
                // collection.
                if (Details.Count > i)
                {
                    // A line is deleted when the can-order issue was answered with no override.
                    // Otherwise a "yes" to the cannot-order issue deletes it.
                    if (RemoveLineDueToOutofStock((OrderDetail)Details[i]))
                    {
                        Delete(Details[i].OrderLineNumber);
                    }
                    else
                    {
                        string ResponseValue = "";
                        string issuekey = IssueBase.GetIssueKey("ORD_PRODUCT_OUT_OF_STOCK_CANNOT_ORDER_ISSUE", Details[i]);
                        if (ValidationIssues.HandleResponseRequiredIssue(issuekey, ref ResponseValue))
                        {
                            if (ResponseValue.ToLower() == "yes")
                                Delete(Details[i].OrderLineNumber);
                        }
                    }
                }
            }

        }

        protected virtual bool RemoveLineDueToOutofStock(OrderDetail detail)
        {
            // Returns true only when the can-order out-of-stock issue was answered with
            // NoOverride. Any other answer adjusts the line and returns false, and an unanswered
            // issue is left in place.
            IssueBase issue = null;
            string CannotOrderCanBackorderIssueKey = IssueBase.GetIssueKey("ORD_PRODUCT_OUT_OF_STOCK_CAN_ORDER_ISSUE", detail);
            if (ValidationIssues.Contains(CannotOrderCanBackorderIssueKey))
            {
                issue = ValidationIssues[CannotOrderCanBackorderIssueKey];
                if (issue != null)
                {
                    if (issue.Responded)
                    {
                        if (issue.Responses.SelectedResponse.StandardResponseValue == StandardResponseEnum.NoOverride)
                            return true;

                        // These values are read from the issue's additional information.
                        int AvailableQty = issue.GetAdditionalInfoValue < int>("AvailableQuantity");
                        bool CanBackOrderIfNotAvailable = issue.GetAdditionalInfoValue < bool>("CanBackOrder");
                        bool PartQtyAvailable = issue.GetAdditionalInfoValue < bool>("PartQuantityAvailable"); ;
                        bool ShouldBackOrder = issue.GetAdditionalInfoValue < bool>("ShouldBackOrder");

                        // With partial stock, a back-order line is created only if back-ordering
                        // is allowed and the answer was Yes. The quantity becomes the available
                        // amount on a new order, or the original quantity plus the available
                        // amount otherwise. Example: original 5 with 3 available gives 8.
                        if (PartQtyAvailable && AvailableQty > 0)
                        {
                            if (CanBackOrderIfNotAvailable && issue.Responses.SelectedResponse.StandardResponseValue == StandardResponseEnum.Yes)
                            {
                                detail.CreateBackOrderLineIfApplicable();
                            }
                            if (IsNewObjectFlag)
                            {
                                detail.OrderQuantity = AvailableQty;
                            }
                            else
                            {
                                detail.OrderQuantity = Convert.ToInt64(detail.get_GetOriginalPropertyValue("OrderQuantity")) + AvailableQty;
                            }

                        }
                        OrderCalculationsRequired = true;//To ensure that the usual re-calculations are redone now that the order quantity has been altered
                        // The answered issue is removed so its response is not applied again on
                        // the next validation.
                        ValidationIssues.Remove(issue);
                    }
                }
            }
            return false;
        }

        protected virtual void ValidateBadAddress() 
        {
            //****Raise an issue only if the related customer for an Order Detail object(ship to),or the bill to customer has an address with status as "Bad(label = "Unusable)"****
            const string issuekey = "ORD_SHIPTO_BAD_ADDRESS_ISSUE";


            // Keyed by customer UniqueKey with the label name as value, so each customer with a
            // bad address gets one issue however many addresses point to them.
            Hashtable custHashTable = new Hashtable();

            //Now find if in this order,it has ORD_SHIPTO_BAD_ADDRESS_ISSUE and response is no
            //If yes, then no need to call customer call center for validation, or any logic further executed
            //but when once we remove the no response from the issue,then proceed to the next step
            for (int i = (ValidationIssues.Count - 1); i >= 0; i--)
            {
                // Walks backwards so removals do not shift unvisited entries. An issue answered
                // "No" is kept; every other bad-address issue is removed so it can be raised again
                // below if still true.
                if (ValidationIssues[i].UniqueIssueKey == issuekey)
                {
                    if (ValidationIssues[i].Responded == true)
                    {
                        if (ValidationIssues[i].Responses.SelectedResponse.StandardResponseValue != StandardResponseEnum.No)
                            ValidationIssues.Remove(ValidationIssues[i].Key);//First remove this bad address issue from issue list
                        else
                            continue;
                    }
                    else
                    {
                        ValidationIssues.Remove(ValidationIssues[i].Key);
                    }

                }
                else
                {
                    continue;
                }
            }

            //First check at the Order master level for existence of a bad address
            if (BillToCustomer != null)
            {

                // Only new orders or a changed BillAddressId are checked. The address must match
                // both the id and the type code in the bill-to customer's address details.
                if (IsNewObjectFlag || get_IsPropertyValueChanged("BillAddressId"))
                {
                    //Check against local caached collection
                    Generated.CustomerInfo.CustomerAddressDetail customerAddressDetail = BillToCustomer.AddressDetails.Expand().Find(o =>
                        ((long)o.CustomerAddressId == BillAddressId)
                        && ((string)o.AddressTypeCode == BillAddressTypeCode));

                    if (customerAddressDetail != null)
                    {
                        if (customerAddressDetail.AddressStatusCode == "BAD")
                        {
                            if (custHashTable.ContainsKey(BillToCustomer.UniqueKey) == false)
                            {
                                custHashTable.Add(BillToCustomer.UniqueKey, BillToCustomer.LabelName);
                            }

                        }
                    }
                }
            }

            if (ShipToCustomer != null)
            {

                // Same check for the header's ship-to customer and ShipAddressId.
                if (IsNewObjectFlag || get_IsPropertyValueChanged("ShipAddressId"))
                {
                    //Check against local caached collection
                    Generated.CustomerInfo.CustomerAddressDetail customerAddressDetail = ShipToCustomer.AddressDetails.Expand().Find(o =>
                        ((long)o.CustomerAddressId == ShipAddressId)
                        && ((string)o.AddressTypeCode == ShipAddressTypeCode));

                    if (customerAddressDetail != null)
                    {
                        if (customerAddressDetail.AddressStatusCode == "BAD")
                        {
                            if (custHashTable.ContainsKey(ShipToCustomer.UniqueKey) == false)
                            {
                                custHashTable.Add(ShipToCustomer.UniqueKey, ShipToCustomer.LabelName);
                            }

                        }
                    }
                }
            }

            //Now check at the OrderDetail level for bad address.
            for (int i = Details.Expand().Count - 1; i >= 0; i--)
            {
                //If a new order is being placed or if existing order's ship address is modified
                //Hence the iteration is done in the reverse order to take collection changes into consideration
                if (Details[i].IsNewObjectFlag || Details[i].get_IsPropertyValueChanged("ShipAddressId"))
                {
                    // Line-level ship addresses are checked only for new lines or a changed
                    // ShipAddressId, and a status of "BAD" adds the line's ship customer.
                    if (Details[i].ShipAddressDetailInfo != null)
                    {
                        if (Details[i].ShipAddressDetailInfo.AddressStatusCode == "BAD")
                        {
                            if (custHashTable.ContainsKey(Details[i].ShipCustomer.UniqueKey) == false)
                            {
                                custHashTable.Add(Details[i].ShipCustomer.UniqueKey, Details[i].ShipCustomer.LabelName);
                            }

                        }
                    }
                }
            }

            if (custHashTable.Count > 0)
            {
                foreach (string sKey in custHashTable.Keys)
                {
                    IssueBase _issue;

                    // The key includes the customer key, so an issue already present, such as one
                    // kept with a "No" answer, is not raised again. The label name becomes the
                    // issue's message argument.
                    if (ValidationIssues.Contains(IssueBase.GetIssueKey(issuekey, this, sKey)) == false)
                    {
                        _issue = new IssueBase(issuekey, this, sKey, new string[] { Convert.ToString(custHashTable[sKey]) });
                        ValidationIssues.Assert(true, _issue);


                    }
                }

            }
        }
    

    }
}
