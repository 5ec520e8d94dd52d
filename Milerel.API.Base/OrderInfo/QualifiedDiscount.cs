/*
 * Holds one discount that applies to an order line, built either from a row of the
 * qualifying-discounts function output or from a cached product discount. Both constructors copy
 * the discount fields, keep a quantity range only for order-level discounts, and take line number
 * and quantities from the OrderDetail when one is given. The cached-discount constructor also
 * recomputes the amount and percentage against the line's base unit price, so both figures agree
 * for that line.
 */
using System;
using Milerel.API.Generated;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.OrderInfo;

namespace Milerel.API.Base.OrderInfo
{
    [SerializableAttribute()]
    public class QualifiedDiscount
    {
        public QualifiedDiscount () { }

        /// <summary>
        /// IsManualOverride is assigned before IsOrderLevelDiscount, so an order-level discount
        /// clears the override through that property's setter. Reversing the two assignments would
        /// let an order-level discount keep a manual override.
        /// </summary>
        public QualifiedDiscount(OrderDetail oDetail, GetQualifyingDiscountsForOrderLineOutput oDiscount)
        {
            DiscountID = oDiscount.Discountid;
            DiscountDescription = oDiscount.Discountdescription;
            IsManualOverride = oDiscount.Manualoverrideflag;
            DiscountAmount = oDiscount.Discountamount;
            DiscountPercentage = oDiscount.Discountpercentage;
            IsOrderLevelDiscount = oDiscount.Orderleveldiscount;
            IsFlatAmountFlag = oDiscount.Flatamountflag;
            // Line-level discounts get a 0 to 0 quantity range. Only order-level discounts carry
            // the From and To quantities from the source.
            if (IsOrderLevelDiscount)
            {
                QuantityFrom = oDiscount.Quantityfrom;
                QuantityTo = oDiscount.Quantityto;
            }
            else
            {
                QuantityFrom = 0;
                QuantityTo = 0;
            }
            // With a null oDetail, LineNumber and both quantities stay 0.
            if (oDetail != null)
            {
                LineNumber = oDetail.OrderLineNumber;
                LineQuantity = (int)oDetail.OrderQuantity;
                OrderQuantity=(int)oDetail.OrderQuantity;
            }
        }
				/// <summary>
				/// This constructor has the same assignment order and quantity-range rule as the
				/// one above, but it then rewrites DiscountAmount and DiscountPercentage from the
				/// line's prices when oDetail is given.
				/// </summary>
				public QualifiedDiscount(OrderDetail oDetail, CachedProductDiscount oDiscount)
				{
					DiscountID = oDiscount.ProductDiscountId;
					DiscountDescription = oDiscount.Description;
					IsManualOverride = oDiscount.ManualOverrideFlag;
					DiscountAmount = oDiscount.FlatDiscountAmount;
					DiscountPercentage = oDiscount.DiscountPercentage;
					IsOrderLevelDiscount = oDiscount.OrderLevelFlag;
					IsFlatAmountFlag = oDiscount.FlatAmountFlag;
					if (IsOrderLevelDiscount)
					{
						QuantityFrom = (int)oDiscount.QuantityFrom;
						QuantityTo = (int)oDiscount.QuantityTo;
					}
					else
					{
						QuantityFrom = 0;
						QuantityTo = 0;
					}
					if (oDetail != null)
					{
						//if the discount is flatamountflag then need to calculate the discount percenct and flat amount
						//as per the pricewiredunitprice
						if (oDiscount.FlatAmountFlag)
						{
							// A flat amount is capped at the unit price, so 15 off a price of 10
							// becomes 10 and 100%. A negative amount becomes 0. Otherwise the
							// percentage is derived, so 2.5 off 10 gives 25. The division is
							// reached only when 0 <= amount < price, so the price is positive
							// there.
							if (DiscountAmount >= oDetail.BaseUnitPrice)
							{
								DiscountAmount = oDetail.BaseUnitPrice;
								DiscountPercentage = 100;
							}
							else if (DiscountAmount < 0)
							{
								DiscountPercentage = 0;
								DiscountAmount = 0;
							}
							else
							{
								DiscountPercentage = DiscountAmount * 100 / oDetail.BaseUnitPrice;
							}
						}
						else
						{
							DiscountPercentage = oDiscount.DiscountPercentage;
							// The per-unit base is the unit price plus the net adjustment per
							// unit; for example price 10, adjustment 6, credits 0, quantity 3
							// gives (10 + 2) × 20% = 2.40. A zero quantity leaves out the
							// adjustment.
							DiscountAmount = (oDetail.BaseUnitPrice + (oDetail.OrderQuantity == 0 ? 0 : (oDetail.BaseAdjustment - oDetail.BaseSpaceCreditAmount - oDetail.BaseTradeForServiceAmount) / oDetail.OrderQuantity)) * DiscountPercentage / 100;
						}
						LineNumber = oDetail.OrderLineNumber;
						LineQuantity = (int)oDetail.OrderQuantity;
						OrderQuantity = (int)oDetail.OrderQuantity;
					}
				}

