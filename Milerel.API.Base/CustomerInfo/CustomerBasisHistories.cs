/*
 * Keeps customer basis history rows consistent and, after a successful save, reprices affected
 * proforma order lines. Every constructor hooks the same after-save handler, so the repricing runs
 * however the collection was created. During validation the records are grouped by customer and
 * basis category and each earlier record's end date is closed off by the next record's start date.
 * After a save succeeds, the handler finds matching order lines for this collection's customer,
 * loads their orders into one OrderMasters collection and passes both to RecalculateOrder, which
 * reprices the lines and saves the orders once.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.DataAccess;
using TIMSS.Common;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// A collection of CustomerBasisHistory objects.
    /// </summary>
    [Serializable]
    public class CustomerBasisHistories : Generated.CustomerInfo.CustomerBasisHistories
    {
        /// <summary>
        /// Serialization constructor.
        /// </summary>
        /// <param name="info">Serialization info</param>
        /// <param name="context">Serialization context</param>
        public CustomerBasisHistories(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
            this.AfterSave += new AfterSaveEventHandler(CustomerBasisHistories_AfterSave);
        }


        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerBasisHistories()
            : base()
        {
            this.AfterSave += new AfterSaveEventHandler(CustomerBasisHistories_AfterSave);
        }


        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerBasisHistories(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        {
            this.AfterSave += new AfterSaveEventHandler(CustomerBasisHistories_AfterSave);
        }


        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerBasisHistories(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
        {
            this.AfterSave += new AfterSaveEventHandler(CustomerBasisHistories_AfterSave);
        }

        /// <summary>
        /// Repricing runs only when the save succeeded and CanRecalculatePerformaOrder allows it.
        /// </summary>
        protected virtual void CustomerBasisHistories_AfterSave(bool SaveSuccessful)
        {
            if (SaveSuccessful)
            {
                if (CanRecalculatePerformaOrder)
                {
                    // Both lists stay null until the query returns a row, so with no matching
                    // lines RecalculateOrder gets null and returns without saving.
                    List<Tuple<string, int>> orderList = null;
                    List<string> orderNumberList = null;
                    var orderMasters = Global.GetCollection(this.BusinessContext, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMasters") as OrderMasters;
                    if (!string.IsNullOrEmpty(this.MasterCustomerId))
                    {
                        // Selects lines with status 'P' that have a dues schedule and an original
                        // order number and that ship to this collection's customer; the master id
                        // is quoted by QuoteString and the sub id is an int.
                        var query = string.Format("Select order_no,order_line_no from order_detail where Line_Status_Code = 'P' and Dues_Schedule_Id is not NULL and Original_Order_No is not NULL and ship_master_customer_id={0} and ship_sub_customer_id={1}",
                            this.MasterCustomerId.QuoteString(), this.SubCustomerId);
                        // The first record of the collection is passed to the query helper along
                        // with the request.
                        var ds = Common.ReturnDataTableQuery(new SimpleRequest("order", query), this[0]);
                        if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
                        {
                            foreach (System.Data.DataRow oRow in ds.Tables[0].Rows)
                            {
                                if (orderList == null)
                                {
                                    orderList = new List<Tuple<string, int>>();
                                }
                                if (orderNumberList == null)
                                {
                                    orderNumberList = new List<string>();
                                }
                                // Every row is kept as an (order number, line number) pair, so two
                                // lines of one order give two entries.
                                orderList.Add(Tuple.Create(Convert.ToString(oRow["order_no"]), Convert.ToInt32(oRow["order_line_no"])));

                                // Each order number is loaded only once: the filter is cleared and
                                // replaced with that order's number before each fill.
                                if (!orderNumberList.Contains(Convert.ToString(oRow["order_no"])))
                                {
                                    orderNumberList.Add(Convert.ToString(oRow["order_no"]));
                                    var filterItem = new FilterItem("order_no=" + Convert.ToString(oRow["order_no"]).QuoteString());
                                    orderMasters.Filter.Clear();
                                    orderMasters.Filter.Add(filterItem);
                                    orderMasters.Fill(true);
                                }
                            }
                        }
                    }
                    // Runs even when MasterCustomerId is empty; orderList is then null and nothing
                    // is repriced or saved.
                    RecalculateOrder(orderList, orderMasters);
                }
            }
        }

        /// <summary>
        /// For each pair, looks up the order by number and the line by line number, resets its
        /// pricing and recomputes the order's detail amounts; pairs whose order or line is not
        /// found are skipped. All orders are saved in one call at the end.
        /// </summary>
        protected virtual void RecalculateOrder(List<Tuple<string, int>> orderList, OrderMasters renewedOrders)
        {
            if (orderList == null)
            {
                return;
            }
            foreach (var orderDetailData in orderList)
            {
                var orderNo = orderDetailData.Item1;
                var orderLineNo = orderDetailData.Item2;

                Generated.OrderInfo.OrderMaster orderObject = renewedOrders.Find(a => a.OrderNumber.StringsEqual(orderNo));
                if (orderObject != null)
                {
                    Generated.OrderInfo.OrderDetail orderDetailObject = orderObject.Details.Expand().Find(a => a.OrderLineNumber == orderLineNo);
                    if (orderDetailObject != null)
                    {
                        orderDetailObject.SetPricing();
                        ((OrderMaster)orderObject).ComputeAmountForDetails();
                    }
                }
            }
            renewedOrders.Save();
        }

        /// <summary>
        /// Builds the grouping key "master|sub|category", for example "000123|0|DUES", so records
        /// of one customer and category sort next to each other.
        /// </summary>
        protected virtual string GetSortKey(CustomerBasisHistory basisHistory)
        {
            return string.Format("{0}|{1}|{2}", basisHistory.MasterCustomerId, basisHistory.SubCustomerId.ToString(), basisHistory.BasisCategoryCode);
        }

        /// <summary>
        /// Walks the records newest first within each group and sets each record's end date to the
        /// day before the start of the next later record in the same group. Example: starts on the
        /// 1st and the 15th of a month give the earlier record an end date of the 14th; the latest
        /// record in each group keeps its end date.
        /// </summary>
        protected virtual void UpdateEndDates()
        {
            CustomerBasisHistory previousObject = null;
            CustomerBasisHistory currentObject = null;
            var sortedCollection = from a in this orderby GetSortKey((CustomerBasisHistory)a) descending, ((CustomerBasisHistory)a).StartDate descending select a;
            foreach (BusinessObject obj in sortedCollection)
            {
                currentObject = obj as CustomerBasisHistory;
                // The first record seen has no later neighbour, and a group change is caught by
                // the comparison below, so keys are compared field by field rather than trusting
                // the sort alone.
                if (previousObject != null)
                {
                    if (currentObject.MasterCustomerId.StringsEqual(previousObject.MasterCustomerId) && currentObject.SubCustomerId == previousObject.SubCustomerId && currentObject.BasisCategoryCode.StringsEqual(previousObject.BasisCategoryCode))
                    {
                        currentObject.EndDate = previousObject.StartDate.AddDays(-1);
                    }
                }
                previousObject = currentObject;
            }
        }

        /// <summary>
        /// Base validation runs first; end dates are then recalculated whatever its result, and
        /// only the base result is returned.
        /// </summary>
        protected override bool Validate()
        {
            bool baseValid = base.Validate();
            UpdateEndDates();

            return baseValid;
        }
    }
}
