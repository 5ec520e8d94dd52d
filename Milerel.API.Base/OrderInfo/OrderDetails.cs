/*
 * Checks, while a collection of order lines is validated, that each customer-specific coupon on a
 * new or re-coded line still has an unused, unexpired coupon row for the ship-to customer. Lines
 * are visited in order date and line number order. One table of coupon rows fetched from the
 * database is shared across that visit. Each matched row's available quantity drops from 1 to 0,
 * so two lines cannot claim the same row. GetAvailableCouponData does the fetch, and EscapeQuotes
 * prepares values for both the SQL text and the in-memory row filter.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using TIMSS.Common;
using Milerel.DataAccess;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using TIMSS.Client;


namespace Milerel.API.Base.OrderInfo
{
    [Serializable]
    public class OrderDetails : Milerel.API.Generated.OrderInfo.OrderDetails
    {
        #region Overloded Constructors
        public OrderDetails()
            : base()
        { }

        public OrderDetails(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }

        public OrderDetails(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        { }


        public OrderDetails(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
        { }
        #endregion

        /// <summary>
        /// Runs base validation first and returns only its result; coupon problems are reported
        /// solely through ValidationIssues.
        /// </summary>
        protected override bool Validate()
        {
            bool validate = base.Validate();

            // Cache of coupon rows for the whole call; it stays null until the first fetch returns
            // a table, and later fetches are merged into it.
            DataTable couponAvailableTable = null;

            //Clear old "ORD_COUPON_NOT_AVAILABLE_ISSUE" issue
            foreach (var item in this)
            {
                OrderDetail orderDetail = (OrderDetail)item;
                // Removes the previous coupon issue from every line, including lines not rechecked
                // below, so only problems found in this pass remain.
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_COUPON_NOT_AVAILABLE_ISSUE", orderDetail, null));
            }

            //Sort the order details by order date and line no
            SortPropertyInfo[] sortProperties = new SortPropertyInfo[2];
            sortProperties[0] = new SortPropertyInfo("OrderDate", TIMSS.Enumerations.SortDirection.Ascending);
            sortProperties[1] = new SortPropertyInfo("OrderLineNumber", TIMSS.Enumerations.SortDirection.Ascending);
            // Earlier orders and lower line numbers claim coupon rows first: if a customer has two
            // unused rows for a code and three lines use it, the first two sorted lines take them
            // and the third gets the issue.
            List<BusinessObject> sortedOrderDetails = GetSortedList(sortProperties);

            foreach (var item in sortedOrderDetails)
            {
                OrderDetail orderDetail = (OrderDetail)item;
                //Check coupon availability
                if ((orderDetail.IsNewObjectFlag || orderDetail.get_IsPropertyValueChanged("CouponCode")) && orderDetail.CouponCode.Length > 0 && Utilities.StringsEqual(orderDetail.Coupon.CouponTypeCode, "CUSTOMER_SPECIFIC"))//Coupon is a new coupon or previously saved coupon changeded
                {
                    // The database is queried only when the cache holds no row for this customer,
                    // sub-customer and code; once rows are cached, later lines reuse them even
                    // when their quantities are spent.
                    bool CouponFoundInDB = true;
                    if (couponAvailableTable == null || couponAvailableTable.Select(string.Format("MASTER_CUSTOMER_ID='{0}' and SUB_CUSTOMER_ID={1} and COUPON_CODE='{2}'",
                            EscapeQuotes(orderDetail.ShipMasterCustomerId), orderDetail.ShipSubCustomerId, EscapeQuotes(orderDetail.CouponCode))).Length == 0)
                    {
                        CouponFoundInDB = false;
                        //Get the coupon from datbase
                        DataTable tbl = GetAvailableCouponData(orderDetail.ShipMasterCustomerId, orderDetail.ShipSubCustomerId, orderDetail.CouponCode, orderDetail.OrganizationId, orderDetail.OrganizationUnitId);
                        // A null table means no data set or no table came back, so CouponFoundInDB
                        // stays false and the line is flagged; an empty table counts as found, and
                        // the scan below then finds nothing.
                        if (tbl != null)
                        {
                            CouponFoundInDB = true;
                            if (couponAvailableTable == null)
                            {
                                couponAvailableTable = tbl;
                            }
                            else
                            {
                                // Adds the fetched rows to the shared cache so later lines for the
                                // same customer and code are matched without another query.
                                couponAvailableTable.Merge(tbl);
                            }
                        }
                    }

                    bool CouponAvailable = false;
                    if (CouponFoundInDB && couponAvailableTable != null)
                    {
                        foreach (DataRow row in couponAvailableTable.Rows)
                        {
                            // A row matches when customer, sub-customer and code agree, it was not
                            // issued by this same order line, it has no expiration or expires on
                            // or after the order date, and quantity remains.
                            if (Utilities.StringsEqual(Convert.ToString(row["MASTER_CUSTOMER_ID"]), orderDetail.ShipMasterCustomerId) &&
                                 (Convert.ToInt32(row["SUB_CUSTOMER_ID"]) == orderDetail.ShipSubCustomerId) &&
                                 (Utilities.StringsEqual(Convert.ToString(row["COUPON_CODE"]), orderDetail.CouponCode)) &&
                                 (!Utilities.StringsEqual(Convert.ToString(row["ORIGINAL_ORDER_NO"]), orderDetail.OrderNumber) || Convert.ToInt32(row["ORIGINAL_ORDER_LINE_NO"]) != orderDetail.OrderLineNumber) &&
                                 (row["EXPIRATION_DATE"] == DBNull.Value || Convert.ToDateTime(row["EXPIRATION_DATE"]) >= orderDetail.OrderDate) &&
                                 (Convert.ToInt32(row["AVL_QTY"]) > 0)
                                 )
                            {
                                CouponAvailable = true;
                                // Spends the row in the cache only (1 becomes 0), so the next line
                                // with the same coupon must find another row.
                                row["AVL_QTY"] = Convert.ToInt32(row["AVL_QTY"]) - 1;
                                break;
                            }
                        }
                    }
                    if (!CouponAvailable)
                    {
                        this.ValidationIssues.Assert(true, new IssueBase("ORD_COUPON_NOT_AVAILABLE_ISSUE", orderDetail));
                    }

                }
            }

            return validate;
        }

        /// <summary>
        /// Returns datatable about available coupon for given customer.
        /// </summary>
        /// <param name="masterCustomerId"></param>
        /// <param name="subCustomerId"></param>
        /// <param name="couponCode"></param>
        /// <returns></returns>
        private DataTable GetAvailableCouponData(string masterCustomerId, int subCustomerId, string couponCode, string orgId, string orgUnitId)
        {
            // Selects coupon rows not yet used on a target order for this organization, unit,
            // customer and code, ordered by expiration date; each row carries a constant AVL_QTY
            // of 1, meaning one use per row.
            SimpleRequest customerCouponCountRequest =
                new SimpleRequest("Coupon",
                    string.Format(@"Select MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID,COUPON_CODE,ORIGINAL_ORDER_NO,ORIGINAL_ORDER_LINE_NO,EXPIRATION_DATE, 1 AS AVL_QTY FROM CUS_COUPON (NOLOCK) " +
                        "WHERE TARGET_ORDER_NO IS NULL AND ORG_ID='{0}' and ORG_UNIT_ID='{1}' and MASTER_CUSTOMER_ID='{2}' and SUB_CUSTOMER_ID={3} and Coupon_CODE='{4}' ORDER BY EXPIRATION_DATE",

                        EscapeQuotes(orgId), EscapeQuotes(orgUnitId), EscapeQuotes(masterCustomerId), subCustomerId, EscapeQuotes(couponCode)), null);

            DataSet ds = OrderCommon.ReturnDataTableQuery(this.BusinessContext, customerCouponCountRequest);
            if (ds != null && ds.Tables.Count > 0)
            {
                return ds.Tables[0];
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Doubles single quotes so the value can be used inside a quoted literal.
        /// </summary>
        private static string EscapeQuotes(string value)
        {
            // For example, O'Neil becomes O''Neil; null passes through as null.
            return value == null ? null : value.Replace("'", "''");
        }
    }
}
