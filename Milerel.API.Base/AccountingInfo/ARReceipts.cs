/*
 * Builds new receipts for a customer or for an order, and sets the caption used for receipt items.
 * The order-based overload reads the order's balance rows, takes the bill-to customer from the
 * first row, hands off to the customer-based overload, and then sets the amount from the summed
 * balances.
 */
using System;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    public class ARReceipts : Milerel.API.Generated.AccountingInfo.ARReceipts
    {
        #region "Constructors"
        public ARReceipts(SerializationInfo info, StreamingContext context)
            : base(info, context)
        { }

        public ARReceipts()
            : base()
        { }

        public ARReceipts(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        { }

        public ARReceipts(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
        { }
        #endregion

        #region "TIMSS Methods"
        public override Milerel.API.Generated.AccountingInfo.ARReceipt CreateNewReceipt(string BillMasterCustomerId, int BillSubCustomerId, string ReceiptType)
        {
            // The bill-to and the ordinary customer ids both get the same values; an empty
            // ReceiptType keeps whatever type the new receipt starts with.
            Milerel.API.Generated.AccountingInfo.ARReceipt oReceipt = (Milerel.API.Generated.AccountingInfo.ARReceipt)this.Add(); 
            oReceipt.BillMasterCustomerId = BillMasterCustomerId;
            oReceipt.BillSubCustomerId = BillSubCustomerId;
            oReceipt.MasterCustomerId = BillMasterCustomerId;
            oReceipt.SubCustomerId = BillSubCustomerId;
            if (!string.IsNullOrEmpty(ReceiptType))
            {
                oReceipt.SetReceiptType(ReceiptType);
            }
            return oReceipt;
        }

        public override Milerel.API.Generated.AccountingInfo.ARReceipt CreateNewReceipt(string OrderNumber, string ReceiptType)
        {
            Milerel.API.Generated.AccountingInfo.ARReceipt oReceipt = null;
            Milerel.API.Generated.OrderInfo.OrderBalanceViewList oOrderBalanceViewList = (Milerel.API.Generated.OrderInfo.OrderBalanceViewList)this.GetCollection(TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderBalanceViewList");
            oOrderBalanceViewList.Filter.Add("OrderNumber", OrderNumber);
            oOrderBalanceViewList.Fill();
            Decimal oReceiptAmount = 0;
            bool oContainsRefundRecords = false;
            bool oContatinsOrderRecords = false;
            // With no balance rows for the order, no receipt is added and null is returned.
            if (oOrderBalanceViewList.Count > 0)
            {
                // Only the first row's bill-to customer is used, even if later rows name another.
                oReceipt = this.CreateNewReceipt(((Milerel.API.Generated.OrderInfo.OrderBalanceView)oOrderBalanceViewList[0]).BillMasterCustomerId, ((Milerel.API.Generated.OrderInfo.OrderBalanceView)oOrderBalanceViewList[0]).BillSubCustomerId, ReceiptType);
                oReceipt.OrderNumber = OrderNumber;
                foreach (Milerel.API.Core.BusinessObject o in oOrderBalanceViewList)
                {
                    Milerel.API.Generated.OrderInfo.OrderBalanceView oOrderBalanceView = (Milerel.API.Generated.OrderInfo.OrderBalanceView)o;
                    // Balances are summed with their signs, so refunds offset amounts owed; for
                    // example, 100 and -30 give 70.
                    oReceiptAmount = oReceiptAmount + oOrderBalanceView.ActualBalanceAmount;

                    if (oOrderBalanceView.ActualBalanceAmount < 0 && !oContainsRefundRecords)
                        oContainsRefundRecords = true;
                    else if (oOrderBalanceView.ActualBalanceAmount > 0 && !oContatinsOrderRecords)
                        oContatinsOrderRecords = true;
                }
                // A net credit becomes zero instead of a negative amount: 100 and -130 give -30,
                // which becomes 0.
                if (oReceiptAmount < 0)
                    oReceiptAmount = 0;
                oReceipt.SetAmount(oReceiptAmount);
            }
            return oReceipt;
        }
        #endregion

        public override void AfterSchemaInitialize()
        {
            // The base call runs first so Schema is set up before its caption is replaced; a null
            // Schema leaves the caption alone.
            base.AfterSchemaInitialize();
            if (this.Schema != null)
            {
                // ----To display 'Receipt' instead of 'Cash Receipt' while closing out batches without any receipts 
                this.Schema.ItemCaption = "Receipt";
            }
        }

    }
}
