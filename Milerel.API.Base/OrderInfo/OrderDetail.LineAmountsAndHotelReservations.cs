/*
 * Extends the partial order line class with amounts and checks worked out from related data.
 * Payment totals come from the order master's AR transactions, and current balances come from the
 * line's payment schedules. A subscription line can look up a related print or digital product
 * through a cached database query, which also records the product id to transfer to. Hotel
 * reservation properties gate when a booking bridge may be created or managed based on the line's
 * hotel rows. CreateHotelReservationBridgeForShipCustomer then sends the ship-to customer's
 * details through BridgeCreation.
 */
using System;
using System.Linq;
using System.Text;
using TIMSS.Common;
using static TIMSS.Common.Utilities;
using Milerel.API.Core;
using Milerel.API.Generated;
using Milerel.API.Generated.AccountingInfo;
using Milerel.DataAccess;
using Milerel.ThirdPartyInterfaces.HotelReservation;
using Milerel.Logging;
using Milerel.API.Generated.OrderInfo;

namespace Milerel.API.Base.OrderInfo
{
    #region OrderDetail
    public partial class OrderDetail
    {
        /// <summary>
        /// One logger instance shared by every OrderDetail, obtained once when the type is
        /// initialized.
        /// </summary>
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

        #region DISTRIBUTION Entities

        #region ActualLinePaymentAmount
        /// <summary>
        /// Sums ActualAmount over the order master's AR transactions posted to this line whose type
        /// code is "1" or "3", or "9" with a positive receipt number. A new, unsaved line returns 0
        /// without reading OrderMaster.Transactions. Example: a type 1 row for 100 and a type 9 row
        /// with receipt 0 for 20 give 100.
        /// </summary>
        public override decimal ActualLinePaymentAmount
        {
            get
            {
                decimal oReturnDecimal = Convert.ToDecimal(0);

                if (!this.IsNewObjectFlag)
                {
                    // && binds tighter than ||, so the receipt number test applies only to type
                    // "9" rows.
                    oReturnDecimal = this.OrderMaster.Transactions.Expand().Cast<ARTransaction>().Where
                                      (
                                        oTxn => oTxn.OrderLineNumber == this.OrderLineNumber &&
                                        (
                                            StringInArr(oTxn.TransactionTypeCode, new string[] { "1", "3" }) ||
                                            StringsEqual(oTxn.TransactionTypeCode, "9") && oTxn.ReceiptNumber > 0
                                        )
                                      ).Sum(a => a.ActualAmount);
                }

                return oReturnDecimal;
            }
        }
        #endregion

        #region BaseLinePaymentAmount
        /// <summary>
        /// Uses the same filter as ActualLinePaymentAmount but sums BaseAmount, so a change to the
        /// type codes here must be made in both properties to keep them in step.
        /// </summary>
        public override decimal BaseLinePaymentAmount
        {
            get
            {
                decimal oReturnDecimal = Convert.ToDecimal(0);

                if (!this.IsNewObjectFlag)
                {
                    oReturnDecimal = this.OrderMaster.Transactions.Expand().Cast<ARTransaction>().Where
                                      (
                                        oTxn => oTxn.OrderLineNumber == this.OrderLineNumber &&
                                        (
                                            StringInArr(oTxn.TransactionTypeCode, new string[] { "1", "3" }) ||
                                            StringsEqual(oTxn.TransactionTypeCode, "9") && oTxn.ReceiptNumber > 0
                                        )
                                      ).Sum(a => a.BaseAmount);
                }

                return oReturnDecimal;
            }
        }
        #endregion

        #endregion

        #region Activities

