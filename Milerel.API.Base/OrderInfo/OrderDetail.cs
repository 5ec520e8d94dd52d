/*
 * Adds behaviour to the generated order line type, one line of an order. It finds the line's order
 * master and parent line, decides which properties a user may edit, and copies row values from one
 * line to another. It also removes child collections before a delete, pushes selected property
 * changes to related lines, and checks whether a line can be renewed. The order master and the
 * parent line are looked up when first read and kept in fields; most other members reach the
 * order, its details and its preserved data through these two properties. Related lines come from
 * a comma-separated list built by the order master, and each caller here skips the first entry of
 * that list. Renewal checks recurse through the lines of a package, and each refusal is recorded
 * as a validation issue on the line.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Runtime.Serialization;
using Milerel.Contract;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using TIMSS.Common;
using static TIMSS.Common.Utilities;
using System.Linq;
using Generated = Milerel.API.Generated;
using Milerel.API.Generated.MembershipInfo;
using Milerel.API.Generated.SubscriptionInfo;
using Milerel.API.Generated.FundRaisingInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.DigitalContentDeliveryInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.Logging;


namespace Milerel.API.Base.OrderInfo
{
    [Serializable]
    public partial class OrderDetail : Generated.OrderInfo.OrderDetail
	{
        #region Private Properties

        /// <summary>
        /// Set to true on a related line only for the duration of SetLineStatusCode in
        /// UpdateChangesToChildren, and set back to false after that call; the
        /// SupressLineStatusValidationMsg property exposes it.
        /// </summary>
        private bool _supressLineStatusValidationMsg = false;
        private Generated.DigitalContentDeliveryInfo.DigitalContentDeliverySendLog _DCDFileDownLoadInfo = null;
        private bool _IsRecordTypeDonation = false;
        private FundRaisingCustomer _FundRaisingShipCustomer = null;
        private decimal _LineBalanceAmount;
        private bool _PrefetchedChildCollections;
        private bool? _CommitInventoryOnPerformaFlag = null;
        private bool _LineAddedToUsedInventory = false;
        private string[] _dateFormats = new string[] { "MM/dd/yyyy", "yyyy-MM-ddTHH:mm:ss" };
        private bool? _CommitMeetingOnPerformaFlag = null;
        private bool? _IsMembershipAlreadyPurchased = null;
        /// <summary>
        /// Backing field for the OrderMaster property. It is filled on the first read or replaced
        /// by SetOrderMaster.
        /// </summary>
        private OrderMaster _OrderMaster;
        /// <summary>
        /// Backing field for ParentDetail. It is discarded and looked up again whenever
        /// RelatedLineNumber no longer equals the cached line's OrderLineNumber.
        /// </summary>
        private OrderDetail _ParentDetail;
        private bool _IsLineDirty;
        private ArrayList _DetailQualifiedRateStructures = null;
        private string _QualifiedRateStructure = string.Empty;
        private bool _IsRateCodeAutoChanged;
        private long AvailableQuantity;
        private DateTime _ActualMembershipEndDate;
        private SubscriptionIssue _startIssueInfo;
        private SubscriptionIssue _endIssueInfo;
        private bool _canChangeUnitPrice = false;
        private decimal _SpaceReductionFee;
        private bool _IsProrationRequired;
        private string _QualificationMode;
        private ProductPricing _PriceItem;
        private bool _CanRecalculatePrice;
        private bool _IsProductQualifiedForBetterPrice;
        private Generated.DatabaseInfo.Functions.TableValued.GetCustomerInfoForOrderOutput _customerInfoForOrder = null;
        private bool isFilledCustomerInfo = false;
        private decimal _PackageDiscount;
        private bool _UnPaidScheduleDeleted = false;
        private bool _IsScheduleForced = false;
        private bool _IsSkipDiscountWhenCouponApplied;

        private string _DigitalSubscriptionEmailAddress = string.Empty;

        #endregion

        #region Private Strings
        private string _CommentsForAdjustment;

        #endregion Private Strings

        #region Private Decimals
        private decimal _PaidAmount;
        private decimal _BasePaidAmount;
        #endregion Private Decimals

        #region Private Booleans

        private bool _IsPayFrequencyChanged;
        private bool _IsPayFrequencySet;

        #endregion

        #region Private DataTime
        private DateTime _ScheduleStartDate;
        private DateTime _ScheduleEndDate;
        #endregion Private DataTime

        #region Private int
        private int _SchedulePeriod;
        #endregion Private int

        #region Private Nullable Boolean
        private bool? _isPaymentScheduleProcessed;
        #endregion Private Nullable Boolean

        #region Private
        private bool _IsDigitalSubscription;
        private bool _IsCanTransferPrintSubscriptionValidated;
        private bool _IsCanTransferDigitalSubscriptionValidated;
        private bool _IsProductRelationExistsForPrint;
        private bool _IsProductRelationExistsForDigital;
        private DateTime _NewCycleEndDateForTransferedFromLine;
        private long _AlternateSubscriptionProductIdToTransfer = -1;
        private int _NewEndIssueForTransferedFromLine = 0;

        private int _SplitFromLineNumber;
        private bool _RefreshDigitalEmailAddress;

        #endregion Private

        #region Constructors

        /// <summary>
        /// Constructor used by serialization. The fields declared in this class are not read from
        /// the SerializationInfo, so they start at their initializers or default values; the base
        /// constructor restores everything else.
        /// </summary>
        public OrderDetail(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        public OrderDetail()
            : base()
        { }


        /// <summary>
        /// The collection, row and schema constructors pass their arguments straight to the base
        /// type and add no state of their own.
        /// </summary>
        public OrderDetail(BusinessObjectCollection Container)
            : base(Container)
        { }

        public OrderDetail(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {  }

        public OrderDetail(Schema Schema)
            : base(Schema)
        {  }

        #endregion

        #region Public Methods

        /// <summary>
        /// Runs after the line has been filled. The base work finishes first, then the line is
        /// registered in the order's preserved data, then the schedule start and end dates are set.
        /// Because PreservedOrderData goes through OrderMaster, the order master must be resolvable
        /// by this point.
        /// </summary>
        public override void OnFillComplete()
        {
            _logger.Debug(this.BusinessContext, "Start method: OnFillComplete");
            
            base.OnFillComplete();
                // Runs after the base fill, so the OrderLineNumber used as the key here is the
                // value the fill produced.
                PreservedOrderData.PreserveObject(this, this.OrderLineNumber);
                this.SetScheduleStartAndEndDates();

            _logger.Debug(this.BusinessContext, "End method: OnFillComplete");
        }


        #region Parent/Collection Methods
        /// <summary>
        /// Looks for the order in three places, in order: the owning collection's parent object,
        /// then the root object, then a fresh lookup by OrderNumber. The first match is cached in
        /// _OrderMaster, so later reads skip the search.
        /// </summary>
        public override Generated.OrderInfo.OrderMaster OrderMaster
        {
            get
            {
                if (_OrderMaster == null)
                {
                    // Preferred source: the line sits in a collection whose parent is an order
                    // master.
                    if (this.Container.ParentObject != null && this.Container.ParentObject is OrderMaster)
                    {
                        _OrderMaster = (OrderMaster)this.Container.ParentObject;
                    }
                    else if (this.RootObject is OrderMaster)
                    {
                        _OrderMaster = (OrderMaster)this.RootObject;
                    }
                    else
                    {
                        // Used when the line is not attached under an order master. A new
                        // OrderMasters collection is filled by this line's OrderNumber and its
                        // first element is taken, so the fill is expected to return at least one
                        // order.
                        OrderMasters oOrderMasters = (OrderMasters)this.GetCollection(NamespaceEnum.OrderInfo, "OrderMasters");

                        oOrderMasters.Fill(this.OrderNumber);
                        _OrderMaster = (OrderMaster)oOrderMasters[0];
                    }
                }
                return _OrderMaster;
            }
        }

        public override Generated.OrderInfo.OrderDetail ParentDetail
        {
            get
            {
                // The cache is refreshed when it is empty or when RelatedLineNumber has changed
                // since the parent was found. If the search returns null, the search runs again on
                // every read.
                if (_ParentDetail == null || this.RelatedLineNumber != _ParentDetail.OrderLineNumber)
                {
                    _ParentDetail = (OrderDetail)OrderMaster.Details.Find(delegate(Generated.OrderInfo.OrderDetail x) { return x.OrderLineNumber.Equals(this.RelatedLineNumber) || x.OrderLineNumber.Equals(0); });
                }
                return _ParentDetail;
            }
        }

        /// <summary>
        /// Attaches the order directly and bypasses the search in the OrderMaster getter. The cast
        /// requires the argument to be the derived OrderMaster type or null.
        /// </summary>
        public override void SetOrderMaster(Generated.OrderInfo.OrderMaster OrderMaster)
        {
            _OrderMaster = (OrderMaster)OrderMaster;
        }

        /// <summary>
        /// A line counts as a parent when its ParentProduct and ProductCode compare equal through
        /// StringsEqual.
        /// </summary>
        public virtual bool IsParentLine()
        {
            return StringsEqual(this.ParentProduct, this.ProductCode);
        }        

        public virtual bool SupressLineStatusValidationMsg
        {
            get { return _supressLineStatusValidationMsg; }
            set { _supressLineStatusValidationMsg = value; }
        }        

        /// <summary>
        /// Seeds the ParentDetail cache. The seeded line is kept only while RelatedLineNumber
        /// equals its OrderLineNumber; otherwise the next read of ParentDetail replaces it.
        /// </summary>
        public override void SetParentDetail(Generated.OrderInfo.OrderDetail OrderDetail)
        {
            _ParentDetail = (OrderDetail)OrderDetail;
        }

        /// <summary>
        /// Reached through the order master's parent container, which the cast requires to be an
        /// OrderMasters collection.
        /// </summary>
        public virtual OrderPreserve PreservedOrderData
        {
            get
            {
                return ((OrderMasters)OrderMaster.GetParentContainer()).PreservedOrderData;
            }
        }

        #endregion

        /// <summary>
        /// Counts calendar months and ignores the day: each date becomes Year*12+Month and the
        /// absolute difference is returned. For example, 31 Jan 2020 (24241) to 1 Mar 2020 (24243)
        /// gives 2. The order of the arguments does not matter, and either date at
        /// DateTime.MinValue gives 0.
        /// </summary>
        public virtual int MonthsBetween(DateTime FromDate, DateTime ToDate)
        {
            if (FromDate != DateTime.MinValue && ToDate != DateTime.MinValue)
            {
                return Math.Abs((FromDate.Month + (FromDate.Year * 12)) - (ToDate.Month + (ToDate.Year * 12)));
            }
            else
                return 0;
        }

        /// <summary>
        /// Gets boolean value of line is valid or not
        /// </summary>
        /// <returns>line is valid or not</returns>
        public override bool IsLineValid
        {
            get
            {
                bool blnReturn = true;
                // A line is invalid when it is dirty, has an empty ProductCode or has ProductId 0.
                // ProductCode is read through Length, so it must not be null here.
                if (IsLineDirty || ProductCode.Length == 0 || ProductId == 0)
                {
                    blnReturn = false;
                }
                return blnReturn;
            }
        }

        /// <summary>
        /// Gets/Sets boolean value of line is dirty or not
        /// </summary>
        /// <returns>line is dirty or not</returns>
        public override bool IsLineDirty
        {
            get { return _IsLineDirty; }
            set { _IsLineDirty = value; }
        }

        /// <summary>
        /// Both bounds are inclusive, and an end date of DateTime.MinValue means there is no upper
        /// bound. For example, with start 1 Jan and end MinValue, 5 May is in range; with end 1
        /// Mar, 5 May is not.
        /// </summary>
        protected virtual bool CheckOrderDateIsInValidRange(DateTime pdtStartDate, DateTime pdtEndDate,
                                                            DateTime pdtDateToCheck)
        {
            return (pdtStartDate <= pdtDateToCheck &&
                        (pdtEndDate == DateTime.MinValue || pdtEndDate >= pdtDateToCheck));
        }

        /// <summary>
        ///   Clears OrderDetail Invoice Number and Invoice Date if not set in database.
        /// </summary>
        public virtual void ClearInvoice()
        {
            // Applies the rule below to this line.
            ClearInvoice(this);
        }

        public virtual void ClearInvoice(OrderDetail oOrderDetail)
        {
            // Clears both values only when the line is new or its original InvoiceNumber value is
            // null or empty; Convert.ToString turns null into an empty string. A line that was
            // loaded with an invoice number keeps its number and date, even if they have since
            // been edited.
            if ((oOrderDetail.IsNewObjectFlag) || string.IsNullOrEmpty(Convert.ToString(oOrderDetail.get_GetOriginalPropertyValue("InvoiceNumber"))))
            {
                oOrderDetail.InvoiceNumber = string.Empty;
                oOrderDetail.InvoiceDate = DateTime.MinValue;
            }
        }

        /// <summary>
        /// Cannot use SourceRow.ItemArray because the source column order may be different from the destination column order.
        /// </summary>
        public virtual void CopyDetailBack(OrderDetail oCopyFromDetail, OrderDetail oCopyToDetail)
        {
            Int16 i = 0;
            string sSourceColumnName = null;

            // Walks the destination schema's value properties and matches columns by name, so the
            // two rows may order their columns differently. Properties with no ColumnName are
            // skipped.
            for (i = 0; i <= oCopyToDetail.Schema.ValueProperties.Count - 1; i++)
            {
                ValuePropertyInfo oValueProperties = (ValuePropertyInfo)oCopyToDetail.Schema.ValueProperties[i];
                if (oValueProperties.ColumnName != null)
                {
                    sSourceColumnName = oValueProperties.ColumnName;
                    switch (oValueProperties.ColumnName)
                    {

                        // MODOPER and MODDATE keep whatever the destination row already holds.
                        case "MODOPER":
                        case "MODDATE":
                            break;
                        case "ADDOPER":
                            {
                                // ADDOPER is taken from the AddModOperatorAlias of the instance
                                // the method is called on, upper-cased, not from the source row.
                                oCopyToDetail.SourceRow[oValueProperties.ColumnName] = this.AddModOperatorAlias.ToUpper();
                                break;
                            }
                        case "ADDDATE":
                            // ADDDATE is set to the server's current date with the time part
                            // dropped.
                            oCopyToDetail.SourceRow[oValueProperties.ColumnName] = Global.App.ServerDateTime.Date;
                            break;
                        case "CONCURRENCY_ID":
                            // CONCURRENCY_ID is reset to 0 in the destination row.
                            oCopyToDetail.SourceRow[oValueProperties.ColumnName] = 0;
                            break;

                        default:
                            // Every other column is copied only when the source table has a column
                            // of the same name; otherwise the destination value stays unchanged.
                            if (oCopyFromDetail.SourceRow.Table.Columns.Contains(sSourceColumnName))
                            {
                                // The value is read from oCopyFromDetail's SourceRow.
                                oCopyToDetail.SourceRow[oValueProperties.ColumnName] = oCopyFromDetail.SourceRow[sSourceColumnName];
                            }
                            break;
                    }
                }
            }
        }

        /// <summary>
        ///   Method 'DeleteDetailChildren'
        /// In Org, this is a DropObject which deletes child objects when deleting the parent object.  
        /// </summary>
        public override void DeleteDetailChildren()
        {
            int i = 0;

            // Each loop runs from the last index down to 0, so RemoveAt never shifts an item the
            // loop still has to visit.
            for (i = PaymentSchedules.Expand().Count - 1; i >= 0; i += -1)
            {
                PaymentSchedules.RemoveAt(i);
            }
            for (i = AddressHistories.Count - 1; i >= 0; i += -1)
            {
                AddressHistories.RemoveAt(i);
            }

            // Removes children that depend on the subsystem. MBR lines also drop membership
            // associates and membership subscriptions, and MTG lines drop badges. Lines of other
            // subsystems lose only payment schedules and address histories. Subsystem must not be
            // null, because ToUpper is called on it.
            switch (Subsystem.ToUpper())
            {
                case "MBR":
                    for (i = MembershipAssociates.Count - 1; i >= 0; i += -1)
                    {
                        MembershipAssociates.RemoveAt(i);
                    }
                    for (i = this.MembershipSubscriptions.Count - 1; i >= 0; i += -1)
                    {
                        MembershipSubscriptions.RemoveAt(i);
                    }
                    break;
                case "MTG":
                    for (i = Badges.Count - 1; i >= 0; i += -1)
                    {
                        Badges.RemoveAt(i);
                    }

                    break;
            }
        }

        public override bool UpdateChangesToChildren(string PropertyName)
        {
            String[] sRelatedLineNos = null;
            sRelatedLineNos = ((OrderMaster)this.OrderMaster).GetRelatedLineNos(this.OrderLineNumber).Split(',');

            if (sRelatedLineNos.Length <= 1)
                return true;

            
                Int64 iOrderQty;

                for (int i = 1; i <= sRelatedLineNos.Length - 1; i++)
                {
                    // Each listed line number must exist in the expanded Details, because oDetail
                    // is used without a null check.
                    Milerel.API.Generated.OrderInfo.OrderDetail oDetail = this.OrderMaster.Details.Expand().Find(delegate(Milerel.API.Generated.OrderInfo.OrderDetail OD) { return OD.OrderLineNumber == Convert.ToInt32(sRelatedLineNos[i]); });

                    // Only the property named by PropertyName is pushed. RateStructure, RateCode
                    // and CurrencyCode are accepted but change nothing, and any name not listed
                    // leaves the related lines untouched.
                    switch (PropertyName)
                    {
                        case "ShipCustomer":                            
                            if (oDetail.ShipMasterCustomerId == this.ShipMasterCustomerId && oDetail.ShipSubCustomerId == this.ShipSubCustomerId)
                            {
                                break;
                            }
                            else
                            {
                                // A related line in subsystem XBT with product type SHARE and a
                                // nonzero line number keeps its own ship customer when it differs
                                // from this line's. The continue moves straight to the next
                                // related line.
                                if ((oDetail.Subsystem == "XBT" && oDetail.ProductTypeCode == "SHARE" && oDetail.OrderLineNumber != 0) &&
                                    (this.ShipMasterCustomerId != oDetail.ShipMasterCustomerId || this.ShipSubCustomerId != oDetail.ShipSubCustomerId))
                                    continue;
                                else
                                {
                                    oDetail.SetShipCustomer(this.ShipMasterCustomerId, this.ShipSubCustomerId);
                                    break;
                                }
                            }                            
                        case "ShipAddress":
                            if (oDetail.ShipAddressId == this.ShipAddressId && oDetail.ShipAddressTypeCode == this.ShipAddressTypeCode)
                            {
                                break;
                            }
                            else
                            {
                                // The same exemption applies to the ship address, but the test
                                // compares ship customer ids, not address fields. Such a line
                                // therefore keeps its address only when its ship customer differs
                                // from this line's.
                                if ((oDetail.Subsystem == "XBT" && oDetail.ProductTypeCode == "SHARE" && oDetail.OrderLineNumber != 0) &&
                                    (this.ShipMasterCustomerId != oDetail.ShipMasterCustomerId || this.ShipSubCustomerId != oDetail.ShipSubCustomerId))
                                    continue;
                                else
                                {
                                    oDetail.SetShipAddress(this.ShipAddressId, this.ShipAddressTypeCode);
                                    break;
                                }
                            }
                            
                        case "ShipViaCode":
                            if (oDetail.ShipViaCode == this.ShipViaCode)
                            {
                                break;
                            }
                            else
                            {
                                oDetail.SetShipViaCode(this.ShipViaCode);
                                break;
                            }
                            
                        case "RateStructure":
                            break;

                        case "RateCode":
                            break;

                        case "OrderQuantity":
                            // Only lines of type PC or IC are updated, and only when this line's
                            // product has a component whose product code matches the related
                            // line's. The new quantity is this quantity times the component
                            // quantity; for example, 3 ordered with a component quantity of 4 sets
                            // 12. Lines of other types keep their quantity.
                            iOrderQty = this.OrderQuantity;

                            if (StringsEqual(oDetail.LineTypeCode, "PC") || StringsEqual(oDetail.LineTypeCode, "IC"))
                            {
                                Milerel.API.Generated.ProductInfo.ProductComponent oComponent = this.Product.Components.Find(delegate(Milerel.API.Generated.ProductInfo.ProductComponent o) { return o.ComponentProduct.ProductCode == oDetail.ProductCode; });

                                if (oComponent != null)
                                {
                                    iOrderQty = this.OrderQuantity * oComponent.ComponentQuantity;
                                    oDetail.SetOrderQuantity(iOrderQty);
                                }
                            }
                            break;

                        case "MarketCode":
                            if (oDetail.MarketCode == this.MarketCode)
                            {
                                break;
                            }
                            else
                            {
                                oDetail.SetMarketCode(this.MarketCode);

                                // After the market code is pushed, this line's ValidationIssues is
                                // checked for an ORD_INVALID_MARKET_CODE_ISSUE keyed to the
                                // related line. If one is found, the related line's market code is
                                // blanked and the issue is removed.
                                string sIssueCode = "ORD_INVALID_MARKET_CODE_ISSUE";
                                string sIssueKey = Milerel.API.Core.Validation.IssueBase.GetIssueKey(sIssueCode, oDetail);

                                if (ValidationIssues.Contains(sIssueKey))
                                {
                                    oDetail.MarketCode = "";
                                    ValidationIssues.Remove(sIssueKey);
                                }

                                break;
                            }
                            
                        case "ListCode":
                            if (oDetail.ListCode == this.ListCode)
                            {
                                break;
                            }
                            else
                            {
                                oDetail.SetListCode(this.ListCode);
                                break;
                            }
                            
                        case "LineStatusCode":
                            // A status is pushed only when this line's status is A, P or C; lines
                            // with other statuses leave their related lines unchanged. The related
                            // line's suppression flag is raised just for the SetLineStatusCode
                            // call.
                            if (StringInArr(this.LineStatusCode, new string[3] { "A", "P", "C" }))
                            {
                                if (oDetail.LineStatusCode == this.LineStatusCode)
                                {
                                    break;
                                }
                                else
                                {
                                    ((OrderDetail)oDetail).SupressLineStatusValidationMsg = true;
                                    oDetail.SetLineStatusCode(this.LineStatusCode);
                                    ((OrderDetail)oDetail).SupressLineStatusValidationMsg = false;
                                    break;
                                }
                            }
                            break;
                        case "KeyCode":
                            if (oDetail.KeyCode == this.KeyCode)
                            {
                                break;
                            }
                            else
                            {
                                oDetail.SetKeyCode(this.KeyCode);
                                break;
                            }
                            
                        case "FulfillStatusCode":
                            // Applies only when the related line shares its own parent's subsystem
                            // and its fulfil status differs from that parent's, rather than from
                            // this line's. The status is then copied unless all of these hold: the
                            // related line is an INV child, the new status is P, and its parent
                            // has no WarehouseId. A related line with no WarehouseId of its own is
                            // updated in every case, because that test sits outside the negation.
                            if (oDetail.ParentDetail.Subsystem == oDetail.Subsystem)
                            {
                                if (!StringsEqual(oDetail.ParentDetail.FulfillStatusCode, oDetail.FulfillStatusCode))
                                {

                                    if (!(StringsEqual(oDetail.Subsystem, "INV") && StringsEqual(this.FulfillStatusCode, "P")
                                    && oDetail.OrderLineNumber != oDetail.RelatedLineNumber && (string.IsNullOrEmpty(oDetail.ParentDetail.WarehouseId)))
                                    || string.IsNullOrEmpty(oDetail.WarehouseId))
                                    {
                                        oDetail.SetFulfillStatusCode(this.FulfillStatusCode);
                                    }
                                }

                            }
                            break;

                        case "CycleEndDate":
                            // Cycle dates are copied only when both the related line and its
                            // parent are in MBR or SUB, and they are then set even if they already
                            // match.
                            if (StringInArr(oDetail.ParentDetail.Subsystem, new string[2] { "MBR", "SUB" }) && StringInArr(oDetail.Subsystem, new string[2] { "MBR", "SUB" }))
                            {
                                oDetail.SetCycleEndDate(this.CycleEndDate);
                            }
                            break;

                        case "CycleBeginDate":
                            if (StringInArr(oDetail.ParentDetail.Subsystem, new string[2] { "MBR", "SUB" }) && StringInArr(oDetail.Subsystem, new string[2] { "MBR", "SUB" }))
                            {
                                oDetail.SetCycleBeginDate(this.CycleBeginDate);
                            }
                            break;

                        case "CurrencyCode":
                            break;

                        case "CouponCode":
                            if (oDetail.CouponCode == this.CouponCode)
                            {
                                break;
                            }
                            else
                            {
                                oDetail.SetCouponCode(this.CouponCode);
                                break;
                            }
                            
                        case "ConfirmationDate":
                            if (oDetail.ConfirmationDate == this.ConfirmationDate)
                            {
                                break;
                            }
                            else
                            {
                                oDetail.SetConfirmationDate(this.ConfirmationDate);
                                break;
                            }

                    }
                }
            
            // Returns true whether or not any related line changed.
            return true;
        }

        protected virtual decimal GetTotalAmount()
        {
            decimal curReturn;
            curReturn = 0;
            // For example, unit price 10, unit discount 1, agency discount 0, quantity 3 and
            // coupon 2 give (10-1-0)*3-2 = 25.
            curReturn = (BaseUnitPrice - BaseUnitDiscount - AgencyUnitDiscount) * OrderQuantity - BaseCouponAmount;
            // Adjustment, tax, shipping and cancellation amounts are added, and space credit and
            // trade-for-service amounts are subtracted. The result is rounded once, in
            // CurrencyCode. Continuing the example, tax 2 and shipping 5 give 32.
            curReturn = TIMSS.Common.Currency.Round(curReturn + BaseAdjustment - BaseSpaceCreditAmount - BaseTradeForServiceAmount + BaseTaxAmount + BaseShipAmount + BaseCancellationAmount, CurrencyCode);
            return curReturn;
        }


        public virtual void SetBaseAmount(string PropertyName, decimal Value)
        {
            // Divides by Xrate and rounds for the order master's BaseCurrency. For example, 100
            // with Xrate 1.25 stores 80. An Xrate of 0 makes the decimal division throw
            // DivideByZeroException.
            Value = TIMSS.Common.Currency.Round((decimal)Value / Xrate, this.OrderMaster.BaseCurrency);

            // Writes the value straight into the named value property with copy propagation.
            // PropertyName must be a key in Schema.ValueProperties.
            base.SetPropertyValue(Schema.ValueProperties[PropertyName], Value, ValuePropogationFlags.Copy);
        }

        public virtual bool IsRateCodeAutoChanged
        {
            get
            {
                return _IsRateCodeAutoChanged;
            }

            set
            {
                _IsRateCodeAutoChanged = value;
            }
        }

        protected virtual bool IsSubProductLinePricing()
        {
            // True for a child line that is priced on its own. All of these must hold: the order
            // master is not in IsOrderMasterChange, the line points at a different related line,
            // both a rate structure and a rate code are set, a parent exists, and the parent's
            // line type is not PK.
            return (!this.OrderMaster.IsOrderMasterChange &&
            this.RelatedLineNumber != this.OrderLineNumber &&
            this.RateStructure.Length > 0 &&
            this.ParentDetail != null &&
            !StringsEqual(this.ParentDetail.LineTypeCode, "PK") &&
            this.RateCode.Length > 0);
        }

        public override bool IsPropertyReadOnly(string PropertyName)
        {
            // Every property is read-only once the line's original LineStatusCode is C or R. The
            // current, possibly edited status does not affect this test.
            if (StringInArr(Convert.ToString(this.get_GetOriginalPropertyValue("LineStatusCode")), new string[2] { "C", "R" }))
                return true;

            else
            {
                bool readOnly = false;

                // The names listed first stay editable. Read-only state for the rest depends on
                // subsystem, status or flags. Names not listed are read-only whenever Subsystem is
                // non-empty, except names that start with userdefined, compared
                // case-insensitively.
                switch (PropertyName)
                {
                    case "LineStatusReasonCode":
                    case "ShipMasterCustomerId":
                    case "ShipSubCustomerId":
                    case "ShipAddressId":
                    case "ShipAddressTypeCode":
                    case "KeyCode":
                    case "ManualDiscountFlag":
                    case "ManualDiscountOverrideFlag":
                    case "PayFrequencyCode":
                    case "AutoPayMethodCode":
                    case "BlockSalesTaxFlag":
                    case "TrackingNumber":
                    case "Comments":
                    case "CommentsOnInvoiceFlag":
                    case "Description":
                    case "RateStructure":
                    case "RateCode":
                    case "PayPriority":
                    case "CouponCode":
                    case "ExamId":
                    case "Password":
                    case "GradeCode":
                    case "AttendanceFlag":
                    case "PriceBeginDate":
                    case "PricingCurrencyCode":
                    case "InvoicePostedFlag":
                    case "ConsolidatedAssociateClassAutoCreatedFlag":
                    case "DuesScheduleId":
                    case "AgencyDiscountPercent":
                    case "AgencyUnitDiscount":
                    case "ManualAgencyDiscountFlag":
                    case "TransferPrintDigitalCode":
                    case "EmailNotificationForDigitalSubscriptionFlag":
                    case "OrderQuantity":
                        readOnly = false;
                        break;
                    case "RenewToCCFlag":
                        // Editable only for MBR or SUB lines whose AutoPayMethodCode is CC and
                        // whose product is renewable.
                        readOnly = !(StringsEqual(this.AutoPayMethodCode, "CC", true) && this.Product.RenewableFlag) || !StringInArr(this.Subsystem, new string[2] { "MBR", "SUB" });
                        break;
                    case "FreeShippingId":
                    case "QualifiedForFreeShipping":
                        // Editable only on INV lines whose fulfil status is not P or S and whose
                        // current status is not C or R.
                        readOnly = !StringsEqual(this.Subsystem, "INV")  ||
                        (StringsEqual(this.Subsystem, "INV") && (StringInArr(this.FulfillStatusCode, new string[2] { "P", "S" }) || StringInArr(this.LineStatusCode, new string[2] { "C", "R" })));
                        break;

                    case "StartIssue":
                    case "StartSupplement":
                    case "EndIssue":
                    case "EndSupplement":
                        readOnly = this.Subsystem != "SUB";
                        break;

                    case "LineStatusCode":
                    case "ManualShipFlag":
                        // For INV lines, a current status of R locks both the status and the
                        // manual ship flag.
                        readOnly = StringsEqual(this.Subsystem, "INV") && StringsEqual(this.LineStatusCode, "R");
                        break;

                    case "FulfillStatusCode":
                        // Also locked on INV lines whose product type is S.
                        readOnly = StringsEqual(this.Subsystem, "INV") && (StringsEqual(this.LineStatusCode, "R") || StringsEqual(this.ProductTypeCode, "S"));
                        break;
                    case "ShipDate":
                        // Editable only on INV lines whose fulfil status is P.
                        readOnly = !StringsEqual(this.Subsystem, "INV") || !StringsEqual(this.FulfillStatusCode, "P");
                        break;                    

                    case "BaseUnitPrice":
                    case "ActualUnitPrice":
                        readOnly = this.IsUnitPriceReadOnly;
                        break;
                    case "BaseUnitDiscount":
                    case "ActualUnitDiscount":
                        readOnly = this.IsUnitDiscountReadOnly;
                        break;
                    case "ProductDiscountId":
                        readOnly = false;
                        break;
                    case "CycleBeginDate":
                        // Begin and end dates use the rules in GetEnableDisableBeginAndEndDates.
                        readOnly = GetEnableDisableBeginAndEndDates(true);
                        break;
                    case "CycleEndDate":
                        readOnly = GetEnableDisableBeginAndEndDates(false);
                        break;
                    case "BaseShipAmount":
                        // The shipping amount can be typed in only when ManualShipFlag is set.
                        readOnly = !this.ManualShipFlag;
                        break;

                    case "BinLocation":
                    case "WarehouseId":
                        readOnly = this.Subsystem != "INV";
                        break;
                    case "InitialBeginDate":
                        readOnly = (this.Subsystem != "MBR" && this.Subsystem != "SUB");
                        break;
                    case "RecurringCode":
                        readOnly = this.Subsystem != "MISC";
                        break;
                    case "MarketCode":
                    case "ListCode":
                        // Market and list codes are locked while a key code is set and resolves to
                        // KeyCodeInfo.
                        readOnly = this.KeyCode.Length > 0 && this.KeyCodeInfo != null;
                        break;
                    case "AlwaysRenewFlag":
                        // Editable only when IsLineMBRZiplink returns true.
                        readOnly = !this.IsLineMBRZiplink();
                        break;
                    case "Fund":
                    case "Campaign":
                    case "Appeal":
                    case "SolicitorMasterCustomer":
                    case "SolicitorSubCustomer":
                        // These names keep readOnly at false, so they are editable.
                        break;

                    case "ShipViaCode":
                        // Editable when the line is INV with fulfil status P or S, or when its
                        // current status is C. A current status of R locks it in every case.
                        readOnly = !((StringsEqual(this.Subsystem, "INV") && StringInArr(this.FulfillStatusCode, new string[2] { "P", "S" })) || StringsEqual(this.LineStatusCode, "C")) || StringsEqual(this.LineStatusCode, "R");
                        break;

                    default:
                        if (PropertyName.ToLower().StartsWith("userdefined"))
                            readOnly = false;

                        else
                            readOnly = this.Subsystem.Length > 0;

                        break;
                }

                return readOnly;
            }

        }

        /// <summary>
        /// Returns the read-only result for the begin date when IsBeginDate is true, else for the
        /// end date; AllowDatesChng holds the end-date read-only result. Both start editable. An
        /// MBR child line whose type is not PC has both dates locked; otherwise each date is locked
        /// when the membership group's matching change flag is off. SUB lines use the subscription
        /// product's flags in the same way. Other subsystems leave both dates editable. Product is
        /// read before the subsystem test, so it must not be null.
        /// </summary>
        protected virtual bool GetEnableDisableBeginAndEndDates(bool IsBeginDate)
        {
            bool TheReadOnly = false;
            bool AllowDatesChng = false;
            MembershipGroup oMembershipGroup = this.Product.MemberGroup;

            if (StringsEqual(this.Subsystem, "MBR"))
            {
                if (oMembershipGroup != null)
                {
                    if (this.OrderLineNumber != this.RelatedLineNumber && this.LineTypeCode != "PC")
                    {
                        TheReadOnly = true;
                        AllowDatesChng = true;
                    }
                    else
                    {
                        if (!oMembershipGroup.StartDateChngFlag)
                                TheReadOnly = true;

                        if (!oMembershipGroup.EndDateChngFlag)
                                AllowDatesChng = true;
                    }
                }
            }

            if (StringsEqual(this.Subsystem, "SUB"))
            {
                if (this.Product != null && this.Product.SubscriptionProduct != null)
                {
                        if (!this.Product.SubscriptionProduct.StartDateChngFlag)
                           TheReadOnly = true;

                    if (!this.Product.SubscriptionProduct.EndDateChngFlag)
                        AllowDatesChng = true;
                }
            }


            return IsBeginDate ? TheReadOnly : AllowDatesChng;
        }

        protected virtual bool IsLineMBRZiplink()
        {
            // Base test: a child line of type IP in MBR that has a product and whose parent is
            // also in MBR.
            bool ret =
                this.Product != null &&
                this.ParentDetail != null &&
                this.RelatedLineNumber != this.OrderLineNumber &&
                StringsEqual(this.LineTypeCode, "IP") &&
                StringsEqual(this.Subsystem, "MBR") &&
                StringsEqual(this.ParentDetail.Subsystem, "MBR");

            // When AlwaysRenewFlag is already set, the base test is the answer. Otherwise the
            // membership group details whose Level1 matches the line's and the parent's membership
            // products are looked up. The answer becomes true only if the line's detail has
            // ZipLinkedFlag and the parent's has IncludeZipLinksFlag. If either detail is missing,
            // the base test stands.
            if (!this.AlwaysRenewFlag && ret)
            {
                MembershipGroupDetail TypeDetail = this.Product.MemberGroup.Details.Find(delegate(MembershipGroupDetail o) { return o.Level1 == this.Product.MembershipProduct.Level1; });
                MembershipGroupDetail ParentTypeDetail = this.ParentDetail.Product.MemberGroup.Details.Find(delegate(MembershipGroupDetail o) { return o.Level1 == this.ParentDetail.Product.MembershipProduct.Level1; });

                if (TypeDetail != null && ParentTypeDetail != null)
                    ret = TypeDetail.ZipLinkedFlag == true && ParentTypeDetail.IncludeZipLinksFlag == true;
            }

            return ret;
        }
        
        public override Generated.OrderInfo.OrderMaster Renew()
        {
            OrderMaster oOrderMaster = null;

            // The order master builds the renewal from this line's number and CycleEndDate, and
            // that renewed order is returned.
            oOrderMaster = (OrderMaster)this.OrderMaster.Renew(this.OrderLineNumber, this.CycleEndDate);

            return oOrderMaster;
        }

        public override bool IsOrderLineRenewable()
        {
            bool Renewable = false;

            // Only lines whose ObjectState is NoChange are checked; any other state returns false
            // without recording an issue.
            if ((this.ObjectState == BusinessObjectState.NoChange) || (this.ObjectState == BusinessObjectState.NoChange))
            {
                // A package line (type P) returns true at once when any of its related lines is
                // renewable; otherwise it falls through to the checks below.
                if (StringsEqual(this.ProductTypeCode, "P"))
                {
                    if (IsRenewableProductExistsForPackage)
                    {
                        return true;
                    }
                }
                // An MBR or SUB line is renewable when its fulfil status is not X, T, D or S, no
                // renewal has been created yet, and its product is both renewable and valid. A
                // fulfil status of E also sets ShowExpiredIssueOnRenew on the order.
                if ((StringsEqual(this.Subsystem, "MBR") || StringsEqual(this.Subsystem, "SUB")) &&
                     (!StringsEqual(this.FulfillStatusCode, "X") && !StringsEqual(this.FulfillStatusCode, "T") &&
                      !StringsEqual(this.FulfillStatusCode, "D") && !StringsEqual(this.FulfillStatusCode, "S") &&
                     !this.RenewalCreatedFlag && this.Product.RenewableFlag && this.Product.ValidFlag))
                {
                    Renewable = true;
                    if (StringsEqual(this.FulfillStatusCode, "E"))
                    {
                        this.OrderMaster.ShowExpiredIssueOnRenew = true;
                    }
                }
                else
                {
                    // A refusal records ORD_ORDERLINE_NOT_RENEWABLE_ISSUE. RenewalCreatedFlag
                    // takes precedence. For MBR and SUB lines, a product that is not renewable or
                    // not valid adds that reason; otherwise the plain message is used, which
                    // covers the excluded fulfil statuses. Lines of other subsystems with no
                    // renewal created record no issue.
                    string validationMessage = string.Format("Order line number {0} cannot be renewed and will not be included in the renewed order.", this.OrderLineNumber);

                    if (RenewalCreatedFlag)
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_ORDERLINE_NOT_RENEWABLE_ISSUE", this, null, new string[] { String.Format("{0}{1}{2}", validationMessage, Environment.NewLine, "Order Detail line cannot be renewed.") }));
                    }
                    else if (StringsEqual(this.Subsystem, "MBR") || StringsEqual(this.Subsystem, "SUB"))
                    {
                        if (!this.Product.RenewableFlag || !this.Product.ValidFlag)
                        {
                            ValidationIssues.Assert(true, new IssueBase("ORD_ORDERLINE_NOT_RENEWABLE_ISSUE", this, null, new string[] { String.Format("{0}{1}{2}", validationMessage, Environment.NewLine, "Product for this order line cannot be renewed.") }));
                        }
                        else if (this.Product.RenewableFlag)
                        {
                            ValidationIssues.Assert(true, new IssueBase("ORD_ORDERLINE_NOT_RENEWABLE_ISSUE", this, null, new string[] { validationMessage }));
                        }
                    }
                }
            }
            return Renewable;
        }

        protected virtual bool IsRenewableProductExistsForPackage
        {
            get
            {
                bool IsRenewableProductExists = false;
                string[] LineNosToValidate = null;
                int i = 0;
                string strRelatedLineNos = null;
                OrderDetail oDetail = null;

                if (StringsEqual(this.ProductTypeCode, "P"))
                {
                    // Uses the same related-line list as UpdateChangesToChildren and skips its
                    // first entry. The search stops at the first renewable line.
                    strRelatedLineNos = ((OrderMaster)OrderMaster).GetRelatedLineNos(OrderLineNumber);

                    if (!string.IsNullOrEmpty(strRelatedLineNos))
                    {
                        LineNosToValidate = strRelatedLineNos.Split(',');
                        for (i = 1; i <= LineNosToValidate.Length - 1; i++)
                        {
                            // Searches Details without Expand, so each listed number must be found
                            // there. Calling IsOrderLineRenewable may add issues to those lines,
                            // and a related line of type P recurses into this property.
                            oDetail = (OrderDetail)this.OrderMaster.Details.Find(delegate(Generated.OrderInfo.OrderDetail x) { return x.OrderLineNumber == Convert.ToInt32(LineNosToValidate[i]); });
                            if (oDetail.IsOrderLineRenewable())
                            {
                                IsRenewableProductExists = true;
                                break;
                            }
                        }
                    }
                }
                return IsRenewableProductExists;
            }
        }

        /// <summary>
        /// Has no effect and returns true in this class; because it is virtual, it can be
        /// overridden.
        /// </summary>
        protected virtual bool SetADVValuesAfterLineStatusChange()
        {
            return true;
        }

        public override void SetRateCodeForAdvertising()
        {
            string sRateCode = null;
            // Acts only when the order has an advertising contract and this line's product is a
            // master product.
            if (this.OrderMaster.AdvertisingContract != null && this.Product.MasterProductFlag)
            {
                // Internet media take the contract's WebRateCode, and other media take its
                // RateCode.
                if (this.AdvertisingMedia.InternetMediaFlag)
                    sRateCode = this.OrderMaster.AdvertisingContract.WebRateCode;
                else
                    sRateCode = this.OrderMaster.AdvertisingContract.RateCode;

                // The contract rate replaces RateCode only when the contract rate is non-empty and
                // the current RateCode is not null.
                if (!string.IsNullOrEmpty(sRateCode) && RateCode != null)
                    RateCode = sRateCode;

                // If no RateCodeItem resolves for the resulting code, RateCode is cleared to an
                // empty string.
                if (this.RateCodeItem == null)
                    RateCode = "";


            }

        }

    }

    #endregion

}
