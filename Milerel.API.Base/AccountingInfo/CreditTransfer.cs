/*
 * Defines serializable data holders for transferring available credit balances onto a target order
 * line. CreditTransferDTO carries the target line's balances and a list of candidate credits as
 * CreditTransferDetailDTO entries. The amount to transfer and the resulting balance are computed
 * on each read from whichever entries are marked as selected. CreditTransferProcessResult carries
 * a transfer's success flag, paid lines, transfer data and context. TransferableReceipt pairs an
 * order line and amount with an ARReceipt.
 */
using Milerel.API.Core;
using Milerel.API.Generated.OrderInfo;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Milerel.API.Base.AccountingInfo
{
	[Serializable]
    public class CreditTransferProcessResult
    {
        public Boolean Success
        {
            get;
            set;
        }

        public OrderDetails PaidLineList
        {
            get;
            set;
        }

        public CreditTransferDTO CreditTransfer
        {
            get;
            set;
        }
        public BusinessContext BusinessContext
        {
            get;
            set;
        }
    }
    [Serializable]
    public class CreditTransferDTO
    {
        public CreditTransferDTO()
        {
            
        }
        public string BillMasterCustomerId
        {
            get;
            set;
        }

        public int BillSubCustomerId
        {
            get;
            set;
        }

        public string BillCustomerLabelName
        {
            get;
            set;
        }

        public string TargetOrderNumber
        {
            get;
            set;
        }

        public int TargetOrderLineNumber
        {
            get;
            set;
        }

        public decimal CurrentOrderBalance
        {
            get;
            set;
        }

        public decimal DeferredOrderBalance
        {
            get;
            set;
        }

        /// <summary>
        /// Decides whether NewOrderBalance starts from the current balance alone or from the
        /// current plus the deferred balance.
        /// </summary>
        public Boolean CanApplyTransferToDeferredBalance
        {
            get;
            set;
        }


        /// <summary>
        /// Recomputed on every read rather than stored, so selecting or clearing a detail changes
        /// it immediately.
        /// </summary>
        public decimal AmountToBeTransferred
        {
            get
            {
                decimal transferredreceiptbalance = default(decimal);
                // A null or empty detail list gives zero. Otherwise the result is the sum of
                // AvailableCreditBalance over the selected entries only; for example, selected
                // credits of 20 and 10 with an unselected 50 give 30.
                if (CreditTransferDetails != null && CreditTransferDetails.Count > 0)
                {
                    transferredreceiptbalance = CreditTransferDetails.Where(a => a.IsSelectedForTransfer).Sum(a => a.AvailableCreditBalance);
                }
                return transferredreceiptbalance;
            }
        }

        public decimal NewOrderBalance
        {
            get
            {
                // For example, with a current balance of 100, a deferred balance of 50 and 30
                // selected for transfer, the result is 120 when transfer to the deferred balance
                // is allowed and 70 when it is not. Nothing stops it from going below zero when
                // the selected credits exceed the balance.
                return (CanApplyTransferToDeferredBalance ? CurrentOrderBalance + DeferredOrderBalance : CurrentOrderBalance) - AmountToBeTransferred;
            }
        }

        public string OrderCurrencyCode
        {
            get;
            set;
        }

        public List<CreditTransferDetailDTO> CreditTransferDetails
        {
            get;
            set;
        }
    }


    [Serializable]
    public class CreditTransferDetailDTO
    {
        /// <summary>
        /// Only entries with this flag set count toward AmountToBeTransferred.
        /// </summary>
        public Boolean IsSelectedForTransfer
        {
            get;
            set;
        }

        public DateTime OrderDate
        {
            get;
            set;
            }

        public string OrderNumber
        {
            get;
            set;
        }

        public int OrderLineNumber
        {
            get;
            set;
        }

        public string Subsystem
        {
            get;
            set;
        }

        public string LineStatusCode
        {
            get;
            set;
        }

        public string Description
        {
            get;
            set;
        }

        public string ShipMasterCustomerId
        {
            get;
            set;
        }

        public int ShipSubCustomerId
        {
            get;
            set;
        }

        public string ShipCustomerLabelName
        {
            get;
            set;
        }

        public decimal Xrate
        {
            get;
            set;
        }

        /// <summary>
        /// The amount this entry adds to AmountToBeTransferred when it is selected.
        /// </summary>
        public decimal AvailableCreditBalance
        {
            get;
            set;
        }
    }

    [Serializable]
    public class TransferableReceipt
    {
        public string OrderNumber
        {
            get;
            set;
        }

        public int OrderLineNumber
        {
            get;
            set;
        }

        public decimal TransferAmount
        {
            get;
            set;
        }

        public ARReceipt Receipt
        {
            get;
            set;
        }
    }
}
