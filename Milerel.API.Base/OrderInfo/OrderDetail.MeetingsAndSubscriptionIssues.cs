using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.MeetingInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.SubscriptionInfo;
using TIMSS.SqlObjects;
using TIMSS.Enumerations;
using IssueInterval = TIMSS.Enumerations.ProductInfo.ProductInfoEnumerations.IssueInterval;

namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
    {       
        #region  Public methods & properties

        /// <summary>
        /// Checks for session conflict.
        /// </summary>
        /// <return>if there is a valid session conflict.</return>
        public override bool IsSessionConflictExists()
        {
            // Only live meeting session lines for non-guest rates are checked. Guest rates are
            // excluded on both sides of the comparison.
            if ((Subsystem != "MTG" || !TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "S") || TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "C")) ||
                 RateCode.ToLower() == "guest")
                return false;

            string thisCustomerString = null;
            string compCustomerString = null;
            MeetingProduct productMeeting, compProduct;
            bool datesOverlap = false;
            string sDataToBeValidated = string.Empty;
            StringBuilder sConflictEvents = new StringBuilder();

            thisCustomerString = ShipMasterCustomerId + ShipSubCustomerId; //---get customer ID

            productMeeting = Product.MeetingProduct; //---get the product meeting information
            foreach (OrderDetail detail in this.OrderMaster.Details)
            {
                if (detail.TransferToOrder.Length == 0 &&
                    TIMSS.Common.Utilities.StringsEqual(detail.ProductTypeCode, "S") && TIMSS.Common.Utilities.StringsEqual(detail.Subsystem, "MTG") && !TIMSS.Common.Utilities.StringsEqual(detail.LineStatusCode, "C") &&
                    !TIMSS.Common.Utilities.StringsEqual(detail.RateCode.ToLower(), "guest"))
                {
                    compCustomerString = detail.ShipMasterCustomerId + detail.ShipSubCustomerId; //--- get customer ID of other details of the same order
                    datesOverlap = false;

                    compProduct = detail.Product.MeetingProduct; //--- get the product meeting information of other details of the same order
                    // The AllowSessionConflictFlag of the other session decides whether the clash
                    // is checked, not the flag of this line's session.
                    if (compProduct.AllowSessionConflictFlag == false)
                    {
                        if (TIMSS.Common.Utilities.StringsEqual(thisCustomerString, compCustomerString))
                        {
                            // A line never conflicts with itself.
                            if (detail.OrderLineNumber != this.OrderLineNumber)
                            {
                                // The intervals are treated as half-open. A session that starts
                                // exactly when the other ends does not clash, but any real overlap
                                // or full containment does.
                                if ((productMeeting.StartDate >= compProduct.StartDate && productMeeting.StartDate < compProduct.EndDate) ||
                                    (productMeeting.EndDate > compProduct.StartDate && productMeeting.EndDate <= compProduct.EndDate) ||
                                    (productMeeting.StartDate <= compProduct.StartDate && productMeeting.EndDate >= compProduct.EndDate))
                                {
                                    datesOverlap = true;
                                }

                                if (datesOverlap == true)
                                {
                                    sConflictEvents.AppendLine(detail.Product.ShortName);
                                }
                            }
                        }
                    }
                }
            }

            if (sConflictEvents.Length > 0)
            {
                // A single issue lists every clashing session, one per line, against this
                // product's name.
                this.ValidationIssues.Assert(true, new IssueBase("ORD_CONFLICT_OF_EVENTS_ISSUE", this, null, new string[] { this.Product.ShortName, sConflictEvents.ToString() }));
            }

            return (sConflictEvents.Length > 0);
        }

        /// <summary>
        /// Checks whether the given meeting is eligible for waitlisting.
        /// Ex. Capacity will be considered exceeding when 
        /// Capacity < (OrderData.OrderQuantity) + Registrations + WaitListRegistrations
        /// </summary>
        /// <param name="oMeetingProduct">Meeting Product.</param>
        /// <return>If the meeting is eligible for waitlist.</return>
        public virtual bool IsCapacityFilled(MeetingProduct oMeetingProduct)
        {
            bool bIsCapacityFilled = false;
            long lSumQuantities = 0;

            foreach (OrderDetail oDetail in this.OrderMaster.Details)
            {
                if (oDetail.ProductId == oMeetingProduct.ProductId)
                {
                    // When the flag is off, a line moving from P to A, or a new P line, counts its
                    // full quantity, because P lines were never committed. Otherwise only the
                    // change against the stored quantity counts.
                    if (!CommitMeetingOnPerformaFlag && TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "A") && TIMSS.Common.Utilities.StringsEqual(Convert.ToString(oDetail.get_GetOriginalPropertyValue("LineStatusCode")), "P"))//Performa Registration change to active
                        lSumQuantities = lSumQuantities + oDetail.OrderQuantity;
                    else if (this.LineStatusCode == "P" && !CommitMeetingOnPerformaFlag) //New Performa's are considered as bad registrations.
                        lSumQuantities = lSumQuantities + oDetail.OrderQuantity;
                    else
                        lSumQuantities = lSumQuantities + oDetail.OrderQuantity - Convert.ToInt64(oDetail.get_GetOriginalPropertyValue("OrderQuantity"));
                }
            }

            // The line counts as filled only when the added quantity exceeds both the free seats
            // plus free waitlist and the free waitlist alone. For example, Capacity 10,
            // Registrations 8, WaitListCapacity 5 and WaitListRegistrations 1 give limits of 1+4=5
            // and 4, so a quantity of 6 is filled.
            if (lSumQuantities > (oMeetingProduct.Capacity - oMeetingProduct.Registrations - oMeetingProduct.WaitListRegistrations) + (oMeetingProduct.WaitListCapacity - oMeetingProduct.WaitListRegistrations)
                && lSumQuantities > (oMeetingProduct.WaitListCapacity - oMeetingProduct.WaitListRegistrations))
            {
                bIsCapacityFilled = true;
            }

            return bIsCapacityFilled;
        }

        /// <summary>
        /// Gets the original value of a property for the current order detail.
        /// </summary>
        /// <param name="propertyName">Name of the property.</param>
        /// <returns></returns>
        public virtual Object GetOriginalValue(string propertyName)
        {
            return this.GetOriginalValue(propertyName, this);
        }

        /// <summary>
        /// Gets the original value of a property for the specified order detail.
        /// Useful for instance where we need to dectect the original value of a detail other than the parent detail.
        /// </summary>
        /// <param name="propertyName">Name of the property.</param>
        /// <param name="context">The context.</param>
        /// <returns></returns>
        public virtual Object GetOriginalValue(string propertyName, Milerel.API.Generated.OrderInfo.OrderDetail context)
        {
            // New objects have no stored original, so their values come from PreservedOrderData by
            // line number.
            if (context.IsNewObjectFlag)
            {
                return PreservedOrderData.GetValue(propertyName, context.OrderLineNumber);
            }

            return context.get_GetOriginalPropertyValue(propertyName);
        }

        /// <summary>
        /// Determines whether [is meeting status change valid] [the specified is master change].
        /// </summary>
        /// <param name="IsMasterChange">if set to <c>true</c> [is master change].</param>
        /// <returns></returns>
        protected virtual bool IsMeetingStatusChangeValid(bool IsMasterChange)
        {
            bool result = true; //--- flag indicating the result of this function
            decimal quantity = 0; //--- total quantity for this event in this order

            // Clearing the issue first. Ideally we shouldnt have got into this method if the issue already exists.
            // This sort of issue also occured in case of IsMeetingQuantityValid method. So this same fix is done over there.
            // Till time we do not have the root cause for this issue, using this fix.
            this.ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_MEETING_REGISTRATION_ISSUE_CAPACITY_FILLED", this, null));

            //--- if this subsystem is not meeting, don't need to continue with the validation
            if (!TIMSS.Common.Utilities.StringsEqual(Subsystem, "MTG"))
                return true;

            //--- only badge can be waitlist
            if (TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "P") || TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "F") ||
                TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "BADGE"))
                return true;

            MeetingProduct oMeetingProduct = this.GetMeetingInfo(ProductId);
            quantity = GetQtyForProductInOrder(0);

            // A line just activated, with the flag off, may override capacity. That sets
            // IsMeetingCapacityOverriden, which skips every check below.
            if (!CommitMeetingOnPerformaFlag && LineStatusChangedToActive && CanOverrideMeetingCapacity(oMeetingProduct))
                IsMeetingCapacityOverriden = true;

            if (IsMeetingCapacityOverriden == false && !oMeetingProduct.AllowCapacityOverride)
            {
                if (StopMeetingQuantityCheck == false)
                {
                    //--- Only ticket needs to be checked here and not parent badge..
                    //--- check if waitlist is allowed and, the product has an filled out capacity but not an wait list capacity which is not filled
                    //--- and its a badge product, this condition will prevent us registering product for capacity with no waitlist.
                    if ((result && TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "S")) || Product.IsParentProduct)
                    {
                        if (IsCapacityFilled(oMeetingProduct))
                        {
                            this.ValidationIssues.Assert(true, new IssueBase("ORD_MEETING_REGISTRATION_ISSUE_CAPACITY_FILLED",
                            this, null, new string[] {this.Product.ShortName}));

                            result = false;
                        }
                    }

                    if (result)
                    {
                        //--- Capacity will be considered exceeding when 
                        //--- Capacity + Waitlist_Capacity < Quantity + Registrations + WaitListRegistrations

                        if (quantity + oMeetingProduct.Registrations + oMeetingProduct.WaitListRegistrations > oMeetingProduct.Capacity + oMeetingProduct.WaitListCapacity)
                        {
                            //--- registration operation not allowed..rollback!
                            LineStatusCode = Convert.ToString(this.GetOriginalValue("LineStatusCode", this) as string);

                            result = false;
                        }
                        else if (TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "A"))
                        {
                            //--- Capacity will be considered exceeding when 
                            //--- Capacity - [Registrations + WaitListRegistrations] < Quantity            

                            if (quantity > 0 && oMeetingProduct.Capacity < quantity + oMeetingProduct.Registrations + oMeetingProduct.WaitListRegistrations)
                            {
                                bool isRegOccupyingWaitlist = false;
                                string originalLineStatus = string.Empty;
                                if (!(oMeetingProduct.Capacity > oMeetingProduct.Registrations + oMeetingProduct.WaitListRegistrations)) //--- Determines weather the product has waitlist instead of capacity
                                {
                                    isRegOccupyingWaitlist = true;//--- Because registration has no available capacity,it will have to occupy waitlist
                                }

                                if (!IsMasterChange)
                                {
                                    // Adding waitlisting issue here while changing the line status and when registrations occupies the waitlist
                                    AddWaitlistingIssue();
                                    result = true;
                                    // The first check already requires LineStatusCode to be "A",
                                    // so the flag test can never change the outcome.
                                    if ((TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "A") || (CommitMeetingOnPerformaFlag)) && isRegOccupyingWaitlist == true)
                                        LineStatusCode = "W";
                                }
                            }
                        }
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Adds the waitlisting issue.
        /// </summary>
        protected virtual void AddWaitlistingIssue()
        {
            // The waitlist issue is added only once per line and only for A lines, or for P lines
            // when the flag is set.
            if (((CommitMeetingOnPerformaFlag && TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "P")) || 
                TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "A")) && !(this.ValidationIssues.Contains(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_MEETING_REGISTRATION_ISSUE_WAITLIST", this, null))))
            {
                this.ValidationIssues.Assert(true, new IssueBase("ORD_MEETING_REGISTRATION_ISSUE_WAITLIST",
                    this, null, new string[] { this.Product.ShortName }));               
            }
        }

        /// <summary>
        /// Determines whether the current order detail is eligible for waitlisting..
        /// </summary>
        /// <param name="oMeetingProduct"></param>
        /// <returns></returns>
        protected virtual bool IsWaitlist(MeetingProduct oMeetingProduct)
        {
            bool res = false;
            // Unlike IsCapacityFilled, this sums the full quantity of every line for the product
            // and ignores original values.
            long meetingRegs = (from oDetail in OrderMaster.Details.Cast<OrderDetail>()
                                where oDetail.ProductId == oMeetingProduct.ProductId
                                select oDetail.OrderQuantity).Sum();

            if (oMeetingProduct.Capacity < (meetingRegs + oMeetingProduct.Registrations + oMeetingProduct.WaitListRegistrations))
            {
                res = true;
            }
            return res;
        }

        /// <summary>
        /// To verify the quantity specified for registration is valid or not valid then waitlist.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance is meeting quantity valid; otherwise, <c>false</c>.
        /// </value>
        public override bool IsMeetingQuantityValid
        {
            get
            {
                bool result = true;
                decimal quantity = 0;

                // Clearing the issue first
                // Till time we do not have the root cause for that issue, using this fix.
                this.ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_MEETING_REGISTRATION_ISSUE_CAPACITY_FILLED", this, null));

                //if this subsystem is not meeting, don't need to continue with the validation
                if (!TIMSS.Common.Utilities.StringsEqual(Subsystem, "MTG"))
                    return true;

                MeetingProduct oMeetingProduct = this.GetMeetingInfo(ProductId);

                //--- only badge can be waitlisted
                if (TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "P") || TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "F") || TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "BADGE"))
                    return true;

                // When capacity may be overridden, the line is accepted at once. The overridden
                // state is kept on the line.
                if ((CommitMeetingOnPerformaFlag || (!CommitMeetingOnPerformaFlag && TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "A"))) && CanOverrideMeetingCapacity(oMeetingProduct))
                {
                    IsMeetingCapacityOverriden = true;
                    return true;
                }

                if (IsMeetingCapacityOverriden == false && !oMeetingProduct.AllowCapacityOverride)
                {
                    if (StopMeetingQuantityCheck == false)
                    {
                        //--- check if the event is already filled out including wait list (i.e. there is no space and no capacity left)
                        if (IsCapacityFilled(oMeetingProduct))
                        {
                            this.ValidationIssues.Assert(true, new IssueBase("ORD_MEETING_REGISTRATION_ISSUE_CAPACITY_FILLED",
                                this, null, new string[] { this.Product.ShortName }));
                            return false;
                        }

                        quantity = GetQtyForProductInOrder(0);
                        if (quantity > 0 && oMeetingProduct.Capacity < quantity + oMeetingProduct.Registrations + oMeetingProduct.WaitListRegistrations)
                        {
                            // A child line follows a proforma meeting parent into status P before
                            // the waitlist issue is added.
                            if (OrderLineNumber != RelatedLineNumber && ParentDetail.Subsystem == "MTG" && TIMSS.Common.Utilities.StringsEqual(ParentDetail.LineStatusCode, "P"))
                                LineStatusCode = "P";

                            AddWaitlistingIssue();
                        }
                    }
                }
                return result;
            }
        }

        /// <summary>
        /// Gets a value indicating whether this instance is confirmation printed.
        /// this property could be extended to account the work flow etc,
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance is confirmation printed; otherwise, <c>false</c>.
        /// </value>
        public virtual bool IsConfirmationPrinted
        {
            get
            {
                // DateTime.MinValue is used as the "not printed" value.
                if (ConfirmationDate != DateTime.MinValue)
                    return true;
                else
                    return false;
            }
        }

        /// <summary>
        /// Set the Confirmation date for the order detail
        /// </summary>
        /// <param name="pConfirmationDate"></param>
        /// <returns></returns>
        public override bool SetConfirmationDate(DateTime pConfirmationDate)
        {
            if (TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "A") && TIMSS.Common.Utilities.StringsEqual(Subsystem, "MTG"))
            {
                // Expired meetings keep their existing confirmation date. Children are updated in
                // every case, even when this line was not changed.
                if (ConfirmationDate != pConfirmationDate)
                {
                    if (!IsMeetingExpired)  //--- dont change the confirmation Date for expired meetings
                        ConfirmationDate = pConfirmationDate;
                }
            }

            //--- update the confirmaton date for children and then the ticket line
            this.UpdateChangesToChildren("ConfirmationDate");

            return true;
        }

        /// <summary>
        /// Gets a value indicating whether this instance is meeting expired.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance is meeting expired; otherwise, <c>false</c>.
        /// </value>
        public virtual bool IsMeetingExpired
        {
            get
            {
                // A missing product or meeting product counts as not expired.
                return (this.Product != null && this.Product.MeetingProduct != null && this.Product.MeetingProduct.EndDate < Global.App.ServerDateTime);
            }
        }

        /// <summary>
        /// Gets a value indicating whether this meeting is already registered for the given master id.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance is meeting already registered; otherwise, <c>false</c>.
        /// </value>
        public virtual bool IsMeetingAlreadyRegistered
        {
            get
            {
                bool mtgRegistered = false;
                ExistsRequest existsRequest = null;
                IQueryResult queryResult = null;

                //---Instantiate request object and give query parameters
                existsRequest = new ExistsRequest("ORDER_DETAIL");
                existsRequest.Tables.Add("ORDER_DETAIL");
                existsRequest.QueryParameters.Add("ORDER_DETAIL", "PRODUCT_ID", "P_PRODUCT_ID", this.ProductId);
                existsRequest.QueryParameters.Add("ORDER_DETAIL", "SHIP_MASTER_CUSTOMER_ID", "P_SHIP_MASTER_CUSTOMER_ID", this.ShipMasterCustomerId);
                existsRequest.QueryParameters.Add("ORDER_DETAIL", "SHIP_SUB_CUSTOMER_ID", "P_SHIP_SUB_CUSTOMER_ID", this.ShipSubCustomerId);
                // Cancelled and R lines, X fulfilment and this order's own lines are excluded, so
                // only live registrations in other orders count.
                existsRequest.QueryParameters.Add("ORDER_DETAIL", "LINE_STATUS_CODE", "P_LINE_STATUS_CODE1", "C", System.Data.ParameterDirection.Input, QueryOperatorType.NotEqual);
                existsRequest.QueryParameters.Add("ORDER_DETAIL", "LINE_STATUS_CODE", "P_LINE_STATUS_CODE2", "R", System.Data.ParameterDirection.Input, QueryOperatorType.NotEqual);
                existsRequest.QueryParameters.Add("ORDER_DETAIL", "FULFILL_STATUS_CODE", "P_FULFILL_STATUS_CODE", "X", System.Data.ParameterDirection.Input, QueryOperatorType.NotEqual);
                existsRequest.QueryParameters.Add("ORDER_DETAIL", "ORDER_NO", "P_ORDER_NO", this.OrderNumber, System.Data.ParameterDirection.Input, QueryOperatorType.NotEqual);

                queryResult = Global.App.Execute(this.BusinessContext, existsRequest);
                // A failed query reports the meeting as not registered.
                if (queryResult.Success)
                {
                    mtgRegistered = (queryResult.DataSet.Tables[0].Rows.Count > 0);
                }
                return mtgRegistered;
            }
        }

        /// <summary>
        /// Setting subscription price entity changes
        /// </summary>
        public virtual bool SetSubscriptionPrice()
        {
            bool result = true;
            if (IsProrationRequired && ProrateFlag)
            {
                //--- who will raise this issue..?
                if (!IsIssueDefinitionValid)
                    result = false;
                else
                    if (!(IsRateCodeAutoChanged && TIMSS.Common.Utilities.StringsEqual
                        (Convert.ToString(this.get_GetOriginalPropertyValue("RateStructure")), RateStructure)) ||
                        (!TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.get_GetOriginalPropertyValue("RateCode")), RateCode)))
                {
                    this.ProRateAmount();
                    // ProRateAmount changes ProrateFlag, so it is set back to true afterwards.
                    this.ProrateFlag = true;    // Prorate flag set from ProRateAmount() method of generated class seems to be distrubing the
                                                // flag we have set at the UI level.. Setting it back in this case. 
                                                // The above state is observed on setting withdrawal date.
                }
            }
            else
            {
                //--- reset the prorate flag if the line is dirty
                if (ObjectState == TIMSS.Enumerations.BusinessObjectState.Added || ObjectState == TIMSS.Enumerations.BusinessObjectState.NoChange)
                    ProrateFlag = false;

                decimal unitPrice, unitPriceTaxable;
                // A new line, or a line whose rate was changed by hand, takes the current price.
                // An automatic rate change keeps the stored base prices.
                if ((PriceItem != null) && (!(!this.IsNewObjectFlag && IsRateCodeAutoChanged && TIMSS.Common.Utilities.StringsEqual
                    (Convert.ToString(this.get_GetOriginalPropertyValue("RateStructure")), RateStructure)) ||
                    (!TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.get_GetOriginalPropertyValue("RateCode")), RateCode))))
                {
                    unitPrice = PriceItem.Price;
                    unitPriceTaxable = PriceItem.FairMarketValue;
                }
                else
                {
                    //--- if the rate code has been auto changed due to membership change we should not recalculate the price info for the line say
                    //--- due to tax changes..
                    unitPrice = Convert.ToDecimal(this.get_GetOriginalPropertyValue("BaseUnitPrice"));
                    unitPriceTaxable = Convert.ToDecimal(this.get_GetOriginalPropertyValue("BaseUnitPriceTaxable"));
                }

                if (!SetCurrencyUnitPrice(unitPrice, unitPriceTaxable))
                {
                    result = false;
                }
            }

            return result;
        }

        #region Subscription Issue Definition
        /// <summary>
        /// Gets a value indicating whether this instance is issue definition valid.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance is issue definition valid; otherwise, <c>false</c>.
        /// </value>
        public virtual bool IsIssueDefinitionValid
        {
            get
            {
                int NextVolNumber;

                if (this.Subsystem != "SUB")
                    return true;

                // Remove issue, if already exits to re-validate the input start issue and rate code
                this.ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_SUB_ISSUES_NOT_DEFINED_ISSUE", this, null));

                // Cant proceed furthuer if there are no issues defined.
                if (this.Product.SubscriptionProduct.Issues.Expand().Count == 0)
                {
                    this.ValidationIssues.Assert(true, new IssueBase("ORD_SUB_ISSUES_NOT_DEFINED_ISSUE",
                        this, null, new string[] { this.Product.ShortName }));
                    return false;
                }


                //--- at this point we at least have the start issue defined, let us verify the number of units
                //--- which can combine to form the subscription line 

                long myEndIssue = 0;
                int subIssueCount = 0;
                NextVolNumber = 0;
                SubscriptionIssues colSub = this.Product.SubscriptionProduct.Issues.Expand();

                // Remove issue, if already exits to re-validate the End issue.
                this.ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_SUB_END_ISSUES_CANNOT_BE_DETERMINED_ISSUE", this, null));

                //--- both issue and volume are based units
                if (TIMSS.Common.Utilities.StringsEqual(Product.SubscriptionProduct.FulfillmentTypeCode, "ISSUE"))
                {
                    // NumberOfUnits counts the start issue itself. For example, StartIssue 3 with
                    // 12 units ends at 14.
                    myEndIssue = this.StartIssue + this.RateCodeItem.NumberOfUnits - 1;

                    #region always use 'OR' conditions to raise the issue definition error
                    //--- check if number of issues defined is higher than the units by which we have to multiple it (t0 make a complete term),
                    //--- we will use this case because some of the issues has grace units, why?.. say we have three issues defined as 1,2, and 3
                    //--- now in this case, the graceUnits + the myEndIssue should not be equal or higher than 3(issue sequence) becoz we
                    //--- know 2 already 2 issues are occupied by number of units..
                    subIssueCount = colSub.Count - 1;
                    // The end issue, with or without grace units, must come strictly before the
                    // last defined IssueSeq. This assumes the expanded issues are ordered by
                    // IssueSeq.
                    if (myEndIssue >= colSub[subIssueCount].IssueSeq)
                    {
                        this.ValidationIssues.Assert(true, new IssueBase("ORD_SUB_END_ISSUES_CANNOT_BE_DETERMINED_ISSUE",
                            this, null, new string[] { this.Product.ShortName }));
                        return false;
                    }
                    
                    if (RateCodeItem.GraceUnits > 0)
                    {
                        if ((myEndIssue + RateCodeItem.GraceUnits) >= colSub[subIssueCount].IssueSeq)
                        {
                            this.ValidationIssues.Assert(true, new IssueBase("ORD_SUB_END_ISSUES_CANNOT_BE_DETERMINED_ISSUE",
                                this, null, new string[] { this.Product.ShortName }));
                            return false;
                        }
                    }
                    #endregion
                }
                else
                {
                    //--- volume based unit
                    SubscriptionIssue startIssue = colSub.Find(new Predicate<SubscriptionIssue>(o => o.IssueSeq == this.StartIssue ));
                    if (startIssue != null)
                    {
                        // A volume-based term needs an issue in the volume NumberOfUnits past the
                        // start. For example, start volume 4 with 2 units needs volume 6 to exist.
                        NextVolNumber = startIssue.Volume + RateCodeItem.NumberOfUnits;
                    }

                    //--- start issue not found or no issue with the next volume number
                    if (startIssue == null || !this.Product.SubscriptionProduct.Issues.Any(o => ((SubscriptionIssue)o).Volume == NextVolNumber))
                    {
                        // we do not have the higher issue to make up the term
                        this.ValidationIssues.Assert(true, new IssueBase("ORD_SUB_END_ISSUES_CANNOT_BE_DETERMINED_ISSUE",
                          this, null, new string[] { this.Product.ShortName }));
                        return false;
                    }
                }
                return true;
            }
        }

        /// <summary>
        /// Gets the start issue data
        /// </summary>
        /// <value>
        /// The start issue info.
        /// </value>
        public override SubscriptionIssue StartIssueInfo
        {
            get
            {
                // The cached issue is reused only while the product, issue and supplement all
                // still match.
                if (_startIssueInfo == null || _startIssueInfo.ProductId != ProductId 
                    || _startIssueInfo.IssueSeq != StartIssue || _startIssueInfo.SupplementSeq != StartSupplement)
                {
                    _startIssueInfo = GetASingleSubscriptionIssue(this.StartIssue, this.StartSupplement);

                }

                return _startIssueInfo;
            }
        }

        /// <summary>
        /// Gets the end subscription issue data
        /// </summary>
        /// <value>
        /// The end issue info.
        /// </value>
        public override SubscriptionIssue EndIssueInfo
        {
            get
            {
                if (_endIssueInfo == null || _endIssueInfo.ProductId != ProductId
                    || _endIssueInfo.IssueSeq != EndIssue || _endIssueInfo.SupplementSeq != EndSupplement)
                {
                    _endIssueInfo = GetASingleSubscriptionIssue(this.EndIssue, this.EndSupplement);                    
                }

                return _endIssueInfo;
            }
        }
        #endregion

        /// <summary>
        /// Gets the meeting room description.
        /// </summary>
        /// <value>
        /// The meeting room description.
        /// </value>
        public override string MeetingRoomDescription
        {
            get
            {
                // Only the first room schedule of the primary location is used. With none, the
                // description is empty.
                MeetingProductLocation meetingLocObj = Product.MeetingProductLocations.Find(a => a.PrimaryLocationFlag == true);

                string strMeetingDescription = string.Empty;
                if (meetingLocObj != null && meetingLocObj.RoomScheduleMasters.Expand().Count > 0 &&
                    meetingLocObj.RoomScheduleMasters[0] != null && meetingLocObj.RoomScheduleMasters[0].Room != null)
                {
                    strMeetingDescription = meetingLocObj.RoomScheduleMasters[0].Room.Description;
                }

                return strMeetingDescription;
            }
        }

        /// <summary>
        /// Sets the subscription name details based on the order detail information.
        /// </summary>
        public virtual void SetSubscriptionValues()
        {
            string sDescription = null;           
            sDescription = string.Empty;            

            //---Add Agency Reference if setting is present
            if (AgencyReference.Length != 0)
            {
                sDescription = "Agency Reference " + this.AgencyReference + " - ";
            }

            //---Set the description to the product name concatenated with shipment cycle
            Description = sDescription + Product.ShortName + " " + CycleBeginDate.ToString("dd-MMM-yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo) + " to " + CycleEndDate.ToString("dd-MMM-yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo);            
        }

        /// <summary>
        /// Get the subscription issue data
        /// </summary>
        /// <param name="Issue"></param>
        /// <param name="Supplement"></param>
        /// <returns></returns>
        public virtual SubscriptionIssue GetASingleSubscriptionIssue(long Issue, long Supplement)
        {
            // A missing product or an issue and supplement both at zero returns null without
            // querying.
            if (ProductId > 0 && (Issue > 0 || Supplement > 0))
            {
                SubscriptionIssues issueCollection = this.GetCollection(NamespaceEnum.SubscriptionInfo, "SubscriptionIssues") as SubscriptionIssues;
                issueCollection.Fill(ProductId, Issue, Supplement);
                
                if (issueCollection.Expand().Count > 0)
                {
                    return issueCollection[0];
                }
            }

            return null;
        }
        
        /// <summary>
        /// Get DateTime when product line is eligible for grace status based on the Issue Interval
        /// </summary>
        /// <return>A DateTime returned.</return>
        public virtual DateTime CalculateGraceDateForSubscriptionLine()
        {
            bool isDailyInterval = false;
            IssueInterval issueInterval = IssueInterval.Monthly;

            SubscriptionIssues oIssueList = Product.SubscriptionProduct.Issues;

            // With no issues defined there is nothing to base grace on, and the caller gets
            // DateTime.MinValue.
            if (oIssueList.Count > 0)
            {
                issueInterval = GetIssueInterval(oIssueList);
                if (issueInterval == IssueInterval.Daily)
                {
                    isDailyInterval = true;
                }
                return GetGraceDateForIssueInterval(oIssueList, isDailyInterval);
            }

            return DateTime.MinValue;
        }

        /// <summary>
        /// Get Issue Interval based on difference between issue start date and the previous issue date.
        /// </summary>
        /// <param name="Issues"></param>
        /// <return>Issue Interval for the specified issue.</return>
        public virtual IssueInterval GetIssueInterval(SubscriptionIssues Issues)
        {
            //--- Out of the lower issue of the last 2 and subtract from the higher to find the difference           
            long DateTimeDiff = 0;
            IssueInterval issueInterval = IssueInterval.NotSet;
            DateTime dateResult1 = DateTime.MinValue;
            DateTime dateResult2 = DateTime.MinValue;
            int intCount = 0;

            // With no issues or with a single issue there is no gap to measure, so Monthly is the
            // fallback.
            if (Issues == null || Issues.Count <= 1)
                return IssueInterval.Monthly; 


            intCount = Issues.Count - 1;
            //--- Greater > - Lower < 
            for (int i = intCount; i >= 0; i += -1)
            {
                if (i == intCount)
                {
                    //--- assign the date to compare to                 
                    dateResult1 = Issues[i].IssueDate;
                }
                else
                {
                    //--- assign the date to compare from
                    dateResult2 = Issues[i].IssueDate;
                    break;
                }
            }
            //--- determine the interval based on the days between the dates
            DateTimeDiff = Math.Abs(dateResult2.Subtract(dateResult1).Days);
            // The bands are checked from the widest down, so each branch means the gap is at most
            // the previous bound. For example, 184 days falls into SemiAnnual and 185 days into
            // Annual.
            if (DateTimeDiff > 366)
            {
                issueInterval = IssueInterval.AnnualPlus;
            }
            else if (DateTimeDiff > 184)
            {
                issueInterval = IssueInterval.Annual;
            }
            else if (DateTimeDiff > 92)
            {
                issueInterval = IssueInterval.SemiAnnual;
            }
            else if (DateTimeDiff > 62)
            {
                issueInterval = IssueInterval.Quarterly;
            }
            else if (DateTimeDiff > 31)
            {
                issueInterval = IssueInterval.BiMonthly;
            }
            else if (DateTimeDiff > 16)
            {
                issueInterval = IssueInterval.Monthly;
            }
            else if (DateTimeDiff > 14)
            {
                issueInterval = IssueInterval.SemiMonthly;
            }
            else if (DateTimeDiff > 7)
            {
                issueInterval = IssueInterval.BiWeekly;
            }
            else if (DateTimeDiff == 7)
            {
                issueInterval = IssueInterval.Weekly;
            }
            else
            {
                issueInterval = IssueInterval.Daily;
            }
            return issueInterval;
        }

        /// <summary>
        /// Get DateTime the product will become eligible for grace status based on the Issue Interval.
        /// </summary>
        /// <param name="Issues"></param>
        /// <param name="IsDaily"></param>
        /// <return>DateTime the product is eligible for grace status.</return>
        public virtual DateTime GetGraceDateForIssueInterval(SubscriptionIssues Issues, bool IsDaily)
        {
            int TotalIssueCount = 0;
            DateTime toDate = DateTime.MinValue;
            DateTime eligibleDate;
            eligibleDate = default(DateTime);

            //---Declare Business Objects
            SubscriptionIssue IssueInfo = null;
            SubscriptionIssue GraceIssue = null;

            IssueInfo = null;
            if (IsDaily)
            {
                //-- Calculate Except does not work for equals date..so we are adding 1 day to work around..
                eligibleDate = CycleEndDate;
            }
            else
            {
                // Non-daily lines compare with a strict "less than" against the day after the
                // cycle end, so issues dated on CycleEndDate itself still count as covered.
                eligibleDate = CycleEndDate.AddDays(1).Date;
            }

            //--- NEXT CHANGE SORTING ISSUES 
            var arr = new SortPropertyInfo[1];
            List<BusinessObject> sList = null;
            arr[0] = new SortPropertyInfo("IssueDate", SortDirection.Ascending);
            // Sorting by IssueDate ascending lets the loop walk forward from the cycle end in date
            // order.
            sList = Issues.GetSortedList(arr);

            foreach (SubscriptionIssue oIssue in sList)
            {
                IssueInfo = oIssue;

                //--- is the issue date is greater than the last issue date (Daily), 
                //--- or issue date greater then the next issue d-- (Non-Daily), go to next record
                if ((oIssue.IssueDate.Date <= eligibleDate && IsDaily) || (oIssue.IssueDate.Date < eligibleDate && !IsDaily))
                {

                }
                else
                {
                    // Supplements are never counted as grace units. They can still become
                    // GraceIssue if they come before the count passes GraceUnits.
                    if (oIssue.SupplementSeq == 0)
                    {
                        TotalIssueCount = TotalIssueCount + 1;
                    }

                    //--- if the total units are greater then the grace units defined then stop and get issue date..
                    if (TotalIssueCount > RateCodeItem.GraceUnits)
                    {
                        break;
                    }
                    GraceIssue = oIssue;
                }
            }

            //---the last issue is used to determine when the product will be eligbile for grace staus
            //---Example: daily issues and grace units at 2 current date 26 , CycleEndDate 25
            //--- We need 24, 23 to determine grace....        
            if (IsDaily && GraceIssue != null)
            {
                toDate = GraceIssue.IssueDate;
            }


            // IssueInfo is the last issue visited. That is either the one that broke the loop or
            // the final issue in the list, even if it was a covered one. The grace date is the day
            // before it.
            if (!IsDaily && IssueInfo != null)
            {
                //--- If not daily, subtract one day to account for
                //--- the end date..Otherwise, you are put into grace 
                //--- status...
                toDate = IssueInfo.IssueDate.AddDays(-1).Date;
            }

            return toDate;
        }

        #endregion
    }
}
