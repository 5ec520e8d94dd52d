using System;
using System.Collections.Generic;
using System.Linq;

namespace Milerel.API.Base.OrderInfo
{
    #region RefundAddress
    /// <summary>
    /// A cached payor address label, keyed by the pair of AddressId and AddressTypeCode that the
    /// PayorAddress lookup matches on.
    /// </summary>
    [Serializable]
    public class RefundAddress
    {
        #region data members

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public Int64 AddressId { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string AddressTypeCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string AddressLabel { get; set; }

        #endregion
    }
    #endregion

    #region RefundDTO
    /// <summary>
    /// Carries one order's refund request. The Actual* totals are recomputed on every read from the
    /// lines in RefundDetails and are not stored, so changing a line's selection or amounts changes
    /// them at once.
    /// </summary>
    [Serializable]
    public class RefundDTO
    {
        #region data members

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string OrderNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string InvoiceCurrency { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public DateTime OrderDate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string BillToLabelName { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public List<RefundDetailDTO> RefundDetails { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public List<ReceiptDetailDTO> ReceiptDetails { get; set; }
         
        /// <summary>
        /// Gets the property.
        /// </summary>
        public decimal ActualTotalInvoicedAmount
        {
            get
            {
                // Only lines with IsSelectedForRefund set are summed, so unselected lines never
                // count toward the total. RefundDetails must be non-null here, unlike
                // ReceiptDetails in ActualTotalRefundAmount. For example, selected lines of 40.00
                // and 10.50 plus an unselected line of 25.00 give 50.50. With no selected lines
                // the sum is 0.
                return this.RefundDetails.Where((a => a.IsSelectedForRefund == true)).Sum(a => a.ActualInvoicedAmount);
            }
        }

        /// <summary>
        /// Gets the property.
        /// </summary>
        public decimal ActualTotalAdjustmentAmount
        {
            get
            {
                // Same selection rule as the invoiced total: only selected lines are summed, and
                // an empty selection gives 0.
                return this.RefundDetails.Where((a => a.IsSelectedForRefund == true)).Sum(a => a.ActualAdjustmentAmount);
            }
        }

        /// <summary>
        /// Gets the property.
        /// </summary>
        public decimal ActualTotalRefundedAmount
        {
            get
            {
                // Same selection rule: only lines marked for refund add their refunded amount.
                return this.RefundDetails.Where((a => a.IsSelectedForRefund == true)).Sum(a => a.ActualRefundedAmount);
            }
        }

        /// <summary>
        /// Gets the property.
        /// </summary>
        public decimal ActualTotalOrderBalanceAmount
        {
            get
            {
                // Same selection rule: only lines marked for refund add their order balance.
                return this.RefundDetails.Where((a => a.IsSelectedForRefund == true)).Sum(a => a.ActualOrderBalanceAmount);
            }
        }

        /// <summary>
        /// Gets the property.
        /// </summary>
        public decimal ActualTotalPaidAmount
        {
            get
            {
                // Same selection rule: only lines marked for refund add their paid amount.
                return this.RefundDetails.Where((a => a.IsSelectedForRefund == true)).Sum(a => a.ActualPaidAmount);
            }
        }

        /// <summary>
        /// Gets the property.
        /// </summary>
        public decimal ActualTotalCreditAmount
        {
            get
            {
                // Same selection rule: only lines marked for refund add their credit amount.
                return this.RefundDetails.Where((a => a.IsSelectedForRefund == true)).Sum(a => a.ActualCreditAmount);
            }
        }

        /// <summary>
        /// Gets the property.
        /// </summary>
        public decimal ActualTotalRefundAmount
        {
            get
            {
                // This total comes from receipts, not order lines, and a null ReceiptDetails list
                // gives 0. Each receipt adds its RequestedPaymentRefundAmount, so receipts of
                // 30.00 and 20.00 give 50.00. Any selection on RefundDetails has no effect on it.
                return (this.ReceiptDetails == null) ? 0 : this.ReceiptDetails.Sum(a => a.RequestedPaymentRefundAmount);
            }
        }


        #endregion
    }
    #endregion

    #region RefundDetailDTO
    /// <summary>
    /// One order line offered for refund. IsSelectedForRefund decides whether its amounts count
    /// toward the RefundDTO totals.
    /// </summary>
    [Serializable]
    public class RefundDetailDTO
    {
        #region data members

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string OrderNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public int OrderLineNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public int RelatedLineNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public int LineLevel { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public bool IsSelectedForRefund { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public long OrderQuantity { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string ProductDescription { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ActualPaidAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ActualPaymentAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ActualDeferredPaymentAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string ReasonForNoRefund { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ActualCreditAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ActualInvoicedAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ActualAdjustmentAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ActualRefundedAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ActualOrderBalanceAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ActualRefundAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public int PayPriority { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public DateTime SaleDate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public DateTime InvoiceDate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public DateTime OrderDate { get; set; }
         
        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public bool HasPaypalReceipt { get; set; }
        #endregion
    }
    #endregion

    #region ReceiptDetailDTO
    /// <summary>
    /// One receipt that can be refunded. It holds the defaults loaded with it and the Requested*
    /// values chosen for the refund. RequestedPaymentRefundAmount is what feeds
    /// RefundDTO.ActualTotalRefundAmount.
    /// </summary>
    [Serializable]
    public class ReceiptDetailDTO
    {
        #region data members

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public long ReceiptNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public DateTime ReceiptDate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string ReceiptTypeCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string OrderCurrencyCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal OrderExchangeRate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public DateTime OrderExchangeRateDate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string BaseCurrencyCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal CurrentBaseExchangeRateFromOrderCurrency { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string CurrencyCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ExchangeRate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public DateTime ExchangeRateDate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string ReceiptStatusCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string PayorName { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string PayorMasterCustomerId { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public int PayorSubCustomerId { get; set; }


        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public List<RefundAddress> PayorAddresses { get; set; }

        

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string PayorAddress
        {
            get
            {
                // The cached entry must match both the requested address id and type code, so the
                // same id under another type code is not reused. PayorAddresses must be set before
                // this getter is read, because Find is called on it directly.
                RefundAddress refundAddress = PayorAddresses.Find(a => a.AddressId == this.RequestedRefundToAddressId && a.AddressTypeCode == this.RequestedRefundToAddressTypeCode);
                string payorAddress = (refundAddress == null) ? null : refundAddress.AddressLabel;

                // An empty label counts as missing, so a cached entry with an empty label also
                // triggers a fresh lookup. Without this check the getter would never fill in
                // addresses unknown at load time.
                if(string.IsNullOrEmpty(payorAddress))
                {                    
                    // The lookup needs BusinessContext to be set. The cast uses "as", so any other
                    // collection type yields null, and the Fill call below then fails.
                    var payorAddresses = Global.GetCollection(this.BusinessContext, TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerAddressDetails") as Milerel.API.Base.CustomerInfo.CustomerAddressDetails;
                    // The fill is narrowed by payor customer ids plus the requested address id and
                    // type code, so only the row for the requested refund-to address is expected.
                    payorAddresses.Fill(this.PayorMasterCustomerId, this.PayorSubCustomerId, this.RequestedRefundToAddressId, this.RequestedRefundToAddressTypeCode);

                    // When no row comes back, the getter returns whatever label was found in the
                    // cache (null or empty) and adds nothing to PayorAddresses.
                    if (payorAddresses.Count > 0)
                    {
                        // The first row's formatted address is cached under the requested id and
                        // type code, so later reads with the same request find it without another
                        // lookup. This makes reading the getter change PayorAddresses.
                        this.PayorAddresses.Add(new RefundAddress() { AddressId = this.RequestedRefundToAddressId, AddressTypeCode = this.RequestedRefundToAddressTypeCode, AddressLabel = payorAddresses[0].Address.FormattedAddress });
                        payorAddress = payorAddresses[0].Address.FormattedAddress;
                    }
                }

                // The result can be null or empty when neither the cache nor the lookup gives a
                // label.
                return payorAddress;
            }
        }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string CreditCardNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public int CCSecurityNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string CCAuthorization { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string CCRequestId { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public int CCIssuerNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public DateTime CCStartDate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public bool CCManualAuthFlag { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public bool IsCCReceipt { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string OriginalCCAuthReference { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string OriginalCCAuthToken { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string OriginalCCAuthRequestType { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public bool AllowForcedRefund { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public bool IsPayPalReceipt { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ReceiptAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal BaseReceiptAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ActualAmountAvailable { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public List<ReceiptOrderDetailDTO> ReceiptOrderDetails { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public bool IsCCReqAnsExistForReceipt { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public bool CanPayByCheck { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public DateTime DefaultCCExpirationDate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public long DefaultRefundToAddressID { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string DefaultRefundToAddressTypeCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string DefaultCCName { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string DefaultCCAddress { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string DefaultCCCity { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string DefaultCCState { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string DefaultCCPostalCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string DefaultCCCountryCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal DefaultActualRefundAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal DefaultBaseRefundAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal DefaultPaymentRefundAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public Milerel.API.Core.BusinessContext BusinessContext { get; set; }

         
        #endregion

        #region PR payment area
        #region CC related data members

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string RequestedCreditCardNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public DateTime RequestedCCExpirationDate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string RequestedCCName { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string RequestedCCAddress { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string RequestedCCCity { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string RequestedCCState { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string RequestedCCPostalCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string RequestedCCCountryCode { get; set; }
        #endregion

        #region Check Data members

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string RequestedCheckNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string RequestedCheckNotes { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public bool RequestedPresettledFlag { get; set; }

        #endregion

        #region TSR data members

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public bool RequestedCheckPreCutFlag { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public bool RequestedPayByCheckFlag { get; set; }

        #endregion

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public long RequestedRefundToAddressId { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string RequestedRefundToAddressTypeCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal RequestedActualRefundAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal RequestedPaymentRefundAmount { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal RequestedBaseRefundAmount { get; set; }
        #endregion
    }
    #endregion

    #region ReceiptOrderDetailDTO
    /// <summary>
    /// Links one receipt to one order line and carries the amount available and the exchange rates
    /// for that pair.
    /// </summary>
    [Serializable]
    public class ReceiptOrderDetailDTO
    {
        #region data members

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public long ReceiptNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string OrderNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public int OrderLineNumber { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public int PayPriority { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ActualAmountAvailable { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string OrderCurrencyCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal OrderExchangeRate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public DateTime OrderExchangeRateDate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public string ReceiptCurrencyCode { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal ReceiptExchangeRate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public DateTime ReceiptExchangeRateDate { get; set; }

        /// <summary>
        /// Gets/Sets the property.
        /// </summary>
        public decimal RequetedActualRefundAmount { get; set; }
        #endregion
    }
    #endregion

}
