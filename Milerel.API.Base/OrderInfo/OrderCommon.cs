/*
 * Collects the order helpers that business objects call: thin wrappers over generated table-valued
 * functions for customer, tax-rate, product, discount and pay-method lookups, a write-off total
 * over an order's AR transactions, a membership proration ratio, and a pipeline that turns an
 * order number into a report URL for an invoice, acknowledgement or confirmation. In that pipeline
 * a public URL method loads the order by number and hands it to GenerateInvoice. GenerateInvoice
 * chooses the run mode, order range, sort and grouping, draws a job id and looks up the report
 * definition. It then runs ORD660_SP through ProcessOrders and, only on success, asks the
 * reporting interface for a URL under the same job id. The public method then stamps print dates
 * and saves the order. The class holds no instance state, so every call depends only on its
 * arguments and the business context.
 */
using System;
using System.Collections.Generic;
using System.Data;
using Milerel.API.Core;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.FundRaisingInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using TIMSS.SqlObjects;
using TIMSS.Enumerations.OrderInfo;
using Milerel.API.Base.AccountingInfo;
using TIMSS.Common;
using Milerel.DataAccess;
using Milerel.Logging;
using TIMSS.Enumerations.AccountingInfo;
using ARTransaction = Milerel.API.Generated.AccountingInfo.ARTransaction;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Serializable and without instance fields; the only field is the static logger.
    /// </summary>
    [Serializable]
    public class OrderCommon
    {
        /// <summary>
        /// Shared by all instances; only the document-generation methods write to it, at Debug
        /// level, tracing method entry and exit and each URL produced.
        /// </summary>
        private static  Logger _logger = Milerel.Logging.LogManager.GetLogger("Milerel.API.Base");


        public static OrderCommon HelperObject
        {
            get
            {
                // Resolves the shared instance through Global.GetHelperSingleton, keyed by the
                // OrderInfo namespace and the name "OrderCommon". The instance members, all but
                // GetFundRaisingCustomer virtual, are reached through whatever object this lookup
                // returns; ReturnDataTableQuery, QuoteInvoiceNumbers and YMBRProrate are static
                // and need no instance.
                return Global.GetHelperSingleton<OrderCommon>(
                    TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderCommon");
            }
        }
        #region GetCustomerInfoForOrderMaster
        /// <summary>
        /// This method gets customer info for an order master.
        /// </summary>
        public virtual GetCustomerInfoForOrderOutput GetCustomerInfoForOrderMaster(BusinessContext businessContext, string masterCustomerId, int subCustomerId, string orgID, string orgUnitID, string billMasterCustomerId = null, int billSubCustomerId = 0, DateTime orderDate = new DateTime())
        {
            GetCustomerInfoForOrderOutput returnValue = null;
            List<GetCustomerInfoForOrderOutput> customerForOrder = null;

            // Arguments go through unchanged: the default orderDate (DateTime.MinValue), a null
            // bill-to master id and a bill-to sub id of 0 are left for the function to interpret.
            customerForOrder = GetCustomerInfoForOrder.GetData(businessContext, masterCustomerId, subCustomerId, orgID, orgUnitID, billMasterCustomerId, billSubCustomerId, orderDate);

            // Only an exact single match is returned; zero rows and several rows both give null,
            // so a null result means "not resolved to one customer" rather than simply "not
            // found".
            if (customerForOrder.Count == 1)
            {
                returnValue = customerForOrder[0];
            }

            return returnValue;
        }
        #endregion

        #region GetOrderLineTaxPct
        /// <summary>
        /// This method gets the tax percentages details for an order line.
        /// </summary>
        /// <param name="oDetail">The details of a OrderDetail line.</param>
        /// <param name="taxLevelCode">The tax level Code.</param>
        /// <param name="isShippingTax">The shipping tax flag.</param>
        /// <param name="isLiablityAccountRequired">The Liablity Account Required flag.</param>
        public virtual List<GetTaxRatesForProductOutput> GetOrderLineTaxPct(OrderDetail oDetail, string taxLevelCode, string isShippingTax, short isLiablityAccountRequired = 0)
        {
            string billCustVATId = "";
            long destinationAddreddId = 0;
            long productId = oDetail.ProductId;
            // The flag is sent to the rate function as "Y" or "N", while the bool itself picks the
            // address source below.
            string posFlagValue = oDetail.OrderMaster.PosFlag ? "Y" : "N";
            string posCountry = "";
            string posState = "";
            string posZipCode = "";
            string posCounty = "";
            string posCity = "";
             string shipViaCode = "";

            // With PosFlag set, the Pos location fields on the order master supply the taxing
            // location, and destinationAddreddId and billCustVATId keep their initial 0 and "".
            if (oDetail.OrderMaster.PosFlag)
            {
                posCountry = oDetail.OrderMaster.PosCountryCode;
                posState = oDetail.OrderMaster.PosState;
                posZipCode = oDetail.OrderMaster.PosPostalCode;
                posCounty = oDetail.OrderMaster.PosCounty;
                posCity = oDetail.OrderMaster.PosCity;
            }
            else
            {
                // The comparison is exact and case-sensitive: only "BILL" selects the order's bill
                // address and the bill-to customer's VAT id. Any other value, including null or
                // "bill", uses this line's ship address and its ship customer's VAT id.
                if (taxLevelCode == "BILL")
                {
                    destinationAddreddId = oDetail.OrderMaster.BillAddressId;
                    billCustVATId = oDetail.OrderMaster.BillToCustomer.VATId;
                }
                else
                {
                    destinationAddreddId = oDetail.ShipAddressId;
                    billCustVATId = oDetail.ShipCustomer.VATId;
                }
            }
            // Read outside both branches, so the ship-via code reaches the rate function for
            // PosFlag orders as well.
            shipViaCode = oDetail.ShipViaCode;
            List<GetTaxRatesForProductOutput> taxRatesList = null;

            // Example: a line without PosFlag and with taxLevelCode "SHIP" sends its
            // ShipAddressId, the ship customer's VATId and empty Pos fields. The list comes back
            // from the function as it is, possibly empty.
            taxRatesList = GetTaxRatesForProduct.GetData(oDetail.BusinessContext, productId, oDetail.OrderDate, destinationAddreddId, posFlagValue, posCountry, posState, posZipCode, posCounty, posCity, billCustVATId, isShippingTax, shipViaCode, isLiablityAccountRequired);
            return taxRatesList;
        }

        #endregion

        #region SearchProductInfo
        /// <param name="businessContext">businessContext</param>
        /// <param name="orgID">organization id</param>
        /// <param name="orgUnitID">organization unit id</param>
        /// <param name="parentProduct">parent product code</param>
        /// <param name="productCode">product code</param>
        /// <param name="subsystem">product subsystem</param>
        /// <param name="productName">product name</param>
        /// <param name="productClass">product class</param>
        /// <param name="orderDate">order date</param>
        /// <param name="pageSize">page Size.The default value is 20.</param>
        /// <param name="pageNumber">page Number.The default value is 1.</param>
        public virtual List<SearchProductInfoOutput> SearchProductInfo(BusinessContext businessContext, string orgID, string orgUnitID, string parentProduct, string productCode, string subsystem, string productName, string productClass, DateTime orderDate, int pageSize = 20, int pageNumber = 1)
        {
            // Unlike the sub-product and package searches, this one sends "N" for both the
            // package-product flag and the active-only flag.
            string paramPackageProductFlag = "N";
            string paramActiveOnlyFlag = "N";
            // An unset orderDate (DateTime.MinValue, which is also default(DateTime)) becomes
            // today's server date at midnight; any other date is used as given. The two sibling
            // searches apply the same rule.
            orderDate = orderDate != DateTime.MinValue ? orderDate : Global.App.ServerDateTime.Date;

            List<SearchProductInfoOutput> searchProductInfoList = null;
            // A product id of 0 and an empty product-type filter are sent. The paging arguments
            // are forwarded, so by default page 1 is requested with a page size of 20.
            searchProductInfoList = Milerel.API.Generated.DatabaseInfo.Functions.TableValued.SearchProductInfo.GetData(businessContext, orgID, orgUnitID, 0, parentProduct, productCode, subsystem, productName, productClass, "", orderDate, paramPackageProductFlag, paramActiveOnlyFlag, pageSize, pageNumber);

            return searchProductInfoList;
        }
        #endregion SearchProductInfo

        #region SearchSubProductInfo

        /// <param name="businessContext">businessContext</param>
        /// <param name="orgID">organization id</param>
        /// <param name="orgUnitID">organization unit id</param>
        /// <param name="parentProduct">parent product code</param>

        /// <param name="subsystem">product subsystem</param>
        /// <param name="orderDate">order date</param>
        /// <param name="productType">productType</param>
        public virtual List<SearchProductInfoOutput> SearchSubProductInfo(BusinessContext businessContext, string orgID, string orgUnitID, string parentProduct, string subsystem, DateTime orderDate, string productType, string productCode = "", string productName = "", string productClass = "")
        {
            string paramPackageProductFlag = "N";
            // Sub-product searches send "Y" for the active-only flag and 0 for both paging values,
            // unlike SearchProductInfo, which pages.
            string paramActiveOnlyFlag = "Y";
            int pageSize = 0;
            int pageNumber = 0;
            orderDate = orderDate != DateTime.MinValue ? orderDate : Global.App.ServerDateTime.Date;
            // productType must not be null, because ToUpper is called on it. The match ignores
            // case, so "booth" and "BOOTH" are treated alike.
            if (productType.ToUpper() == "EXHIBITION")
            {
                // "EXHIBITION" is rewritten to a comma-separated list of single-quoted type codes,
                // passed to the function as one string value.
                productType = "'BOOTH','SPONSORSHIP','SPECIAL'";
            }
            else if (productType.ToUpper() == "BOOTH")
            {
                // "BOOTH" maps to "BADGES". Every other input, including an empty string, clears
                // the filter to "", so no product-type restriction is sent.
                productType = "BADGES";
            }
            else
            {
                productType = "";
            }

            List<SearchProductInfoOutput> subProductInfoList = null;
            subProductInfoList = Milerel.API.Generated.DatabaseInfo.Functions.TableValued.SearchProductInfo.GetData(businessContext, orgID, orgUnitID, 0, parentProduct, productCode, subsystem, productName, productClass, productType, orderDate, paramPackageProductFlag, paramActiveOnlyFlag, pageSize, pageNumber);

            return subProductInfoList;
        }
        #endregion SearchSubProductInfo

        #region SearchPackageProductInfo

        /// <param name="businessContext">businessContext</param>
        /// <param name="orgID">organization id</param>
        /// <param name="orgUnitID">organization unit id</param>
        /// <param name="productID">product ID</param>
        /// <param name="orderDate">order date</param>
        public virtual List<SearchProductInfoOutput> SearchPackageProductInfo(BusinessContext businessContext, string orgID, string orgUnitID, long productID,
            DateTime orderDate, string productCode = "", string productName = "")
        {
            // Package search sends "Y" for the package flag, "N" for active-only and 0 for both
            // paging values. The product id is passed, and parent product, subsystem, class and
            // type are sent as empty strings.
            string paramPackageProductFlag = "Y";
            string paramActiveOnlyFlag = "N";
            int pageSize = 0;
            int pageNumber = 0;
            orderDate = orderDate != DateTime.MinValue ? orderDate : Global.App.ServerDateTime.Date;
            List<SearchProductInfoOutput> packageProductInfoList = null;
            packageProductInfoList = Milerel.API.Generated.DatabaseInfo.Functions.TableValued.SearchProductInfo.GetData(businessContext, orgID, orgUnitID, productID, "", productCode, "", productName, "", "", orderDate, paramPackageProductFlag, paramActiveOnlyFlag, pageSize, pageNumber);
            return packageProductInfoList;
        }
        #endregion SearchPackageProductInfo



        #region GetQualifyingDiscounts
        /// <summary>
        /// This method gets the discounts that an order line qualifies for
        /// </summary>
        /// <param name="oDetail">The order line for which we want to try to get discounts</param>
        public virtual List<GetQualifyingDiscountsForOrderLineOutput> GetQualifyingDiscounts(OrderDetail oDetail)
        {
            // For an MBR or SUB line whose CycleBeginDate is set, that CycleBeginDate is the value
            // passed as the final date argument. Any other line, or an MBR/SUB line with an unset
            // begin date, passes today's server date.
            DateTime cycleEndDate = ((oDetail.Subsystem == "MBR" || oDetail.Subsystem == "SUB") && oDetail.CycleBeginDate != DateTime.MinValue) ? oDetail.CycleBeginDate : Global.App.ServerDateTime.Date;
            List<GetQualifyingDiscountsForOrderLineOutput> orderLineDiscountsList = null;
            // When the ship master id is the literal "9999", the ship customer is not read: an
            // empty id, sub id 0 and empty class and status codes take its place, so ShipCustomer
            // is never dereferenced on this path.
            if (oDetail.ShipMasterCustomerId == "9999")
            {

              orderLineDiscountsList = GetQualifyingDiscountsForOrderLine.GetData(oDetail.BusinessContext, oDetail.OrganizationId, oDetail.OrganizationUnitId,
                        oDetail.ProductId, oDetail.ParentProduct, oDetail.ProductCode, oDetail.Subsystem, oDetail.Product.ProductClassCode,
                        oDetail.RateStructure, oDetail.RateCode, oDetail.OrderMaster.BillMasterCustomerId, oDetail.OrderMaster.BillSubCustomerId, "", 0, oDetail.OrderMaster.BillCustomerClassCode, oDetail.OrderMaster.BillCustomerStatusCode, "", "",
                        oDetail.BaseUnitPrice, oDetail.BaseAdjustment, oDetail.BaseSpaceCreditAmount, oDetail.BaseTradeForServiceAmount, oDetail.OrderQuantity, oDetail.MarketCode, oDetail.OrderMaster.OrderMethodCode, oDetail.OrderDate, cycleEndDate);

            }
            else
            {
                // Here ShipCustomer is dereferenced for its class and status codes, so it must be
                // loaded. All other arguments match the first branch.
                orderLineDiscountsList = GetQualifyingDiscountsForOrderLine.GetData(oDetail.BusinessContext, oDetail.OrganizationId, oDetail.OrganizationUnitId,
                    oDetail.ProductId, oDetail.ParentProduct, oDetail.ProductCode, oDetail.Subsystem, oDetail.Product.ProductClassCode,
                    oDetail.RateStructure, oDetail.RateCode, oDetail.OrderMaster.BillMasterCustomerId, oDetail.OrderMaster.BillSubCustomerId, oDetail.ShipMasterCustomerId, oDetail.ShipSubCustomerId,
                    oDetail.OrderMaster.BillCustomerClassCode, oDetail.OrderMaster.BillCustomerStatusCode, oDetail.ShipCustomer.CustomerClassCode, oDetail.ShipCustomer.CustomerStatusCode,
                    oDetail.BaseUnitPrice, oDetail.BaseAdjustment, oDetail.BaseSpaceCreditAmount, oDetail.BaseTradeForServiceAmount, oDetail.OrderQuantity, oDetail.MarketCode, oDetail.OrderMaster.OrderMethodCode, oDetail.OrderDate, cycleEndDate);
            }
            return orderLineDiscountsList;
        }
        #endregion

        #region ReturnDataTableQuery
        /// <summary>
        /// Executes the caller's prepared request through Global.App.GetData and unpacks the result
        /// set into a DataSet. Being static, it is called without going through HelperObject.
        /// </summary>
        public static DataSet ReturnDataTableQuery(BusinessContext businessContext, SimpleRequest pSelectRequest)
        {
            RequestSet myRequestSet = null;
            TIMSS.Interfaces.IResultSet myResultSet = null;
            DataSet returnValue = null;

            try
            {
                myRequestSet = new RequestSet();
                myResultSet = Global.App.GetData(businessContext, pSelectRequest);
                returnValue = myResultSet.Unpack();
                return returnValue;
            }
            finally
            {
                if (myRequestSet != null)
                {
                    myRequestSet.Clear();
                    myRequestSet = null;
                }
            }
        }

        #endregion

        #region GetFundRaisingCustomer

        /// <summary> 
        /// This method return Fundraising Customer
        /// </summary>
        /// <returns>Fundraising Customer</returns>
        public FundRaisingCustomer GetFundRaisingCustomer(BusinessContext BusinessContext, string MasterCustomerId, int SubCustomerId)
        {
            // The collection is created through Global.GetCollection and filled for the context's
            // org and org unit plus the given customer ids.
            FundRaisingCustomers fundRaisingCustomers = (FundRaisingCustomers)Global.GetCollection(BusinessContext, 
                TIMSS.Enumerations.NamespaceEnum.FundRaisingInfo, "FundRaisingCustomers");
            fundRaisingCustomers.Fill(BusinessContext.OrgId, BusinessContext.OrgUnitId, MasterCustomerId, SubCustomerId);


            // Only the first row is returned; an empty fill gives null.
            if (fundRaisingCustomers.Count > 0)
            {
                return fundRaisingCustomers[0];
            }
            else return null;

        }

        #endregion

        #region GetPayMethodForCustomer
        /// <summary>
        /// This method gets the pay methods available for a customer
        /// </summary>
        /// <param name="masterCustomerId"></param>
        /// <param name="subCustomerId"></param>
        /// <param name="orgID"></param>
        /// <param name="orgUnitID"></param>
        public virtual List<GetPayMethodInfoOutput> GetPayMethodForCustomer(BusinessContext businessContext, string masterCustomerId, int subCustomerId, string orgID, string orgUnitID)
        {
            // Pass-through: the function's list is returned as it is.
            return GetPayMethodInfo.GetData(businessContext, masterCustomerId, subCustomerId, orgID, orgUnitID);
        }
        #endregion

        /// <summary>
        /// Gets the Write off Amount
        /// </summary>
        public virtual decimal ComputeWriteOffAmount(OrderMaster orderMaster, int orderLineNumber, bool ignoreAdvanceWriteOff)
        {
            // Sums the AR transactions of this order line whose TransactionTypeCode is "5"; no
            // matching rows gives 0.
            decimal ComputeWriteOffAmountRet = 0;
            foreach (ARTransaction dataRow in orderMaster.Transactions)
            {
                bool doComputeorNot = false;
                if (ignoreAdvanceWriteOff)
                {
                    // With ignoreAdvanceWriteOff set, rows whose Application is "CURRWO" or
                    // "FAR003J" are left out. Otherwise every type-"5" row on the line counts.
                    doComputeorNot = !Utilities.StringInArr(dataRow.Application, new string[] { "CURRWO", "FAR003J" }) && Utilities.StringsEqual(dataRow.TransactionTypeCode, "5") && dataRow.OrderLineNumber == orderLineNumber;
                }
                else
                {
                    doComputeorNot = Utilities.StringsEqual(dataRow.TransactionTypeCode, "5") && dataRow.OrderLineNumber == orderLineNumber;
                }
                if (doComputeorNot)
                {
                    // The order's AmountDisplayMode picks the column for every row: Base sums
                    // BaseAmount, and any other mode sums ActualAmount. Example: two matching rows
                    // with BaseAmount 10 and 15 under Base mode give 25.
                    if (orderMaster.AmountDisplayMode == CurrencyToDisplay.Base)
                    {
                        ComputeWriteOffAmountRet += dataRow.BaseAmount;
                    }
                    else
                    {
                        ComputeWriteOffAmountRet += dataRow.ActualAmount;
                    }
                }
            }

            return ComputeWriteOffAmountRet;
        }

        #region MethodstoGenerateOrderDocuments

        /// <summary>
        /// Builds the invoice report with title "INVOICE" and format "INV". ackLetterPrintDate
        /// stays empty here, and GenerateInvoice picks "PROD" only for ACK or CONFIRMATION, so
        /// invoices always run as "RE-PRINT".
        /// </summary>
        public virtual string GetInvoiceURL(BusinessContext businessContext, string calledFrom, DateTime confirmationDate, string lineStatus, string orderNumber, string invoiceNo, string groupBy, bool showBadAddressOrders = false)
        {
            string generateInvoiceoutputURL = string.Empty;
            string invoiceNumbers = "";
            string ackLetterPrintDate = "";

            OrderMasters collection = Global.GetCollection(businessContext, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMasters") as OrderMasters;
            OrderMaster orderMasters = null;
            // The order number is applied both as a collection filter and as the Fill argument.
            collection.Filter.Add("OrderNumber", orderNumber);
            collection.Fill(orderNumber);

            // No matching order returns a single space, not an empty string. An empty string comes
            // back only when report generation fails, so callers that need to tell the two apart
            // must test for both.
            if (collection.Count == 0)
            {
                return " ";
            }

            if (collection.Count > 0)
                orderMasters = collection[0] as OrderMaster;
            // An empty or null invoiceNo leaves invoiceNumbers as "", which sends both
            // where-clause builders to their order-number fallbacks.
            invoiceNumbers = invoiceNo != "" && !string.IsNullOrEmpty(invoiceNo) ? invoiceNo : invoiceNumbers;

            // A trsJobID of 0 makes GenerateInvoice draw a fresh job id for this run.
            generateInvoiceoutputURL = GenerateInvoice(businessContext, "INVOICE", "INV", orderNumber, invoiceNumbers, ackLetterPrintDate, showBadAddressOrders, calledFrom, 0, lineStatus, groupBy);

            // Invoice print dates are updated and the order saved only after a URL was produced; a
            // failed run leaves the stored order unchanged.
            if (!string.IsNullOrEmpty(generateInvoiceoutputURL))
            {
                if (collection.Count > 0)
                {
                    collection[0].UpdateOrderDetailsInvoicePrintDate();
                    collection.Save();
                }

                // The export parameters are appended only on success, so an empty result never
                // carries the suffix.
                generateInvoiceoutputURL += "&cmd=EXPORT&EXPORT_FMT=U2FPDF:0&sOutputFormat=P";
                _logger.Debug("Invoice URL returned with PDF format: " + generateInvoiceoutputURL);
            }

            return generateInvoiceoutputURL;
        }

        /// <summary>
        /// Builds the acknowledgement report with title "ACKNOWLEDGEMENT" and format "ACK". A
        /// stored AckLetterPrintDate turns the run into a reprint; an unset date makes it a "PROD"
        /// run.
        /// </summary>
        public virtual string GetAcknowledgementURL(BusinessContext businessContext, string calledFrom, DateTime confirmationDate, string lineStatus, string orderNumber, string invoiceNo, string groupBy, bool showBadAddressOrders = false)
        {
            string generateInvoiceoutputURL = string.Empty;
            string invoiceNumbers = "";
            string ackLetterPrintDate = "";


            OrderMasters collection = Global.GetCollection(businessContext, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMasters") as OrderMasters;
            OrderMaster orderMaster = null;
            collection.Filter.Add("OrderNumber", orderNumber);
            collection.Fill(orderNumber);

            if (collection.Count == 0)
            {
                return " ";
            }

            if (collection.Count > 0)
                orderMaster = collection[0] as OrderMaster;
            invoiceNumbers = invoiceNo != "" && !string.IsNullOrEmpty(invoiceNo) ? invoiceNo : invoiceNumbers;
            if (orderMaster != null && orderMaster.AckLetterPrintDate != DateTime.MinValue)
            {
                // The date's text is only tested for emptiness downstream: it decides the run mode
                // and whether the INV200 range lookup happens.
                ackLetterPrintDate = orderMaster.AckLetterPrintDate.ToString();
            }

            generateInvoiceoutputURL = GenerateInvoice(businessContext, "ACKNOWLEDGEMENT", "ACK", orderNumber, invoiceNumbers, ackLetterPrintDate, showBadAddressOrders, calledFrom, 0, lineStatus, groupBy);
            // Stamped with today's server date right after generation, whether or not a URL came
            // back. The new value reaches the database only through the Save below, which runs on
            // success.
            orderMaster.AckLetterPrintDate = Global.ServerDateTime.Date;

            if (!string.IsNullOrEmpty(generateInvoiceoutputURL))
            {
                if (collection.Count > 0)
                {
                    collection[0].UpdateOrderDetailsInvoicePrintDate();
                    collection.Save();
                }
                //Add parameters to fetch the report in PDF format
                generateInvoiceoutputURL += "&cmd=EXPORT&EXPORT_FMT=U2FPDF:0&sOutputFormat=P";

                _logger.Debug("Acknowledgement URL returned with PDF format: " + generateInvoiceoutputURL);
            }

            return generateInvoiceoutputURL;
        }

        /// <summary>
        /// Builds the confirmation report with format "CONFIRMATION". Here the reprint decision
        /// comes from the confirmationDate argument rather than the stored date: MinValue gives
        /// "PROD", and any other date gives "RE-PRINT".
        /// </summary>
        public virtual string GetConfirmationURL(BusinessContext businessContext, string calledFrom, DateTime confirmationDate, string lineStatus, string orderNumber, string invoiceNo, string groupBy, bool showBadAddressOrders = false)
        {
            string generateInvoiceoutputURL = string.Empty;
            string invoiceNumbers = "";
            string ackLetterPrintDate = "";

            OrderMasters collection = Global.GetCollection(businessContext, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMasters") as OrderMasters;
            OrderMaster orderMaster = null;
            collection.Filter.Add("OrderNumber", orderNumber);
            collection.Fill(orderNumber);

            if (collection.Count == 0)
            {
                return " ";
            }

            if (collection.Count > 0)
                orderMaster = collection[0] as OrderMaster;
            invoiceNumbers = invoiceNo != "" && !string.IsNullOrEmpty(invoiceNo) ? invoiceNo : invoiceNumbers;
            if (orderMaster != null && confirmationDate != DateTime.MinValue)
            {
                ackLetterPrintDate = confirmationDate.ToString();
            }

            generateInvoiceoutputURL = GenerateInvoice(businessContext, "CONFIRMATION", "CONFIRMATION", orderNumber, invoiceNumbers, ackLetterPrintDate, showBadAddressOrders, calledFrom, 0, lineStatus, groupBy);
            // Same stamping as the acknowledgement: AckLetterPrintDate takes today's date and is
            // saved only if a URL is produced.
            orderMaster.AckLetterPrintDate = Global.ServerDateTime.Date;

            if (!string.IsNullOrEmpty(generateInvoiceoutputURL))
            {
                if (collection.Count > 0)
                {
                    collection[0].UpdateOrderDetailsInvoicePrintDate();
                    collection.Save();
                }
                //Add parameters to fetch the report in PDF format
                generateInvoiceoutputURL += "&cmd=EXPORT&EXPORT_FMT=U2FPDF:0&sOutputFormat=P";

                _logger.Debug("Confirmation URL returned with PDF format: " + generateInvoiceoutputURL);
            }

            return generateInvoiceoutputURL;
        }

        /// <summary>
        /// The shared engine behind the three URL methods. It returns the report URL, or "" when
        /// ORD660_SP fails.
        /// </summary>
        protected virtual string GenerateInvoice(BusinessContext businessContext, string formTitle, string format, string orderNo, string invoiceNumbers, string ackLetterPrintDate, bool showBadAddressOrders, string calledFrom = "", long trsJobID = 0, string lineStatus = "", string groupBy = "")
        {
            _logger.Debug("Start method: GenerateInvoice");
            //Initialization
            string ackDate = !string.IsNullOrEmpty(ackLetterPrintDate) ? ackLetterPrintDate : string.Empty;

            //AckLetterPrintDate contains only date part, check if it is null or blank string as this column is of date type.
            string runMode = string.IsNullOrEmpty(ackDate) && (TIMSS.Common.Utilities.StringsEqual(format, "ACK") || TIMSS.Common.Utilities.StringsEqual(format, "CONFIRMATION")) ? "PROD" : "RE-PRINT";

            // By default the reprint range covers one order: both ends equal orderNo, or "" when
            // no order number is given.
            string reprintFromOrderNo = !string.IsNullOrEmpty(orderNo) ? orderNo : string.Empty;
            string reprintToOrderNo = !string.IsNullOrEmpty(orderNo) ? orderNo : string.Empty;
            // INV sorts and groups by INVOICE_NO, and ACK and CONFIRMATION by ORDER_NO. A
            // non-empty groupBy below replaces both values.
            string sortOrder = TIMSS.Common.Utilities.StringsEqual(format, "INV") ? "INVOICE_NO" : "ORDER_NO";
            string groupByFieldName = TIMSS.Common.Utilities.StringsEqual(format, "INV") ? "INVOICE_NO" : "ORDER_NO";
            //GetVATFlag

            var orgUnitAttributes = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(businessContext, businessContext.OrgId, businessContext.OrgUnitId);

            // Read from the cached org-unit attributes for the context: TaxControl becomes the
            // report's VatFlag, and the unit name is handed on to URL building.
            string vatFlag = orgUnitAttributes.TaxControl;
            string orgUnitName = orgUnitAttributes.OrganizationUnitName;
            string generateInvoiceUrlVal = "";

            if (!string.IsNullOrEmpty(groupBy))
            {
                groupByFieldName = groupBy;
                sortOrder = groupBy;
            }

            // Only when called from "INV200" with no print date is the range widened, to the
            // lowest and highest order numbers matched by SetWhereClause. If that lookup finds
            // nothing, both ends become "".
            if (TIMSS.Common.Utilities.StringsEqual(calledFrom, "INV200") && string.IsNullOrEmpty(ackLetterPrintDate))
            {
                string[] fromToOrderNos = GetFromToOrderNos(businessContext, SetWhereClause(invoiceNumbers, orderNo));

                reprintFromOrderNo = fromToOrderNos[0];
                reprintToOrderNo = fromToOrderNos[1];
            }

            // The URL methods in this class always pass 0, so each run draws a new id from the
            // TRS_JOB / TRS_JOB_ID counter. That one id is given to both ProcessOrders and the
            // report's JOB_ID.
            if (trsJobID == 0)
            {
                trsJobID = Global.App.NextNumber(businessContext, "TRS_JOB", "TRS_JOB_ID");
            }

            string reportName = string.Empty;
            // The format code keys the report map; "ALL" matches rows tagged ORD or ALL.
            reportName = GetReportDefinitionFile(businessContext, format, "ALL");

            //Call to proc ORD660_SP
            if (ProcessOrders(businessContext, trsJobID, format, runMode, true, true, reprintFromOrderNo, reprintToOrderNo,
                sortOrder, groupByFieldName, 0.00m, 0.00m, SetWhereClauseToFetchOrders(invoiceNumbers, orderNo), false, showBadAddressOrders, lineStatus))
            {
                //Generate INV Report url
                generateInvoiceUrlVal = GenerateURLForINVorACKorConfirmation(businessContext, Convert.ToString(trsJobID), orgUnitName, formTitle,
                    vatFlag, " ", format, calledFrom, reportName, showBadAddressOrders);
            }
            // If ProcessOrders returned false, the report was never requested and the URL stays
            // "".
            _logger.Debug("End method: GenerateInvoice");
            return generateInvoiceUrlVal;
        }

        /// <summary>
        /// Returns a two-element array holding the lowest and highest order numbers of lines
        /// matching whereClause within the context's org and org unit. Both entries are "" when no
        /// row comes back or either aggregate is null.
        /// </summary>
        protected virtual string[] GetFromToOrderNos(BusinessContext businessContext, string whereClause)
        {
            _logger.Debug("Start method: GetFromToOrderNos");
            System.Text.StringBuilder builder = new System.Text.StringBuilder();
            DataSet dataSet = null;
            string orderNoFrom = string.Empty, orderNoTo = string.Empty;

            builder.Append(" Select Min(order_detail.Order_No) as FromOrderNo,Max(order_detail.Order_No) as ToOrderNo from Order_detail WITH(NOLOCK) ,order_master WITH(NOLOCK) ");

            // whereClause is spliced in as raw SQL, so its values must already be quoted;
            // SetWhereClause quotes them through QuoteString and QuoteInvoiceNumbers. The org ids
            // below are quoted here.
            builder.Append(" Where " + whereClause);

            builder.Append(" And order_detail.Org_Id = " + TIMSS.Common.Functions.QuoteString(businessContext.OrgId));

            builder.Append(" And order_detail.Org_Unit_Id = " + TIMSS.Common.Functions.QuoteString(businessContext.OrgUnitId));

            // The join between detail and master is appended last; the caller's clause may refer
            // to columns of either table.
            builder.Append(" And order_master.order_no=order_detail.order_no");

            RequestSet requestSet = new Milerel.DataAccess.RequestSet();
            SimpleRequest selectRequest = null;

            try
            {
                selectRequest = new SimpleRequest("INV620_DEFERRED_AUTH", builder.ToString(), null);
                requestSet.Add(selectRequest);

                dataSet = Global.GetDataSet(businessContext, requestSet);

                if ((dataSet != null) & (dataSet.Tables[0].Rows.Count > 0))
                {
                    // Min and Max over zero matching rows still return one row of nulls, which is
                    // why both columns are checked for DBNull before use.
                    if (!Convert.IsDBNull(dataSet.Tables[0].Rows[0]["FromOrderNo"]) && !Convert.IsDBNull(dataSet.Tables[0].Rows[0]["ToOrderNo"]))
                    {
                        orderNoFrom = dataSet.Tables[0].Rows[0]["FromOrderNo"].ToString();
                        orderNoTo = dataSet.Tables[0].Rows[0]["ToOrderNo"].ToString();
                    }
                }

                _logger.Debug("End method: GetFromToOrderNos");
                return new string[] { orderNoFrom, orderNoTo };
            }
            catch (Exception)
            {
                throw;
            }
            finally
            {
                builder = null;
                dataSet = null;
                requestSet = null;
                selectRequest = null;
            }
        }

        /// <summary>
        /// This function is exposed for overriding in developer class.
        /// </summary>
        /// <param name="outputFormat">The output Format.</param>
        /// <param name="subSystem">The sub System.</param>
        /// <returns>Report Definition File</returns>
        protected virtual string GetReportDefinitionFile(BusinessContext businessContext, string outputFormat = "INV", string subSystem = "ALL")
        {
            // Looks up the report file mapped to this org, org unit, subsystem and output format,
            // and returns its name without the extension.
            string reportName = null;
            System.Text.StringBuilder queryString = new System.Text.StringBuilder();

            queryString.Append("Select  REPORT_DEFINITION_FILE  ");
            queryString.Append("From ORD660_FORMAT_MAP OFM WITH (NOLOCK) ");
            queryString.Append("Where OFM.Org_Id = " + TIMSS.Common.Functions.QuoteString(businessContext.OrgId));

            queryString.Append(" And OFM.Org_Unit_Id = " + TIMSS.Common.Functions.QuoteString(businessContext.OrgUnitId));

            // "ALL" or "ORD" widens the match to rows tagged ORD or ALL; any other subsystem must
            // match exactly.
            if (subSystem == "ALL" || subSystem == "ORD")
            {
                queryString.Append(" AND OFM.SUBSYSTEM in ('ORD', 'ALL') ");
            }
            else
            {
                queryString.Append(" AND OFM.SUBSYSTEM = " + TIMSS.Common.Functions.QuoteString(subSystem));
            }

            queryString.Append(" And OFM.REPORT_OUTPUT_CODE = " + TIMSS.Common.Functions.QuoteString(outputFormat));

            Milerel.DataAccess.RequestSet mySelectRequestSet = new Milerel.DataAccess.RequestSet();
            Milerel.DataAccess.SimpleRequest myRequest = null;
            DataSet dataSet;

            myRequest = new Milerel.DataAccess.SimpleRequest("Report Deefinition Information", queryString.ToString(), null);

            mySelectRequestSet.Add(myRequest);

            dataSet = Global.GetDataSet(businessContext, mySelectRequestSet);

            // The query has no ORDER BY, so when several rows match, the database decides which
            // one comes first; the first column of that row is used.
            if (dataSet != null && dataSet.Tables[0].Rows.Count > 0)
            {
                reportName = dataSet.Tables[0].Rows[0][0].ToString();
                // Replace removes every ".RPT", case-sensitively: "MYREPORT.RPT" becomes
                // "MYREPORT", while "myreport.rpt" stays unchanged.
                return reportName.Replace(".RPT", "");
            }
            else
            {
                // "ORD660" is the fallback when no mapping row exists or no DataSet comes back.
                return "ORD660";
            }
        }

        /// <summary>
        /// This function executes ORD660_SP procedure.
        /// </summary>
        protected virtual bool ProcessOrders(BusinessContext businessContext, long trsJobId, string format, string runMode, bool print0BalanceOrders, bool printNon0BalanceOrders,
            string reprintFromOrderNo, string reprintToOrderNo, string sortOrder, string groupBy, decimal crBalance, decimal drBalance, string filter, bool includeFullyPaidItemsOnly, bool showBadAddressOrders, string lineStatus = "")
        {
            // Runs two procedures in order and returns true only if both report success.
            _logger.Debug("Start method: ProcessOrders");
            IQueryResult queryResult = null;

            IStoredProcedureRequest storedProc = new StoredProcedureRequest("AddUserDefinedTypeToTempDB");

            IQueryRequest queryRequest = new QueryRequest(storedProc);
            // AddUserDefinedTypeToTempDB must run before ORD660_SP; if it fails, false is returned
            // and the main procedure is never called.
            queryResult = Global.App.Execute(businessContext, queryRequest);

            if (!queryResult.Success)
            {
                return false;
            }

            IStoredProcedureRequest storedProc1 = new StoredProcedureRequest("ORD660_SP");
            // Parameters are added by name, each exactly once, so their names must match the
            // procedure's signature.
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pn_Trs_Job_ID", trsJobId, ParameterDirection.Input));
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Org_ID", businessContext.OrgId, ParameterDirection.Input));
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Org_Unit_ID", businessContext.OrgUnitId, ParameterDirection.Input));
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_FORMAT", format, ParameterDirection.Input));
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Run_Mode", runMode, ParameterDirection.Input));

            // Each bool argument is sent as "Y" or "N".
            if (print0BalanceOrders)
            {
                storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_PRN_ZERO_BALANCE_ORDER", "Y", ParameterDirection.Input));
            }
            else
            {
                storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_PRN_ZERO_BALANCE_ORDER", "N", ParameterDirection.Input));
            }
            if (printNon0BalanceOrders)
            {
                storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_PRN_NONZERO_BALANCE_ORDER", "Y", ParameterDirection.Input));
            }
            else
            {
                storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_PRN_NONZERO_BALANCE_ORDER", "N", ParameterDirection.Input));
            }

            // Scheduled payments are always included ("Y"), whatever the arguments.
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_INCL_SCHED_PAYMENTS_IN_BAL_CAL", "Y", ParameterDirection.Input));

            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_REPRN_FROM_ORDERNO", reprintFromOrderNo, ParameterDirection.Input));
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_REPRN_TO_ORDERNO", reprintToOrderNo, ParameterDirection.Input));

            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_SORT", sortOrder, ParameterDirection.Input));
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Group_By", groupBy, ParameterDirection.Input));

            // The decimal balances are sent as double; GenerateInvoice always passes 0.00 for
            // both.
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pn_CR_Balance", Convert.ToDouble(crBalance), ParameterDirection.Input));
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pn_DR_Balance", Convert.ToDouble(drBalance), ParameterDirection.Input));
            // pv_Additional_Filter always receives a condition: an empty filter becomes " 1=1 ",
            // which holds for every row.
            if (!string.IsNullOrEmpty(filter))
            {
                storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Additional_Filter", filter));
            }
            else
            {
                storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Additional_Filter", " 1=1 "));
            }

            // A non-empty line status is wrapped by QuoteString; an empty or null status is sent
            // as is.
            if (!string.IsNullOrEmpty(lineStatus))
            {
                lineStatus = TIMSS.Common.Functions.QuoteString(lineStatus);
            }

            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Line_Status", lineStatus, ParameterDirection.Input));

            if (includeFullyPaidItemsOnly)
            {
                storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Include_Fully_Paid_Items_Only_Flag", "Y", ParameterDirection.Input));
            }
            else
            {
                storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Include_Fully_Paid_Items_Only_Flag", "N", ParameterDirection.Input));
            }

            if (showBadAddressOrders)
            {
                storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Include_Bad_Address_Records_Flag", "Y", ParameterDirection.Input));
            }
            else
            {
                storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Include_Bad_Address_Records_Flag", "N", ParameterDirection.Input));
            }

            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pn_Err_Code", "", ParameterDirection.Output));
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Err_Msg", "", ParameterDirection.Output));
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Log_Msg", "", ParameterDirection.Output));
            storedProc1.InvocationParameters.Add(new StoredProcedureParameterItem("pv_Application", "SCREEN", ParameterDirection.Input));

            IQueryRequest queryRequest1 = new QueryRequest(storedProc1);
            // The result reported to callers is queryResult.Success alone.
            queryResult = Global.App.Execute(businessContext, queryRequest1);

            if (!queryResult.Success)
            {
                _logger.Debug("End method: ProcessOrders");
                return false;
            }
            _logger.Debug("End method: ProcessOrders");
            return true;
        }

        /// <summary>
        /// Gathers the named report parameters and asks the reporting interface's ShowReport for a
        /// URL; any exception propagates to the caller.
        /// </summary>
        protected virtual string GenerateURLForINVorACKorConfirmation(BusinessContext businessContext, string trsJobID, string orgUnitName, string formTitle, string vatFlag, string ccAccepted, string format, string calledFrom, string reportName, bool showBadAddressOrders)
        {
            System.Collections.Specialized.NameValueCollection values = new System.Collections.Specialized.NameValueCollection();
            string rtn = "";
            try
            {
                values.Add("FORMTITLE", formTitle);
                values.Add("VatFlag", vatFlag);
                values.Add("CCAccepted", ccAccepted);
                values.Add("Format", format);
                // Process date and time are read from the server clock separately, each formatted
                // with the default ToString.
                values.Add("PROCESSDATE", Global.ServerDateTime.Date.ToString());
                values.Add("PROCESSTIME", Global.ServerDateTime.ToString());
                // The same job id that ProcessOrders passed to ORD660_SP.
                values.Add("JOB_ID", trsJobID);
                // Outside "INV200", bad-address records are always flagged "Y"; from "INV200" the
                // flag follows showBadAddressOrders. This comparison is an exact, case-sensitive
                // !=.
                if (calledFrom != "INV200")
                {
                    values.Add("PrintInvoiceForBadAddress", "Y");
                }
                else
                {
                    if (showBadAddressOrders)
                    {
                        values.Add("PrintInvoiceForBadAddress", "Y");
                    }
                    else
                    {
                        values.Add("PrintInvoiceForBadAddress", "N");
                    }
                }
                values.Add("MessageText", "");
                values.Add("CREDIT_COMMENTS", " ");
                values.Add("DEBIT_COMMENTS", " ");
                values.Add("COMMENTS", " ");
                values.Add("APPLICATION", "SCREEN");

                rtn = Milerel.ThirdPartyInterfaces.BusinessObjectsInterface.ShowReport(businessContext, reportName, values, false);

                _logger.Debug("URL returned from BO: " + rtn);
                return rtn;
            }
            catch (Exception ex)
            {
                throw (ex);
            }
            finally
            {
                values = null;
            }
        }

        /// <summary>
        /// Builds the filter used only for the INV200 min/max order lookup. Example: invoiceNumbers
        /// "101, 102" with orderNo "5" gives an IN list of the two quoted invoice numbers, ANDed
        /// with the quoted order number.
        /// </summary>
        protected virtual string SetWhereClause(string invoiceNumbers, string orderNo)
        {
            string whereClause = string.Empty;
            // Trim(' ') strips only spaces, so a string of tabs counts as non-blank. A null
            // argument throws here.
            if (!string.IsNullOrEmpty(invoiceNumbers.Trim(' ')))
            {
                whereClause = "Order_detail.Invoice_No in (" + QuoteInvoiceNumbers(invoiceNumbers) + ")";
            }
            else
            {
                // With no invoice list, any line that has an invoice number qualifies.
                whereClause = "Order_detail.Invoice_No IS NOT NULL";
            }

            if (!string.IsNullOrEmpty(orderNo.Trim(' ')))
            {
                whereClause = string.Format("{0} And Order_master.Order_No ={1} ", whereClause, TIMSS.Common.Functions.QuoteString(orderNo));
            }

            return whereClause;
        }

        /// <summary>
        /// This function property should be overridden in the Product-Specific class.
        /// This function will return the where clause to fetch order lines to be included in printing the Invoice
        /// </summary>
        protected virtual string SetWhereClauseToFetchOrders(string invoiceNumbers, string orderNo)
        {
            // Builds the ORD660_SP filter. With invoice numbers, only those invoices are selected
            // and orderNo is ignored; without them, every line of the order is selected, invoiced
            // or not. This is unlike SetWhereClause, which adds no IS NOT NULL fallback here and
            // never combines the two conditions.
            string whereClause = string.Empty;
            if (!string.IsNullOrEmpty(invoiceNumbers.Trim(' ')))
            {
                whereClause = "Order_detail.Invoice_No in (" + QuoteInvoiceNumbers(invoiceNumbers) + ")";
            }
            else
            {
                whereClause = "Order_detail.Order_No = " + TIMSS.Common.Functions.QuoteString(orderNo);
            }
            return whereClause;
        }

        /// <summary>
        /// Normalizes a comma-separated invoice list into SQL literals. Example: "'A1', B2,,'O''C'"
        /// yields A1, B2 and O'C, each passed through QuoteString and rejoined with commas.
        /// </summary>
        private static string QuoteInvoiceNumbers(string invoiceNumbers)
        {
            List<string> quoted = new List<string>();
            foreach (string part in invoiceNumbers.Split(','))
            {
                string value = part.Trim();
                if (value.Length >= 2 && value[0] == '\'' && value[value.Length - 1] == '\'')
                {
                    // Strips one pair of outer single quotes and collapses doubled quotes, so
                    // values the caller already quoted are not quoted twice.
                    value = value.Substring(1, value.Length - 2).Replace("''", "'");
                }
                // Empty entries are dropped, so "A1,,B2" yields two values, and a list with no
                // non-empty entries joins to "".
                if (value.Length > 0)
                {
                    quoted.Add(TIMSS.Common.Functions.QuoteString(value));
                }
            }
            return string.Join(",", quoted);
        }

        #endregion MethodstoGenerateOrderDocuments

        /// <summary>
        /// Returns the share of a full period that a cycle covers: 0 for a zero-length cycle whose
        /// end is also the transfer day, 1 when the cycle matches the full period, otherwise a
        /// ratio chosen by IntervalCode. TransferDate is read only in the zero-length test.
        /// orderToProrate changes the result only in the DAY case.
        /// </summary>
        public static decimal YMBRProrate(DateTime OrderCycleBeginDate, DateTime OrderCycleEndDate, string DateMask, string IntervalCode, decimal TotalPeriod, DateTime TransferDate, Milerel.API.Generated.OrderInfo.OrderDetail detailLine, string orderToProrate = "TransferFrom")
        {
            //Pro rationg both TransferFrom and TransferTo Should be handled independently for different dates

            int TotalPeriodInDaysInclusive = 0;
            // Set below to 365/12, about 30.4167 days per month.
            decimal DaysPerMonth = 0.0M;
            int Interval = 7; //Represents days in a week
            decimal DaysPerYear = 365;
            decimal SpanPeriod = 0.0M;
            decimal WeightedProration = 0.0M;
            decimal TransferFullPeriod = 0.0M;
            decimal fdFraction = 0.0M;
            DateTime proratedBeginDate = new DateTime();

            // A cycle that starts and ends on the transfer day covers nothing, so 0 is returned.
            if (OrderCycleBeginDate == OrderCycleEndDate && OrderCycleEndDate == TransferDate)
            {
                return 0.0M;
            }

            //For entire function, TotalPeriodInDaysInclusive and TotalPeriod are treated as two totally different variables, They
            //never should be treated as one. 
            DaysPerMonth = (DaysPerYear / 12);

            // Inclusive day count: a begin and end 30 days apart give 31. The int cast drops any
            // partial day left by time-of-day parts.
            TotalPeriodInDaysInclusive = (int)(OrderCycleEndDate - OrderCycleBeginDate).TotalDays + 1;

            SpanPeriod = TotalPeriod;//SpanPeriod will be derived intelligently in the following block

            //Scenario: OrderCycleBeginDate: 12/21/2017, OrderCycleEndDate:12/20/2018 Incorrect Value
            //Scenario: OrderCycleBeginDate: 12/21/2017, OrderCycleEndDate:12/21/2018 Correct Value, Caluclated SpanPeriod set to Correct One
            //Calculate the OrderCycleEndDate in above way and if its same as OrderCycleEndDate, Then Proration should not be done and return 1.

            if (Utilities.StringsEqual(IntervalCode, "DAY") && Utilities.StringsEqual(DateMask, "MONTH"))
            {
                // DAY interval with a MONTH mask: if the cycle ends the day before the date
                // exactly TotalPeriod whole months after its begin, it is a full period and 1 is
                // returned. Example: with TotalPeriod 12, a cycle ending one day short of the same
                // day-of-month a year later returns 1. A fractional TotalPeriod is truncated by
                // the int cast.
                DateTime cEndDate = new DateTime();
                cEndDate = OrderCycleBeginDate.AddMonths((int)SpanPeriod);
                cEndDate = cEndDate.AddDays(-1);
                //Scenario *Compare could be column vs date OR date vs date
                if (DateTime.Compare(OrderCycleEndDate, cEndDate) == 0)
                {
                    return 1.0M;
                }
            }

            // The period is converted to days: WEEK multiplies by 7 (2 weeks give 14), MONTH
            // multiplies by about 30.4167, and any other mask leaves TotalPeriod as a day count.
            if (Utilities.StringsEqual(DateMask, "WEEK"))
            {
                SpanPeriod = SpanPeriod * Interval;
            }
            else if (Utilities.StringsEqual(DateMask, "MONTH"))
            {
                SpanPeriod = SpanPeriod * DaysPerMonth;
            }

            // A zero span, from TotalPeriod 0, gives 0 rather than a division by zero.
            if (SpanPeriod != 0)
            {
                switch (IntervalCode)
                {
                    case "DAY":
                        // Plain day ratio. Example: mask "DAY", TotalPeriod 365 and a 90-day
                        // inclusive cycle give 90/365, about 0.2466.
                        WeightedProration = TotalPeriodInDaysInclusive / SpanPeriod;
                        DateTime origCycleEndDate = Convert.ToDateTime(detailLine.get_GetOriginalPropertyValue("CycleEndDate"));
                        // The adjustment applies only to "TransferFrom" with an original
                        // CycleEndDate that converts to something other than MinValue;
                        // Convert.ToDateTime(null) yields MinValue, which skips it.
                        if (orderToProrate == "TransferFrom" && origCycleEndDate != DateTime.MinValue)
                        {
                            // Last day of one full span from the cycle begin. If that equals the
                            // original end date, the plain ratio above is kept.
                            proratedBeginDate = OrderCycleBeginDate.AddDays((int)SpanPeriod);
                            proratedBeginDate = proratedBeginDate.AddDays(-1);
                            if (proratedBeginDate != origCycleEndDate)
                            {
                                //1 is 0 based difference from units on inputs to outputs.
                                int iOrderByproratedBeginDifference = (int)(proratedBeginDate - OrderCycleBeginDate).TotalDays + 1;
                                decimal fraction = (decimal)iOrderByproratedBeginDifference / ((decimal)(origCycleEndDate - OrderCycleBeginDate).TotalDays + 1);
                                if (SpanPeriod != 0)
                                {
                                    // The difference above equals (int)SpanPeriod, so the product
                                    // reduces to cycle days divided by the original cycle's
                                    // inclusive days. Example: span 365, an original cycle of 181
                                    // days and a current cycle of 90 days give (90/365)×(365/181),
                                    // about 0.497.
                                    WeightedProration = ((decimal)TotalPeriodInDaysInclusive / ((decimal)(proratedBeginDate - OrderCycleBeginDate).TotalDays + 1)) * fraction;
                                }
                                else
                                {
                                    WeightedProration = 0;
                                }
                            }
                        }
                        break;
                    case "MONTH":
                        // Both lengths are rounded up to whole months. Example: mask "DAY",
                        // TotalPeriod 180 and a 100-day cycle give ceil(3.29)=4 over ceil(5.92)=6,
                        // about 0.667.
                        WeightedProration = Math.Ceiling(TotalPeriodInDaysInclusive / DaysPerMonth) / Math.Ceiling(SpanPeriod / DaysPerMonth);
                        break;
                    case "YEAR":
                        //Avg number of days = 365 
                        WeightedProration = Math.Ceiling(TotalPeriodInDaysInclusive / DaysPerYear) / Math.Ceiling(SpanPeriod / DaysPerYear);
                        // Math.Round on a decimal rounds midpoints to even, so 0.5 becomes 0 with
                        // a remainder of 0.5, and the check below lifts it to 1; 2.5 becomes 3 the
                        // same way. In effect, midpoints round up and other values round to the
                        // nearest whole number.
                        TransferFullPeriod = Math.Round(WeightedProration);
                        fdFraction = WeightedProration - TransferFullPeriod;
                        if ((double)fdFraction >= 0.5)
                        {
                            WeightedProration = TransferFullPeriod + 1;
                        }
                        else
                        {
                            WeightedProration = TransferFullPeriod;
                        }
                        break;
                    default:
                        // Any other IntervalCode counts as the full period. The switch matches
                        // exact, case-sensitive strings.
                        WeightedProration = 1;
                        break;
                }
            }
            else
            {
                WeightedProration = 0;
            }
            return WeightedProration;
        }
    }
}