        #region IsTransferToProductHasValidRateCode
        /// <summary>
        /// Returns true only when the product has a rate code matching this line's RateStructure
        /// and RateCode, and at least one of its prices has no end date or ends on or after
        /// OrderDate. An empty rate code list, no match, or an empty pricing list all give false; a
        /// single price ending before OrderDate also gives false.
        /// </summary>
        protected virtual bool IsTransferToProductHasValidRateCode(Milerel.API.Generated.ProductInfo.Product oProduct)
        {
            Milerel.API.Generated.ProductInfo.ProductRateCode oProductRateCode = null;
            bool returnValue = false;
            if (oProduct.RateCodes.Expand().Count > 0)
            {
                oProductRateCode = oProduct.RateCodes.Expand().Find(x => x.RateStructure == RateStructure && x.RateCode == RateCode);
                if (oProductRateCode != null && oProductRateCode.PricingList.Expand().Count > 0)
                {
                    foreach (Milerel.API.Generated.ProductInfo.ProductPricing oProductPricing in oProductRateCode.PricingList)
                    {
                        // DateTime.MinValue stands for a price with no end date; the loop stops at
                        // the first usable price.
                        if (oProductPricing.PriceEndDate == DateTime.MinValue || oProductPricing.PriceEndDate >= OrderDate)
                        {
                            returnValue = true;
                            break;
                        }
                    }
                }
            }
            return returnValue;
        }
        #endregion
        #region IsRelatedAlternateProductExists
        /// <summary>
        /// To check Alternate product relation exists
        /// </summary>
        /// <param name="IsPrintEditon">Is Alternate Print Edition</param>
        /// <returns>valid if relation exists else invalid</returns>
        protected virtual bool IsRelatedAlternateProductExists(bool IsPrintEditon)
        {
            // Answers are cached per edition in the _IsCanTransfer...Validated flags, so the
            // database query runs at most once per edition while those flags stay set.
            bool validAlternateProductFlag = false;

            if (IsPrintEditon && _IsCanTransferPrintSubscriptionValidated)
            {
                validAlternateProductFlag = _IsProductRelationExistsForPrint;
            }
            else if (!IsPrintEditon && _IsCanTransferDigitalSubscriptionValidated)
            {
                validAlternateProductFlag = _IsProductRelationExistsForDigital;
            }
            else
            {
                // On a cache miss, query, then record both the validated flag and the answer for
                // the requested edition only.
                validAlternateProductFlag = this.DoesAlternateProductExists(IsPrintEditon);
                if (IsPrintEditon)
                {
                    _IsCanTransferPrintSubscriptionValidated = true;
                    _IsProductRelationExistsForPrint = validAlternateProductFlag;
                }
                else
                {
                    _IsCanTransferDigitalSubscriptionValidated = true;
                    _IsProductRelationExistsForDigital = validAlternateProductFlag;
                }
            }
            return validAlternateProductFlag;
        }

        /// <summary>
        /// Does Alternate Product Exists
        /// </summary>
        /// <param name="IsPrintEditon">Is Alternate Print Edition</param>
        /// <returns>If Exists returns True</returns>
        protected virtual bool DoesAlternateProductExists(bool IsPrintEditon)
        {
            // Looks for a SUB_PRINT_DIGITAL relation in which this line's product is the related
            // product. The relation must either have no expiration date or expire on or after
            // today's server date. On a hit it returns true and, as a side effect, stores the
            // row's PRODUCT_ID in _AlternateSubscriptionProductIdToTransfer.
            bool flag = false;

            StringBuilder sbQuery = new StringBuilder();

            RequestSet oRequestSet = new RequestSet();
            SimpleRequest oRequest;
            System.Data.DataSet ds = null;

            sbQuery = new StringBuilder();

            sbQuery.Append("SELECT TOP 1  PR.PRODUCT_ID,PR.RELATED_PRODUCT_ID");
            sbQuery.Append("  FROM PRODUCT_RELATION  PR ");
            sbQuery.Append("   INNER JOIN  SUB_PRODUCT SP ON   SP.PRODUCT_ID  =PR.RELATED_PRODUCT_ID  ");

            // The edition test sits in the join condition, so only related products whose
            // requested edition flag is 'Y' produce rows.
            if (IsPrintEditon)
            {
                sbQuery.Append("  AND SP.PRINT_EDITION_FLAG = 'Y' ");
            }
            else
            {
                sbQuery.Append("  AND SP.DIGITAL_EDITION_FLAG = 'Y' ");
            }

            sbQuery.Append(" WHERE PR.RELATED_PRODUCT_ID =");
            
            // ProductId is appended as a bare number, not a quoted string.
            sbQuery.Append(this.ProductId);
            sbQuery.Append(" AND ( PR.EXPIRATION_DATE>=  ");
            // Today's server date is compared as a quoted short-date string, with the time of day
            // dropped.
            sbQuery.Append(Functions.QuoteString(Global.App.ServerDateTime.Date.ToShortDateString()));
            sbQuery.Append(" OR  PR.EXPIRATION_DATE IS NULL)  ");

            sbQuery.Append("   AND  PR.RELATION_TYPE_CODE ='SUB_PRINT_DIGITAL' ");
            // With TOP 1, this ordering picks the relation with the earliest START_DATE.
            sbQuery.Append(" ORDER BY PR.START_DATE ASC");
  

            oRequest = new SimpleRequest("AlternateProductExists", sbQuery.ToString());
            oRequestSet.Add(oRequest);

            // A null result, no tables, or no rows leave the flag false and the stored product id
            // unchanged.
            ds = Global.GetDataSet(base.BusinessContext, oRequestSet);

            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                flag = true;
                this._AlternateSubscriptionProductIdToTransfer = Convert.ToInt64(ds.Tables[0].Rows[0]["PRODUCT_ID"]);
            }
            return flag;
        }
        #endregion
        #endregion

