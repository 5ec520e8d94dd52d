/// TransferHelper.cs

using System;
using System.Globalization;
using System.Linq;

using TIMSS.Common;

using Milerel.API.Core;
using Milerel.API.Generated.OrderInfo;
using Milerel.Logging;


namespace Milerel.API.Base.OrderInfo
{
    public partial class TransferHelper
    {
        
        
        #region Methods


 

            /// <summary>
            /// Recalculates money amounts and installment schedules on order lines when a line
            /// moves from an original order to a new or existing order. UpdateAmounts drives the
            /// work: it picks the pay frequency and auto-pay method, decides whether the source
            /// line, the target line or both are prorated through ProRateAmount, rebuilds schedules
            /// through CreateOrderPayments, then refreshes discounts, pay methods, agency
            /// discounts, coupons and related "IP" lines. ProRateAmount finds fractions of service
            /// and scales each line with ProrateAmounts, or sets the target to the original amounts
            /// minus what the source keeps. State is shared through TransferInput,
            /// TransferProcessInfo, the original, requested and transferred order objects and
            /// FractionOfService. The source schedule is built before the target's, because it
            /// yields the target's first due date.
            /// </summary>
            protected void UpdateAmounts(OrderDetail transferredDetail, OrderDetail transferToDetail)
            {
                int i = 0;
                string payFrequencyCode = null;
                  // The agency discount percent is read from the source line on entry and used
                  // again near the end, when the source agency unit discount is recomputed.
                  decimal agencydiscountpercent = transferredDetail.AgencyDiscountPercent;
                  bool alreadyProrated = false;
                  bool scheduleRebuilt = false;
                // Related "IP" lines are looked up in this master, which is the new order when a
                // transfer to a new order was requested and the existing target order otherwise.
                OrderMaster orderMaster = TransferInput.IsTransferToNewOrderRequested ? TransferredNewOrderMaster : TransferredExistingOrderMaster;

                // A frequency stored for the source line number in OriginalOrderPayFrequencyCodes
                // takes priority over the code now on the line. The branches below may still
                // replace it with the target's code. The resulting value is later handed to
                // SetAutoPayMethod for related "IP" lines and to CreateOrderPayments.
                if (TransferInput.OriginalOrderPayFrequencyCodes != null && TransferInput.OriginalOrderPayFrequencyCodes.Count > 0 && TransferInput.OriginalOrderPayFrequencyCodes.Contains(transferredDetail.OrderLineNumber))
                {
                    payFrequencyCode = Convert.ToString(TransferInput.OriginalOrderPayFrequencyCodes[transferredDetail.OrderLineNumber]);
                }
                else
                {
                    payFrequencyCode = transferredDetail.PayFrequencyCode;
                }
                
                if ((transferToDetail != null))
                {
                    // The target gets its auto-pay method with a frequency chosen in one of three
                    // ways. If the target product has payment schedules, the literal "SCHEDULE" is
                    // used and the target's own frequency replaces payFrequencyCode. For a meeting
                    // source line ("MTG"), the source frequency is used. Otherwise the target's
                    // own frequency is used.
                    if (transferToDetail.Product.PaymentSchedules.Count > 0)
                    {
                        SetAutoPayMethod(transferToDetail, transferredDetail.AutoPayMethodCode, "SCHEDULE");
                        payFrequencyCode = transferToDetail.PayFrequencyCode;
                    }
                    else if (transferredDetail.Subsystem == "MTG")
                    {
                        SetAutoPayMethod(transferToDetail, transferredDetail.AutoPayMethodCode, payFrequencyCode);
                    }
                    else
                    {
                        SetAutoPayMethod(transferToDetail, transferredDetail.AutoPayMethodCode, transferToDetail.PayFrequencyCode);
                    }

                    // An "IP" target may already carry a price set by the caller. That price comes
                    // from TransferProcessInfo when the target came from the requested order line,
                    // or else from the first matching sub-product entry. Setting it marks the line
                    // as already prorated, so the proration block below leaves the target alone.
                    if (Utilities.StringsEqual(transferToDetail.LineTypeCode, "IP"))
                    {
                        if (IsPriceUpdateRequired() && transferToDetail.TransferFromOrder == TransferRequestedDetail.OrderNumber && transferToDetail.TransferFromOrderLineNumber == TransferRequestedDetail.OrderLineNumber)
                        {
                            transferToDetail.SetActualUnitPrice(TransferProcessInfo.UpdatedNewLinePrice);
                            alreadyProrated = true;
                        }
                        else
                        {
                            if (TransferInput.SubProductListForTransfer != null)
                            {
                                foreach (OrderTransferSubProduct subProduct in TransferInput.SubProductListForTransfer)
                                {
                                    // Sub-products are matched on the order line number they were
                                    // transferred to. Only an entry flagged IsPriceUpdateRequired
                                    // is used, and the search stops at the first such match.
                                    if (transferToDetail.OrderLineNumber == subProduct.TransferredToNewOrderLineNumber && subProduct.IsPriceUpdateRequired)
                                    {
                                        transferToDetail.SetActualUnitPrice(subProduct.UpdatedNewLinePrice);
                                        alreadyProrated = true;
                                        break; 
                                    }
                                }
                            }
                        }
                    }
                    for (i = 0; i <= orderMaster.Details.Count - 1; i++)
                    {
                        // Related "IP" lines point at the target through RelatedLineNumber, and
                        // the target itself is excluded. Each one takes the source auto-pay method
                        // with the chosen frequency. Its RenewToCCFlag stays true only if the
                        // source flag is set, its subsystem is "MBR" or "SUB" and its product is
                        // renewable.
                        if (orderMaster.Details[i].LineTypeCode == "IP" && orderMaster.Details[i].RelatedLineNumber == transferToDetail.OrderLineNumber && orderMaster.Details[i].OrderLineNumber != transferToDetail.OrderLineNumber)
                        {

                            SetAutoPayMethod(orderMaster.Details[i], transferredDetail.AutoPayMethodCode, payFrequencyCode);
                            orderMaster.Details[i].RenewToCCFlag = transferredDetail.RenewToCCFlag && Utilities.StringInArr(orderMaster.Details[i].Subsystem, "MBR", "SUB") && orderMaster.Details[i].Product.RenewableFlag;
                            
                        }

                    }

                }

                // Meeting lines skip both proration and the schedule rebuild. They are handled
                // afterwards by UpdateMeeting.
                if (transferredDetail.Subsystem != "MTG")
                { 
                    // Normal proration runs unless the target price was already set or every part
                    // of the master-product test holds. In that case at most the source line is
                    // prorated, in the else branch. The test needs a target rate code other than
                    // the auto-calculated one. With a new product it also needs full term, the
                    // auto-calculated end date and a target serving its full cycle (fraction 1).
                    // Without one, the unit counts must differ.
                    if (!alreadyProrated && !(IsMasterProductTransfer() && (TransferInput.NewProductId <= 0 || TransferInput.IsFullTermOrderRequested)
                                      && (TransferInput.NewProductId != 0 || TransferredNewOrderDetail.RateCodeItem.NumberOfUnits != TransferRequestedDetail.RateCodeItem.NumberOfUnits)
                                      && TransferProcessInfo.TargetRateCode != TargetAutoCalculatedRateCode
                                      && (TransferInput.NewProductId <= 0 || (TransferProcessInfo.TargetEndDate == TargetAutoCalculatedEndDate && (transferToDetail == null || GetFractionOfService(transferToDetail, transferToDetail.CycleEndDate, "TransferTo") == 1))))) 
                    {

                            // The source and target are prorated as a pair ("Both") only when a
                            // target exists, its end date equals the original line's cycle end,
                            // and both prorate flags are set. That way ProRateAmount can split one
                            // fraction between the two lines.
                            if (transferToDetail != null && TransferProcessInfo.TargetEndDate == OriginalOrderDetail.CycleEndDate && TransferProcessInfo.ProrateNewOrder && TransferProcessInfo.ProrateOriginalOrder)
                            {
                                ProRateAmount("Both", transferredDetail, transferToDetail);
                            }
                            else
                            {
                                if (TransferProcessInfo.ProrateOriginalOrder)
                                {
                                    ProRateAmount("TransferFrom", transferredDetail, null);
                                }
                                // In the separate path, a full-term request keeps the target at
                                // full price even when ProrateNewOrder is set.
                                if (transferToDetail != null && TransferInput.IsFullTermOrderRequested == false && TransferProcessInfo.ProrateNewOrder)
                                {
                                    ProRateAmount("TransferTo", transferToDetail, null);
                                }
                            }



                    }
                    else if (TransferProcessInfo.ProrateOriginalOrder)
                    {

                        ProRateAmount("TransferFrom", transferredDetail, null);
                    }


                    // The schedule is rebuilt only when the original order line had installments.
                    // A matching line with none skips the rebuild, and the source schedule is then
                    // cleared below.
                    OrderDetail orderLineDetail = OriginalOrderMaster.Details.Expand().Find(a => a.OrderLineNumber == transferredDetail.OrderLineNumber) as OrderDetail;
                    if (orderLineDetail != null && orderLineDetail.PaymentSchedules != null && orderLineDetail.PaymentSchedules.Expand().Count > 0)
                    {
                        CreateOrderPayments(transferredDetail, payFrequencyCode, transferToDetail);
                        scheduleRebuilt = true;
                    }

                }

                if (transferredDetail.Subsystem == "MTG")
                {
                    UpdateMeeting(transferredDetail, transferToDetail);
                }
                else if (!scheduleRebuilt)
                {
                    // For lines that are not meetings, the source line's schedule is cleared unless
                    // it was rebuilt above, so the retained installments stay.
                    transferredDetail.PaymentSchedules.RemoveAll();
                }


                // Automatic discounts are recomputed only when the source has a product discount
                // and no manual override. A manually overridden discount keeps the value set
                // during proration.
                if (transferredDetail.ManualDiscountOverrideFlag == false && string.IsNullOrEmpty(transferredDetail.ProductDiscountId) == false)
                {
                    ComputeDiscountsAfterTransfer(transferredDetail, transferToDetail);
                }

                if (transferToDetail != null)
                {
                    // Pay method details are copied to the target only after proration and the
                    // schedule rebuild, so they reflect the final target amounts.
                    UpdatePayMethod(transferredDetail, transferToDetail);
                }



                if (transferToDetail != null && transferToDetail.Subsystem != "MTG")
                {
                     for (i = 0; i <= orderMaster.Details.Count - 1; i++) //Updating Imprint Disc Lines related
                    {
                        if (orderMaster.Details[i].LineTypeCode == "IP" && orderMaster.Details[i].RelatedLineNumber == transferToDetail.OrderLineNumber && orderMaster.Details[i].OrderLineNumber != transferToDetail.OrderLineNumber)
                        {
                            // The description is rebuilt from the parent product, the short name
                            // and the cycle dates in dd-MMM-yyyy format. The invariant culture
                            // keeps the month abbreviation the same whatever the server's culture
                            // is.
                            orderMaster.Details[i].Description = orderMaster.Details[i].ParentProduct + " - " + orderMaster.Details[i].Product.ShortName + " " + orderMaster.Details[i].CycleBeginDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo) + " To " + orderMaster.Details[i].CycleEndDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo);

                            // The choice of pay-method update versus order-date reset depends on
                            // two things: whether the transfer keeps the same product
                            // (NewProductId 0) and whether the "IP" line has no
                            // TransferFromOrderLineNumber.
                            if (TransferInput.NewProductId == 0 && orderMaster.Details[i].TransferFromOrderLineNumber == 0 ) //Update Payment for Imprint Discount Lines Added through Event
                            {
                                UpdatePayMethod(transferredDetail, (OrderDetail)orderMaster.Details[i]); 
                            }

                            /*CORE-10022*/
                            else 
                            { 
                                orderMaster.Details[i].OrderDate = GetOrderDate(); 
                            }

                        }
                    }
                }

                
                if (agencydiscountpercent > 0)
                {
                    // By operator precedence, only the adjustment net of trade-for-service is
                    // spread per unit. For example, price 100, discount 10, adjustment 20, trade
                    // 0, quantity 2 and 15 percent give (100 - 10 + 20/2) * 15/100 = 15.
                    // OrderQuantity must be nonzero, since decimal division by zero throws.
                    transferredDetail.AgencyUnitDiscount = (transferredDetail.BaseUnitPrice - transferredDetail.BaseUnitDiscount + (transferredDetail.BaseAdjustment - transferredDetail.BaseTradeForServiceAmount) / transferredDetail.OrderQuantity) * agencydiscountpercent / 100;
                    transferredDetail.AgencyUnitDiscount = Currency.Round(transferredDetail.AgencyUnitDiscount, transferredDetail.CurrencyCode);
                }

