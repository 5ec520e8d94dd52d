using System;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Property Bag for Shipping Amounts
    /// </summary>
    [Serializable]
    public class ShippingCharge
    {
        #region Parameters


        /// <summary>
        /// Together with the line number this identifies which order line the amounts belong to;
        /// nothing here enforces that the pair is unique.
        /// </summary>
        private string _OrderNumber;
        private int _OrderLineNumber;
        /// <summary>
        /// Base and actual amounts are kept side by side so a caller can compare the expected
        /// charge with the one applied, and the same split is kept for surcharges below.
        /// </summary>
        private decimal _BaseShippingAmount;
        private decimal _ActualShippingAmount;
        /// <summary>
        /// Surcharge amounts are held apart from the shipping amounts and are never added to them
        /// in this class, so any total has to be summed by the caller.
        /// </summary>
        private decimal _BaseShippingSurchargeAmount;
        private decimal _ActualShippingSurchargeAmount;

        #endregion

        #region Constructor
        /// <summary>
        /// Parameterized Constructor of Shipping Charge
        /// </summary>
        /// <param name="pOrderNo"></param>
        /// <param name="pOrderLineNo"></param>
        /// <param name="pBaseShippingAmount"></param>
        /// <param name="pActualShippingAmount"></param>
        /// <param name="pBaseShippingSurchargeAmount"></param>
        /// <param name="pActualShippingSurchargeAmount"></param>
        public ShippingCharge( string pOrderNo, int pOrderLineNo, decimal pBaseShippingAmount, decimal pActualShippingAmount, decimal pBaseShippingSurchargeAmount,
            decimal pActualShippingSurchargeAmount
            )
        {
            // The constructor assigns through the properties, so no value is checked or converted;
            // negative or zero amounts and a null order number are stored as given.
            OrderNumber = pOrderNo;
            OrderLineNumber = pOrderLineNo;
            BaseShippingAmount = pBaseShippingAmount;
            ActualShippingAmount = pActualShippingAmount;
            BaseShippingSurchargeAmount = pBaseShippingSurchargeAmount;
            ActualShippingSurchargeAmount = pActualShippingSurchargeAmount;
        }

        #endregion

        /// <summary>
        /// Set And get OrderNumber
        /// </summary>
        public string OrderNumber
        {
            get { return _OrderNumber; }
            set { _OrderNumber = value; }
        }

        /// <summary>
        /// Set and get OrderLineNumber
        /// </summary>
        public int OrderLineNumber
        {
            get { return _OrderLineNumber; }
            set { _OrderLineNumber = value; }
        }

        /// <summary>
        /// Set and Get Base Shipping Amount
        /// </summary>
        public decimal BaseShippingAmount
        {
            get { return _BaseShippingAmount; }
            set { _BaseShippingAmount = value; }
        }

        /// <summary>
        /// Set and Get ActualShippingAmount
        /// </summary>
        public decimal ActualShippingAmount
        {
            get { return _ActualShippingAmount; }
            set { _ActualShippingAmount = value; }
        }

        /// <summary>
        /// Set and Get Base Shipping Surcharge Amount
        /// </summary>
        public decimal BaseShippingSurchargeAmount
        {
            get { return _BaseShippingSurchargeAmount; }
            set { _BaseShippingSurchargeAmount = value; }
        }

        /// <summary>
        /// Set and Get Actual Shipping Surcharge Amount
        /// </summary>
        public decimal ActualShippingSurchargeAmount
        {
            get { return _ActualShippingSurchargeAmount; }
            set { _ActualShippingSurchargeAmount = value; }
        }
    }
}