        private int _LineNumber;
        public int LineNumber { get { return this._LineNumber; } set { _LineNumber = value; } }

        private string _DiscountID;
        public string DiscountID { get { return _DiscountID; } set { _DiscountID = value; } }

        private string _DiscountDescr;
        public string DiscountDescription { get { return _DiscountDescr; } set { _DiscountDescr = value; } }

        private decimal _DiscountPercentage;
        public decimal DiscountPercentage { get { return _DiscountPercentage; } set { _DiscountPercentage = value; } }

        private decimal _DiscountAmount;
        public decimal DiscountAmount { get { return _DiscountAmount; } set { _DiscountAmount = value; } }

        private bool _IsOrderLevelDiscount;
        /// <summary>
        /// Setting this to true also sets _IsManualOverride to false. Setting it to false leaves
        /// the override unchanged.
        /// </summary>
        public bool IsOrderLevelDiscount { get { return _IsOrderLevelDiscount; } set 
                                                                        { 
                                                                            _IsOrderLevelDiscount = value; 
                                                                            //irrespective of the other flags
                                                                            //if this is an order level discount
                                                                            //then manual override has got to be
                                                                            // false... Simple business logic
                                                                            if (_IsOrderLevelDiscount == true)
                                                                            {
                                                                                _IsManualOverride = false;
                                                                            }
                                                                        
                                                                        } }
				private bool _IsFlatAmountFlag;
				public bool IsFlatAmountFlag
				{
					get { return _IsFlatAmountFlag; }
					set
					{
						_IsFlatAmountFlag = value;
					}
				}

        private bool _IsManualOverride;
        public bool IsManualOverride { get { return _IsManualOverride; } set { _IsManualOverride = value; } }

        private bool _IsQualified;
        /// <summary>
        /// Neither constructor sets IsQualified, so it starts false and is left for other code to
        /// set.
        /// </summary>
        protected internal bool IsQualified { get { return _IsQualified; } set { _IsQualified = value; } }


        /// <summary>
        /// Both constructors give LineQuantity and OrderQuantity the same value, the line's
        /// OrderQuantity cast to int.
        /// </summary>
        private int _LineQuantity;
        protected internal int LineQuantity { get { return _LineQuantity; } set { _LineQuantity = value; } }

        private int _OrderQuantity;
        protected internal int OrderQuantity { get { return _OrderQuantity; } set { _OrderQuantity = value; } }

        private int _QuantityFrom;
        protected internal int QuantityFrom { get { return _QuantityFrom; } set { _QuantityFrom = value; } }


        private int _QuantityTo;
        protected internal int QuantityTo { get { return _QuantityTo; } set { _QuantityTo = value; } }

        
    }
}
