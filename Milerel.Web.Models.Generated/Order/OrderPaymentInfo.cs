using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// One row of the payment history; the Str fields carry display text next to the raw values and
    /// are not derived from them here.
    /// </summary>
    [Serializable]
    public class OrderPaymentInfo : BaseViewModel
    {

        //Identifies the individual who made the payment
        public String LastFirstName { get; set; }

        /// <summary>
        /// It is used to display code value in UI, if setter and getter of java script did not change than use getter only, it is internal used
        /// </summary>
        public String ReceiptTypeCode { get; set; }

        /// <summary>
        /// It is used to display code value in UI, if setter and getter of java script did not change than use setter only, it is internal used
        /// </summary>        
        public String ReceiptTypeDesc { get; set; }

        public String TranTypeCode { get; set; }
        public String TranTypeDesc { get; set; }
        public decimal PaymentAmount { get; set; }
        /// <summary>
        /// Set independently of PaymentAmount, so the two can drift if only one is updated.
        /// </summary>
        public String PaymentAmountStr { get; set; }
        public DateTime PaymentDate { get; set; }
        public String PaymentDateStr { get; set; }
    }
}
