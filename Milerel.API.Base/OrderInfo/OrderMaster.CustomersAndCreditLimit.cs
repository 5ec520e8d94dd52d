/*
 * Extends the generated order master with setters and validators for currency, bill and ship
 * customers and their addresses, plus the credit-limit checks that decide order and line statuses.
 * Each setter first assigns the new value, then runs its validator, and on success pushes the
 * value down to matching order details or related records. Customer, address, credit and currency
 * defaults come from the lazily loaded CustomerInfoForOrder, whose cache flag isFilledCustomerInfo
 * is cleared whenever the ship or bill customer no longer matches it. SetBillCustomer and
 * SetShipCustomer call each other when the other side is blank, and both call the address and
 * currency setters with customer defaults. Failures are recorded as keyed issues in
 * ValidationIssues; the Assert helpers remove an issue by key before re-asserting it, so a passing
 * check clears an earlier failure.
 */
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using TIMSS.Common;
using TIMSS.Enumerations;

namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderMaster : Milerel.API.Generated.OrderInfo.OrderMaster
    {
        #region Override Methods

        /// <summary>
        /// Override validation for currency
        /// </summary>
        /// <returns></returns>
        public override bool ValidateCurrency()
        {

            // A modified order cannot be left with an empty currency; the check fails without
            // recording an issue. Rows that are not Modified, such as new orders, skip both of
            // these early checks.
            if (SourceRow.RowState == DataRowState.Modified && (CurrencyCode.Length == 0))
            {
                return false;
            }
            // Currency equal to the loaded value is accepted at once, and any earlier change or
            // lock issues are removed so they do not linger from a previous attempt.
            if (SourceRow.RowState == DataRowState.Modified && (CurrencyCode == Convert.ToString(this.get_GetOriginalPropertyValue("CurrencyCode"))))
            {
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_CURRENCY_CHANGE_AFTER_INVOICE_PRINTED_ISSUE", this));
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_ORDER_CURRENCY_ALREADY_LOCKED_ISSUE", this));
                return true;
            }

            // A changed currency is blocked once an invoice is printed or a payment received. The
            // issue is asserted with the same flag that makes the method return false.
            bool AssertValue = IsInvoicePrinted() || IsPaymentReceived();
            ValidationIssues.Assert(AssertValue, new IssueBase("ORD_CURRENCY_CHANGE_AFTER_INVOICE_PRINTED_ISSUE", (BusinessObject)this, (string)null));
            if (AssertValue)
            {
                return false;
            }
            // The lock check runs only when no invoice or payment exists; its issue message
            // carries the original currency code.
            AssertValue = IsOrderCurrencyLocked;
            ValidationIssues.Assert(AssertValue, new IssueBase("ORD_ORDER_CURRENCY_ALREADY_LOCKED_ISSUE", (BusinessObject)this, (string)null, Convert.ToString(GetOriginalValue("CurrencyCode"))));
            if (AssertValue)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Returns the False if currency already locked,
        /// updates exchange rate, updates currency of all details
        /// </summary>
        /// <returns></returns>
        public override bool SetCurrencyCode(string pCurrencyCode)
        {
            string _previousValue = CurrencyCode;

            // The new code is assigned before validating because ValidateCurrency compares the
            // current value with the original. On failure the rejected code stays assigned, so
            // callers such as SetBillCustomer restore the previous code themselves.
            CurrencyCode = pCurrencyCode;
            if (!ValidateCurrency())
            {
                return false;
            }

            //Update exchange rate and other related items
            SetExchangeRate();

            // Set all details currency
            if (Details.Expand().Count > 0)
            {
                // Only details whose currency differs are passed to their own SetCurrencyCode, so
                // details already in step are not touched again.
                foreach (Milerel.API.Core.BusinessObject tempDetail in Details)
                {
                    Milerel.API.Generated.OrderInfo.OrderDetail oDetail = (Milerel.API.Generated.OrderInfo.OrderDetail)tempDetail;
                    if (oDetail.CurrencyCode == CurrencyCode)
                    {
                        //Nothing to do if its same
                        continue;
                    }
                    oDetail.SetCurrencyCode(CurrencyCode);
                }
            }
            return true;
        }

        /// <summary>
        /// Sets the currency related parameters
        /// </summary>
        protected virtual void SetExchangeRate()
        {
            // An empty or base currency is normalised to the base currency with a rate of 1 dated
            // to the order date; for example, an empty code becomes BaseCurrency with Xrate 1m.
            if (CurrencyCode.Length == 0 || CurrencyCode == BaseCurrency)
            {
                CurrencyCode = BaseCurrency;
                XrateDate = OrderDate;
                Xrate = 1m;
                return;
            }

            // Takes the first cached rate from this currency to the base whose start date is on or
            // before the order date and whose end date is unset (MinValue) or on or after it. For
            // example, a rate starting ten days before the order with no end date matches. If
            // nothing matches, or OrderDate is unset, Xrate and XrateDate keep their previous
            // values.
            foreach (CachedApplicationExchangeRate cc in
                CachedApplicationExchangeRate.GetCachedData(BusinessContext, CurrencyCode, BaseCurrency))
            {
                if (OrderDate != DateTime.MinValue
                    && cc.XrateDate.Date <= OrderDate
                    && (cc.EndDate.Date == DateTime.MinValue || cc.EndDate.Date >= OrderDate))
                {
                    Xrate = cc.Xrate;
                    XrateDate = cc.XrateDate;
                    break;
                }
            }
        }

        public override bool SetShipAddress(long pShipAddressID, string pShipAddressTypeCode)
        {
            // The current ship address is saved under the same keys that GetPreviousValue reads
            // below, before the new values overwrite it.
            PreservedOrderData.SetValue("ShipAddressId", 0, ShipAddressId);
            PreservedOrderData.SetValue("ShipAddressTypeCode", 0, ShipAddressTypeCode);

            ShipAddressId = pShipAddressID;
            ShipAddressTypeCode = pShipAddressTypeCode;
            if (!ValidateShipAddress())
            {
                return false;
            }

            //Change shipping address for all the Details
            foreach (Milerel.API.Core.BusinessObject o in Details)
            {
                Milerel.API.Generated.OrderInfo.OrderDetail oDetail = (Milerel.API.Generated.OrderInfo.OrderDetail)o;
                // A detail follows the change when no previous address type was recorded, or when
                // it still carries the previous master address; details given their own address
                // are left alone.
                if (Convert.ToString(this.GetPreviousValue("ShipAddressTypeCode")).Length == 0 ||
                    (oDetail.ShipAddressId == Convert.ToInt64(this.GetPreviousValue("ShipAddressId"))
                    && oDetail.ShipAddressTypeCode == Convert.ToString(this.GetPreviousValue("ShipAddressTypeCode"))))
                {
                    if (oDetail.ShipAddressId == ShipAddressId
                        && oDetail.ShipAddressTypeCode == ShipAddressTypeCode)
                    {
                        //Nothing to do if its same
                        continue;
                    }
                    oDetail.SetShipAddress(ShipAddressId, ShipAddressTypeCode);
                }
            }
            // Flags that order calculations must be rerun after the address change.
            OrderCalculationsRequired = true;
            return true;
        }

        public override bool SetShipCustomer(string pShipMasterCustomerID, int pShipSubCustomerID)
        {
            string _previousShipMasterCustomerID = ShipMasterCustomerId;
            int _previousShipSubCustomerID = ShipSubCustomerId;
            // The current ship customer is saved under the keys later read through
            // GetPreviousValue when choosing which details follow the change.
            PreservedOrderData.SetValue("ShipMasterCustomerId", 0, ShipMasterCustomerId);
            PreservedOrderData.SetValue("ShipSubCustomerId", 0, ShipSubCustomerId);
            bool isShipFilled = false, isBoothAdded = false;
            // isShipFilled marks the first ship customer set on a new order that already has
            // details. Together with isBoothAdded it decides whether
            // AddZipLinkOnShipCustomerChange runs at the end.
            if (_previousShipMasterCustomerID.Length == 0
                && Details.Expand().Count > 0
                && this.IsNewObjectFlag
            )
                isShipFilled = true;
            // With an advertising contract, the ship customer must be the contract's advertiser.
            // This check runs before any assignment, so a rejected customer leaves the order
            // unchanged; ValidateShipCustomer repeats it against the assigned ids.
            if (AdvertisingContractId > 0)
            {
                if (AdvertisingContract != null && 
                    (!string.Equals(AdvertisingContract.AdvertiserMasterCustomerId, pShipMasterCustomerID) ||
                    AdvertisingContract.AdvertiserSubCustomerId != pShipSubCustomerID))
                {
                    ValidationIssues.Assert(true, new IssueBase("ADV_INVALID_CUSTOMER_FOR_CONTRACT_ISSUE", this,
                        string.Empty, "advertiser"));
                    return false;
                }
            }
            
            // The agency is copied from ShipToCustomer after ShipMasterCustomerId is reassigned,
            // so it reflects the new ship customer.
            ShipMasterCustomerId = pShipMasterCustomerID;
            ShipSubCustomerId = pShipSubCustomerID;
            if (ShipToCustomer != null && ShipToCustomer.AdvertisingCustomer != null && ShipToCustomer.AdvertisingCustomer.PrimaryAgencyCustomer != null)
            {
                AdvertisingAgencyMasterCustomerId = ShipToCustomer.AdvertisingCustomer.PrimaryAgencyMasterCustomerId;
                AdvertisingAgencySubCustomerId = ShipToCustomer.AdvertisingCustomer.PrimaryAgencySubCustomerId;
            }

            // The cached customer info is reused only if it still belongs to this ship customer;
            // otherwise the next read of CustomerInfoForOrder reloads it.
            //invalidate the filled customer only if it belongs to the ship customer
            if (isFilledCustomerInfo 
                && (CustomerInfoForOrder == null
                    || CustomerInfoForOrder.MasterCustomerId != ShipMasterCustomerId
                    || CustomerInfoForOrder.SubcustomerId != ShipSubCustomerId))
                isFilledCustomerInfo = false;
            // Validation runs after the cache flag is settled, so it reads customer info for the
            // new ship customer. On failure the new ids remain assigned and details are not
            // updated.
            if (!ValidateShipCustomer())
            {
                return false;
            }
            foreach (Milerel.API.Core.BusinessObject o in Details)
            {
                Milerel.API.Generated.OrderInfo.OrderDetail oDetail = (Milerel.API.Generated.OrderInfo.OrderDetail)o;
                // A detail follows the change when no previous ship customer was recorded, when it
                // still carries the previous one, or when it has no ship customer of its own.
                if (Convert.ToString(this.GetPreviousValue("ShipMasterCustomerId")).Length == 0 || (oDetail.ShipMasterCustomerId == Convert.ToString(this.GetPreviousValue("ShipMasterCustomerId")) && oDetail.ShipSubCustomerId == Convert.ToInt32(this.GetPreviousValue("ShipSubCustomerId"))) || string.IsNullOrEmpty(oDetail.ShipMasterCustomerId))
                {
                    // Notes a new affected detail with subsystem "MBR" and line type "IP"; it is
                    // used with isShipFilled below.
                    if (oDetail.Subsystem == "MBR" && oDetail.IsNewObjectFlag && oDetail.LineTypeCode == "IP")
                    {
                        isBoothAdded = true;
                    }
                    if (oDetail.ShipMasterCustomerId == ShipMasterCustomerId
                        && oDetail.ShipSubCustomerId == ShipSubCustomerId)
                    {
                        //Nothing to do if its same
                        continue;
                    }
                    oDetail.SetShipCustomer(ShipMasterCustomerId, ShipSubCustomerId);
                }
            }
            // CustomerInfoForOrder is reloaded here for the new ship customer if the cache was
            // invalidated above. Its class and status codes are copied to the order.
            ShipCustomerClassCode = CustomerInfoForOrder.CustomerClassCode;
            ShipCustomerStatusCode = CustomerInfoForOrder.CustomerStatusCode;
            if (ShipAddressId != CustomerInfoForOrder.ShipAddressId || ShipAddressTypeCode != CustomerInfoForOrder.ShipAddressTypeCode)
            {
                // When the current address differs from the customer's default, an advertising
                // order uses the advertiser address if one exists; otherwise it uses the
                // customer's ship address. SetShipAddress then moves matching details as well.
                if (AdvertisingContractId > 0 && CustomerInfoForOrder.AdvertisingCustomerAddressId > 0)
                {
                    SetShipAddress(CustomerInfoForOrder.AdvertisingCustomerAddressId, CustomerInfoForOrder.AdvertisingCustomerAddressTypeCode);
                }
                else
                {
                    SetShipAddress(CustomerInfoForOrder.ShipAddressId, CustomerInfoForOrder.ShipAddressTypeCode);
                }
            }
            // A blank bill customer is filled from the customer info. SetBillCustomer then finds
            // the ship customer already set, so it does not call back into SetShipCustomer.
            if (BillMasterCustomerId.Length == 0)
            {
                SetBillCustomer(CustomerInfoForOrder.BillMasterCustomerId, CustomerInfoForOrder.BillSubcustomerId);
            }
            // Rates are reset only after both customers and the ship address are settled.
            ResetRateStructure();
            if (isBoothAdded && isShipFilled)
            {
                AddZipLinkOnShipCustomerChange();
            }
            PreserveData();
            OrderCalculationsRequired = true;
            return true;
        }

        /// <summary>
        /// Unlike SetShipAddress, the bill address is not pushed to details; only the order's own
        /// values change before validation.
        /// </summary>
        public override bool SetBillAddress(long pBillAddressID, string pBillAddressTypeCode)
        {
            long _previousBillAddressID = BillAddressId;
            string _previousBillAddressTypeCode = BillAddressTypeCode;

            BillAddressId = pBillAddressID;
            BillAddressTypeCode = pBillAddressTypeCode;
            if (!ValidateBillAddress())
            {
                return false;
            }
            OrderCalculationsRequired = true;
            return true;
        }

        public override bool SetBillCustomer(string pBillMasterCustomerID, int pBillSubCustomerID)
        {
            string _previousBillMasterCustomerID = BillMasterCustomerId;
            int _previousBillSubCustomerID = BillSubCustomerId;

            BillMasterCustomerId = pBillMasterCustomerID;
            BillSubCustomerId = pBillSubCustomerID;
            // invalidate the filled customer only if it belongs to the bill customer
            if (isFilledCustomerInfo
                && (CustomerInfoForOrder == null
                    || CustomerInfoForOrder.BillMasterCustomerId != BillMasterCustomerId
                    || CustomerInfoForOrder.BillSubcustomerId != BillSubCustomerId)) isFilledCustomerInfo = false;
            // When no ship customer is set, the bill customer is copied to the ship side.
            // SetShipCustomer sees a non-empty bill customer and does not call back here, so the
            // mutual calls stop after one step.
            if (ShipMasterCustomerId.Length == 0) //if ship customer is not set then set the same
            {
                SetShipCustomer(BillMasterCustomerId, BillSubCustomerId);
            }
            // Validation runs after the ship fallback, so CustomerInfoForOrder may already have
            // been reloaded for the new pair.
            if (!ValidateBillCustomer())
            {
                return false;
            }

            BillCustomerClassCode = CustomerInfoForOrder.BillCustomerClassCode;
            BillCustomerStatusCode = CustomerInfoForOrder.BillCustomerStatusCode;
            if (BillAddressId != CustomerInfoForOrder.BillAddressId || BillAddressTypeCode != CustomerInfoForOrder.BillAddressTypeCode)
            {
                SetBillAddress(CustomerInfoForOrder.BillAddressId, CustomerInfoForOrder.BillAddressTypeCode);
            }

            //ARTransaction is already created for this order, so modifying bill to customer in transaction table as well
            if (ObjectState == BusinessObjectState.Modified && Transactions.Expand().Count != GetNumberOfTransactionsForOrder())
            {
                // Transactions are reloaded when the loaded count differs from the stored count
                // for the order, so every AR transaction can receive the new bill customer.
                Transactions.Fill(true, true, false);
            }

            // Every loaded transaction gets the new bill customer; on a new order this covers
            // whatever transactions are already loaded.
            foreach (Milerel.API.Core.BusinessObject o in Transactions)
            {
                ARTransaction artran = (ARTransaction)o;
                artran.BillMasterCustomerId = BillMasterCustomerId;
                artran.BillSubCustomerId = BillSubCustomerId;
            }
            ResetRateStructure();
            // The customer's default currency is applied only when the order's currency has not
            // changed in this edit and is empty or not locked. If SetCurrencyCode rejects it, the
            // previous code is restored, because that setter leaves the rejected code in place.
            if (CurrencyCode == Convert.ToString(GetOriginalValue("CurrencyCode")))
            {
                if (CurrencyCode.Length == 0 || !IsOrderCurrencyLocked)
                {
                    string savedCode = CurrencyCode;
                    if (!SetCurrencyCode(CustomerInfoForOrder.CurrencyCode))
                    {
                        CurrencyCode = savedCode;
                    }
                }
            }
            OrderCalculationsRequired = true;
            return true;
        }

        public override bool ValidateBillAddress()
        {
            // An address id without a bill customer fails without recording an issue.
            if (BillMasterCustomerId.Length == 0 && BillAddressId != 0)
            {
                return false;
            }
            // The previous bill-address issue is cleared first, so a valid address removes an
            // earlier failure.
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_CUSTOMER_ADDRESS_ISSUE", this, "BILL_ADDRESS_TYPE"));
            // The address must exist among the bill-to customer's address details with both the
            // same id and the same type code. For example, id 5 with a different type code still
            // fails.
            CustomerAddressDetail tempObject = BillToCustomer.AddressDetails.Expand().Find(
                    delegate (CustomerAddressDetail o) { return ((o.CustomerAddressId == BillAddressId) && (o.AddressTypeCode == BillAddressTypeCode)); });

            if (tempObject == null)
            {
                // The issue names the side ("Bill"), the customer's label and the description of
                // the address type code.
                ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_CUSTOMER_ADDRESS_ISSUE", this, "BILL_ADDRESS_TYPE",
                    "Bill", BillToCustomer.LabelName, this.GetCodeDetail("BillAddressTypeCode").Description));
                return false;
            }

            return true;
        }

        public override bool ValidateBillCustomer()
        {
            // A saved order with details and an existing receipt cannot change its bill customer
            // unless it is being transferred; this fails without recording an issue.
            if (!IsNewObjectFlag && Details.Count > 0 && !IsTransferringOrder && IsReceiptExist())
            {
                return false;
            }
            if (!ValidateCustomerInfo(OrderCustomerTypeEnum.BillCustomer))
            {
                return false;
            }

            // For a saved order, HandleResponseRequiredIssue is consulted first with the
            // change-issue key and a "no" response. Only when it returns false is the issue
            // asserted, with a condition that is true when either the master or sub id differs
            // from its loaded value. The method still returns true, so the issue, not the result,
            // signals the change.
            if (!IsNewObjectFlag)
            {
                //check for any user response with -ORD_MASTER_BILL_CUSTOMER_CHANGE_ISSUE,            
                if (!ValidationIssues.HandleResponseRequiredIssue(IssueBase.GetIssueKey("ORD_MASTER_BILL_CUSTOMER_CHANGE_ISSUE", this), new[] { "no" }))
                {
                    ValidationIssues.Assert(!Utilities.StringsEqual(Convert.ToString(get_GetOriginalPropertyValue("BillMasterCustomerId")), BillMasterCustomerId) ||
                        !(Convert.ToInt32(get_GetOriginalPropertyValue("BillSubCustomerId")) == BillSubCustomerId),
                        new IssueBase("ORD_MASTER_BILL_CUSTOMER_CHANGE_ISSUE", this));
                }
            }

            return true;
        }
        
        public override bool ValidateShipAddress()
        {
            // An address id without a ship customer fails without recording an issue.
            if (ShipMasterCustomerId.Length == 0 && ShipAddressId != 0)
            {
                return false;
            }
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_CUSTOMER_ADDRESS_ISSUE", this, "SHIP_ADDRESS_TYPE"));
            // As for the bill address, the ship address must match one of the ship-to customer's
            // address details by both id and type code; the issue labels the side "Master Ship".
            CustomerAddressDetail tempObject = ShipToCustomer.AddressDetails.Expand().Find(
                    delegate (CustomerAddressDetail o) { return ((o.CustomerAddressId == ShipAddressId) && (o.AddressTypeCode == ShipAddressTypeCode)); });

            if (tempObject == null)
            {
                ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_CUSTOMER_ADDRESS_ISSUE", this, "SHIP_ADDRESS_TYPE",
                    "Master Ship", ShipToCustomer.LabelName, this.GetCodeDetail("ShipAddressTypeCode").Description));
                return false;
            }

            return true;
        }

        public override bool ValidateShipCustomer()
        {
            // Same advertiser check as SetShipCustomer, here applied to the ship ids already
            // assigned, followed by the shared ship-side checks.
            if (AdvertisingContractId > 0)
            {
                if (AdvertisingContract != null &&
                    (!string.Equals(AdvertisingContract.AdvertiserMasterCustomerId, ShipMasterCustomerId) ||
                    AdvertisingContract.AdvertiserSubCustomerId != ShipSubCustomerId))
                {
                    ValidationIssues.Assert(true, new IssueBase("ADV_INVALID_CUSTOMER_FOR_CONTRACT_ISSUE", this,
                        string.Empty, "advertiser"));
                    return false;
                }
            }
            if (!ValidateCustomerInfo(OrderCustomerTypeEnum.ShipCustomer))
            {
                return false;
            }

            return true;
        }
      
        /// <summary>
        /// Remove and add the bill to customer issue
        /// </summary>
        /// <param name="Identifier"></param>
        /// <param name="Assertion"></param>
        /// <param name="Message"></param>
        protected virtual void AssertBillToIssue(string Identifier, bool Assertion, string Message)
        {
            // Issues are keyed by issue type, this order and Identifier, so each identifier holds
            // at most one issue. The old one is always removed, and a new one is added only when
            // Assertion is true; passing false therefore just clears it.
            string key = IssueBase.GetIssueKey("ORD_INVALID_BILLTO_CUSTOMER_INFO_ISSUE", this, Identifier);
            if (ValidationIssues.Contains(key))
            {
                ValidationIssues.Remove(key);
            }
            if (!Assertion) return;
            ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_BILLTO_CUSTOMER_INFO_ISSUE", this, Identifier, Message));
        }
        /// <summary>
        /// Remove and add the ship to customer issue
        /// </summary>
        /// <param name="Identifier"></param>
        /// <param name="Assertion"></param>
        /// <param name="Message"></param>
        protected virtual void AssertShipToIssue(string Identifier, bool Assertion, string Message)
        {
            // Same remove-then-assert pattern as the bill-to helper, but for ship-to issues.
            string key = IssueBase.GetIssueKey("ORD_INVALID_SHIPTO_CUSTOMER_INFO_ISSUE", this, Identifier);
            if (ValidationIssues.Contains(key))
            {
                ValidationIssues.Remove(key);
            }
            if (!Assertion) return;
            ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_SHIPTO_CUSTOMER_INFO_ISSUE", this, Identifier, Message));
        }
        /// <summary>
        /// Remove and add the credit status issue
        /// </summary>
        /// <param name="Identifier"></param>
        /// <param name="Assertion"></param>
        protected virtual void AssertCreditStatusStopIssue(string Identifier, bool Assertion)
        {
            // Same pattern; the stop issue message carries the bill-to customer's label.
            string key = IssueBase.GetIssueKey("ORD_CUSTOMER_CREDIT_STATUS_STOP_ISSUE", this, Identifier);
            if (ValidationIssues.Contains(key))
            {
                ValidationIssues.Remove(key);
            }
            if (!Assertion) return;
            ValidationIssues.Assert(true, new IssueBase("ORD_CUSTOMER_CREDIT_STATUS_STOP_ISSUE", this, Identifier, BillToCustomer.LabelName));
        }

        /// <summary>
        /// Validates the credit status warning
        /// </summary>
        /// <param name="Identifier"></param>
        protected virtual void AssertCreditStatusWarnIssue(string Identifier)
        {
            // Unlike the stop issue, the warning is not removed first. It is asserted only when
            // HandleResponseRequiredIssue returns false for its key, and its message carries the
            // credit limit.
            string key = IssueBase.GetIssueKey("ORD_CUSTOMER_CREDIT_STATUS_WARN_ISSUE", this, Identifier);
            if (!ValidationIssues.HandleResponseRequiredIssue(key))
            {
                ValidationIssues.Assert(true,
                    new IssueBase("ORD_CUSTOMER_CREDIT_STATUS_WARN_ISSUE", this, Identifier, BillToCustomer.LabelName, Convert.ToString(CustomerInfoForOrder.CreditLimit)));
            }
        }

        /// <summary>
        /// Returns customer information for order
        /// </summary>
        public virtual GetCustomerInfoForOrderOutput CustomerInfoForOrder
        {
            // Lazy cache: the first read, or the first after a customer setter clears
            // isFilledCustomerInfo, loads info for the current ship and bill customers,
            // organisation, unit and order date in one call. Later reads return the cached object.
            get
            {
                if (isFilledCustomerInfo)
                    return _customerInfoForOrder;

                _customerInfoForOrder = OrderCommon.HelperObject.GetCustomerInfoForOrderMaster(BusinessContext, ShipMasterCustomerId, ShipSubCustomerId, OrganizationId, OrganizationUnitId,
                    BillMasterCustomerId, BillSubCustomerId, OrderDate);
                // The flag is set even when the load returns null, so later reads return null
                // until a setter clears the flag.
                isFilledCustomerInfo = true;
                return _customerInfoForOrder;
            }
        }

        /// <summary>
        /// Validates the customer credit status
        /// </summary>
        /// <param name="TotalAmount"></param>
        protected virtual bool IsCustomerCreditValid(decimal TotalAmount)
        {
            // No credit terms or a zero limit means no limit applies, so credit is valid.
            if ((string.IsNullOrEmpty(CustomerInfoForOrder.CreditTermsCode)) || CustomerInfoForOrder.CreditLimit == 0)
            {
                return true;
            }
            // A modified order whose base balance is zero passes without checking status or limit.
            if ((ObjectState == BusinessObjectState.Modified || ObjectState == BusinessObjectState.Modified) && BaseOrderBalance == 0)
            {
                return true;
            }

            // A STOP status fails and records the stop issue; other statuses fall through to the
            // limit test.
            if (CustomerInfoForOrder.CreditStatusCode == "STOP")
            {
                this.AssertCreditStatusStopIssue("CreditStatusCode", true);
                return false;
            }
            // Fails when the active balance plus the amount exceeds the limit, without recording
            // an issue. For example, with a limit of 1000 and an active balance of 800, an amount
            // of 250 gives 1050 and fails, while 200 gives exactly 1000 and passes.
            if ((CustomerInfoForOrder.ActiveOrderBalance + TotalAmount) > CustomerInfoForOrder.CreditLimit)
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// Checks if customer credit limit validations are required
        /// </summary>
        protected virtual void ValidateCustomerCreditLimit()
        {
            // Runs only for customers with credit terms and when Application is not "FND002".
            if (!string.IsNullOrEmpty(CustomerInfoForOrder.CreditTermsCode)
                && Application != "FND002")
            {
                // The PO requirement is set on new orders, and on saved orders whose original
                // PO_NUMBER was null and now has a value. It is required only when the customer
                // demands a PO and none is entered, so in the second case it always ends false.
                if (ObjectState == BusinessObjectState.Added ||
                    (ObjectState == BusinessObjectState.Modified && SourceRow["PO_NUMBER", DataRowVersion.Original] == DBNull.Value && PONumber.Length > 0))
                {
                    set_Required("PONumber", (CustomerInfoForOrder.PORequiredFlag && PONumber.Length == 0 ? true : false));
                }
                if (ObjectState == BusinessObjectState.Added)
                {
                    // A new order is checked against its whole base balance. Passing activates by
                    // PO number; failing moves an "A" order to "P" through SetOrderStatusCode.
                    if (IsCustomerCreditValid(BaseOrderBalance))
                    {
                        ActivateOrderBasedOnPoNumber();
                    }
                    else //proform order
                    {
                        if (OrderStatusCode == "A")
                        {
                            SetOrderStatusCode("P");
                        }
                    }
                }
                else if (ObjectState == BusinessObjectState.Modified)
                {
                    // A saved order is checked only against the effective change made in this
                    // edit. On failure the whole order goes to "P", unless a line is invoiced or
                    // an inventory line is active; then lines are made proforma one at a time
                    // instead.
                    if (IsCustomerCreditValid(EffectiveTotalOrderAmountForCreditLimit))
                    {
                        ActivateOrderBasedOnPoNumber();
                    }
                    else
                    {
                        if (!IsDetailLineInvoiced() && !IsInvDetailLineActive()) // Print Invoice already done/ Inventory prod exist which are already allocated
                            OrderStatusCode = "P";
                        else
                            SetLineStatusProformaInCreditLimit();
                    }
                }
            }
        }

        /// <summary>
        /// Based on PO number - Activate order/line status
        /// </summary>
        protected virtual void ActivateOrderBasedOnPoNumber()
        {
            // Nothing is activated without a PO number. With one, a "P" order becomes "A", and
            // each line is handled below.
            if (PONumber.Length > 0)
            {
                if (OrderStatusCode == "P")
                {
                    OrderStatusCode = "A";
                }
                for (int i = 0; i <= Details.Expand().Count - 1; i++)
                {
                    if (Utilities.StringsEqual(Details[i].LineStatusCode, "A"))
                        continue;

                    // Zero-price products, and direct-price-update products whose unit price was
                    // not changed by hand, are skipped whatever their status.
                    if (Details[i].Product.ZeroPriceFlag
                        || (Details[i].Product.DirectPriceUpdateFlag && !Details[i].IsUnitPriceManuallyChanged))
                        continue;

                    if (Details[i].LineStatusCode == "P")
                    {
                        // Booth lines in subsystem "XBT" with no booth attached stay at "P".
                        if ((Utilities.StringsEqual(Details[i].Subsystem, "XBT") && Utilities.StringsEqual(Details[i].ProductTypeCode, "BOOTH") &&
                          Details[i].ProductBooth == null))
                        {
                            continue;
                        }
                        Details[i].LineStatusCode = "A";
                    }
                    else if (Details[i].LineStatusCode == "B" && Utilities.StringsEqual(Details[i].LineStatusReasonCode, "PROBACK"))
                    {
                        // A "B" line keeps its status and only loses the "PROBACK" reason code.
                        Details[i].LineStatusReasonCode = string.Empty;
                    }
                }
            }
        }
        /// <summary>
        /// Credit limit issue - Set to proforma
        /// </summary>
        protected virtual void SetLineStatusProformaInCreditLimit()
        {
            // Accumulates each line's effective amount in order and tests the running total. Every
            // "A" line that is new or whose status changed is set to "P" once the total fails. For
            // example, with a limit of 1000 and an active balance of 900, lines of 50, 80 and 30
            // give totals of 50, 130 and 160; the test fails from the second line on. A line's
            // amount is taken before its status changes, so it stays in the total.
            decimal dTotalLineAmount = 0;
            decimal dTotalLineAmountAsValueStatusChanged = 0;
            for (int i = 0; i <= Details.Expand().Count - 1; i++)
            {
                var oDetail = (OrderDetail)Details[i];
                dTotalLineAmountAsValueStatusChanged = GetEffectiveLineAmountForCreditLimit(oDetail);
                dTotalLineAmount = dTotalLineAmount + dTotalLineAmountAsValueStatusChanged;

                if (!IsCustomerCreditValid(dTotalLineAmount))
                {
                    if (Utilities.StringsEqual(oDetail.LineStatusCode, "A") && (oDetail.IsNewObjectFlag || oDetail.get_IsPropertyValueChanged("LineStatusCode")))
                    {
                        oDetail.LineStatusCode = "P";
                    }
                }
            }
        }

        /// <summary>
        /// Returns effective order amount to check it against credit limit
        /// </summary>
        /// <returns></returns>
        protected virtual decimal EffectiveTotalOrderAmountForCreditLimit
        {
            get
            {
                // Sums the effective amount of each detail in Details; the total is zero when the
                // collection is empty.
                decimal dTotalOrderAmount = 0;
                if (Details.Count > 0)
                {
                    foreach (OrderDetail oDetail in Details)
                    {
                        dTotalOrderAmount = dTotalOrderAmount + GetEffectiveLineAmountForCreditLimit(oDetail);
                    }
                }
                return dTotalOrderAmount;
            }
        }

        /// <summary>
        /// Returns line amount, which needs to be checked against customer credit limit
        /// </summary>
        /// <param name="oDetail"></param>
        /// <returns></returns>
        protected virtual decimal GetEffectiveLineAmountForCreditLimit(OrderDetail oDetail)
        {
            // Only "A" lines count. A new line counts its full base total, and a line already "A"
            // when loaded counts only the change in base total, which is negative if the total
            // dropped. A line newly switched to "A" counts that change plus GetTotalBaseTxnAmount.
            // For example, a line loaded at 100 and now at 150 counts 50 if it was already "A"; if
            // it was not, and GetTotalBaseTxnAmount returns 100, it counts 50 + 100 = 150.
            decimal dLineAmount = 0;
            decimal prevInvoicedDetailAmount = 0;
            if (Utilities.StringsEqual(oDetail.LineStatusCode, "A"))
            {
                if (oDetail.IsNewObjectFlag)
                {
                    dLineAmount = oDetail.BaseTotalAmount;
                }
                else if (!oDetail.IsNewObjectFlag && Utilities.StringsEqual(Convert.ToString(oDetail.get_GetOriginalPropertyValue("LineStatusCode")), "A"))
                {
                    dLineAmount = oDetail.BaseTotalAmount - Convert.ToDecimal(oDetail.get_GetOriginalPropertyValue("BaseTotalAmount"));
                }
                else if (!oDetail.IsNewObjectFlag && !Utilities.StringsEqual(Convert.ToString(oDetail.get_GetOriginalPropertyValue("LineStatusCode")), "A"))
                {
                    prevInvoicedDetailAmount = oDetail.GetTotalBaseTxnAmount();
                    dLineAmount = oDetail.BaseTotalAmount - Convert.ToDecimal(oDetail.get_GetOriginalPropertyValue("BaseTotalAmount"));
                    dLineAmount = dLineAmount + prevInvoicedDetailAmount;
                }
            }
            return dLineAmount;
        }

        #endregion Override Methods

        #region Private Methods

        /// <summary>
        /// Has all validations for bill/ship customer. 
        /// </summary>
        /// <returns></returns>
        protected virtual bool ValidateCustomerInfo(OrderCustomerTypeEnum customerType)
        {
            // The ship-side "InvalidCustomer" issue is cleared on every run and is raised for a
            // missing customer info row whatever customerType is passed.
            this.AssertShipToIssue("InvalidCustomer", false, "");
            if (this.CustomerInfoForOrder == null)
            {
                this.AssertShipToIssue("InvalidCustomer", true, "Customer does not exists in database.");
                return false;
            }

            // retVal collects failed flag checks so that every bill and ship issue is reported in
            // one pass; missing customer ids return at once.
            bool retVal = true;
            if (customerType == OrderCustomerTypeEnum.BillCustomer || customerType == OrderCustomerTypeEnum.Both)
            {
                this.AssertBillToIssue("InvalidBillToCustomer", false, "");
                if (string.IsNullOrEmpty(BillMasterCustomerId))
                {
                    this.AssertBillToIssue("InvalidBillToCustomer", true, "Bill-To customer is required.");
                    return false;
                }

                // Bill flag and credit-stop issues are cleared before re-checking, so a customer
                // that now passes loses its old issues.
                this.AssertBillToIssue("CustomerActiveFlag", false, "");
                this.AssertBillToIssue("CanPlaceOrderFlag", false, "");
                this.AssertCreditStatusStopIssue("CreditStatusCode", false);

                // Flag checks apply only when the cached info belongs to this bill customer;
                // otherwise only the credit warning issue is removed.
                if (this.CustomerInfoForOrder.BillMasterCustomerId == BillMasterCustomerId && this.CustomerInfoForOrder.BillSubcustomerId == BillSubCustomerId)
                {
                    if (!this.CustomerInfoForOrder.BillCustomerActiveFlag)
                    {
                        this.AssertBillToIssue("CustomerActiveFlag", true, string.Format("{0} is not currently marked as active.", BillToCustomer.LabelName));
                        retVal = false;
                    }
                    if (!this.CustomerInfoForOrder.CanPlaceOrderFlag)
                    {
                        this.AssertBillToIssue("CanPlaceOrderFlag", true, string.Format("{0} is not allowed to place order.", BillToCustomer.LabelName));
                        retVal = false;
                    }
                    // Credit status is checked only when the limit is positive. STOP fails and
                    // records the stop issue, while WARN raises a response-required warning
                    // without failing.
                    if (this.CustomerInfoForOrder.CreditLimit > 0)
                    {
                        if (this.CustomerInfoForOrder.CreditStatusCode == "STOP")
                        {
                            retVal = false;
                            this.AssertCreditStatusStopIssue("CreditStatusCode", true);
                        }
                        else if (CustomerInfoForOrder.CreditStatusCode == "WARN")
                        {
                            this.AssertCreditStatusWarnIssue("CreditStatusCode");
                        }
                    }
                }
                else
                {
                    ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_CUSTOMER_CREDIT_STATUS_WARN_ISSUE", this, null));
                }
            }
            if (customerType == OrderCustomerTypeEnum.ShipCustomer || customerType == OrderCustomerTypeEnum.Both)
            {
                this.AssertShipToIssue("InvalidShipToCustomer", false, "");
                if (string.IsNullOrEmpty(ShipMasterCustomerId))
                {
                    this.AssertShipToIssue("InvalidShipToCustomer", true, "Ship-To customer is required.");
                    return false;
                }
                // The ship active flag is checked only when the cached info belongs to this ship
                // customer; the previous ship active issue is cleared first.
                if (this.CustomerInfoForOrder.MasterCustomerId == ShipMasterCustomerId && this.CustomerInfoForOrder.SubcustomerId == ShipSubCustomerId)
                {
                    this.AssertShipToIssue("CustomerActiveFlag", false, "");
                    if (!this.CustomerInfoForOrder.CustomerActiveFlag && (this.CustomerInfoForOrder.MasterCustomerId == ShipMasterCustomerId))
                    {
                        this.AssertShipToIssue("CustomerActiveFlag", true, "The Ship-To customer is not currently marked as active");
                        retVal = false;
                    }
                }
            }
            return retVal;
        }
        #endregion Private Methods
        #region publicMethods

        public virtual OrderDetail GetParentDetail(int ParentLineNo)
        {

            // Returns a detail whose OrderLineNumber equals ParentLineNo, or null when no detail
            // in Details matches.
            OrderDetail parentDetail = (OrderDetail)this.Details.Find(
                delegate (Milerel.API.Generated.OrderInfo.OrderDetail x)
                {
                    return x.OrderLineNumber == ParentLineNo;
                }
                );
            if (parentDetail != null)
            {
                return parentDetail;
            }
            else
                return null;
        }
        #endregion publicMethods
    }
}