        #region IsDigitalSubscription
        /// <summary>
        /// Recomputed on every read and written to _IsDigitalSubscription. It is false unless
        /// Subsystem is "SUB", in which case the subscription product's DigitalEditionFlag decides.
        /// </summary>
        public virtual bool IsDigitalSubscription
        {
            get
            {
                _IsDigitalSubscription = false;
                if(TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "SUB"))
                {
                    _IsDigitalSubscription = this.Product.SubscriptionProduct.DigitalEditionFlag;
                }
                return _IsDigitalSubscription;
            }
        }
        #endregion
        #region SplitFromLineNUmber
        public override int SplitFromLineNumber
        {
            get
            {
                return _SplitFromLineNumber;
            }
            set
            {
                _SplitFromLineNumber = value;
            }
        }
        #endregion

        #region RefreshDigitalEmailAddress
        /// <summary>
        /// Setting RefreshDigitalEmailAddress to True will refresh DigitalSubscriptionEmailAddress with Ship-To Customer's email address
        /// </summary>
        public virtual bool RefreshDigitalEmailAddress
        {
            get
            {
                return _RefreshDigitalEmailAddress;
            }
            // Writing true reloads the ship-to customer's communications, then recomputes
            // DigitalSubscriptionEmailAddress through GetEmailAddress. The backing field is left
            // false, so the getter reads false afterwards; writing false does nothing.
            set
            {
                if (value == true) // If passed-in value is true
                {
                    ShipCustomer.Communications.Fill(false, true);
                    this.DigitalSubscriptionEmailAddress = this.GetEmailAddress(this);
                    _RefreshDigitalEmailAddress = false;
                }
            }
        }
        #endregion
        #region DigitalSubscriptionEmailAddress
        public override string DigitalSubscriptionEmailAddress
        {
            get
            {
                return _DigitalSubscriptionEmailAddress;
            }
            set
            {
                _DigitalSubscriptionEmailAddress = value;
            }
        }
        #endregion


        #region CanCreateHotelReservationBridge

        /// <summary>
        /// True only when all of these hold: LineStatusCode is not "C"; the product is a meeting
        /// that has not ended by server time; hotel reservations are enabled; and
        /// HotelReservationEventID is non-empty. In addition, there must be no hotel row, or the
        /// first row must have no reservation id, or no row may be New or Modified. Example: first
        /// row holds an id and another row is New gives false.
        /// </summary>
        public override bool CanCreateHotelReservationBridge
        {
            get
            {
                return (!(StringsEqual(LineStatusCode, "C")) &&
                        Product != null && Product.MeetingProduct != null &&
                        Product.MeetingProduct.EndDate >= Global.App.ServerDateTime &&
                        Product.MeetingProduct.EnableHotelReservationFlag &&
                        Product.MeetingProduct.HotelReservationEventID.Length > 0 &&
                        (
                            (OrderDetailHotels.Expand().Count==0 || OrderDetailHotels.Expand()[0].HotelReservationId.Length==0) ||
                            (OrderDetailHotels.Expand().Count>0 && CanCreateNewHotelReservation())
                        ));                
            }
        }

        #endregion
        #region CanManageHotelReservation

        /// <summary>
        /// True when the first hotel row already holds a reservation id and some hotel row is New
        /// or Modified, matched case-insensitively, which is exactly when
        /// CanCreateNewHotelReservation returns false.
        /// </summary>
        public override bool CanManageHotelReservation
        {
            get
            {
                return (OrderDetailHotels.Expand().Count > 0 && OrderDetailHotels.Expand()[0].HotelReservationId.Length > 0 && !CanCreateNewHotelReservation());
            }
        }

        #endregion

        #region IsHotelReservationFlag

        public override bool IsHotelReservationFlag
        {
            // Unlike CanCreateHotelReservationBridge, this ignores the meeting end date and event
            // id, and it requires the line to be saved already.
            get { return (!StringsEqual(LineStatusCode, "C") && !(IsNewObjectFlag) && Product != null && Product.MeetingProduct != null && Product.MeetingProduct.EnableHotelReservationFlag); }
        }
        #endregion

        #region CreateHotelReservationBridgeForShipCustomer

        /// <summary>
        /// Returns true without calling BridgeCreation when CanCreateNewBridgeId is false, so true
        /// means either a bridge was created or none was attempted. It returns false only when
        /// CreateBridge returns false.
        /// </summary>
        public override bool CreateHotelReservationBridgeForShipCustomer()
        {
            string sEmployerLabel = string.Empty;
            string sRegistrantType = null;

            if (CanCreateNewBridgeId())
            {
                BridgeCreation oHotelReservation = new BridgeCreation();
                Milerel.API.Generated.DatabaseInfo.Functions.TableValued.GetPrimaryEmployerOutput oPrimaryEmployeeInformation = API.Base.CustomerInfo.ActivitiesCommon.HelperObject.GetPrimaryEmployerInformation(this.ShipCustomer.BusinessContext, ShipCustomer.MasterCustomerId, ShipCustomer.SubCustomerId, ShipCustomer.RecordType);

                // The employer label stays empty when no primary employer information comes back.
                if (oPrimaryEmployeeInformation != null)
                {
                    sEmployerLabel = oPrimaryEmployeeInformation.EmployerLabelName;
                }
                sRegistrantType = oHotelReservation.GetRegistrantTypeCode(Product.MeetingProduct, this);

                string midilinName = "";

                // The middle name is read only for record type "I"; other record types send an
                // empty string.
                if (StringsEqual(ShipCustomer.RecordType, "I"))
                {
                    midilinName = ShipCustomer.IndividualCustomerInfo.MiddleName;
                }

                if (oHotelReservation.CreateBridge(BusinessContext, Product.MeetingProduct.HotelReservationEventID, ShipCustomer.FirstName, midilinName, ShipCustomer.LastName, ShipAddress.Address1, ShipAddress.Address2, ShipAddress.City, ShipAddress.State, ShipAddress.PostalCode, ShipAddress.CountryCode, ShipCustomer.PrimaryPhone, ShipCustomer.PrimaryFax, ShipCustomer.PrimaryEmailAddress, ShipCustomer.PrimaryJobTitle, sEmployerLabel, sRegistrantType, OrderNumber, OrderLineNumber))
                {
                    // After a successful call, IsFilled on the hotel rows is reset so the cached
                    // row list is not treated as current.
                    this.OrderDetailHotels.IsFilled = false;
                    return true;
                }
                else
                {
                    return false;
                }
            }
            return true;
        }

        #endregion

        #region CanCreateNewHotelReservation
        /// <summary>
        /// Based on the order line status make the decision to add or update
        /// </summary>
        /// <returns>bookable or not</returns>
        protected virtual bool CanCreateNewHotelReservation()
        {
            // Returns false when any hotel row has status New or Modified, compared
            // case-insensitively. With no rows, or only rows in other statuses, it returns true.
            Milerel.API.Generated.OrderInfo.OrderDetailHotel oOrderDetailHotel = OrderDetailHotels.Find(a => StringsEqual(a.HotelReservationStatus, "New", true));
            Milerel.API.Generated.OrderInfo.OrderDetailHotel oModifiedDetailHotel = OrderDetailHotels.Find(a => StringsEqual(a.HotelReservationStatus, "Modified", true));

            if (oOrderDetailHotel != null || oModifiedDetailHotel != null)
                return false;
            else
                return true;
        }
        #endregion

        #region CanCreateNewBridgeId

        /// <summary>
        /// True when there are no hotel rows. Otherwise it returns false at the first row whose
        /// status is empty, NEW or MODIFIED after upper-casing; rows in any other status do not
        /// block creation.
        /// </summary>
        protected virtual bool CanCreateNewBridgeId()
        {
            if (OrderDetailHotels.Count == 0)
            {
                return true;
            }
            else
            {
                foreach(API.Core.BusinessObject oBusinessObject in OrderDetailHotels)
                {
                    OrderDetailHotel oOrderDetailHotel = oBusinessObject as OrderDetailHotel;

                    if((string.IsNullOrEmpty(oOrderDetailHotel.HotelReservationStatus) || StringsEqual(oOrderDetailHotel.HotelReservationStatus.ToUpper(), "NEW") || 
                        StringsEqual(oOrderDetailHotel.HotelReservationStatus.ToUpper(), "MODIFIED")) && (string.IsNullOrEmpty(oOrderDetailHotel.HotelReservationId) || oOrderDetailHotel.HotelReservationId.Length > 0))
                        return false;
                }

                return true;
            }
        }
        #endregion
        #region CurrentBaseLineBalance
        /// <summary>
        /// When any payment schedule is PENDING, the balance is the sum of DueAmount over PENDING
        /// rows due on or before today's server date. Later instalments are left out, so the result
        /// can be 0. Example: pending rows of 50 due yesterday and 50 due next month give 50.
        /// </summary>
        public override decimal CurrentBaseLineBalance
        {
            get
            {
                if (PaymentSchedules.Expand().Any(a => StringsEqual(((OrderPaymentSchedule)a).PaymentStatusCode, "PENDING")))
                {
                    decimal dResult = PaymentSchedules.Expand().Cast<OrderPaymentSchedule>().
                                    Where(a => a.DueDate <= Global.App.ServerDateTime.Date && StringsEqual(a.PaymentStatusCode, "PENDING")).
                                    Sum(a => a.DueAmount);

                    return dResult;
                }
                else
                {
                    // With no pending schedule, the balance is built from line totals. Example:
                    // total 200, paid 150 and write-off 10 give 60.
                    return this.BaseTotalAmount - this.BasePaidAmount + this.BaseLineWriteOffAmount;
                }
            }
        }
        #endregion
        #region CurrentActualLineBalance
        /// <summary>
        /// Mirrors CurrentBaseLineBalance in actual amounts. It uses ActualDueAmount for pending
        /// schedules, and otherwise ActualTotalAmount minus PaidAmount plus LineWriteOffAmount.
        /// </summary>
        public override decimal CurrentActualLineBalance
        {
            get
            {
                if (PaymentSchedules.Expand().Any(a => StringsEqual(((OrderPaymentSchedule)a).PaymentStatusCode, "PENDING")))
                {
                    decimal dResult = PaymentSchedules.Expand().Cast<OrderPaymentSchedule>().
                                    Where(a => a.DueDate <= Global.App.ServerDateTime.Date && StringsEqual(a.PaymentStatusCode, "PENDING")).
                                    Sum(a => a.ActualDueAmount);

                    return dResult;
                }
                else
                {
                    return this.ActualTotalAmount - PaidAmount + this.LineWriteOffAmount;
                }
            }
        }
        #endregion
    }
    #endregion
}
