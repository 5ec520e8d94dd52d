using System;
using System.Data;
using System.Diagnostics;
using System.Globalization;
using System.Text;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.SqlObjects;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.DataAccess;
using RowCountRequest = TIMSS.SqlObjects.RowCountRequest;

namespace Milerel.API.Base.OrderInfo
{

	public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
	{
		#region Transfer Subscription Methods

		/// <summary>
		/// Checks if a subscription product SKU can be transfered to another SKU
		/// </summary>
		/// <param name="IsPrintEdition"></param>
		/// <returns></returns>
		protected virtual bool IsTransferable(bool IsPrintEdition)
		{
			// A line qualifies only when it is a live SUB line not yet transferred, and its
			// product's edition flags match the requested edition exactly: digital must be the
			// opposite of IsPrintEdition and print must equal it.
			if (Utilities.StringsEqual(Subsystem, "SUB") &&									//Different check for Subsystem of membership and subscription 
				(!Utilities.StringsEqual(LineStatusCode, "C")) &&							//Cannot transfer a canceled SKU
				TransferToOrder.Length == 0	&&												//Cannot transfer if transfer has already occured for this SKU
				Product != null && Product.SubscriptionProduct != null &&
				Product.SubscriptionProduct.DigitalEditionFlag == !IsPrintEdition &&
				Product.SubscriptionProduct.PrintEditionFlag == IsPrintEdition )
			{
				return true;
			}
			
			return false;
			
		}

		/// <summary>
		/// Method to transfer an active subscription order line to an alternate edition product.
		/// </summary>
		/// <returns>true when successful in transfering a order line to another, false if there are any issues</returns>
		public virtual bool TransferToAlternateEdition()
		{
			bool bIsProceedFlag = true;
			OrderDetail oTransferedToDetail = null;
			bool IsChangeInIssueSeq = false;
			decimal TransferToOrderOriginalAmount = 0;

			int newLineNo = 0;
			// Issues left over from an earlier attempt are cleared first, so a retry on the same
			// line does not keep reporting a stale failure.
			ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_TRANSFER_PRODUCT_SELECTED", this, null));
			ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", this, null));

			if(Subsystem != "SUB")
			{
				return false;
			}
			
			if(!IsAlternativeProductValid())
			{
				return false;
			}

			//Add product to order automatically when transfer happens for active orders.
			newLineNo = OrderMaster.AddProduct(_AlternateSubscriptionProductIdToTransfer);
			oTransferedToDetail = (OrderDetail)OrderMaster.Details.Find(x => x.OrderLineNumber == newLineNo);
			// A missing line, one already flagged dirty, or one that fails its own validation
			// stops the transfer before any price or date is touched on either line.
			if(oTransferedToDetail == null || oTransferedToDetail.IsLineDirty || (oTransferedToDetail.ValidationIssues.ErrorCount() > 0))
			{
				bIsProceedFlag = false;
			}
				
			//Setting rate strucuture and rate code for the transfer to line here,
			//to allow any custom business logic to manipulate rate codes and rate structure to configure priceing during transfer.
			if(bIsProceedFlag)
			{
				// The target copies the source's rate structure and rate code, so its pricing
				// follows the source line's terms rather than the defaults picked by AddProduct.
				if(!Utilities.StringsEqual(oTransferedToDetail.RateStructure, RateStructure))
				{
					oTransferedToDetail.RateStructure = RateStructure;
				}

				// The rate code is copied only while the target is still clean, so a line already
				// flagged for clean-up is not re-priced.
				if(!oTransferedToDetail.IsLineDirty && !Utilities.StringsEqual(oTransferedToDetail.RateCode, RateCode))					
				{
					oTransferedToDetail.RateCode =RateCode;
				}

				//check if a single issue has been fullfilled 
				if(!IsIssueAlreadyFulfilled(ProductId))
				{
					IsChangeInIssueSeq = true;
				}

				TransferDate = GetOrderDate();

				//When no issue has been fulfilled, do equal transfer
				if(IsChangeInIssueSeq)
				{
					// With nothing fulfilled, the target takes the source's full start and end
					// issues and dates. The source then collapses to a single point, with EndIssue
					// equal to StartIssue and CycleEndDate equal to CycleBeginDate.
					// SetEndDateForFromOrderLine relies on this equality to skip its query.
					oTransferedToDetail.StartIssue = StartIssue;
					oTransferedToDetail.CycleBeginDate = CycleBeginDate;
					oTransferedToDetail.EndIssue = EndIssue;
					oTransferedToDetail.CycleEndDate = CycleEndDate;
					oTransferedToDetail.GraceDate = GraceDate;
					//Update Subscription description

					Debug.Assert (oTransferedToDetail != null);
					oTransferedToDetail.Description = oTransferedToDetail.ParentProduct + " - " + oTransferedToDetail.Product.ShortName + " "+ oTransferedToDetail.CycleBeginDate.ToString("dd-MMM-yyyy",DateTimeFormatInfo.InvariantInfo)+" To "+ oTransferedToDetail.CycleEndDate.ToString("dd-MMM-yyyy",DateTimeFormatInfo.InvariantInfo);
					EndIssue = StartIssue;
					CycleEndDate = CycleBeginDate;
					GraceDate = CycleEndDate;
					DateTime dt = CycleBeginDate ;
					InitialBeginDate = dt;
					Description = ParentProduct + " - " + Product.ShortName + " "+ CycleBeginDate.ToString("dd-MMM-yyyy",DateTimeFormatInfo.InvariantInfo)+" To "+ CycleEndDate.ToString("dd-MMM-yyyy",DateTimeFormatInfo.InvariantInfo);
				}
				else
				{
					//At leaset one issue has been fullfilled
					//This is called to figure issue date ranges for  issue sequence 
					if(!DetermineIssueDatesAndIssueSeq(oTransferedToDetail))
					{
						bIsProceedFlag = false;
					}

				}

				
				// Proration runs only when issues were already fulfilled, which is the path where
				// DetermineIssueDatesAndIssueSeq has set _NewEndIssueForTransferedFromLine.
				if(bIsProceedFlag && !IsChangeInIssueSeq)
				{
					//Prorate lines if there is a change in issue sequence
					if(!ProrateTransferedFromAndToLines(oTransferedToDetail))
					{
						ValidationIssues.Assert(true, new IssueBase("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", this, null,"Error encountered while determining price for the transfered to subscription edition."));
						bIsProceedFlag = false;
					}
				}

				if(bIsProceedFlag)
				{
					// The source total is captured here, after proration has reduced it to the
					// kept share. It becomes the "original" amount used to work out how many
					// schedule periods the source keeps.
					TransferToOrderOriginalAmount = ActualTotalAmount;
					if(IsChangeInIssueSeq)
					{
						// An untouched source is fully cancelled and its line status becomes "C".
						// A partly fulfilled source is not cancelled; its revenue is prorated up
						// to the day before the target begins. For example, a target starting on
						// 10 March recognises revenue through 9 March.
						if(!CancelTransferFromSubscription())
						{
							ValidationIssues.Assert(true, new IssueBase("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", this, null,"Error encountered on cancellation of the source subscription edition."));
							bIsProceedFlag = false;
						}
					}
					else
					{
						// Change From Line End Date to prorate the revenue 
						if(!CreateRevenueRecognizationTransactions(oTransferedToDetail.CycleBeginDate.AddDays(-1)))
						{
							ValidationIssues.Assert(true, new IssueBase("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", this, null,"Error while computing recognized amount for the source subscription edition."));
							bIsProceedFlag = false;
						}
					}
				}

				//set the order line to be split and convert to alternate subscription
				if(bIsProceedFlag && PaidAmount > 0)
				{
					oTransferedToDetail.SplitFromLineNumber = OrderLineNumber;
				}

				//At this point the transfered to line is validated, so we can finalize the transfer line.
				if(bIsProceedFlag)
				{
					TransferToOrder = oTransferedToDetail.OrderNumber;
					TransferToOrderLineNumber = oTransferedToDetail.OrderLineNumber;
					FulfillStatusCode = "X";
					FulfillDate = TransferDate;
					TransferPrintDigitalCode = "T";
					GraceDate = CycleEndDate;

					// The source status is copied to the target unless the source is now "C". A
					// cancelled status must not carry over onto the new, active line.
					if(!Utilities.StringsEqual(LineStatusCode , "C")) //if the optimiaztion has processed before transfer, it is already currently cancelled so do not change it again.
					{
						oTransferedToDetail.LineStatusCode = LineStatusCode ;
					}

					//Now transfer from order, mark the transfer log 
					oTransferedToDetail.TransferFromOrder = OrderNumber;
					oTransferedToDetail.TransferFromOrderLineNumber = OrderLineNumber;
					oTransferedToDetail.TransferPrintDigitalCode = "F";

					SetEmailAddressForDigitalSubscription(oTransferedToDetail);
				}
				else //set the transfered to line to dirty to clean up the line if anything has failed.
					oTransferedToDetail.IsLineDirty = true;

				// Schedules are rebuilt only after a successful transfer, and only when the source
				// had schedules to split.
				if(bIsProceedFlag && PaymentSchedules.Expand().Count > 0)
				{
					ReGeneratePaymentSchedules(oTransferedToDetail,TransferToOrderOriginalAmount);
				}
			}


			// When oTransferedToDetail is null this removes nothing. On any failure it drops the
			// line that AddProduct added.
			if(!bIsProceedFlag)
				OrderMaster.Details.Remove(oTransferedToDetail);
			return bIsProceedFlag;
			
		}

		/// <summary>
		/// If there has been a change in issue sequence, do the tranfer difference in price, refund or invoice 
		/// </summary>
		/// <returns></returns>
		protected virtual bool CancelTransferFromSubscription()
		{
			if(!FinalizeTransferFromOrder(false,DateTime.MinValue))
			{
				return false;	
			}
			return true;
		}

		/// <summary>
		/// Create revenue recognized transactions based on the cycle dates
		/// </summary>
		/// <returns></returns>
		protected virtual bool CreateRevenueRecognizationTransactions(DateTime EffectiveDate)
		{
			if(!FinalizeTransferFromOrder(true,EffectiveDate))
			{
				return false;	
			}
			return true;
		}

		/// <summary>
		/// This method is to prorate amounts on tranfer from order and to line by making use cancellation helper functions
		/// </summary>
		/// <param name="IsProrateFlag">To decipher use of helper if proration involves a change in issue sequence</param>
		/// <param name="EffectiveDate">To use when creating revenue transactions</param>
		/// <returns></returns>
		protected virtual bool FinalizeTransferFromOrder(bool IsProrateFlag,DateTime EffectiveDate)
		{
			CancellationHelper oCancel = Global.GetHelperObject<CancellationHelper>( NamespaceEnum.ApplicationInfo , "CancellationHelper" ) ;
			// A cancellation is built for this one line only. The flag selects its mode: true
			// means prorate by the effective date with no write-off, and false means a full cancel with
			// write-off.
			CancellationProcessResult oCancellationProcessResult = oCancel.CreateCancellation( (OrderMaster)this.OrderMaster , null , OrderLineNumber , EffectiveDate , false , false , false ) ;
			CancellationDTO oCancellationDto = oCancellationProcessResult.CancellationValue;
			oCancellationDto.DefaultWriteOffFlag = !IsProrateFlag;
			
			CancellationDetailDTO oCancelDataContract = oCancellationProcessResult.CancellationValue.CancellationDetails.Find( x => x.OrderLineNumber == OrderLineNumber ) ;
			
			if(IsProrateFlag)
			{
				oCancelDataContract.RequestedRecognitionCode = "PRORATE";
				oCancelDataContract.RequestedProrationDate = EffectiveDate;
			}
			oCancelDataContract.IsSelectedForCancellation = true;
			
			oCancellationProcessResult = oCancel.GenerateCancellationTransactions(oCancellationProcessResult.CancellationValue, (OrderMaster)this.OrderMaster);
			// The new end date and end issue from SetEndDateForFromOrderLine are applied only
			// after the cancellation transactions succeed. The MinValue and zero defaults mean
			// "not computed", and in that case the existing values are kept.
			if(oCancellationProcessResult.Success)
			{
				if (_NewCycleEndDateForTransferedFromLine != DateTime.MinValue)
				{
					CycleEndDate = _NewCycleEndDateForTransferedFromLine;
				}

				if (_NewEndIssueForTransferedFromLine > 0 )
				{
					EndIssue = _NewEndIssueForTransferedFromLine ;
				}

				if(!IsProrateFlag)
				{
					LineStatusCode = "C";
					LineStatusDate = TransferDate;
				}
			}

			return oCancellationProcessResult.Success;
		}

		/// <summary>
		/// Alternate product transfer with a change in issue sequence, defines start , end  date
		/// and issue sequence of the transfered to line, and end date and issue sequence of
		/// transfer from line
		/// </summary>
		/// <param name="oTransferedToDetail">Order Line of the alternate product</param>
		/// <returns></returns>
		protected virtual bool DetermineIssueDatesAndIssueSeq(OrderDetail oTransferedToDetail)
		{
			bool bIsProceedFlag = true;
			
			if(!SetStartDateAndIssueForTransferedToDetail(oTransferedToDetail))
			{
				bIsProceedFlag = false;
			}

			if(bIsProceedFlag)
			{
				// The target ends where the source originally ended, so the two lines together
				// still cover the same term.
				oTransferedToDetail.CycleEndDate = CycleEndDate;
				//Update Subscription description
				Debug.Assert (oTransferedToDetail != null);
				oTransferedToDetail.Description = oTransferedToDetail.ParentProduct + " - " + oTransferedToDetail.Product.ShortName + " "+ oTransferedToDetail.CycleBeginDate.ToString("dd-MMM-yyyy",DateTimeFormatInfo.InvariantInfo)+" To "+ oTransferedToDetail.CycleEndDate.ToString("dd-MMM-yyyy",DateTimeFormatInfo.InvariantInfo);
				// Grace is measured in months from the target's end date, using the rate code's
				// GraceUnits.
				oTransferedToDetail.GraceDate = oTransferedToDetail.CycleEndDate.AddMonths(oTransferedToDetail.RateCodeItem.GraceUnits) ;
				oTransferedToDetail.InitialBeginDate = oTransferedToDetail.CycleBeginDate;


				// The source end must be found after the target start is known; a failure here
				// blocks proration.
				if(!SetEndDateForFromOrderLine(oTransferedToDetail.OrderDate))
				{
					bIsProceedFlag = false;
				}
			}

			return bIsProceedFlag;
		}

		/// <summary>
		/// Determine the end date and end issue for the from order
		/// </summary>
		/// <param name="TransferToOrderDate"></param>
		/// <returns></returns>
		protected virtual bool SetEndDateForFromOrderLine(DateTime TransferToOrderDate)
		{
			SimpleRequest oSimpleRequest = null;
			DataSet oDataSet = null;

			ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", this, null));

			// if the start and end dates are the same, no query is required. StartDate and EndDate are already saved into the CE from the start.
			if(CycleBeginDate == CycleEndDate)
			{
				return true;
			}
			
			StringBuilder oBuffer = new StringBuilder();
			// This finds the issue after the last fulfilled issue inside the source's cycle, then
			// steps back one issue and one day. The source therefore ends just before the first
			// unfulfilled issue. For example, if issue 7 is dated 1 June, the source ends on issue
			// 6 as of 31 May.
			oBuffer.Append(" SELECT ISSUE_DATE -1, ISSUE_SEQ -1 ");
			oBuffer.Append(" FROM  SUB_ISSUE  (nolock)"); 
			oBuffer.Append(" WHERE PRODUCT_ID =  " );
			oBuffer.Append(ProductId);
			oBuffer.Append(" AND   supplement_seq = 0  ");
			oBuffer.Append(" AND   ISSUE_SEQ = (  " );
			oBuffer.Append(" select MAX(issue_SEQ) + 1 ");
			oBuffer.Append(" FROM   sub_issue  (nolock)   ");
			oBuffer.Append(" where  product_id = " );
			oBuffer.Append(ProductId);
			oBuffer.Append(" and   fulfill_date is Not null ");
			oBuffer.Append(" and    issue_date >=   "); 
			oBuffer.Append( Functions.QuoteString(CycleBeginDate.ToShortDateString()));
			oBuffer.Append(" and    issue_date <=   ");
			oBuffer.Append( Functions.QuoteString(CycleEndDate.ToShortDateString()));
			oBuffer.Append(" and  supplement_seq  = 0 ) ");
				

			oSimpleRequest = new SimpleRequest("StartDate",oBuffer.ToString(), null);
			oDataSet = OrderCommon.ReturnDataTableQuery(BusinessContext, oSimpleRequest);
			if ( oDataSet != null && oDataSet.Tables.Count > 0 && oDataSet.Tables[0].Rows.Count > 0 )
			{
				_NewEndIssueForTransferedFromLine = Convert.ToInt32(oDataSet.Tables[0].Rows[0][1]);
				_NewCycleEndDateForTransferedFromLine = (DateTime)oDataSet.Tables[0].Rows[0][0];
				Description = ParentProduct + " - " + Product.ShortName + " "+ CycleBeginDate.ToString("dd-MMM-yyyy",DateTimeFormatInfo.InvariantInfo)+" To "+ _NewCycleEndDateForTransferedFromLine.ToString("dd-MMM-yyyy",DateTimeFormatInfo.InvariantInfo);
			}
			else
			{
				// No next issue means no end can be found. The new end date becomes MinValue, which
				// the check below turns into a failure.
				_NewCycleEndDateForTransferedFromLine = DateTime.MinValue;
			}

			if(_NewCycleEndDateForTransferedFromLine == DateTime.MinValue)
			{
				ValidationIssues.Assert(true, new IssueBase("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", this, null,"Unable to determine new end date for source order line."));
				return false;
			}
			
			return true;
		}

		/// <summary>
		/// Handles setting start date and issue sequence of the transfered to order line
		/// </summary>
		/// <param name="oTransferedToDetail">Order Line of the alternate product</param>
		protected virtual bool SetStartDateAndIssueForTransferedToDetail(OrderDetail oTransferedToDetail)
		{
			SimpleRequest oSimpleRequest = null;
			DataSet oDataSet = null;

			ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", this, null));

			StringBuilder oBuffer = new StringBuilder();
			// This picks the earliest unfulfilled regular issue, with supplement 0, dated on or
			// after the target's order date. The target starts there.
			oBuffer.Append(" SELECT ISSUE_DATE, ISSUE_SEQ ");
			oBuffer.Append(" FROM  SUB_ISSUE  (nolock)"); 
			oBuffer.Append(" WHERE PRODUCT_ID =  " );
			oBuffer.Append(ProductId);
			oBuffer.Append(" AND   supplement_seq = 0  ");
			oBuffer.Append(" AND   ISSUE_SEQ = (  " );
			oBuffer.Append(" select MIN(issue_SEQ) ");
			oBuffer.Append(" FROM   sub_issue  (nolock)   ");
			oBuffer.Append(" where  product_id = " );
			oBuffer.Append(ProductId);
			oBuffer.Append(" and    issue_date >=   "); 
			oBuffer.Append(Functions.QuoteString(oTransferedToDetail.OrderDate.ToShortDateString())); 
			oBuffer.Append(" and  supplement_seq  = 0 ");
			oBuffer.Append(" and fulfill_date is null )");
			
			oSimpleRequest = new SimpleRequest("StartDate",oBuffer.ToString(), null);
			oDataSet = OrderCommon.ReturnDataTableQuery(BusinessContext, oSimpleRequest);
			if ( oDataSet != null && oDataSet.Tables.Count > 0 && oDataSet.Tables[0].Rows.Count > 0 )
			{
				oTransferedToDetail.StartIssue = Convert.ToInt32(oDataSet.Tables[0].Rows[0]["ISSUE_SEQ"]);
				oTransferedToDetail.CycleBeginDate = (DateTime)oDataSet.Tables[0].Rows[0]["ISSUE_DATE"];
			}
			else
			{
				oTransferedToDetail.CycleBeginDate = DateTime.MinValue ;
			}

			//if cycle start date is set to minimum date is because no issue can be fulfilled in alternate label
			//in this case show issue.
			if(oTransferedToDetail.CycleBeginDate == DateTime.MinValue || oTransferedToDetail.CycleBeginDate >= CycleEndDate)
			{
				ValidationIssues.Assert(true, new IssueBase("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", this, null,"No Issues to be fullfilled for this subscription. Please add a new order line for the alternate product."));
				return false;
			}
			
			return true;
		}


		/// <summary>
		/// Handles check if for a given subscription product id an order line has at least one issue fulfilled
		/// </summary>
		/// <param name="SubProductId">Subscription product of the order line</param>
		public virtual bool IsIssueAlreadyFulfilled(Int64 SubProductId)
		{
			RowCountRequest oRowCountRequest = new RowCountRequest("SUB_ISSUE_FULFILLMENT_COUNT");
			oRowCountRequest.Tables.Add("SUB_ISSUE_FULFILLMENT", "SIF");
				
			
			oRowCountRequest.QueryParameters.Add("SIF", "PRODUCT_ID", "PRODUCT_ID", SubProductId);
			oRowCountRequest.QueryParameters.Add("SIF", "SUPPLEMENT_SEQ", "SUPPLEMENT_SEQ", 0);
			oRowCountRequest.QueryParameters.Add("SIF", "MASTER_CUSTOMER_ID", "MASTER_CUSTOMER_ID", ShipMasterCustomerId);
			oRowCountRequest.QueryParameters.Add("SIF", "SUB_CUSTOMER_ID", "SUB_CUSTOMER_ID", ShipSubCustomerId);
			oRowCountRequest.QueryParameters.Add("SIF", "ORDER_NO", "ORDER_NO", OrderNumber);
			oRowCountRequest.QueryParameters.Add("SIF", "ORDER_LINE_NO", "ORDER_LINE_NO", OrderLineNumber);
			IQueryResult oQueryResult = Global.App.Execute(BusinessContext,oRowCountRequest);

			
			if ( oQueryResult.Success )
			{
				if(oQueryResult.DataSet.Tables[0].Rows.Count > 0 )
				{
					if ( Convert.ToInt32(oQueryResult.DataSet.Tables[0].Rows[0][0]) > 0 )
					{
						return true;
					}
				}
			}

			return false;
		}

		/// <summary>
		/// Method to prorate from order and to order in the event of change in issue sequence
		/// </summary>
		/// <param name="oTransferedToDetail"></param>
		/// <returns></returns>
		protected virtual bool ProrateTransferedFromAndToLines(OrderDetail oTransferedToDetail)
		{
			decimal RemainingFractionOfService = 0;
			decimal FractionOfService = 0;
			bool bIsProceedFlag = false;
			
			// This is the share of the rate code's issues the source keeps. For example, keeping
			// issues 1 through 4 of 12 gives 4/12, so the target gets 8/12 of the price. A zero or
			// negative share fails the transfer.
			FractionOfService = (decimal)(_NewEndIssueForTransferedFromLine - StartIssue + 1)/(decimal)RateCodeItem.NumberOfUnits;//numofIssues fullfilled
			if(FractionOfService > 0)
			{
				RemainingFractionOfService = 1 - FractionOfService;
				// The remaining share is applied to the target's amounts.
				AllocateLineAmounts(oTransferedToDetail, RemainingFractionOfService);
				bIsProceedFlag = true;
			}

			return bIsProceedFlag;
		}

		/// <summary>
		/// Method to calculat prorated amounts on a given order line and a given percent
		/// </summary>
		/// <param name="DetailLine"></param>
		/// <param name="FractionOfService"></param>
		protected virtual void AllocateLineAmounts(OrderDetail DetailLine, decimal FractionOfService)
		{
			string sLocalCurrencyCode = OrderMaster.CurrencyCode ;
			sLocalCurrencyCode = DetailLine.CurrencyCode;


			// Each component is rounded on its own before the totals are rebuilt, so the totals
			// equal the sum of the rounded parts rather than the rounded scaled total. Agency
			// discount is rounded to a fixed 3 decimals.
			DetailLine.ActualTaxAmount = Currency.Round( FractionOfService * DetailLine.ActualTaxAmount ,sLocalCurrencyCode);
			DetailLine.ActualUnitPrice = Currency.Round( FractionOfService * DetailLine.ActualUnitPrice , sLocalCurrencyCode ) ;
			DetailLine.ActualUnitDiscount = Currency.Round( FractionOfService * DetailLine.ActualUnitDiscount , sLocalCurrencyCode ) ;
			DetailLine.ActualCouponAmount = Currency.Round( FractionOfService * DetailLine.ActualCouponAmount , sLocalCurrencyCode ) ;
			DetailLine.ActualShipAmount = Currency.Round( FractionOfService * DetailLine.ActualShipAmount , sLocalCurrencyCode ) ;
			DetailLine.ActualAgencyUnitDiscount = decimal.Round(FractionOfService * DetailLine.ActualAgencyUnitDiscount, 3);
			DetailLine.ActualAdjustment = Currency.Round( DetailLine.ActualAdjustment * FractionOfService ,sLocalCurrencyCode);
			DetailLine.ActualSpaceCreditAmount = Currency.Round( DetailLine.ActualSpaceCreditAmount *  FractionOfService ,sLocalCurrencyCode);
			DetailLine.ActualTradeForServiceAmount = Currency.Round( DetailLine.ActualTradeForServiceAmount * FractionOfService , sLocalCurrencyCode ) ;
 			
			// This is the extended amount minus discounts, times quantity, less coupon; the total
			// then adds adjustments, cancellation, tax and shipping.
			DetailLine.ActualExtendedAmount = ((DetailLine.ActualUnitPrice - DetailLine.ActualUnitDiscount - DetailLine.ActualAgencyUnitDiscount) * DetailLine.OrderQuantity) - DetailLine.ActualCouponAmount ;
			DetailLine.ActualTotalAmount = DetailLine.ActualExtendedAmount + DetailLine.ActualAdjustment - DetailLine.ActualSpaceCreditAmount - DetailLine.ActualTradeForServiceAmount+DetailLine.ActualCancellationAmount + DetailLine.ActualTaxAmount + DetailLine.ActualShipAmount ;
			
			SetBaseAmounts(DetailLine);
		}

		/// <summary>
		/// Method to set base amounts 
		/// </summary>
		/// <param name="oDetail"></param>
		protected virtual void SetBaseAmounts(OrderDetail oDetail)
		{
			String sBaseCurrency = oDetail.OrderMaster.BaseCurrency ;	
			// Xrate is actual units per base unit, so base amounts are the actual amounts divided
			// by it. When Xrate is zero or less, all base amounts keep their previous values.
			if ( oDetail.Xrate > 0 )
			{
				oDetail.BaseTotalAmount = Currency.Round ( oDetail.ActualTotalAmount / oDetail.Xrate, sBaseCurrency);
					
					
				oDetail.BaseTaxAmount = Currency.Round ( oDetail.ActualTaxAmount / oDetail.Xrate, sBaseCurrency);
				oDetail.BaseShipTaxAmount = Currency.Round ( oDetail.ActualShipTaxAmount / oDetail.Xrate, sBaseCurrency);
				oDetail.BaseShipAmount = Currency.Round ( oDetail.ActualShipAmount / oDetail.Xrate, sBaseCurrency);
				oDetail.BaseAdjustment = Currency.Round ( oDetail.ActualAdjustment / oDetail.Xrate, sBaseCurrency);
				oDetail.BaseUnitPrice = Currency.Round ( oDetail.ActualUnitPrice / oDetail.Xrate, sBaseCurrency);
					
				oDetail.BaseUnitPriceTaxable = Currency.Round ( oDetail.ActualUnitPriceTaxable / oDetail.Xrate, sBaseCurrency);
					
				oDetail.BaseUnitDiscount = Currency.Round ( oDetail.ActualUnitDiscount / oDetail.Xrate, sBaseCurrency);
				oDetail.BaseExtendedAmount = Currency.Round ( oDetail.ActualExtendedAmount / oDetail.Xrate, sBaseCurrency);
				
				oDetail.BaseCancellationAmount = Currency.Round ( oDetail.ActualCancellationAmount / oDetail.Xrate, sBaseCurrency);
					
				oDetail.AgencyUnitDiscount = Currency.Round ( oDetail.ActualAgencyUnitDiscount / oDetail.Xrate, sBaseCurrency);
				oDetail.BaseSpaceCreditAmount = Currency.Round ( oDetail.ActualSpaceCreditAmount / oDetail.Xrate, sBaseCurrency);
					
				oDetail.BaseTradeForServiceAmount = Currency.Round ( oDetail.ActualTradeForServiceAmount / oDetail.Xrate, sBaseCurrency);
				//vat changes
				oDetail.BaseVatTaxAmount = Currency.Round ( oDetail.ActualVatTaxAmount / oDetail.Xrate, sBaseCurrency);
				oDetail.BaseCouponAmount = Currency.Round ( oDetail.ActualCouponAmount / oDetail.Xrate, sBaseCurrency);
				oDetail.BaseSalesTaxAmount = Currency.Round ( oDetail.ActualSalesTaxAmount / oDetail.Xrate, sBaseCurrency);
			}
		}

		protected virtual void ReGeneratePaymentSchedules(OrderDetail oTransferedToDetail,decimal OriginalActualTotalAmount)
		{
			int NoofPeriods = 0;
			string RateCode = String.Empty;
			DateTime LineStartDate = DateTime.MinValue;
			DateTime CurrentDate = DateTime.MinValue;
			OrderPaymentSchedules OriginalPaymentSchedules = null;
			// The schedules are copied before removal, because the counts and due dates of the
			// original periods are needed after RemovePaymentSchedule.
			OriginalPaymentSchedules= (OrderPaymentSchedules )GetCollectionReadOnlyClone(PaymentSchedules,NamespaceEnum.ApplicationInfo,"OrderPaymentSchedules");
			
			LineStartDate = PaymentSchedules[0].DueDate;
			RateCode = PayFrequencyCode;
			
			// The flag is set only around the removal, so this automatic rebuild is told apart
			// from a user edit.
			IsUpdatingPaymentScheduleAutomatically = true;
			RemovePaymentSchedule();
			IsUpdatingPaymentScheduleAutomatically = false;

			
			if(IsPaymentScheduleProcessed())
			{
				CreatePaymentScheduleForPendingBalance();
			}
			else
			{
				NoofPeriods = GetPeriodForSchedule(OriginalPaymentSchedules,OriginalActualTotalAmount);
				CreatePaymentSchedule(RateCode,LineStartDate,NoofPeriods);
			}

			// Whatever periods the source no longer keeps are created on the target. For example,
			// if 12 original periods become 4 on the source, 8 are created on the target.
			NoofPeriods = OriginalPaymentSchedules.Count - PaymentSchedules.Count;
			if (NoofPeriods > 0)
			{
				oTransferedToDetail.CreatePaymentSchedule(RateCode,LineStartDate,NoofPeriods);
			}

			if(oTransferedToDetail.PaymentSchedules.Count > 0 && PaymentSchedules.Count > 0 )
			{
				UpdateAlternateSubscriptionSchedule(OriginalPaymentSchedules,(OrderPaymentSchedules)oTransferedToDetail.PaymentSchedules);
			}
		}

		/// <summary>
		/// Each row is copied column by column into a read-only collection, so later changes to the
		/// live schedules do not alter the copy.
		/// </summary>
		protected virtual BusinessObjectCollection GetCollectionReadOnlyClone(
			BusinessObjectCollection  oBusinessCollectionToClone ,  
			NamespaceEnum Name,
			string TypeName)
		{    
			BusinessObjectCollection oBOC = null ;
			BusinessObject oDetail = null;
			string sColumnName = null;
			oBOC = Global.GetCollectionReadOnly(BusinessContext , Name, TypeName);
			foreach (BusinessObject in_oDetail in oBusinessCollectionToClone)
			{

				oDetail = oBOC.Add();
				for( int i = 0 ; i < in_oDetail.Schema.ValueProperties.Count ; i++ )
				{
					sColumnName = in_oDetail.SourceRow.Table.Columns[i].ColumnName.ToUpper();
					oDetail.SourceRow[i] = in_oDetail.SourceRow[i];
				}
			}
			return oBOC;
		}
		protected virtual int GetPeriodForSchedule(Milerel.API.Generated.OrderInfo.OrderPaymentSchedules oPaymentSchedules, decimal OriginalActualTotalAmount)
		{
			int NoofPeriods = 0;
			decimal UnitPrice = 0;
			decimal AmountPaidTillDate = 0;
			// Each original period is worth an equal slice of the original total. Periods are
			// counted until the running sum, once rounded, would exceed the source's new total.
			// For example, 120 over 12 periods against a total of 40 gives 4 periods.
			UnitPrice = OriginalActualTotalAmount / oPaymentSchedules.Count;
			foreach (Milerel.API.Generated.OrderInfo.OrderPaymentSchedule oPaymentSched in oPaymentSchedules)
			{
				AmountPaidTillDate += UnitPrice;
				if(Currency.Round(AmountPaidTillDate,CurrencyCode) > ActualTotalAmount)
				{
					break;
				}
						
				NoofPeriods = NoofPeriods + 1;
			}
			return NoofPeriods;
				
		}

		protected virtual void UpdateAlternateSubscriptionSchedule(Milerel.API.Generated.OrderInfo.OrderPaymentSchedules OriginalPaymentSchedules, Milerel.API.Generated.OrderInfo.OrderPaymentSchedules TransferToPaymentSchedules)
		{
			int iFromScheduleCount = PaymentSchedules.Count;
			int j = 0;
			// The target's schedules take over the due dates of the original periods beyond those
			// the source kept. Index j walks the target's schedules from its first entry.
			for (int i = iFromScheduleCount; i <= OriginalPaymentSchedules.Count - 1;i++)
			{
				Milerel.API.Generated.OrderInfo.OrderPaymentSchedule oAlternateSubPaymentSchedule = TransferToPaymentSchedules[j];
				oAlternateSubPaymentSchedule.DueDate = OriginalPaymentSchedules[i].DueDate;

				j = j + 1;
			}
		}
		/// <summary>
		/// Validate transfering to product 
		/// </summary>
		/// <returns></returns>
		protected virtual bool IsAlternativeProductValid()
		{
			bool bIsProceedFlag = true;
			
			// A product id of -1 means no target was chosen. The line must then allow at least one
			// edition direction, and a positive id is validated in full.
			if(_AlternateSubscriptionProductIdToTransfer == -1)
			{
				if(!CanTransferSubscriptionToPrint && !CanTransferSubscriptionToDigital)
				{
					ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_TRANSFER_PRODUCT_SELECTED" , this, null,"The product cannot be transfered at this time, please verify if product relation type SUB_PRINT_DIGITAL are correctly set up for the product."));
					bIsProceedFlag = false;
				}
			}

			if(bIsProceedFlag && _AlternateSubscriptionProductIdToTransfer > 0)
			{
				if(!IsAlternateEditionProductValid(_AlternateSubscriptionProductIdToTransfer))
				{
					bIsProceedFlag = false;
				}
			}

			return bIsProceedFlag;
		}

		/// <summary>
		/// Determiens if the alternate edition subscription product 
		/// </summary>
		/// <param name="ProductIdToValidate"></param>
		public virtual bool IsAlternateEditionProductValid(Int64 ProductIdToValidate)
		{
			bool bIsValid = true;
			string sIssueKey=null; //Code Optimzation
			Product oLocalProduct = null;
			
			// Ids of zero or less are not looked up, so they fail as a non-existent product.
			if( ProductIdToValidate > 0 )
			{
				oLocalProduct = GetProduct(ProductIdToValidate);
			}
			
			if (oLocalProduct == null)
			{
				ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_TRANSFER_PRODUCT_SELECTED", this, null,"Transfer to product does not exists."));
				bIsValid = false;
			}

			if (bIsValid && !oLocalProduct.ValidFlag)
			{
				ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_TRANSFER_PRODUCT_SELECTED" , this, null,"The product to be transfered has not been validated."));
				bIsValid = false;
			}

			if (bIsValid && !Utilities.StringsEqual(oLocalProduct.ProductStatusCode,"A"))
			{
				ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_TRANSFER_PRODUCT_SELECTED" , this, null,"Alternate product is discontinued or not Active, transfer is not possible."));
				bIsValid = false;
			}

			// An ExpirationDate of MinValue means no expiry, so only AvailableDate limits the
			// order date.
			if (bIsValid && (GetOrderDate() < oLocalProduct.AvailableDate || (GetOrderDate() > oLocalProduct.ExpirationDate && oLocalProduct.ExpirationDate != DateTime.MinValue)))
			{
				ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_TRANSFER_PRODUCT_SELECTED" , this, null,"Alternate edition product is not available for the order date."));
				bIsValid = false;
			}
			
			if (bIsValid && oLocalProduct.AvailableToOrdersFlag == false)
			{
				ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_TRANSFER_PRODUCT_SELECTED", this, null, "Alternate edition product is currently not available for transfer."));
				bIsValid = false;
			}

			// At line level 1 the target must be a master product.
			if (bIsValid && LineLevel == 1 && oLocalProduct.MasterProductFlag == false)
			{
				ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_TRANSFER_PRODUCT_SELECTED", this, null, "Alternate edition can only be added as a sub product."));
				bIsValid = false;
			}

			// The rate-code check is skipped only when moving from an MBR line to a SUB product.
			// In every other case the target needs a matching rate structure and code with
			// pricing.
			if (bIsValid && (!Utilities.StringsEqual(Subsystem,"MBR") || !Utilities.StringsEqual(oLocalProduct.Subsystem,"SUB")) &&  ! IsTransferToProductHasValidRateCode(oLocalProduct) )
			{
				ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_TRANSFER_PRODUCT_SELECTED", this, null, "Alternate edition product does not have matching rate structure and rate code defined or pricing is not avalialble."));
				bIsValid = false;
			}

			if (bIsValid)
			{
				if (ValidationIssues.Contains(sIssueKey))
				{
					ValidationIssues.Remove(sIssueKey);
				}
			}
			return bIsValid;
		}

		#endregion 

	}

}