                if (transferToDetail != null)
                {
                    if (transferToDetail.AgencyDiscountPercent > 0)
                    {
                        // The same per-unit formula applies to the target, using the target's own
                        // percent, amounts and currency rounding.
                        transferToDetail.AgencyUnitDiscount = (transferToDetail.BaseUnitPrice - transferToDetail.BaseUnitDiscount + (transferToDetail.BaseAdjustment - transferToDetail.BaseTradeForServiceAmount) / transferToDetail.OrderQuantity) * transferToDetail.AgencyDiscountPercent / 100;
                        transferToDetail.AgencyUnitDiscount = Currency.Round(transferToDetail.AgencyUnitDiscount, transferToDetail.CurrencyCode);
                    }
                }
             
                // Only coupons of the "AMOUNT" rule are prorated here. Other coupon rules are left
                // to the earlier proration.
                if (transferredDetail.ActualCouponAmount > 0 && transferredDetail.Coupon.ValueRuleCode == "AMOUNT")
                {
                    ProrateCouponAmount(transferredDetail, transferToDetail);
                }



                if (TransferProcessInfo.ProrateNewOrder && transferToDetail != null && transferredDetail.ProductId == transferToDetail.ProductId && transferredDetail.RateCode == transferToDetail.RateCode && transferredDetail.RateStructure == transferToDetail.RateStructure && transferredDetail.ProductDiscountId != transferredDetail.ProductDiscountId && TransferProcessInfo.TargetEndDate == OriginalOrderDetail.CycleEndDate && TransferInput.NewShipCustomerId == "" ) 
                {
                   
                    RoundAmounts(transferredDetail, transferToDetail);

                }

            }




            /// <summary>
            /// Scales the monetary fields of one line by a fraction of service, rounding each in
            /// the line's currency, then derives the extended and total amounts from the scaled
            /// values. For example, a fraction of 0.5 turns a unit price of 100 into 50 and a tax
            /// of 8 into 4. ActualCancellationAmount is not scaled but is still part of the total.
            /// SetBaseAmounts runs only after every actual figure is final.
            /// </summary>
            protected void ProrateAmounts(OrderDetail DetailLine, decimal FractionOfService, bool KeepFullDiscountOnSource = false)
            {
                string currencyCode = null;

                currencyCode = DetailLine.CurrencyCode;

                DetailLine.ActualTaxAmount = Currency.Round(FractionOfService * DetailLine.ActualTaxAmount, currencyCode);
                DetailLine.ActualUnitPrice = Currency.Round(FractionOfService * DetailLine.ActualUnitPrice, currencyCode);

                if (string.IsNullOrEmpty(DetailLine.ProductDiscountId) == false)
                {
                    // When KeepFullDiscountOnSource is true, the unit discount is only re-rounded
                    // and not scaled, so the line keeps its whole discount against the reduced
                    // price.
                    if (KeepFullDiscountOnSource)
                    { 
                        DetailLine.ActualUnitDiscount = Currency.Round(DetailLine.ActualUnitDiscount, currencyCode);
                    }
                    else 
                    { 
                        DetailLine.ActualUnitDiscount = Currency.Round(FractionOfService * DetailLine.ActualUnitDiscount, currencyCode);
                    }
                }

                DetailLine.ActualCouponAmount = Currency.Round(FractionOfService * DetailLine.ActualCouponAmount, currencyCode);
                DetailLine.ActualShipAmount = Currency.Round(FractionOfService * DetailLine.ActualShipAmount, currencyCode);
                // The agency unit discount is rounded to three decimals with Math.Round, not with
                // the currency rule used for the other fields.
                DetailLine.ActualAgencyUnitDiscount = Math.Round(FractionOfService * DetailLine.ActualAgencyUnitDiscount, 3);
                DetailLine.ActualAdjustment = Currency.Round(DetailLine.ActualAdjustment * FractionOfService, currencyCode);
                DetailLine.ActualSpaceCreditAmount = Currency.Round(DetailLine.ActualSpaceCreditAmount * FractionOfService, currencyCode);
                DetailLine.ActualTradeForServiceAmount = Currency.Round(DetailLine.ActualTradeForServiceAmount * FractionOfService, currencyCode);



                // With a manual discount override, the discount may now exceed the scaled price.
                // If the resulting total is negative, the deficit is taken off the unit discount.
                // For example, with quantity 1, price 50, a kept discount of 60 and nothing else,
                // the total is -10, so the discount becomes 50 and the total becomes 0.
                if (String.IsNullOrEmpty(DetailLine.ProductDiscountId) == false && DetailLine.ManualDiscountOverrideFlag)
                {
                    // Recalculate 'discounted price'
                    decimal baseNetAmount = 0;
                    decimal totalAmount = 0;

                    baseNetAmount = (DetailLine.ActualUnitPrice - DetailLine.ActualUnitDiscount - DetailLine.ActualAgencyUnitDiscount) * DetailLine.OrderQuantity - DetailLine.ActualCouponAmount;
                    totalAmount = baseNetAmount + DetailLine.ActualAdjustment - DetailLine.ActualSpaceCreditAmount - DetailLine.ActualTradeForServiceAmount +
                                DetailLine.ActualCancellationAmount + DetailLine.ActualTaxAmount + DetailLine.ActualShipAmount;

                    if (totalAmount < 0)
                        DetailLine.ActualUnitDiscount = DetailLine.ActualUnitDiscount + totalAmount;
                }


                // Recalulate extended and total amounts
                DetailLine.ActualExtendedAmount = (DetailLine.ActualUnitPrice - DetailLine.ActualUnitDiscount - DetailLine.ActualAgencyUnitDiscount) * DetailLine.OrderQuantity - DetailLine.ActualCouponAmount;
                DetailLine.ActualTotalAmount = DetailLine.ActualExtendedAmount + DetailLine.ActualAdjustment - DetailLine.ActualSpaceCreditAmount - DetailLine.ActualTradeForServiceAmount +
                    DetailLine.ActualCancellationAmount + DetailLine.ActualTaxAmount + DetailLine.ActualShipAmount;



                SetBaseAmounts(DetailLine);
            }


            /// <summary>
            /// Decides whether the target's fraction can be taken as one minus the source's
            /// fraction. Each test runs only while retVal is still true, so a null target is never
            /// dereferenced.
            /// </summary>
            protected bool ProrateTogether(OrderDetail detailLineToProrate, OrderDetail transferToLine)
            {
                bool retVal = true;

                if (transferToLine == null)
                    retVal = false;

                // The source rate's unit count must equal MonthsBetween from the source cycle
                // begin to the target cycle end. In other words, the two lines together must span
                // exactly one rate term.
                if (retVal && !(detailLineToProrate.RateCodeItem.NumberOfUnits == detailLineToProrate.MonthsBetween(detailLineToProrate.CycleBeginDate, transferToLine.CycleEndDate)))
                    retVal = false;

                // Both lines must be memberships ("MBR"), and they must share the default end
                // mask, the rate unit count and the member group's proration interval code.
                if (retVal && (!string.Equals(detailLineToProrate.Subsystem, "MBR") || !string.Equals(detailLineToProrate.Subsystem, transferToLine.Subsystem)))
                    retVal = false;

                if (retVal && !Utilities.StringsEqual(transferToLine.Product.MembershipProduct.DefaultEndMask, detailLineToProrate.Product.MembershipProduct.DefaultEndMask))
                    retVal = false;

                if (retVal && !(transferToLine.RateCodeItem.NumberOfUnits == detailLineToProrate.RateCodeItem.NumberOfUnits))
                    retVal = false;

                if (retVal && !Utilities.StringsEqual(transferToLine.Product.MemberGroup.ProrationIntervalCode, detailLineToProrate.Product.MemberGroup.ProrationIntervalCode))
                    retVal = false;

                return retVal;
             }


            /// <summary>
            /// Prorates one line, and optionally its paired target, for a transfer. orderToProrate
            /// is "Both", "TransferFrom" or "TransferTo". The source fraction comes from
            /// GetFractionOfService. The target either takes one minus that fraction (when
            /// ProrateTogether agrees), gets its own fraction, or is set from the original amounts
            /// through SetTargetLineAmountsBasedOnExchangeRate. Related "IP" lines may then be
            /// prorated with the target's fraction.
            /// </summary>
            protected void ProRateAmount(string orderToProrate, OrderDetail detailLineToProrate, OrderDetail transferToLine)
            {
                decimal transferToOrderFractionOfService = 0;
                decimal detailLineFractionOfService = 0;
                bool proRateTogether = false;
                bool bProrateManualCouponAmt = false;
                proRateTogether = (string.Equals(orderToProrate, "Both") && ProrateTogether(detailLineToProrate, transferToLine));  

                OrderMaster orderMaster =  TransferInput.IsTransferToNewOrderRequested ? TransferredNewOrderMaster : TransferredExistingOrderMaster;

                // The line is treated as the source when it belongs to the requested order and is
                // either the requested line or another line being prorated as "TransferFrom" or
                // "Both". Otherwise its fraction is computed as a target ("TransferTo").
                if ( detailLineToProrate.OrderNumber == TransferRequestedDetail.OrderNumber 
                    && (detailLineToProrate.OrderLineNumber == TransferRequestedDetail.OrderLineNumber
                        || (detailLineToProrate.OrderLineNumber != TransferRequestedDetail.OrderLineNumber && Utilities.StringInArr(orderToProrate.ToLower(), "transferfrom", "both"))))
                {

                    // A requested line whose cycle begins and ends on the same date gets a
                    // fraction of 0, so all its amounts are scaled to zero. FractionOfService is
                    // shared state and is written only in this source branch.
                    if (TransferRequestedDetail.CycleBeginDate == TransferRequestedDetail.CycleEndDate)
                    {
                        FractionOfService = 0;
                    }
                    else
                    {
                        detailLineFractionOfService = GetFractionOfService(detailLineToProrate,detailLineToProrate.CycleEndDate, "TransferFrom");          
                        FractionOfService = detailLineFractionOfService;
                    }

                  }                
                else
                {
                        detailLineFractionOfService = GetFractionOfService(detailLineToProrate, detailLineToProrate.CycleEndDate, "TransferTo");   
                }
             
                    
                // Under a manual discount override, a target with a different discount keeps the
                // full source discount on the source, through the flag passed to ProrateAmounts. A
                // target with the same discount instead copies the source base unit discount and
                // override flag before it is prorated.
                if (string.IsNullOrEmpty(detailLineToProrate.ProductDiscountId) == false && detailLineToProrate.ManualDiscountOverrideFlag)
                {
                    if (transferToLine != null)
                    {
                        if (detailLineToProrate.ProductDiscountId != transferToLine.ProductDiscountId)
                        {
                            bProrateManualCouponAmt = true;
                        }
                        else
                        {
                            transferToLine.BaseUnitDiscount = detailLineToProrate.BaseUnitDiscount;
                            transferToLine.ManualDiscountOverrideFlag = true;
                        }
                    }
                }
                
                ProrateAmounts(detailLineToProrate, detailLineFractionOfService, bProrateManualCouponAmt);

                // A source line with installments has them scaled by the same fraction.
                // OrderWithPaymentScheduleProration then lines the line amounts up with the
                // original schedule.
                if (detailLineToProrate.PaymentSchedules.Expand().Count > 0)
                {
                    ProrateScheduledPayments(detailLineToProrate, detailLineFractionOfService);
                    OrderWithPaymentScheduleProration(detailLineToProrate);
                }

                if (transferToLine != null)
                {
                    //Prorating the transferdetail line
                    if (proRateTogether)
                    {
                        // Prorated together, the two fractions add up to 1. For example, a source
                        // keeping 0.4 of its service leaves 0.6 to the target.
                        transferToOrderFractionOfService = 1 - detailLineFractionOfService;
                    }
                    else
                    {
                        transferToOrderFractionOfService = GetFractionOfService(transferToLine, transferToLine.CycleEndDate, "TransferTo");
                    }


                    // A target with the same product, rate code and rate structure, when the new
                    // detail ends on the original cycle end, is filled by subtraction rather than
                    // by its own fraction. The subtraction is original amount minus the prorated
                    // source. The ship-customer clause allows this when no new ship customer is
                    // given, or when the manual discount settings and discount id match but base
                    // prices differ.
                    if (transferToLine.RateCode == detailLineToProrate.RateCode && transferToLine.RateStructure == detailLineToProrate.RateStructure
                    && transferToLine.ProductId == detailLineToProrate.ProductId
                    && TransferredNewOrderDetail.CycleEndDate == OriginalOrderDetail.CycleEndDate 
                    && (string.IsNullOrEmpty(TransferInput.NewShipCustomerId) || (!string.IsNullOrEmpty(detailLineToProrate.ProductDiscountId) && transferToLine.ProductDiscountId == detailLineToProrate.ProductDiscountId && detailLineToProrate.ManualDiscountFlag && detailLineToProrate.ManualDiscountOverrideFlag && transferToLine.BaseUnitPrice != detailLineToProrate.BaseUnitPrice)))
                    {
                            SetTargetLineAmountsBasedOnExchangeRate(transferToLine, detailLineToProrate);                        
                    }
                    else
                    {
                        // A target with an automatic (non-manual) product discount keeps its full
                        // discount when prorated.
                        bool keepFullDiscountOnTarget =! string.IsNullOrEmpty(transferToLine.ProductDiscountId) && !transferToLine.ManualDiscountFlag;
                        ProrateAmounts(transferToLine, transferToOrderFractionOfService, keepFullDiscountOnTarget);
 
                    }           
                }

                // Related "IP" lines are prorated only for a new product whose new detail end date
                // differs from the auto-calculated one. With no target line, a "TransferTo" call
                // uses the line itself as the target. A source-only call returns here.
                if (TransferInput.NewProductId > 0 && TransferredNewOrderDetail.CycleEndDate != TargetAutoCalculatedEndDate)
                {
                    if (transferToLine == null)
                    {
                        if (orderToProrate == "TransferTo")
                        {
                            transferToLine = detailLineToProrate;
                            transferToOrderFractionOfService = detailLineFractionOfService;
                        }
                        else
                        {
                            return;
                        }
                    }

                    //Recalculate Imprint Discount Lines when transferred product has an additional discount and FT Order Not Selected
                    for (int i = 0; i <= orderMaster.Details.Count - 1; i++)
                    {
                        // Only "IP" lines tied to the target and not transferred from another
                        // order line are scaled, using the target's fraction with no discount
                        // kept.
                        if (orderMaster.Details[i].LineTypeCode == "IP" && orderMaster.Details[i].RelatedLineNumber == transferToLine.OrderLineNumber &&  orderMaster.Details[i].OrderLineNumber != transferToLine.OrderLineNumber && orderMaster.Details[i].TransferFromOrderLineNumber == 0)
                        {
                           ProrateAmounts((OrderDetail)orderMaster.Details[i], transferToOrderFractionOfService, false);

                        }
                    }
                }
                



            }

            /// <summary>
            /// Sets the target to what the source gave up: the original line's amount minus the
            /// source line's current amount for each field. When the currencies differ, the result
            /// is divided by the source-to-target exchange-rate ratio. For example, an original
            /// price of 120 and a source price of 80 leave 40. With source Xrate 1.2 and target
            /// Xrate 1.0 the ratio is 1.2, giving 33.33 after currency rounding.
            /// </summary>
            protected void SetTargetLineAmountsBasedOnExchangeRate(OrderDetail transferToLine, OrderDetail transferredFromLine)
            {

                string currencyCode = transferToLine.OrderMaster.CurrencyCode;
                decimal transferToOrderToOriginalOrderExchRate= 1.0M;


                if (!Utilities.StringsEqual(transferToLine.OrderMaster.CurrencyCode, transferredFromLine.OrderMaster.CurrencyCode))
                {
                    transferToOrderToOriginalOrderExchRate = transferredFromLine.Xrate / transferToLine.Xrate ;
                }

                // The original line and the source line are both found by the source line number,
                // one in the original order and one in the source line's own order.
                OrderDetail originalOrderDetail = OriginalOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == transferredFromLine.OrderLineNumber) as OrderDetail;
                
                OrderDetail transferredFromOrderDetail = transferredFromLine.OrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == transferredFromLine.OrderLineNumber) as OrderDetail;

            

                transferToLine.ActualTaxAmount = Currency.Round(((originalOrderDetail.ActualTaxAmount - transferredFromOrderDetail.ActualTaxAmount)) / transferToOrderToOriginalOrderExchRate, currencyCode);
                transferToLine.ActualUnitPrice = Currency.Round((originalOrderDetail.ActualUnitPrice - transferredFromOrderDetail.ActualUnitPrice) / transferToOrderToOriginalOrderExchRate, currencyCode);
                
                if (string.IsNullOrEmpty(transferToLine.ProductDiscountId) == false)
                {                   
                        transferToLine.ActualUnitDiscount = Currency.Round(((originalOrderDetail.ActualUnitDiscount - transferredFromOrderDetail.ActualUnitDiscount)) / transferToOrderToOriginalOrderExchRate, currencyCode);
                        
                }

               // The coupon amount is not carried over and is set to zero on the target.
               transferToLine.ActualCouponAmount = Currency.Round(0, currencyCode);
               transferToLine.ActualShipAmount = Currency.Round((originalOrderDetail.ActualShipAmount - transferredFromOrderDetail.ActualShipAmount) / transferToOrderToOriginalOrderExchRate, currencyCode);
               transferToLine.ActualAgencyUnitDiscount = Currency.Round((originalOrderDetail.ActualAgencyUnitDiscount - transferredFromOrderDetail.ActualAgencyUnitDiscount) / transferToOrderToOriginalOrderExchRate, currencyCode);
               transferToLine.ActualAdjustment = Currency.Round(((originalOrderDetail.ActualAdjustment - transferredFromOrderDetail.ActualAdjustment)) / transferToOrderToOriginalOrderExchRate, currencyCode);
               transferToLine.ActualSpaceCreditAmount = Currency.Round(((originalOrderDetail.ActualSpaceCreditAmount - transferredFromOrderDetail.ActualSpaceCreditAmount)) / transferToOrderToOriginalOrderExchRate, currencyCode);
               transferToLine.ActualTradeForServiceAmount = Currency.Round((originalOrderDetail.ActualTradeForServiceAmount - transferredFromOrderDetail.ActualTradeForServiceAmount) / transferToOrderToOriginalOrderExchRate, currencyCode);

               // Recalulate extended and total amounts
               transferToLine.ActualExtendedAmount = (transferToLine.ActualUnitPrice - transferToLine.ActualUnitDiscount - transferToLine.ActualAgencyUnitDiscount) * transferToLine.OrderQuantity - transferToLine.ActualCouponAmount;
               transferToLine.ActualTotalAmount = transferToLine.ActualExtendedAmount + transferToLine.ActualAdjustment - transferToLine.ActualSpaceCreditAmount - transferToLine.ActualTradeForServiceAmount +
                                            transferToLine.ActualCancellationAmount + transferToLine.ActualTaxAmount + transferToLine.ActualShipAmount;


               SetBaseAmounts(transferToLine);
            }


            /// <summary>
            /// Adds up the original line's installments until the running due amount matches the
            /// source line's base total to one decimal. If a match is found, the line is rescaled
            /// by sum divided by total, which is 1 or very close to it. For example, installments
            /// of 40, 40 and 20 against a total of 80 stop after two lines, with a fraction of 1.
            /// </summary>
            protected void OrderWithPaymentScheduleProration(OrderDetail detailLineToProrate)
            {
                decimal originalPaymentScheduleAggregateDueAmt = 0;
                decimal originalPaymentScheduleAggregateActualDueAmt = 0;
                
                if (OriginalOrderDetail.PaymentSchedules.Expand().Count > 0)
                {
                    OrderPaymentSchedule originalPaymentScheduleLine;

                    for (int i = 0; i <= OriginalOrderDetail.PaymentSchedules.Count - 1; i++)
                    {
                        originalPaymentScheduleLine = (OrderPaymentSchedule)OriginalOrderDetail.PaymentSchedules[i];
                        originalPaymentScheduleAggregateDueAmt += originalPaymentScheduleLine.DueAmount;
                        originalPaymentScheduleAggregateActualDueAmt += originalPaymentScheduleLine.ActualDueAmount;
                        if (Math.Round(originalPaymentScheduleAggregateDueAmt - detailLineToProrate.BaseTotalAmount, 1) == 0)
                            break;
                    }
                }

              
                if (Math.Round((detailLineToProrate.BaseTotalAmount - originalPaymentScheduleAggregateDueAmt), 1) == 0)
                {
                    ProrateAmounts(detailLineToProrate, (originalPaymentScheduleAggregateDueAmt / detailLineToProrate.BaseTotalAmount), false);

                    // A line with a ship-via code is marked as manual shipping, so its rescaled
                    // ship amount is kept.
                    if (detailLineToProrate.ShipViaCode.Length > 0)
                        detailLineToProrate.ManualShipFlag = true;
                }
            }


            /// <summary>
            /// Multiplies every installment's due and actual due amounts by the fraction, rounding
            /// each to two decimals. For example, 50.00 at 0.4 becomes 20.00. The rounded
            /// installments are not adjusted to match the line total.
            /// </summary>
            protected void ProrateScheduledPayments(OrderDetail DetailLine, decimal FractionOfService)
            {
                OrderPaymentSchedule paymentLine;
                for (int i = 0; i <= DetailLine.PaymentSchedules.Expand().Count - 1; i++)
                {
                    paymentLine = (OrderPaymentSchedule)DetailLine.PaymentSchedules[i];
                    paymentLine.DueAmount = Math.Round(paymentLine.DueAmount * FractionOfService, 2);
                    paymentLine.ActualDueAmount = Math.Round(paymentLine.ActualDueAmount * FractionOfService, 2);
                }
            }

        

            /// <summary>
            /// The source schedule is rebuilt first. Its returned date, the first due date after
            /// the installments the source keeps, is passed as the start date for the target line's
            /// schedule.
            /// </summary>
            protected void CreateOrderPayments(OrderDetail transferredLine, string payFrequencyCode, OrderDetail transferToLine)
            {
                DateTime nextPaymentDueDate = new DateTime(); ;

                nextPaymentDueDate = CreatePaymentScheduleForSourceLine(transferredLine);

                if (transferToLine != null)
                { 
                    CreatePaymentScheduleForTargetLine(transferToLine, payFrequencyCode, nextPaymentDueDate);
                }
            }

            /// <summary>
            /// Rebuilds the source line's installments from the original line: whole installments
            /// are kept while they fit under the source base total, then one partial installment
            /// covers the rest. For example, an original schedule of 30, 30 and 40 with a source
            /// total of 50 keeps 30 at 60 percent, then adds 20 at 40 percent from the second
            /// installment. It returns the third installment's due date.
            /// </summary>
            protected DateTime CreatePaymentScheduleForSourceLine(OrderDetail transferredDetailLine)
            {
                decimal dueAmountPriorToCrossedDate = 0;
                decimal actualDueAmountPriorToCrossedDate = 0;
                OrderPaymentSchedule createdPaymentLine = null;
                decimal percentDueSoFar;
                int numberOfRetainedPaymentLines = 0;

                OrderDetail originalOrderLine = OriginalOrderMaster.Details.Expand().Find(a => a.OrderLineNumber == transferredDetailLine.OrderLineNumber) as OrderDetail;

                int i = 0;
                OrderPaymentSchedules originalPaymentScheduleLines = null;

                if (originalOrderLine != null)
                { 
                    originalPaymentScheduleLines = (OrderPaymentSchedules)originalOrderLine.PaymentSchedules.Expand();
                    
                }

                // i counts the original installments whose cumulative due amount stays strictly
                // below the source base total. This loop needs originalPaymentScheduleLines to be
                // set, which requires the original order line to be found.
                while (i < originalPaymentScheduleLines.Count && (dueAmountPriorToCrossedDate + (originalPaymentScheduleLines[i].DueAmount) < transferredDetailLine.BaseTotalAmount))       
                {
                    dueAmountPriorToCrossedDate = dueAmountPriorToCrossedDate + originalPaymentScheduleLines[i].DueAmount;
                    actualDueAmountPriorToCrossedDate = actualDueAmountPriorToCrossedDate + originalPaymentScheduleLines[i].ActualDueAmount;
                    i++;
                }


                // When even the first installment reaches the total, that first original
                // installment is overwritten with the source totals and kept alone. For example, a
                // first installment of 30 against a total of 20 becomes one installment of 20 at
                // 100 percent. A zero or negative total keeps nothing.
                if (i == 0 && originalPaymentScheduleLines.Count > 0 && transferredDetailLine.BaseTotalAmount > 0) //Full Transfer //Retain Payment Lines on Sourceline
                { 
                    i++;
                    originalPaymentScheduleLines[0].DueAmount = transferredDetailLine.BaseTotalAmount;
                    originalPaymentScheduleLines[0].ActualDueAmount = transferredDetailLine.ActualTotalAmount;
                }



                // The source schedule is emptied before the retained installments are added back,
                // so it holds only the installments built here.
                transferredDetailLine.PaymentSchedules.Expand().RemoveAll();



                percentDueSoFar = 0;
                numberOfRetainedPaymentLines = i; //this is the number of lines that need to be retained
                for (int pc = 0; pc <= numberOfRetainedPaymentLines - 1; pc++)
                {
                    createdPaymentLine = (OrderPaymentSchedule)transferredDetailLine.PaymentSchedules.Expand().Add();
                    createdPaymentLine.OrderPaymentScheduleNumber = originalPaymentScheduleLines[pc].OrderPaymentScheduleNumber;
                    createdPaymentLine.OrderPaymentScheduleSequence = originalPaymentScheduleLines[pc].OrderPaymentScheduleSequence;
                    createdPaymentLine.DueDate = originalPaymentScheduleLines[pc].DueDate;
                    createdPaymentLine.ActualDueAmount = originalPaymentScheduleLines[pc].ActualDueAmount;
                    createdPaymentLine.DueAmount = originalPaymentScheduleLines[pc].DueAmount;

                   // Each percentage is the installment's share of the source base total, rounded
                   // to two decimals. The sum of these rounded shares decides below whether a
                   // closing installment is needed.
                   createdPaymentLine.PercentageDue = Math.Round(createdPaymentLine.DueAmount / transferredDetailLine.BaseTotalAmount * 100, 2);

                    createdPaymentLine.CurrencyCode = originalPaymentScheduleLines[pc].CurrencyCode;
                    createdPaymentLine.ProcessMethodCode = originalPaymentScheduleLines[pc].ProcessMethodCode;
                    percentDueSoFar += createdPaymentLine.PercentageDue;

                    createdPaymentLine.PaymentStatusCode = originalPaymentScheduleLines[pc].PaymentStatusCode;
                }



                // The closing installment uses the date, status and process method of the first
                // original installment not kept. It takes the remaining percentage and the totals
                // minus the amounts already kept, so the schedule sums to the line totals.
                if (percentDueSoFar < 100 && percentDueSoFar > 0) 
                {
                    createdPaymentLine = (OrderPaymentSchedule)transferredDetailLine.PaymentSchedules.Expand().Add();

                    createdPaymentLine.OrderPaymentScheduleNumber = originalPaymentScheduleLines[numberOfRetainedPaymentLines].OrderPaymentScheduleNumber;
                    createdPaymentLine.OrderPaymentScheduleSequence = originalPaymentScheduleLines[numberOfRetainedPaymentLines].OrderPaymentScheduleSequence;
                    createdPaymentLine.DueDate = originalPaymentScheduleLines[numberOfRetainedPaymentLines].DueDate;
                    createdPaymentLine.PaymentStatusCode = originalPaymentScheduleLines[numberOfRetainedPaymentLines].PaymentStatusCode;
                    createdPaymentLine.PercentageDue = 100 - percentDueSoFar;

                    createdPaymentLine.ActualDueAmount = transferredDetailLine.ActualTotalAmount - actualDueAmountPriorToCrossedDate;
                    createdPaymentLine.DueAmount = transferredDetailLine.BaseTotalAmount - dueAmountPriorToCrossedDate;
                    createdPaymentLine.CurrencyCode = transferredDetailLine.CurrencyCode;
                    createdPaymentLine.ProcessMethodCode = originalPaymentScheduleLines[numberOfRetainedPaymentLines].ProcessMethodCode;

                    numberOfRetainedPaymentLines++;

                }



                // If installments remain unused, the first of them gives the target's start date.
                // Otherwise the last original due date is reused.
                if (numberOfRetainedPaymentLines < originalPaymentScheduleLines.Count)
                    return originalPaymentScheduleLines[numberOfRetainedPaymentLines].DueDate;
                else
                    return originalPaymentScheduleLines[originalPaymentScheduleLines.Count - 1].DueDate;

            }

 
            /// <summary>
            /// Builds a fresh installment schedule for a line, splitting its totals evenly over the
            /// number of installments given by GetPeriodForPaymentSchedule. The frequency sets the
            /// spacing: weeks for "WEEKLY", chained months for "FIXEDAMT", and 1, 3, 6 or 12 months
            /// from the start otherwise. Rounding leftovers go to the last installment. For
            /// example, 100 over 3 installments gives 33.33, 33.33 and 33.34.
            /// </summary>
            protected void CalculatePaymentSchedule(OrderDetail poOrderDetail, string frequency, DateTime nextPaymentDueDate)
            {
                OrderPaymentSchedule PaymentSchedule = null;
                int iPaymentMonths = 0;
                int i = 0;
                DateTime PaymentDueDate = new DateTime();
                decimal PercentageDue;
                decimal DueAmount;
                decimal ActualDueAmount;
                decimal OtherPercentageDue;
                int OtherPaymentMonths = 0;
                decimal ExactActualBalanceAmount;
                decimal ExactOtherBalanceAmount;
                decimal OtherDueAmount = 0;
                decimal OtherActualDueAmount;


                // A frequency not listed here leaves the step at 0, and the loop below then stops
                // after one installment.
                switch (frequency.ToUpper())
                {
                    case "FIXEDAMT":
                        iPaymentMonths = 1;
                        break;
                    case "MONTHLY":
                        iPaymentMonths = 1;
                        break;
                    case "QUARTERLY":
                        iPaymentMonths = 3;
                        break;
                    case "YEARLY":
                        iPaymentMonths = 12;
                        break;
                    case "WEEKLY":
                        iPaymentMonths = 1;
                        break;
                    case "SEMI_ANNUAL":
                        iPaymentMonths = 6;
                        break;
                }



                OtherPaymentMonths = GetPeriodForPaymentSchedule(frequency, nextPaymentDueDate, poOrderDetail);



                i = 0;
                ExactActualBalanceAmount = poOrderDetail.ActualTotalAmount;
                ExactOtherBalanceAmount = poOrderDetail.BaseTotalAmount;

                // With zero installments the loop adds nothing, and the leftover values are
                // applied only if the line already had installments.
                if (OtherPaymentMonths == 0)
                {
                    OtherPercentageDue = 100;
                    OtherActualDueAmount = ExactOtherBalanceAmount;
                    OtherActualDueAmount = ExactActualBalanceAmount;
                }
                else
                {
                    // The leftovers are 100 minus n times the rounded per-installment share, for
                    // both percentage and amounts. For example, n = 3 gives 100 - 3 * 33.33 =
                    // 0.01.
                    OtherPercentageDue = 100 - Convert.ToInt32(OtherPaymentMonths) * Math.Round(100m / Convert.ToInt32(OtherPaymentMonths), 2);
                    OtherDueAmount = Math.Round(ExactOtherBalanceAmount - OtherPaymentMonths * (Math.Round(ExactOtherBalanceAmount / Convert.ToInt32(OtherPaymentMonths), 2)), 2);
                    OtherActualDueAmount = ExactActualBalanceAmount - OtherPaymentMonths * (Math.Round(ExactActualBalanceAmount / Convert.ToInt32(OtherPaymentMonths), 2));
                }

                // The loop runs for i from 0 to OtherPaymentMonths - 1.
                while (!(i > Convert.ToInt32(OtherPaymentMonths - 1)))
                {

                    if (frequency == "WEEKLY")
                    {
                        if (i == 0)
                        {
                            PaymentDueDate = nextPaymentDueDate;
                        }
                        else
                            PaymentDueDate = nextPaymentDueDate.AddDays((iPaymentMonths * i * 7));                 
                    }
                    else
                    {
                        if (frequency == "FIXEDAMT")
                        {
                            if (i == 0)
                            {
                                PaymentDueDate = nextPaymentDueDate;
                            }
                            else
                                PaymentDueDate = PaymentDueDate.AddMonths(1);                         
                        }
                        else
                        {
                            if (i == 0)
                            {
                                PaymentDueDate = nextPaymentDueDate;
                            }
                            else
                                PaymentDueDate = nextPaymentDueDate.AddMonths(iPaymentMonths * i);                          
                        }
                    }
                    PercentageDue = Math.Round(100m / Convert.ToInt32(OtherPaymentMonths), 2);
                    DueAmount = Math.Round(ExactOtherBalanceAmount / Convert.ToInt32(OtherPaymentMonths), 2);
                    ActualDueAmount = Math.Round(ExactActualBalanceAmount / Convert.ToInt32(OtherPaymentMonths), 2);

                    PaymentSchedule = (OrderPaymentSchedule)poOrderDetail.PaymentSchedules.Expand().Add();
                    // Each installment gets a new number from Global.NextNumber, and its sequence
                    // is set to 0.
                    PaymentSchedule.OrderPaymentScheduleNumber = Global.NextNumber(poOrderDetail.BusinessContext, "ORDER_PAYMENT_SCHEDULE", "ORDER_PAYMENT_SCHEDULE_NO");
                    PaymentSchedule.OrderPaymentScheduleSequence = 0;
                    PaymentSchedule.OrderNumber = poOrderDetail.OrderNumber;
                    PaymentSchedule.OrderLineNumber = poOrderDetail.OrderLineNumber;
                    PaymentSchedule.DueDate = PaymentDueDate;
                    PaymentSchedule.PercentageDue = PercentageDue;
                    PaymentSchedule.ActualDueAmount = ActualDueAmount;
                    PaymentSchedule.DueAmount = DueAmount;
                    PaymentSchedule.CurrencyCode = poOrderDetail.CurrencyCode;
                    // The status is set through index i, which only refers to the row just added
                    // when the schedule had no installments before this call.
                    poOrderDetail.PaymentSchedules[i].PaymentStatusCode = "PENDING";

                    i += 1;
                    if (iPaymentMonths == 0)
                        break;
                }





                if (poOrderDetail.PaymentSchedules.Expand().Count > 0)
                {
                    // The last installment absorbs the percentage and amount leftovers, so the
                    // schedule adds up to 100 percent and to the line totals.
                    Milerel.API.Generated.OrderInfo.OrderPaymentSchedule lastRow = poOrderDetail.PaymentSchedules[poOrderDetail.PaymentSchedules.Count - 1];
                    lastRow.PercentageDue = lastRow.PercentageDue + Math.Round(OtherPercentageDue, 2);
                    lastRow.ActualDueAmount = lastRow.ActualDueAmount + OtherActualDueAmount;
                    lastRow.DueAmount = lastRow.DueAmount + Math.Round(OtherDueAmount, 2);
                }
            }

        #endregion Methods


    }
}
