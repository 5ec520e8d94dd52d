/*
 * Prepares and carries out the transfer of one order line and its sub-lines, either within its
 * existing order or onto a new order. GetTransferInput loads the order's masters by number and
 * finds the requested line. It then fills a TransferInputDTO with defaults, rate choices, pay
 * frequencies, summary amounts and a tree of sub-products. RecalculateRateFields rebuilds the
 * target rate choices after the caller changes the product or ship customer, and TransferOrder
 * takes the edited input back and runs preparation, checks, date and rate setup,
 * ProcessOrderTransfer and validation, returning a TransferProcessResult. State is shared through
 * instance properties, so TransferOrder expects TransferredMasterCollectionToSave to be loaded and
 * the input's target rate list to be set.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Milerel.DataAccess;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.AccountingInfo;


namespace Milerel.API.Base.OrderInfo
{
    [Serializable]
    public partial class TransferHelper
    {
        #region Properties

        /// <summary>
        /// Orders loaded for the transfer; the entry at index 0 is read as the existing source
        /// order by GetTransferInput, GetRateInfo and TransferOrder, and every master in it is
        /// validated near the end of TransferOrder.
        /// </summary>
        public OrderMasters TransferredMasterCollectionToSave
        {
            get;
            set;
        }

        public OrderMaster TransferredExistingOrderMaster
        {
            get;
            set;
        }

        public OrderMaster TransferredNewOrderMaster
        {
            get;
            set;
        }

        public List<Milerel.API.Generated.OrderInfo.OrderDetail> TransferredNewOrderDetails
        {
            get;
            set;
        }

        public OrderDetail TransferredNewOrderDetail
        {
            get;
            set;
        }

        /// <summary>
        /// The line being transferred, found by TransferInput.OrderLineNumber among the expanded
        /// details of the first master; several methods look it up again so it matches the current
        /// collection.
        /// </summary>
        public OrderDetail TransferRequestedDetail
        {
            get;
            set;
        }

        public List<Milerel.API.Generated.OrderInfo.OrderDetail> TransferRequestedDetails
        {
            get;
            set;
        }

        protected OrderDetail OriginalOrderDetail
        {
            get;
            set;
        }

        public OrderMasters OriginalOrderMasters
        {
            get;
            set;
        }

        protected OrderMaster OriginalOrderMaster
        {
            get;
            set;
        }

        protected OrderDetails OriginalOrderDetails
        {
            get;
            set;
        }

        /// <summary>
        /// Business context used for lookups, queries and collection loading; GetTransferInput and
        /// RecalculateRateFields set it, while TransferOrder relies on it being set already.
        /// </summary>
        public BusinessContext Context
        {
            get;
            set;
        }

        public TransferProcessResult TransferProcessResult
        {
            get;
            set;
        }

        /// <summary>
        /// Working data for one TransferOrder run, obtained afresh at the start of each call and
        /// handed back in the result.
        /// </summary>
        protected TransferDTO TransferProcessInfo
        {
            get;
            set;
        }

        /// <summary>
        /// Input shared between the three public steps: built by GetTransferInput, edited by the
        /// caller, then passed back to RecalculateRateFields and TransferOrder.
        /// </summary>
        public TransferInputDTO TransferInput
        {
            get;
            set;
        }

        public bool IsEditMode
        {
            get;
            set;
        }

        protected DateTime TargetAutoCalculatedEndDate
        {
            get;
            set;
        }

        protected string TargetAutoCalculatedRateStructure
        {
            get;
            set;
        }

        protected string TargetAutoCalculatedRateCode
        {
            get;
            set;
        }
        #endregion
        #region Methods

        /// <summary>
        /// Context and the order number are set before FillSourceOrder runs, because the load uses
        /// both. The line number must exist in the order, since properties of
        /// TransferRequestedDetail are read without a null check when the target product and rate
        /// fields are filled.
        /// </summary>
        public virtual TransferInputDTO GetTransferInput(BusinessContext oContext, string OrderNumber, int orderLineNo)
        {
            this.TransferInput = Global.GetHelperObject<TransferInputDTO>(NamespaceEnum.OrderInfo, "TransferInputDTO");

            this.Context = oContext;
            this.TransferInput.OrderNumber = OrderNumber;
            this.TransferInput.OrderLineNumber = orderLineNo;
            FillSourceOrder();

            TransferRequestedDetail = (OrderDetail)this.TransferredMasterCollectionToSave[0].Details.Expand().Find(x => x.OrderLineNumber == TransferInput.OrderLineNumber);

            // Defaults for a fresh request: no full term, no start date reset, no discount copy
            // yet, no new order, customer or product, and a new order would bill its ship
            // customer.
            TransferInput.TransferDate = SetDefaultTransferDate();
            TransferInput.IsFullTermOrderRequested = false;
            TransferInput.IsInitialStartDateResetRequested = false;
            TransferInput.IsTransferDiscount = false;
            TransferInput.IsTransferMarketCode = false;

            TransferInput.CanTransferToNewOrder = IsMasterProductTransfer();
            TransferInput.IsTransferToNewOrderRequested = false;
            TransferInput.NewShipCustomerId = string.Empty;
            TransferInput.NewSubShipCustomerId = 0;
            TransferInput.NewProductId = 0;
            // False when OriginalOrderMaster is not set; otherwise it compares the source order's
            // ship and bill master customer ids.
            TransferInput.IsSourceOrderBillAndShipCustomerSame = OriginalOrderMaster != null && OriginalOrderMaster.ShipMasterCustomerId == OriginalOrderMaster.BillMasterCustomerId ? true : false;

            TransferInput.UseShipCustomerAsBillCustomerForNewOrder = true;
            TransferInput.UseOrderTransactionDate = false;

            // Resolved from the first loaded master so the requested line is searched among its
            // expanded details, sub-lines included.
            TransferredExistingOrderMaster = (OrderMaster)this.TransferredMasterCollectionToSave[0];
            TransferRequestedDetail = (OrderDetail)TransferredExistingOrderMaster.Details.Expand().Find(x => x.OrderLineNumber == TransferInput.OrderLineNumber);
            TransferInput.TargetParentProductCode = TransferRequestedDetail.ParentProduct;
            TransferInput.TargetProductCode = TransferRequestedDetail.ProductCode;
            TransferInput.SourceLineRateStructure = TransferRequestedDetail.RateStructure;
            TransferInput.SourceLineRateCode = TransferRequestedDetail.RateCode;
            TransferInput.OriginalParentProduct = TransferRequestedDetail.ParentProduct;
            // For market codes the default choice and the permission come from the same call, so
            // IsTransferMarketCode and CanCopyMarketCode start equal.
            TransferInput.CanCopyManualDiscount = CanCopyDiscount();
            TransferInput.IsTransferMarketCode = CanCopyMarketCode();
            TransferInput.CanCopyMarketCode = TransferInput.IsTransferMarketCode;

            //Get RateCode and RateStructure
            GetRateInfo(0);

            //This needs to be default to the same as the existing line.
            RateStructureRateCode targetRateCode = TransferInput.TargetRateStrureRateCodeList.Find(a => a.RateStructure.Equals(TransferRequestedDetail.RateStructure, StringComparison.InvariantCultureIgnoreCase) && a.RateCode.Equals(TransferRequestedDetail.RateCode, StringComparison.InvariantCultureIgnoreCase));
            // The target rate fields are filled only when the source line's own rate structure
            // and rate code pair is among the rates returned for its product.
            if (targetRateCode != null)
            {
                // Copies the match into both the default and the current target rate fields, so
                // before any edit the target rate equals the source line's rate.
                SetTargetLineRate(targetRateCode);
            }
            // CanProrate always starts out true.
            TransferInput.CanProrate = true;

            // Lines of subsystem MTG are flagged as meeting transfers.
            TransferInput.IsMeetingTransfer = Utilities.StringsEqual(TransferRequestedDetail.Subsystem, "MTG") == true;

            // The pay frequency map is created only when the input does not carry one yet; entries
            // already in it are kept.
            if (TransferInput.OriginalOrderPayFrequencyCodes == null)
            {
                TransferInput.OriginalOrderPayFrequencyCodes = new SortedList();
            }

            // Records the pay frequency of the requested line and of lines whose related line is
            // the requested one, skipping IC lines. Keys are line numbers; the Contains check
            // keeps the first value and avoids the exception SortedList.Add throws on a duplicate
            // key.
            foreach (OrderDetail od in TransferredExistingOrderMaster.Details)
            {
                if ((od.RelatedLineNumber == TransferInput.OrderLineNumber || od.OrderLineNumber == TransferInput.OrderLineNumber) && od.LineTypeCode != "IC")
                {
                    if (!TransferInput.OriginalOrderPayFrequencyCodes.Contains(od.OrderLineNumber))
                    {
                        TransferInput.OriginalOrderPayFrequencyCodes.Add(od.OrderLineNumber, od.PayFrequencyCode);
                    }
                }
            }


            // Summary amounts depend on TransferRequestedDetail, which is resolved above.
            ComputeInitialSummaryAmountsForTransferInput();

            // Builds the tree of sub-products under the requested line, each parent before its
            // children.
            if (TransferRequestedDetail != null)
            {
                InitializeSubProductsForTransfer(TransferRequestedDetail.OrderLineNumber);
            }

            return this.TransferInput;
        }

        /// <summary>
        /// GetRateInfo with a NewProductId above zero clears and refills only the target rate list,
        /// leaving the source list as GetTransferInput built it; GetTargetLineDefaultRateFields
        /// then picks a default rate for the new target.
        /// </summary>
        public virtual TransferInputDTO RecalculateRateFields(TransferInputDTO input, BusinessContext oContext)
        {
            this.TransferInput = input;
            this.Context = oContext;
            GetRateInfo(input.NewProductId);
            GetTargetLineDefaultRateFields();

            // Choosing a new ship customer switches on the initial start date reset; an empty ship
            // customer id here leaves the flag as it was.
            if (!string.IsNullOrEmpty(TransferInput.NewShipCustomerId))
            {
                TransferInput.IsInitialStartDateResetRequested = true;
            }

            return this.TransferInput;
        }

        /// <summary>
        /// Each failing check sets Success to false and returns early. The master collection is put
        /// on the result before the first check, so it is returned even on failure, and later steps
        /// run only when earlier ones pass.
        /// </summary>
        public virtual TransferProcessResult TransferOrder(TransferInputDTO oTransferInput)
        {
            bool retVal = false;

            // Result and working DTO are obtained anew on each call.
            this.TransferProcessResult = Global.GetHelperObject<TransferProcessResult>(NamespaceEnum.OrderInfo, "TransferProcessResult");
            TransferProcessInfo = Global.GetHelperObject<TransferDTO>(NamespaceEnum.OrderInfo, "TransferDTO");
            this.TransferInput = oTransferInput;

            TransferredExistingOrderMaster = (OrderMaster)this.TransferredMasterCollectionToSave[0];
            TransferRequestedDetail = (OrderDetail)TransferredExistingOrderMaster.Details.Expand().Find(x => x.OrderLineNumber == TransferInput.OrderLineNumber);

            // Looks up the caller's chosen target pair only to copy its descriptions; when it is
            // not found the descriptions stay unset and the transfer goes on.
            RateStructureRateCode targetRateCode = TransferInput.TargetRateStrureRateCodeList.Find(a => a.RateStructure.Equals(TransferInput.TargetLineRateStructure, StringComparison.InvariantCultureIgnoreCase) && a.RateCode.Equals(TransferInput.TargetLineRateCode, StringComparison.InvariantCultureIgnoreCase));

            if (targetRateCode != null)
            {
                TransferProcessInfo.TargetLineRateStructureDesc = targetRateCode.RateStructureDesc;
                TransferProcessInfo.TargetLineRateCodeDesc = targetRateCode.RateCodeDesc;
            }

            // Success starts true so that later steps such as SetInitialBeginEndDates can clear it
            // and be checked afterwards.
            this.TransferProcessResult.Success = true;
            this.IsEditMode = false;
            TransferProcessInfo.TransferDate = oTransferInput.TransferDate;

            // Selections are cleaned before the order is prepared, so a child whose parent was
            // deselected is already deselected when PrepareOrderForTransfer runs.
            ResetSubProductListToBeTransfered();
            retVal = PrepareOrderForTransfer();
            this.TransferProcessResult.TransferredMasterCollectionToSave = this.TransferredMasterCollectionToSave;

            if (retVal == false)
            {
                this.TransferProcessResult.Success = false;
                return this.TransferProcessResult;
            }

            // Changing the product of an MBR line requires price and revenue distribution to be
            // available; otherwise an ORD_XFR_REVENUE_DISTRIBUTION_NOT_EXISTS issue is asserted on
            // the new line and the transfer stops.
            if (TransferInput.NewProductId > 0)
            {
                if (TransferRequestedDetail.Subsystem.Equals("MBR", StringComparison.InvariantCultureIgnoreCase))
                {
                    if (IsPriceAndRevenueDistributionAvailable() == false)
                    {
                        this.TransferProcessResult.Success = false;

                        TransferredNewOrderDetail.ValidationIssues.Assert(true,
                                                 new IssueBase("ORD_XFR_REVENUE_DISTRIBUTION_NOT_EXISTS", TransferredNewOrderDetail, null, null));

                        this.TransferProcessResult.Success = false;
                        return this.TransferProcessResult;
                    }
                }
            }

            // A rejected transfer date stops the transfer before any dates or rates are set.
            if (!ValidateTransferDate())
            {
                this.TransferProcessResult.Success = false;
                return this.TransferProcessResult;
            }

            RemoveIssue();

            // Links the new line back to the source order and line it came from.
            TransferredNewOrderDetail.TransferFromOrder = TransferRequestedDetail.OrderNumber;
            TransferredNewOrderDetail.TransferFromOrderLineNumber = TransferRequestedDetail.OrderLineNumber;

            // The target line begins on the transfer date; SetInitialBeginEndDates runs after the
            // target rate is set and may clear Success.
            TransferProcessInfo.TargetBeginDate = TransferProcessInfo.TransferDate;

            SetTargetRateInfo();

            SetInitialBeginEndDates();
            if (!this.TransferProcessResult.Success)
            {
                return this.TransferProcessResult;
            }

            // A single CanProrate choice drives prorating on both the original and the new order.
            TransferProcessInfo.ProrateOriginalOrder = oTransferInput.CanProrate;
            TransferProcessInfo.ProrateNewOrder = oTransferInput.CanProrate;

            // When ProcessOrderTransfer returns false, the result is returned without validation
            // or summary amounts.
            if (!ProcessOrderTransfer())
            {
                return this.TransferProcessResult;
            }

            // Each master is validated with IsTransferringOrder switched on only around its own
            // Validate call.
            foreach (OrderMaster oOrderMasterToValidate in this.TransferredMasterCollectionToSave)
            {
                oOrderMasterToValidate.IsTransferringOrder = true;
                oOrderMasterToValidate.Validate();
                oOrderMasterToValidate.IsTransferringOrder = false;
            }

            // Summary amounts are computed after validation, on the final state of the orders.
            SetTransferProcessDTOValues();
            ComputeInitialSummaryAmounts(true);
            ComputeNewOrderSummaryAmounts();


            this.TransferProcessResult.Context = this.Context;
            // The result carries this helper and the context, so the state of this run stays
            // reachable through it.
            this.TransferProcessResult.HelperContext = this;

            this.TransferProcessResult.SourceOrderMaster = OriginalOrderMaster;
            this.TransferProcessResult.TransferProcessDTO = TransferProcessInfo;
            this.TransferProcessResult.UseOrderTransactionDate = TransferInput.UseOrderTransactionDate;
            return this.TransferProcessResult;
        }

        /// <summary>
        /// Returns the TransferProcessResult held by this instance as it is; neither argument is
        /// read.
        /// </summary>
        public virtual TransferProcessResult UpdateOrderTransfer(BusinessContext oContext, TransferDTO EditedTransferProcessInfo)
        {
            return this.TransferProcessResult;
        }

        /// <summary>
        /// First keeps the source line's own structure and code if the target list has them.
        /// Otherwise it asks for the rate structures allowed for the customers and order date,
        /// takes the first one present in the target list, then that structure's default code.
        /// Example: source rate A/1 missing, customer structures B then C, list holding C/1 and C/2
        /// as default, gives C/2.
        /// </summary>
        protected void GetTargetLineDefaultRateFields()
        {
            RateStructureRateCode targetRateCode = TransferInput.TargetRateStrureRateCodeList.Find(a => a.RateStructure.Equals(TransferRequestedDetail.RateStructure, StringComparison.InvariantCultureIgnoreCase) && a.RateCode.Equals(TransferRequestedDetail.RateCode, StringComparison.InvariantCultureIgnoreCase));

            if (targetRateCode == null)
            {
                // Ship customer is the new one when given, else the source line's. Bill customer,
                // for a new order billed to its ship customer, is the new ship customer when
                // given, else the source line's ship customer; in every other case it is the
                // existing order's bill customer.
                ArrayList rateStructures = OrderRateStructure.HelperObject.GetRateStructuresForCustomer(this.Context,
                                                                        string.IsNullOrEmpty(TransferInput.NewShipCustomerId) == false ? TransferInput.NewShipCustomerId : TransferRequestedDetail.ShipMasterCustomerId,
                                                                        string.IsNullOrEmpty(TransferInput.NewShipCustomerId) == false ? TransferInput.NewSubShipCustomerId : TransferRequestedDetail.ShipSubCustomerId,
                                                                        (TransferInput.IsTransferToNewOrderRequested && TransferInput.UseShipCustomerAsBillCustomerForNewOrder && !string.IsNullOrEmpty(TransferInput.NewShipCustomerId)) ? TransferInput.NewShipCustomerId :
                                                                            ((TransferInput.IsTransferToNewOrderRequested && TransferInput.UseShipCustomerAsBillCustomerForNewOrder) ? TransferRequestedDetail.ShipMasterCustomerId : TransferredExistingOrderMaster.BillMasterCustomerId),
                                                                        (TransferInput.IsTransferToNewOrderRequested && TransferInput.UseShipCustomerAsBillCustomerForNewOrder && !string.IsNullOrEmpty(TransferInput.NewShipCustomerId)) ? TransferInput.NewSubShipCustomerId :
                                                                            ((TransferInput.IsTransferToNewOrderRequested && TransferInput.UseShipCustomerAsBillCustomerForNewOrder) ? TransferRequestedDetail.ShipSubCustomerId : TransferredExistingOrderMaster.BillSubCustomerId),
                                                                        TransferredExistingOrderMaster.OrderDate,
                                                                        string.Empty,
                                                                        TransferInput.TargetParentProductCode, TransferInput.TargetProductCode);

                string strRateTobeApplied = string.Empty;

                foreach (object strRate in rateStructures)
                {
                    if (TransferInput.TargetRateStrureRateCodeList.Any(a => a.RateStructure.Equals(strRate.ToString(), StringComparison.InvariantCultureIgnoreCase)))
                    {
                        strRateTobeApplied = strRate.ToString();
                        break;
                    }
                }

                // If the chosen structure has no default code, targetRateCode stays null and the
                // target fields keep their earlier values.
                if (string.IsNullOrEmpty(strRateTobeApplied) == false)
                {
                    targetRateCode = TransferInput.TargetRateStrureRateCodeList.Find(a => a.RateStructure.Equals(strRateTobeApplied, StringComparison.InvariantCultureIgnoreCase) && a.IsDefault);
                }
            }

            // Picking a rate here sets CanProrate back to true, whatever the caller had chosen
            // before.
            if (targetRateCode != null)
            {
                SetTargetLineRate(targetRateCode);
                TransferInput.CanProrate = true;
            }

        }

        /// <summary>
        /// Fills the target line's rate from the chosen rate. Prorating may be changed by the user
        /// only when the rate itself is not flagged for prorating.
        /// </summary>
        private void SetTargetLineRate(RateStructureRateCode targetRateCode)
        {
            // Default and current target fields get the same values; TransferOrder later reads the
            // current pair to find the chosen rate and its descriptions.
            TransferInput.DefaultTargetLineRateStructure = targetRateCode.RateStructure;
            TransferInput.DefaultTargetLineRateCode = targetRateCode.RateCode;
            TransferInput.TargetLineRateStructure = targetRateCode.RateStructure;
            TransferInput.TargetLineRateStructureDesc = targetRateCode.RateStructureDesc;
            TransferInput.TargetLineRateCode = targetRateCode.RateCode;
            TransferInput.TargetLineRateCodeDesc = targetRateCode.RateCodeDesc;
            TransferInput.CanChangeProrate = !targetRateCode.IsProrable;
        }

        /// <summary>
        /// Product id 0 means the source line's product, and each pair is then also added to the
        /// source list; a positive id clears only the target list first. Pairs come from joining
        /// the filtered rate structure lookup, which supplies descriptions, with the product's
        /// PRODUCT_RATE_CODE rows on rate structure, so rows whose structure the lookup does not
        /// return are dropped. The same object goes into both lists.
        /// </summary>
        private void GetRateInfo(long productId)
        {
            // Resolves the source order and line again from the loaded collection so the lookups
            // below use the current requested line.
            TransferredExistingOrderMaster = (OrderMaster)this.TransferredMasterCollectionToSave[0];
            TransferRequestedDetail = (OrderDetail)TransferredExistingOrderMaster.Details.Expand().Find(x => x.OrderLineNumber == TransferInput.OrderLineNumber);

            if (productId > 0)
            {
                TransferInput.TargetRateStrureRateCodeList = null;
            }

            ICodeItemList rateStructureCodeItems = Milerel.API.Base.Lookups.LookupManager.GetCodeList(Context, Milerel.API.Core.LookupEnums.LookupType.Filtered, "OrderDetailRateStructureLookup",
                                                                                    new Dictionary<string, object>() { 
                                                    { "PRODUCT_ID",   productId == 0 ? TransferRequestedDetail.ProductId : productId } ,
                                                    {"ORDER_DATE",         TransferRequestedDetail.OrderDate}
                                                   });


            DataTable rateCodes = GetRateCodes(productId == 0 ? TransferRequestedDetail.ProductId : productId);


            foreach (ICodeItemEntry oCodeItem in rateStructureCodeItems.CodeList)
            {

                // Lists are created only inside the loop, and the source list only for product id
                // 0, so when the lookup returns no structures they stay as they were, which for
                // the target list after a reset is null.
                if (TransferInput.SourceRateStrureRateCodeList == null)
                {
                    if (productId == 0)
                    {
                        TransferInput.SourceRateStrureRateCodeList = new List<RateStructureRateCode>();
                    }
                }

                if (TransferInput.TargetRateStrureRateCodeList == null)
                {
                    TransferInput.TargetRateStrureRateCodeList = new List<RateStructureRateCode>();
                }

                foreach (DataRow dr in rateCodes.Rows)
                {
                    // Codes are compared with a case-sensitive Equals, unlike the case-insensitive
                    // matches used elsewhere in this class.
                    if (oCodeItem.Code.Equals(Common.GetNullAsEmptyString(dr["RATE_STRUCTURE"])))
                    {
                        RateStructureRateCode rsrates = Global.GetHelperObject<RateStructureRateCode>(NamespaceEnum.OrderInfo, "RateStructureRateCode");
                        rsrates.RateStructure = oCodeItem.Code;
                        rsrates.RateStructureDesc = oCodeItem.Description;
                        rsrates.RateCode = Common.GetNullAsEmptyString(dr["RATE_CODE"]);
                        rsrates.RateCodeDesc = Common.GetNullAsEmptyString(dr["DESCR"]);
                        // Flags are true only for Y, in either case.
                        rsrates.IsDefault = Common.GetNullAsEmptyString(dr["DEFAULT_RATE_FLAG"]).Equals("Y", StringComparison.InvariantCultureIgnoreCase);
                        rsrates.IsProrable = Common.GetNullAsEmptyString(dr["PRORATE_AMOUNT_FLAG"]).Equals("Y", StringComparison.InvariantCultureIgnoreCase);
                        rsrates.NoOfUnits = Common.GetNullAsZero(dr["NO_OF_UNITS"]);
                        if (productId == 0)
                        {
                            TransferInput.SourceRateStrureRateCodeList.Add(rsrates);
                        }
                        TransferInput.TargetRateStrureRateCodeList.Add(rsrates);
                    }
                }
            }
        }

        /// <summary>
        /// Reads all rate codes of one product from PRODUCT_RATE_CODE and returns the first table
        /// of the result, or null when the query yields no data set or no table.
        /// </summary>
        private System.Data.DataTable GetRateCodes(long productId)
        {
            System.Data.DataTable dtRateCode = null;

            SimpleRequest request = new SimpleRequest(
                "XBT_PRODUCT",
                string.Format("Select RATE_STRUCTURE, RATE_CODE, PRORATE_AMOUNT_FLAG, DEFAULT_RATE_FLAG,NO_OF_UNITS,DESCR From PRODUCT_RATE_CODE WITH (NOLOCK) Where PRODUCT_ID={0}", Functions.QuoteString(productId.ToString())),
                null
                );

            DataSet dsRateCode = OrderCommon.ReturnDataTableQuery(Context, request);

            if (dsRateCode != null && dsRateCode.Tables.Count > 0)
            {
                dtRateCode = dsRateCode.Tables[0];
            }

            return dtRateCode;
        }

        protected virtual void ResetSubProductListToBeTransfered()
        {
            if (TransferInput.SubProductListForTransfer == null)
            {
                return;
            }

            foreach (OrderTransferSubProduct item in TransferInput.SubProductListForTransfer)
            {
                item.TransferredToNewOrderLineNumber = 0;

                if (item.SelectedForTransfer)
                {
                    if (item.TransferredFromOrderLineNumber == item.RelatedTransferredFromOrderLineNumber)
                    {
                        continue;
                    }
                    if (item.RelatedTransferredFromOrderLineNumber == TransferInput.OrderLineNumber)
                    {
                        continue;
                    }

                    // Check if parent is selected or not.
                    // If parent is not selected mark the child product as Not Selected.
                    OrderTransferSubProduct _orderLines = TransferInput.SubProductListForTransfer.Find(a => a.TransferredFromOrderLineNumber == item.RelatedTransferredFromOrderLineNumber);
                    if (_orderLines != null && !_orderLines.SelectedForTransfer)
                    {
                        item.SelectedForTransfer = false;
                    }
                }
            }
        }

        /// <summary>
        /// Adds every sub-line under the given line, excluding IC lines and the line itself, then
        /// recurses into each, so NewSubProductList follows the tree depth first.
        /// </summary>
        protected virtual void AddTransferedSubproductList(OrderDetail orderLine)
        {
            if (TransferProcessInfo.NewSubProductList == null)
            {
                TransferProcessInfo.NewSubProductList = new List<OrderTransferSubProduct>();
            }

            foreach (OrderDetail oDetail in orderLine.OrderMaster.Details.Expand())
            {
                if (oDetail.OrderLineNumber != oDetail.RelatedLineNumber && oDetail.RelatedLineNumber == orderLine.OrderLineNumber && !oDetail.LineTypeCode.Equals("IC", StringComparison.InvariantCultureIgnoreCase))
                {
                    OrderTransferSubProduct oSubProductFromOriginalOrder = Global.GetHelperObject<OrderTransferSubProduct>(NamespaceEnum.OrderInfo, "OrderTransferSubProduct");
                    oSubProductFromOriginalOrder.SubProductID = oDetail.ProductId;
                    oSubProductFromOriginalOrder.SubProductName = oDetail.Product.ShortName;
                    oSubProductFromOriginalOrder.SubProductCode = oDetail.ProductCode;
                    oSubProductFromOriginalOrder.ParentProductCode = oDetail.ParentProduct;

                    if (TransferInput.SubProductListForTransfer != null)
                    {
                        // Marked selected when some input item points at this line through
                        // TransferredToNewOrderLineNumber; without an input list it keeps the
                        // value the new object starts with.
                        oSubProductFromOriginalOrder.SelectedForTransfer = TransferInput.SubProductListForTransfer.Find(a => a.TransferredToNewOrderLineNumber == oDetail.OrderLineNumber) != null ? true : false;
                    }

                    TransferProcessInfo.NewSubProductList.Add(oSubProductFromOriginalOrder);
                    AddTransferedSubproductList(oDetail);
                }
            }
        }

        /// <summary>
        /// Works on the new master when a new order was requested, otherwise on the existing one.
        /// Sub-line dates are set first, then market codes and discounts are copied, transfer
        /// values, begin date and source fulfil status are set, and discount and tax are
        /// recalculated last. The copy steps' results do not stop the run, and the method returns
        /// true whenever it completes.
        /// </summary>
        public bool ProcessOrderTransfer()
        {
            OrderMaster tmpOrderMaster = (TransferInput.IsTransferToNewOrderRequested) ? TransferredNewOrderMaster : TransferredExistingOrderMaster;

            AssignDatesToSubLines();
            if (!CopyMarketCode())
            {
            }
            if (!CopyDiscount())
            {
            }
            ComputeTransferValuesForOrderLines();
            SetInitialBeginDateForTargetOrder();
            SetSourceOrderFulfillStatus();
            // Discount for the whole target order is recalculated before tax on the new line.
            tmpOrderMaster.CalculateDiscountForOrder();

            TransferredNewOrderDetail.CalculateTaxForLine();
            return true;
        }
        #endregion

        #region General Function
        /// <summary>
        /// Loads every order master for TransferInput.OrderNumber into a new collection, replacing
        /// any earlier one; Context must be set first.
        /// </summary>
        protected virtual void FillSourceOrder()
        {
            this.TransferredMasterCollectionToSave = (OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            this.TransferredMasterCollectionToSave.Fill(TransferInput.OrderNumber);
        }

        /// <summary>
        /// Totals money figures over the requested line and the lines directly related to it,
        /// reading them from OriginalOrderMaster. All totals start at 0, so a missing requested
        /// line leaves zeros. Lines with recognition status C count their full ActualTotalAmount as
        /// recognized; others sum DEFREV details of type 7 transactions.
        /// </summary>
        protected virtual void ComputeInitialSummaryAmountsForTransferInput()
        {
            TransferInput.TotalWriteoffAmount = 0;
            TransferInput.ActualRecognizedService = 0;
            TransferInput.RecognizedService = 0;
            TransferInput.OriginalPaidLessRefunded = 0;
            TransferInput.OriginalLineBalance = 0;
            if (TransferRequestedDetail == null)
            {
                return;
            }

            foreach (OrderDetail transferredline in OriginalOrderMaster.Details.Expand())
            {
                if ((transferredline.RelatedLineNumber == TransferRequestedDetail.OrderLineNumber) || (transferredline.OrderLineNumber == TransferRequestedDetail.OrderLineNumber))
                {
                    TransferInput.TotalWriteoffAmount += transferredline.WriteOffAmount;
                    TransferInput.RecognizedService += transferredline.ActualTotalAmount;
                    TransferInput.OriginalPaidLessRefunded += GetActualPaidLessRefund(transferredline.OrderLineNumber);
                    if (Utilities.StringsEqual(transferredline.RecognitionStatusCode, "C") == true)
                    {
                        TransferInput.ActualRecognizedService += transferredline.ActualTotalAmount;
                    }
                    else
                    {
                        // Example: a detail with base amount 100 on a transaction with Xrate 1.25
                        // adds 125 after rounding to the transaction's currency; only details
                        // whose ARTransactionNumber matches their own transaction count.
                        TransferInput.ActualRecognizedService += transferredline.OrderLineTransactions.Expand().Cast<ARTransaction>().Where(oTxn => transferredline.OrderNumber == oTxn.OrderNumber && transferredline.OrderLineNumber == oTxn.OrderLineNumber && Utilities.StringsEqual(oTxn.TransactionTypeCode, "7") == true).SelectMany(oTxn => oTxn.Details.Expand().Cast<ARTransactionDetail>(), (oTxn, oTxnDetail) => new { oTxn, oTxnDetail }).Where(a => a.oTxnDetail.ARTransactionNumber == a.oTxn.ARTransactionNumber && Utilities.StringsEqual(a.oTxnDetail.TransactionFunctionCode, "DEFREV") == true).Sum(a => Currency.Round(a.oTxnDetail.BaseAmount * a.oTxn.Xrate, a.oTxn.ActualCurrencyCode));
                    }
                }
                // Holds the balance of the requested line itself.
                if (transferredline.OrderLineNumber == TransferRequestedDetail.OrderLineNumber)
                {
                    TransferInput.OriginalLineBalance = transferredline.LineBalanceAmount;
                }
            }

            // Remaining service is never negative: recognized 120 and actual 45 give 75, while
            // actual 130 gives 0.
            if (TransferInput.RecognizedService >= TransferInput.ActualRecognizedService)
            {
                TransferInput.RemainingRecognizedService = TransferInput.RecognizedService - TransferInput.ActualRecognizedService;
            }
            else
            {
                TransferInput.RemainingRecognizedService = 0;
            }
            TransferInput.CurrencyCode = TransferRequestedDetail.CurrencyCode;
        }

        /// <summary>
        /// Adds each active sub-line of the given line to SubProductListForTransfer, selected and
        /// with no new line number yet, then recurses into it, so parents precede their children.
        /// Only MBR, MTG and SUB lines that are not IC qualify, and their status must be A, or W
        /// for MTG lines.
        /// </summary>
        protected virtual void InitializeSubProductsForTransfer(int orderLineNo)
        {
            if (TransferRequestedDetail == null)
            {
                return;
            }

            bool priceUpdateRequired = false;

            for (int orderLineCount = 0; orderLineCount <= TransferredExistingOrderMaster.Details.Expand().Count - 1; orderLineCount++)
            {
                Milerel.API.Generated.OrderInfo.OrderDetail lineItem = TransferredExistingOrderMaster.Details[orderLineCount];
                if (lineItem.RelatedLineNumber == orderLineNo && lineItem.OrderLineNumber != orderLineNo && (lineItem.LineStatusCode.Equals("A", StringComparison.InvariantCultureIgnoreCase) || (lineItem.Subsystem.Equals("MTG", StringComparison.InvariantCultureIgnoreCase) && lineItem.LineStatusCode.Equals("W", StringComparison.InvariantCultureIgnoreCase))))
                {
                    if (!lineItem.LineTypeCode.Equals("IC", StringComparison.InvariantCultureIgnoreCase))
                    {
                        if (Utilities.StringInArr(lineItem.Subsystem, new string[] { "MBR", "MTG", "SUB" }))
                        {
                            // A zero price on a product with direct price update marks the line
                            // for a price update and sets its new price to 0; otherwise the base
                            // unit price is carried. Example: base price 50 with price item price
                            // 0 and the flag on gives 0 and true; price item price 40 gives 50 and
                            // false.
                            priceUpdateRequired = lineItem.Product.DirectPriceUpdateFlag && lineItem.PriceItem != null && lineItem.PriceItem.Price == 0;
                            OrderTransferSubProduct oSubProductFromOriginalOrder = Global.GetHelperObject<OrderTransferSubProduct>(NamespaceEnum.OrderInfo, "OrderTransferSubProduct");
                            oSubProductFromOriginalOrder.SubProductID = lineItem.ProductId;
                            oSubProductFromOriginalOrder.SubProductName = lineItem.Product.ShortName;
                            oSubProductFromOriginalOrder.SubProductCode = lineItem.ProductCode;
                            oSubProductFromOriginalOrder.ParentProductCode = lineItem.ParentProduct;
                            oSubProductFromOriginalOrder.SelectedForTransfer = true;
                            oSubProductFromOriginalOrder.TransferredToNewOrderLineNumber = 0;
                            // Own and related line numbers let ResetSubProductListToBeTransfered
                            // find each item's parent later.
                            oSubProductFromOriginalOrder.RelatedTransferredFromOrderLineNumber = lineItem.RelatedLineNumber;
                            oSubProductFromOriginalOrder.TransferredFromOrderLineNumber = lineItem.OrderLineNumber;
                            oSubProductFromOriginalOrder.UpdatedNewLinePrice = priceUpdateRequired == false ? lineItem.BaseUnitPrice : 0;
                            oSubProductFromOriginalOrder.IsPriceUpdateRequired = priceUpdateRequired;

                            if (TransferInput.SubProductListForTransfer == null)
                            {
                                TransferInput.SubProductListForTransfer = new List<OrderTransferSubProduct>();
                            }

                            TransferInput.SubProductListForTransfer.Add(oSubProductFromOriginalOrder);
                            InitializeSubProductsForTransfer(lineItem.OrderLineNumber);
                        }
                    }
                }
            }
        }
        #endregion
    }
}
