/*
 * Extends the generated order master with business rules for source codes, advertising contracts,
 * invoicing and payment lookups. The key, list and market code setters assign and validate the
 * master value first, then push it down to the detail lines. The advertising methods check the
 * attached contract against the order date, customers and detail media, and copy the contract's
 * customers, addresses and rates onto the order. GenerateInvoiceNoAndDueDate walks the detail
 * lines, uses CanGenerateInvoiceForAdvertisingOrder to hold back advertising lines, and stamps the
 * lines it accepts with one shared invoice number, a date and a due date. The remaining queries
 * read FAR_TXN and receipts, and IsPaymentReceived caches its answer in _IsPaymentReceived.
 */
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.AdvertisingInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.SubscriptionInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.CustomerInfo;
using Milerel.DataAccess;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using TIMSS.Common;
using TIMSS.SqlObjects;
using RowCountRequest = TIMSS.SqlObjects.RowCountRequest;

namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderMaster: Milerel.API.Generated.OrderInfo.OrderMaster
    {
        #region Order Management Methods
        #region inherited methods

        #region SetKeyCode
        public override bool SetKeyCode(string pKeyCode)
        {
            // The master value is assigned before validation, so when ValidateKeyCode fails the
            // method returns false with the new key code already in place and no detail touched.
            string strOldKeyCode = KeyCode;
            KeyCode = pKeyCode;

            if (!ValidateKeyCode())
                return false;

            // Set the details' keycodes
            if (Details.Expand().Count > 0)
            {
                foreach (BusinessObject bofDetail in Details)
                {
                    Milerel.API.Generated.OrderInfo.OrderDetail dtlOrderDetail = (Milerel.API.Generated.OrderInfo.OrderDetail)bofDetail;

                    // If the master's key code matches the detail's key code
                    // then set the details' key code to the master's key code.
                    if (Convert.ToString(GetOriginalValue("KeyCode")).Length == 0 || (dtlOrderDetail.KeyCode == Convert.ToString(GetOriginalValue("KeyCode"))))
                    {
                        // A detail follows the master only if it still carries the master's
                        // original key code, or if the master had no original key code. Example:
                        // original "A1", new "B2": a detail holding "A1" becomes "B2", a detail
                        // holding "C3" keeps its own value. Details that already match are skipped
                        // so SetKeyCode is not called on them again.
                        if (dtlOrderDetail.KeyCode != KeyCode)
                        {
                            dtlOrderDetail.SetKeyCode(KeyCode);
                        }
                        else
                        {
                            // Skip it! nothing to do!
                            continue;
                        }
                    }
                }
            }
            return true;
        }
        #endregion

        #region SetListCode
        public override bool SetListCode(string pListCode)
        {
            // Works the same way as SetKeyCode: assign, validate, and return false on a failed
            // validation while leaving the new list code assigned.
            string strOldListCode = ListCode;
            ListCode = pListCode;

            if (!ValidateListCode())
                return false;

            // Set the details' listcodes
            if (Details.Expand().Count > 0)
            {
                foreach (BusinessObject bofDetail in Details)
                {
                    Milerel.API.Generated.OrderInfo.OrderDetail dtlOrderDetail = (Milerel.API.Generated.OrderInfo.OrderDetail)bofDetail;
                    // Only details that inherited the master's original list code, or every detail
                    // when the master had no original value, receive the new code. Details with
                    // their own list code keep it.
                    if (Convert.ToString(GetOriginalValue("ListCode")).Length == 0 || (dtlOrderDetail.ListCode == Convert.ToString(GetOriginalValue("ListCode"))))
                    {
                        if (dtlOrderDetail.ListCode != ListCode)
                        {
                            dtlOrderDetail.SetListCode(ListCode);
                        }
                        else
                        {
                            continue;
                        }
                    }
                }
            }
            return true;
        }
        #endregion

        #region SetMarketCode
        public override bool SetMarketCode(string pMarketCode)
        {
            // Unlike the key and list codes, the market code is pushed to every detail whose value
            // differs, whether or not the detail had inherited the master's old value.
            string strOldMarketCode = MarketCode;
            MarketCode = pMarketCode;

            if (!ValidateMarketCode())
                return false;

            // Set the details' Marketcodes
            if (Details.Expand().Count > 0)
            {
                foreach (BusinessObject bofDetail in Details)
                {
                    Milerel.API.Generated.OrderInfo.OrderDetail dtlOrderDetail = (Milerel.API.Generated.OrderInfo.OrderDetail)bofDetail;
                    if (dtlOrderDetail.MarketCode != MarketCode)
                    {
                        dtlOrderDetail.SetMarketCode(MarketCode);
                        // The detail's SetMarketCode can raise ORD_INVALID_MARKET_CODE_ISSUE in
                        // the master's issue collection under a key built for that detail. When it
                        // does, the detail's market code is blanked and the issue is removed, so
                        // one bad detail does not block the master's change.
                        string strIssueKey = IssueBase.GetIssueKey("ORD_INVALID_MARKET_CODE_ISSUE", dtlOrderDetail);
                        if (ValidationIssues.Contains(strIssueKey))
                        {
                            dtlOrderDetail.MarketCode = "";
                            ValidationIssues.Remove(strIssueKey);
                        }
                    }
                    else
                    {
                        continue;//nothing to do!
                    }
                }
                // Set whenever there is at least one detail, even if no detail actually changed,
                // so that detail-level discounts are recalculated.
                OrderCalculationsRequired = true; //to recalculate discount, for order detail level.
            }
            return true;
        }
        #endregion       

        #endregion

        #region IsAdvertisingContractValid
        public virtual bool IsAdvertisingContractValid()
        {
            string strIssueKey;
            bool fIsAdContractValid = true;
            // Assert raises the invalid-contract issue only when its condition is true, that is,
            // when no contract is loaded. The contract id is passed as the issue's message
            // argument.
            ValidationIssues.Assert(AdvertisingContract is null, new IssueBase("ADV_INVALID_CONTRACT_ISSUE", this, string.Empty, AdvertisingContractId.ToString()));
            fIsAdContractValid = !(AdvertisingContract is null);
            if (fIsAdContractValid)
            {
                // A valid contract is ACTIVE and covers the order date, with both ends inclusive.
                // An order dated exactly on the expiration date passes, but one dated a day later
                // falls through to the expired branch.
                if (AdvertisingContract.ContractStatusCode == "ACTIVE" && AdvertisingContract.EffectiveDate <= OrderDate && AdvertisingContract.ExpirationDate >= OrderDate)
                {
                    fIsAdContractValid = true;
                }
                else if (AdvertisingContract.ContractStatusCode == "ACTIVE" && AdvertisingContract.EffectiveDate > OrderDate)
                {
                    strIssueKey = IssueBase.GetIssueKey("ADV_INVALID_CONTRACT_IS_IN_FUTURE_ISSUE", this, string.Empty);
                    string strResponseValue = "";
                    // An active contract that starts after the order date needs a yes/no answer. A
                    // "yes" response accepts the contract and a "no" response rejects it. If the
                    // issue has no response yet, the contract is rejected and the issue is raised
                    // so the caller can prompt for an answer. Any other response value leaves the
                    // result true.
                    if (ValidationIssues.HandleResponseRequiredIssue(strIssueKey, ref strResponseValue, new[] { "yes", "no" }, new[] { "yes", "no" }))
                    {
                        if ((strResponseValue).ToLower() == "yes")
                        {
                            fIsAdContractValid = true;
                        }
                        else if ((strResponseValue).ToLower() == "no")
                        {
                            fIsAdContractValid = false;
                        }
                    }
                    else
                    {
                        fIsAdContractValid = false;
                        ValidationIssues.Assert(true, new IssueBase("ADV_INVALID_CONTRACT_IS_IN_FUTURE_ISSUE", this, string.Empty, AdvertisingContractId.ToString()));
                    }
                }
                else
                {
                    // Reached for any status other than ACTIVE, and for an active contract whose
                    // expiration date is before the order date. Both cases are reported as
                    // expired.
                    ValidationIssues.Assert(true, new IssueBase("ADV_INVALID_CONTRACT_HAS_EXPIRED_ISSUE", this, string.Empty, AdvertisingContractId.ToString()));
                    fIsAdContractValid = false;
                }
            }
            return fIsAdContractValid;
        }
        #endregion

        #region IsAdvertisingContractCustomerValid
        public virtual bool IsAdvertisingContractCustomerValid(string strCustomer)
        {
            bool fContractCustomerMatches = false;
            // The selector is matched case-insensitively, and strCustomer must not be null. Any
            // value other than BILLCUSTOMER or SHIPCUSTOMER returns false.
            switch (strCustomer.ToUpper())
            {
                case "BILLCUSTOMER":
                    {
                        bool fBillCustomerMatches;
                        if (BillMasterCustomerId.Length > 0)
                        {
                            // An order with no bill customer counts as a match. Otherwise both the
                            // master id and the sub id must equal the contract's bill customer.
                            // AdvertisingContract is dereferenced here, so it must be loaded.
                            fBillCustomerMatches = BillMasterCustomerId == AdvertisingContract.BillMasterCustomerId && BillSubCustomerId == AdvertisingContract.BillSubCustomerId;
                        }
                        else
                        {
                            fBillCustomerMatches = true;
                        }
                        if (fBillCustomerMatches)
                        {
                            fContractCustomerMatches = true;
                        }
                        break;
                    }

                case "SHIPCUSTOMER":
                    {
                        bool fShipCustomerMatches;
                        if (ShipMasterCustomerId.Length > 0)
                        {
                            // The order's ship customer is compared against the contract's
                            // advertiser, not a ship customer. An empty ship master id counts as a
                            // match.
                            fShipCustomerMatches = ShipMasterCustomerId == AdvertisingContract.AdvertiserMasterCustomerId &&
                            ShipSubCustomerId == AdvertisingContract.AdvertiserSubCustomerId;
                        }
                        else
                        {
                            fShipCustomerMatches = true;
                        }
                        if (fShipCustomerMatches)
                        {
                            fContractCustomerMatches = true;
                        }
                        break;
                    }

            }
            return fContractCustomerMatches;
        }
        #endregion

        #region IsAdvertisingContractMediaValid
        public virtual bool IsAdvertisingContractMediaValid()
        {
            bool fMediaListMatch = false;
            AdvertisingContractMedia oContractMedia;

            // A contract with no media list accepts any order.
            if (AdvertisingContract.MediaList.Count == 0)
            {
                fMediaListMatch = true;
            }
            else
            {
                // Compare line items with Media List
                if (Details.Count > 0)
                {
                    oContractMedia = null;
                    fMediaListMatch = true;
                    foreach (OrderDetail oOrderdetail in Details)
                    {
                        oContractMedia = AdvertisingContract.MediaList.Find((AdvertisingContractMedia x) => x.MediaCode == oOrderdetail.ParentProduct);

                        if (oContractMedia is null)
                        {
                            fMediaListMatch = false;
                            break;
                        }
                    }
                }
            }
            return fMediaListMatch;
        }
        #endregion

        #region set AdvertisingContractValues
        public void SetAdvertisingContractValues()
        {
            Milerel.API.Generated.OrderInfo.OrderDetail detOrderDetail = null;

            // Set Bill Customer
            if ((AdvertisingContract.BillMasterCustomerId).Length > 0)
            {
                SetBillCustomer(AdvertisingContract.BillMasterCustomerId, AdvertisingContract.BillSubCustomerId);
            }

            // Set Ship Customer
            if ((AdvertisingContract.AdvertiserMasterCustomerId).Length > 0)
            {
                SetShipCustomer(AdvertisingContract.AdvertiserMasterCustomerId, AdvertisingContract.AdvertiserSubCustomerId);
            }

            //Set Aagency Customer
            if (AdvertisingContract.AgencyMasterCustomerId.Length > 0)
            {
                // If a contract is attached, SetAdvertisingAgencyCustomer re-checks the agency
                // against the contract's own agency.
                SetAdvertisingAgencyCustomer(AdvertisingContract.AgencyMasterCustomerId, AdvertisingContract.AgencySubCustomerId);
            }
            // Set Contract Bill Address Code
            if (AdvertisingContract.ContractBillAddressId > 0)
            {
                BillAddressId = AdvertisingContract.ContractBillAddressId;
            }
            if ((AdvertisingContract.ContractBillAddressTypeCode).Length > 0)
            {
                BillAddressTypeCode = AdvertisingContract.ContractBillAddressTypeCode;
            }
            
            if ((AdvertisingContract.RateCardYearCode).Length > 0)
            {
                AdvertisingRateCardYearCode = AdvertisingContract.RateCardYearCode;
            }

            //Order Rate Structure to be Override by Contract
            if ((AdvertisingContract.RateStructure).Length > 0)
            {
                RateStructure = AdvertisingContract.RateStructure;
            }

            // Reset the rate codes of the advertising detail lines
            if (!IsNewObjectFlag)
            {
                for (int i = Details.Count - 1; i >= 0; i += -1)
                {
                    detOrderDetail = Details[i];
                    if (detOrderDetail is not null)
                    {
                        if (string.Equals(detOrderDetail.Subsystem, "ADV"))
                        {
                            detOrderDetail.SetRateCodeForAdvertising();
                        }
                    }
                }
            }

            // Set the PO Number
            if (AdvertisingContract.PONumber.Length > 0)
            {
                PONumber = AdvertisingContract.PONumber;
            }


        }
        #endregion

        #region SetAdvertisingAgencyCustomer
        public override void SetAdvertisingAgencyCustomer(string strAdvAgencyMastCustId, int intAdvAgencySubcustId)
        {
            AdvertisingAgencyMasterCustomerId = strAdvAgencyMastCustId;
            AdvertisingAgencySubCustomerId = intAdvAgencySubcustId;

            // Starts as valid and is cleared only when the contract forces its own agency.
            var fValidAgencyCustomerId = true;

            // Only validate the customer if it is different than what the contract specifies.
            // Contract customers overwrite user input.

            if (AdvertisingContractId > 0 && !string.Equals(AdvertisingContract.AgencyMasterCustomerId, "") && (!string.Equals(AdvertisingAgencyMasterCustomerId, AdvertisingContract.AgencyMasterCustomerId) || !(AdvertisingAgencySubCustomerId == AdvertisingContract.AgencySubCustomerId)))
            {
                AdvertisingAgencyMasterCustomerId = AdvertisingContract.AgencyMasterCustomerId;
                AdvertisingAgencySubCustomerId = AdvertisingContract.AgencySubCustomerId;
                ValidationIssues.Assert(true, new IssueBase("ADV_INVALID_CUSTOMER_FOR_CONTRACT_ISSUE", this, string.Empty, "agency"));
                fValidAgencyCustomerId = false;
            }

            if (fValidAgencyCustomerId)
            {
                if (AdvertisingAgencyCustomer.AdvertisingAgencyCustomer is null)
                {
                    //If no customer exists, then leave as is.
                }
            }
        }
        #endregion
                
        #region OrderMaster
        public virtual bool IsInvoicePrinted()
        {
            bool fInvoicePrinted = false;

            // An order counts as printed as soon as any one detail has an InvoicePrintDate other
            // than DateTime.MinValue. An order with no details returns false.
            for (int i = 0; i <= Details.Count - 1; i++)
            {
                if (!(Details[i].InvoicePrintDate == DateTime.MinValue))
                {
                    fInvoicePrinted = true;
                    break; 
                }
            }

            return fInvoicePrinted;

        }
        #endregion

        #region PaymentReceived
        public virtual bool IsPaymentReceived()
        {
            // Only saved orders run the query, and only on the first call. After that the stored
            // result is returned. New orders return false without storing anything, so a later
            // call after the order is saved will still query.
            if (!IsNewObjectFlag && !_IsPaymentReceived.HasValue)
            {
                var strQuery = new StringBuilder();
                strQuery.AppendLine("SELECT TOP 1 1 ");
                strQuery.AppendLine("FROM FAR_TXN ");
                // A payment is any FAR_TXN row of type 1, 2, 3 or 9 that carries a receipt number
                // for this order. The order number is added through Functions.QuoteString rather
                // than as raw text.
                strQuery.AppendLine("WHERE TXN_TYPE_CODE IN ('1', '2', '3', '9') AND RECEIPT_NO IS NOT NULL AND ORDER_NO = ");
                strQuery.AppendLine(Functions.QuoteString(OrderNumber));
                _IsPaymentReceived = Global.RecordExists(this.BusinessContext, strQuery.ToString());
            }

            return _IsPaymentReceived.GetValueOrDefault(false);
        }
        #endregion

        #region  GenerateInvoiceNoAndDueDate whether renewal or nonrenewal

        public virtual bool GenerateInvoiceNoAndDueDate()
        {
            OrderDetail orderDetail = null;
            bool fNextNumberCalled = false;
            long nextNumber = 0;
            string strCreditTermsCode = string.Empty;
            string strOrgDefaultCreditTermsCode = string.Empty;
            string strDefaultCreditTermsCode = string.Empty;
            string strIssueKey = string.Empty;
            string strIssueKey2 = string.Empty;
            int intNumberOfDays = 0;
            int intCustomerNumberOfDays = 0;

            CustomerCreditInfoList oCreditInfoList = null;
            // The organization's default credit terms code determines the default number of days
            // until payment is due. That number comes from the Option1 field of the
            // CUS/CREDIT_TERMS application code. A missing code or an Option1 value that cannot be
            // parsed leaves the default at 0 days.
            strOrgDefaultCreditTermsCode = CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).DefaultCreditTerms;

            if (strOrgDefaultCreditTermsCode.Length > 0)
            {
                CachedApplicationCode defaultCreditTermsCachedApplicationCode = CachedApplicationCode.GetCachedData(BusinessContext, "CUS", "CREDIT_TERMS", strOrgDefaultCreditTermsCode);
                if (defaultCreditTermsCachedApplicationCode is not null)
                {
                    int.TryParse(defaultCreditTermsCachedApplicationCode.Option1, out intNumberOfDays);
                }
            }

            for (int h = 0; h <= Details.Count - 1; h++)
            {
                // Only lines that are added or changed in this edit are considered. Unchanged
                // lines are never re-invoiced.
                if (Details[h].SourceRow.RowState == DataRowState.Added ||
                    Details[h].SourceRow.RowState == DataRowState.Modified)
                {
                    // An uninvoiced line qualifies in three cases: it is active and neither INV
                    // nor ECD; it is INV with fulfill status P or S; or it is ECD, active,
                    // fulfilled (A) and not of product type P. An ADV line is then skipped when
                    // its invoice rule date has not been reached. The rule check is bypassed only
                    // when the line moves from an original fulfill status of N to A.
                    if (
                        (string.Equals(Details[h].LineStatusCode, "A")
                        && !string.Equals(Details[h].Subsystem, "INV")
                        && !string.Equals(Details[h].Subsystem, "ECD")
                        && Details[h].InvoiceNumber.Length == 0)

                        ||
                        (Utilities.StringInArr(Details[h].FulfillStatusCode, new[] { "P", "S" })
                        && string.Equals(Details[h].Subsystem, "INV")
                        && Details[h].InvoiceNumber.Length == 0)
                        ||
                        (string.Equals(Details[h].Subsystem, "ECD")
                        && string.Equals(Details[h].LineStatusCode, "A")
                        && string.Equals(Details[h].FulfillStatusCode, "A")
                        && Details[h].InvoiceNumber.Length == 0
                        && !string.Equals(Details[h].ProductTypeCode, "P"))
                        )
                    {
                        // If the line is advertising and is either status new 
                        // and has not been invoiced or the line is pending and has been invoiced then check if invoice should be created
                        // invoice is being created for advertising order after contract expiration date even though due date was
                        // change to include orig fulfill status code check, fixes group invoicing - could move this check to single line invoice generation. 
                        if ((string.Equals(Details[h].Subsystem, "ADV") && (!string.Equals(Details[h].FulfillStatusCode, "A") || !string.Equals(Convert.ToString(Details[h].get_GetOriginalPropertyValue("FulfillStatusCode")), "N")))
                            && !CanGenerateInvoiceForAdvertisingOrder((OrderDetail)Details[h]))
                            continue;

                        // A line with ORD_OVERRIDE_SHORT_PAY_ISSUE is held back while the issue
                        // has no response or was answered No.
                        strIssueKey = IssueBase.GetIssueKey("ORD_OVERRIDE_SHORT_PAY_ISSUE", Details[h]);

                        if (Details[h].ValidationIssues.Contains(strIssueKey) &&
                        (
                            !Details[h].ValidationIssues[strIssueKey].Responded ||
                            Details[h].ValidationIssues[strIssueKey].Response.StandardResponseValue == StandardResponseEnum.No
                        ))
                            continue;

                        // A single invoice number is drawn, for the first qualifying line only, so
                        // every line invoiced in one call shares it. If the organization has no
                        // default credit terms, the method returns false before any line has been
                        // stamped.
                        if (!fNextNumberCalled)
                        {
                            nextNumber = Global.App.NextNumber(BusinessContext, "ORDER_DETAIL", "INVOICE_NO");
                            fNextNumberCalled = true;
                            if (strDefaultCreditTermsCode == null || strDefaultCreditTermsCode == String.Empty)
                            {
                                if (strOrgDefaultCreditTermsCode.Length == 0)
                                {
                                    return false;
                                }
                                strDefaultCreditTermsCode = strOrgDefaultCreditTermsCode;
                            }
                        }

                        // The customer's terms come from the first entry of the bill-to customer's
                        // credit info. An empty list or an empty code falls back to the
                        // organization default.
                        oCreditInfoList = BillToCustomer.CreditInfoList;
                        strCreditTermsCode = string.Empty;
                        //Get the Credit Term Code from the Customer         
                        if ((oCreditInfoList).Count > 0)
                        {
                            if (oCreditInfoList[0].CreditTermsCode.Length > 0)
                            {
                                strCreditTermsCode = oCreditInfoList[0].CreditTermsCode;
                            }
                        }

                        //Handle the Number of Days calculation due date only for the First Detail Line.                    
                        if (strCreditTermsCode.Length == 0)
                        {
                            strCreditTermsCode = strOrgDefaultCreditTermsCode;
                            strDefaultCreditTermsCode = strOrgDefaultCreditTermsCode;
                        }
                        // Customer terms that differ from the default are looked up for their own
                        // day count. A count of 0 returns false, but lines already stamped earlier
                        // in this loop keep their invoice numbers.
                        if (strCreditTermsCode != strDefaultCreditTermsCode)
                        {
                            var defaultCreditTermsCachedApplicationCode = CachedApplicationCode.GetCachedData(this.BusinessContext, "CUS", "CREDIT_TERMS", strCreditTermsCode);
                            if (defaultCreditTermsCachedApplicationCode is not null)
                            {
                                int.TryParse(defaultCreditTermsCachedApplicationCode.Option1, out intCustomerNumberOfDays);
                            }
                            if (intCustomerNumberOfDays == 0)
                            {
                                return false;
                            }
                        }
                        else
                        {
                            intCustomerNumberOfDays = intNumberOfDays;
                        }

                        // The shared number is left-padded with zeros to ten characters. For
                        // example, 12345 becomes "0000012345".
                        Details[h].InvoiceNumber = nextNumber.ToString();
                        Details[h].InvoiceNumber = Details[h].InvoiceNumber.PadLeft(10, '0');

                        // An advertising line that has not been fulfilled yet (N) is marked
                        // fulfilled (A) once it is invoiced.
                        if (Utilities.StringsEqual(Details[h].Subsystem, "ADV") && Utilities.StringsEqual(Details[h].FulfillStatusCode, "N"))
                            Details[h].FulfillStatusCode = "A";

                        if ((Utilities.StringsEqual(Details[h].Subsystem, "INV") && (Details[h].FulfillStatusCode == "P" || Details[h].FulfillStatusCode == "S"))
                            || (Utilities.StringsEqual(Details[h].Subsystem, "MTG") && Details[h].LineStatusCode == "A")
                            || (!Utilities.StringsEqual(Details[h].Subsystem, "MTG") && !Utilities.StringsEqual(Details[h].Subsystem, "INV"))
                            )
                        {
                            // InvoicePostedFlag is read-only on the detail, so it is unlocked at
                            // both the property and the schema level, set, and locked again.
                            // Without the unlock the assignment would not be accepted. MTG lines
                            // that are not active, and INV lines outside fulfill status P or S,
                            // are not posted.
                            Details[h].set_ReadOnly("InvoicePostedFlag", false);
                            Details[h].Schema["InvoicePostedFlag"].IsReadOnly.OnUpdate = false;
                            Details[h].InvoicePostedFlag = true;
                            Details[h].set_ReadOnly("InvoicePostedFlag", true);
                            Details[h].Schema["InvoicePostedFlag"].IsReadOnly.OnUpdate = true;
                        }
                        // The invoice date is the open batch's date when a batch is open,
                        // otherwise the server date.
                        if (this.CurrentOpenBatchInfo is not null)
                        {
                            Details[h].InvoiceDate = CurrentOpenBatchInfo.BatchDate;
                        }
                        else
                        {
                            Details[h].InvoiceDate = Global.App.ServerDateTime.Date;
                        }


                        // IsFilled is cleared before Expand so that the schedules are read afresh
                        // rather than taken from an earlier fill.
                        Details[h].PaymentSchedules.IsFilled = false;
                        if (Details[h].PaymentSchedules.Expand().Count > 0)
                        {
                            // When the line has a payment schedule, the due date is the earliest
                            // due date among PENDING installments. If none are pending, the due
                            // date is left unchanged.
                            OrderPaymentSchedule orderPaymentSchedule = (OrderPaymentSchedule)Details[h].PaymentSchedules.Expand().FindAll(o => o.PaymentStatusCode == "PENDING").OrderBy(ops => ops.DueDate).FirstOrDefault();

                            if (orderPaymentSchedule is not null)
                            {
                                Details[h].DueDate = orderPaymentSchedule.DueDate;
                            }
                        }
                        else
                        {
                            // Without a schedule, the due date is the invoice date plus the credit
                            // terms days, for lines with a positive base total only. Example: 30
                            // days on an invoice date D gives D+30. Zero or negative totals keep
                            // their current due date.
                            if (Details[h].BaseTotalAmount > 0)
                            {
                                Details[h].DueDate = Details[h].InvoiceDate.AddDays(intCustomerNumberOfDays);
                            }
                        }
                        
                        if (Details[h].SourceRow.RowState == DataRowState.Modified)
                        {
                            if (Utilities.StringInArr(Details[h].Subsystem, new[] { "MBR", "SUB" }))
                            {
                                if (Utilities.StringsEqual(Details[h].LineStatusCode, "A"))
                                {
                                    // An existing MBR or SUB line that has an original order
                                    // number and moves from pending (P) to active takes its
                                    // invoice date as the renewal date of this order.
                                    if (!string.IsNullOrEmpty(Details[h].OriginalOrderNumber) && Details[h].SourceRow["LINE_STATUS_CODE", DataRowVersion.Original].ToString() == "P")
                                    {
                                        Details[h].RenewalDateThisOrder = Details[h].InvoiceDate;
                                    }
                                }
                            }
                        }
                    }
                }
            }

            if (ValidationIssues.Contains(strIssueKey2))
            {
                ValidationIssues.Remove(strIssueKey2);
            }
            return true;
        }
        #endregion
        #region CanGenerateInvoiceForAdvertisingOrder
        /// <summary>
        /// Method to check if invoicing/accepting can be done for a advertising order
        /// </summary>
        /// <remarks>
        /// XBT Start Date should be a valid date
        /// any blank date for instance available date cannot be later than the checking date
        /// For renewables - term start date will never equal min date
        /// </remarks>
        public virtual bool CanGenerateInvoiceForAdvertisingOrder(OrderDetail oOrderDetail)
        {
            bool fCanGenerateInvoice = false;
            SubscriptionIssue oSubscriptionIssue = null;
            SubscriptionProduct oSubscriptionProduct = null;
            DateTime dtInvoiceDate = default(DateTime);

            // Existing lines that were already active keep their own order date for the rule
            // check. A line that is being accepted now takes the open batch date, or the server
            // date if no batch is open. New lines use the batch or server date in the same way.
            if (!oOrderDetail.IsNewObjectFlag)
            {
                // If the order already exists, use the current order date as the invoice date.
                if (string.Equals(oOrderDetail.LineStatusCode, "A")
                    && (string.IsNullOrEmpty(Convert.ToString(oOrderDetail.get_GetOriginalPropertyValue("LineStatusCode")))
                        || object.Equals(oOrderDetail.get_GetOriginalPropertyValue("LineStatusCode"), "A")))
                {
                    dtInvoiceDate = oOrderDetail.OrderDate;
                }
                else
                {
                    // If the order line status is pending, the order, when accepted, will take on the batch date of the open batch
                    if (CurrentOpenBatchInfo is not null)
                    {
                        dtInvoiceDate = CurrentOpenBatchInfo.BatchDate.Date;
                    }
                    else
                    {
                        dtInvoiceDate = Global.App.ServerDateTime.Date;
                    }
                }
            }
            else
            {
                // If a new order, use the open batch's date if a batch is open, otherwise use server date.
                if (CurrentOpenBatchInfo is not null)
                {
                    dtInvoiceDate = CurrentOpenBatchInfo.BatchDate.Date;
                }
                else
                {
                    dtInvoiceDate = Global.App.ServerDateTime.Date;
                }
            }

            if (oOrderDetail is not null && oOrderDetail.OrderAdvertisingDetail is not null)
            {
                // Each rule compares one date against the chosen invoice date, with both ends
                // inclusive. A rule whose linked product, issue or media is missing yields false,
                // as does an unknown rule code or a line with no advertising detail. Example:
                // under AVAILABLE_DATE, an available date one day after the invoice date blocks
                // invoicing.
                switch (oOrderDetail.OrderAdvertisingDetail.InvoiceRuleCode)
                {
                    case "AVAILABLE_DATE":
                        fCanGenerateInvoice = oOrderDetail.AdvertisingMedia is not null
                                  && oOrderDetail.AdvertisingMedia.LinkedProductInfo is not null
                                  && oOrderDetail.AdvertisingMedia.LinkedProductInfo.AvailableDate.Date <= dtInvoiceDate;
                        break;
                    case "FULFILL_DATE":
                        if (oOrderDetail.AdvertisingMedia is not null
                            && oOrderDetail.AdvertisingMedia.LinkedProductInfo is not null
                            && oOrderDetail.AdvertisingMedia.LinkedProductInfo.SubscriptionProduct is not null)
                        {
                            oSubscriptionProduct = oOrderDetail.AdvertisingMedia.LinkedProductInfo.SubscriptionProduct;
                            // The issue is matched on both its issue sequence and its supplement
                            // sequence. If no issue matches, the result stays false.
                            oSubscriptionIssue = oSubscriptionProduct.Issues.Find((SubscriptionIssue x) => x.IssueSeq == oOrderDetail.OrderAdvertisingDetail.IssueSeq && x.SupplementSeq == oOrderDetail.OrderAdvertisingDetail.SupplementSeq);

                            if (oSubscriptionIssue is not null)
                            {
                                // A fulfill date equal to DateTime.MinValue is treated as unset
                                // and blocks invoicing.
                                fCanGenerateInvoice = (oSubscriptionIssue.FulfillDate != DateTime.MinValue && oSubscriptionIssue.FulfillDate.Date <= dtInvoiceDate);
                            }
                        }
                        break;
                    case "MTG_START_DATE":
                        fCanGenerateInvoice = oOrderDetail.AdvertisingMedia is not null
                        && oOrderDetail.AdvertisingMedia.LinkedProductInfo is not null
                        && oOrderDetail.AdvertisingMedia.LinkedProductInfo.MeetingProduct is not null
                        && oOrderDetail.AdvertisingMedia.LinkedProductInfo.MeetingProduct.StartDate.Date <= dtInvoiceDate;
                        break;
                    case "ORDER_DATE":
                        fCanGenerateInvoice = true;
                        break;
                    case "TERM_START_DATE":
                        // The term start date is the line's CycleBeginDate. An unset date blocks
                        // invoicing.
                        fCanGenerateInvoice = (oOrderDetail.CycleBeginDate.Date != DateTime.MinValue) && (oOrderDetail.CycleBeginDate.Date <= dtInvoiceDate);
                        break;
                    case "XBT_START_DATE":
                        fCanGenerateInvoice = oOrderDetail.AdvertisingMedia is not null
                        && oOrderDetail.AdvertisingMedia.LinkedProductInfo is not null
                        && oOrderDetail.AdvertisingMedia.LinkedProductInfo.ExhibitionProduct is not null
                        && oOrderDetail.AdvertisingMedia.LinkedProductInfo.ExhibitionProduct.StartDate.Date <= dtInvoiceDate;
                        break;
                    case "CUSTOM":
                        // The custom rule reads the media's own AvailableToInvoiceDate rather than
                        // a date from the linked product. DateTime.MinValue means no date has been
                        // set.
                        fCanGenerateInvoice = (oOrderDetail.AdvertisingMedia is not null) && (oOrderDetail.AdvertisingMedia.AvailableToInvoiceDate != DateTime.MinValue) && (oOrderDetail.AdvertisingMedia.AvailableToInvoiceDate.Date <= dtInvoiceDate);
                        break;
                }
            }
            return fCanGenerateInvoice;
        }
        #endregion

        #region IsDetailLineInvoiced
        /// <summary>
        /// Method to check if any detail line in an order has been invoiced.This will be used in the 'Apply' menu item to determine if 
        /// an ad contract can be applied to a prospect order.
        /// </summary>
        public virtual bool IsDetailLineInvoiced()
        {
            // Expand loads the lines, and a line counts as invoiced when its InvoiceNumber string
            // is non-empty. An order with no lines returns false.
            return Details.Expand()
                          .Cast<Milerel.API.Generated.OrderInfo.OrderDetail>()
                          .Any(x => x.InvoiceNumber.Length > 0);
        }
        #endregion

        #region IsInvDetailLineActive
        /// <summary>
        /// Method to check if any INV detail line in an order has Line Status 'Active'.This will be used in the 'Apply' menu item to determine if 
        /// to restrict applying ad contract to a prospect order with an Active INV detail lne.
        /// </summary>
        public virtual bool IsInvDetailLineActive()
        {
            // The subsystem comparison ignores case, but the line status must be exactly "A".
            return Details.Expand()
                          .Cast<Milerel.API.Generated.OrderInfo.OrderDetail>()
                          .Any(x => x.Subsystem.ToUpper() == "INV" && x.LineStatusCode == "A");
        }
        #endregion

        #region GetPaymentInformation
        public override List<GetPaymentInformationOutput> GetPaymentInformation(int OrderLineNo)
        {
            // Delegates to the table-valued database function, passing this order's number and the
            // given line number.
            return Milerel.API.Generated.DatabaseInfo.Functions.TableValued.GetPaymentInformation.GetData(this.BusinessContext, this.OrderNumber, OrderLineNo);
        }
        #endregion GetPaymentInformation
        #endregion

        #region GetNumberOfTransactionsForOrder
        /// <summary>
        /// This function returns number of transactions for the Order( from  FAR_TXN) 
        /// </summary>
        protected virtual Int64 GetNumberOfTransactionsForOrder()
        {
            RowCountRequest oRowCountRequest = null;
            IQueryResult oQueryResult = null;
            Int64 intNumberOfTransactions = 0;
            // A row count over FAR_TXN filtered on ORDER_NO. A failed query or an empty result
            // returns 0.
            oRowCountRequest = new RowCountRequest("FAR_TXN");
            oRowCountRequest.Tables.Add("FAR_TXN", "FAR_TXN");
            oRowCountRequest.QueryParameters.Add("FAR_TXN", "ORDER_NO", "ORDER_NO", OrderNumber);
            oQueryResult = Global.App.Execute(BusinessContext, oRowCountRequest);

            if (oQueryResult.Success == true)
            {
                if (oQueryResult.DataSet.Tables[0].Rows.Count > 0)
                {
                    intNumberOfTransactions = Convert.ToInt64(oQueryResult.DataSet.Tables[0].Rows[0][0]);
                }
            }
            return intNumberOfTransactions;
        }
        #endregion
        #region IsReceiptExist

        protected virtual bool IsReceiptExist()
        {
            SimpleRequest pRequest = null;
            StringBuilder oQuery = new StringBuilder();
            DataSet oDataSet = null;
            DateTime EFT680ApprovedDate;
            DateTime EFT680WaitUpTo;
            DateTime EFT680ApprovedDateValue = DateTime.MinValue;

            oQuery = new StringBuilder();
            oQuery.Append("SELECT * FROM ( ");
            oQuery.Append("SELECT TOP 1 CAST(FR.ADDDATE AS DATE) ADDDATE FROM FAR_TXN FT WITH(NOLOCK) INNER JOIN FAR_RECEIPT FR WITH (NOLOCK) ON FT.RECEIPT_NO = FR.RECEIPT_NO ");
            // Finds the most recent EFT680 type-1 receipt for the order. Ties on add date are
            // broken by the highest receipt number.
            oQuery.AppendFormat("WHERE ORDER_NO={0} AND FT.TXN_TYPE_CODE = '1' AND FR.APPLICATION = 'EFT680' ORDER BY FR.ADDDATE DESC, FR.RECEIPT_NO DESC) T ", Functions.QuoteString(OrderNumber));
            // The outer WHERE keeps that receipt only while today is before its add date plus the
            // unit's EFT681 wait days. Example: with 5 wait days and a receipt added on day D, the
            // row is returned through day D+4 and is gone from day D+5. The wait days are appended
            // to the SQL as a bare number.
            oQuery.Append("WHERE  CAST(GETDATE() AS DATE) < DATEADD(D,");
            oQuery.Append(CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrganizationId, OrganizationUnitId).EFT681ResultWaitDays);
            oQuery.Append(",T.ADDDATE) ");

            pRequest = new SimpleRequest("RECEIPTS", oQuery.ToString());

            oDataSet = OrderCommon.ReturnDataTableQuery(this.BusinessContext, pRequest);


            EFT680ApprovedDate = EFT680WaitUpTo = DateTime.MinValue;

            if (oDataSet is not null && oDataSet.Tables.Count > 0 && oDataSet.Tables[0].Rows.Count > 0)
            {
                // The same wait-days value is added in code to give the last date shown in the
                // issue message. Both dates are only set when a row came back.
                EFT680ApprovedDate = Convert.ToDateTime(oDataSet.Tables[0].Rows[0][0]).Date;
                EFT680WaitUpTo = EFT680ApprovedDate.AddDays(CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrganizationId, OrganizationUnitId).EFT681ResultWaitDays);
                EFT680ApprovedDateValue = Convert.ToDateTime(oDataSet.Tables[0].Rows[0][0]);
            }

            // If no receipts for this order were resent or returned by EFT660 in the last n days, then don't display the Ok to accept message box
            ValidationIssues.Assert(EFT680ApprovedDateValue != DateTime.MinValue, new IssueBase("ORD_EFT_RECEIPT_EXISTS_ISSUE", this, null, EFT680ApprovedDateValue.Date.ToShortDateString(), EFT680WaitUpTo.Date.ToShortDateString()));

            // The issue is raised and true is returned only when a recent receipt was found.
            // Otherwise the date stays DateTime.MinValue and the result is false.
            return (EFT680ApprovedDateValue != DateTime.MinValue);
        }

        #endregion IsReceiptExist

        #region IsTransactionExists
        protected virtual bool IsTransactionExists(int OrderLineNumber)
        {
            short i = 0;

            bool fIsTransactionExists = false;
            for (i = 0; i <= Transactions.Count - 1; i++)
            {
                if (Transactions[i].OrderLineNumber == OrderLineNumber)
                {
                    // && binds tighter than ||, so PostedFlag is required only for type "3". Types
                    // "1" and "2" count whether or not they are posted. Example: an unposted type
                    // "2" transaction on the line returns true, while an unposted type "3" does
                    // not.
                    if (Utilities.StringsEqual(Transactions[i].TransactionTypeCode, "1") ||
                        Utilities.StringsEqual(Transactions[i].TransactionTypeCode, "2") ||
                        Utilities.StringsEqual(Transactions[i].TransactionTypeCode, "3") && Transactions[i].PostedFlag
                        )
                    {
                        fIsTransactionExists = true;
                        break;
                    }
                }
            }
            return fIsTransactionExists;
        }
        #endregion
    }
}
