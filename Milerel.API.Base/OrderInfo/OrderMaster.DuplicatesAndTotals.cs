/*
 * Validates new order lines for members-only products, duplicate memberships and duplicate meeting
 * registrations, and computes order totals and balances from the detail lines. The validators
 * raise or clear entries in ValidationIssues, keyed by issue code and the owning object. Helper
 * methods check rate structures through CachedRateStructure or scan Details for lines with the
 * same product and ship-to customer. IsOrderAlreadyPlaced stores meeting-registration lookups in
 * the _MeetingAlreadyRegistered field, so results persist between calls. ComputeAmountForDetails
 * runs the pricing steps in a fixed order, so each step works on amounts set by the steps before
 * it.
 */
using System;
using System.Linq;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Generated;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.OrderInfo;
using TIMSS.Common;
using TIMSS.Enumerations;
using System.Collections;
using System.Collections.Generic;

namespace Milerel.API.Base.OrderInfo
{
	public partial class OrderMaster : Milerel.API.Generated.OrderInfo.OrderMaster
	{
		/// <summary>
		/// Clears any earlier members-only issue, then scans new numbered lines. It collects
		/// members-only products, plus ship-to customers whose line lacks a member-eligible rate
		/// structure. When both sets are filled, the bill-to customer joins the customer set and
		/// one issue names every customer and product found.
		/// </summary>
		protected virtual void ValidateMembersOnlyProducts()
		{
			// Keyed by ship customer UniqueKey with the label as value, so a customer with several
			// flagged lines is named once.
			Hashtable MemberOnlyShippingCustomers = new Hashtable();
			// Keyed by ProductId with the product name as value, so a repeated product is listed
			// once.
			Hashtable MembersOnlyProducts = new Hashtable();

			// The issue is removed first, so it disappears once the order no longer qualifies; it
			// is raised again below only when both sets are non-empty.
			base.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_MEMBER_ONLY_PRODUCT_ISSUE", this, ""));

			// Results go into hashtables, so the order of names in the message does not follow the
			// order of the lines.
			for (int i = Details.Expand().Count - 1; i >= 0; i--)
			{
				// Only new lines with a positive line number are checked; saved lines never
				// contribute customers or products.
				if (Details[i].IsNewObjectFlag && Details[i].OrderLineNumber > 0)
				{
					// A customer is flagged only when neither the structure chosen by
					// IsStructureForMembersOnly nor the line's own RateStructure grants member
					// pricing or member purchase rights.
					if (Details[i].ProductId > 0 && Details[i].Product.MembersOnlyFlag &&
						!IsStructureForMembersOnly((OrderDetail)Details[i]) && !IsCurrentStructureMemberOnly(Details[i].RateStructure))
					{
						if (!MemberOnlyShippingCustomers.ContainsKey(Details[i].ShipCustomer.UniqueKey))
						{
							MemberOnlyShippingCustomers.Add(Details[i].ShipCustomer.UniqueKey, Details[i].ShipCustomer.LabelName);
						}
					}

					// Products are collected even when the customer check passed, so a product
					// priced correctly for one customer is still listed when another customer is
					// flagged.
					if (Details[i].ProductId > 0 && Details[i].Product.MembersOnlyFlag)
					{
						if (!MembersOnlyProducts.ContainsKey(Details[i].ProductId))
						{
							MembersOnlyProducts.Add(Details[i].ProductId, ((OrderDetail)Details[i]).ProductName());
						}
					}
				}
			}

			// The bill-to customer gets a "(Bill-To)" suffix, unless its UniqueKey is already
			// present as a ship-to customer.
			if (MembersOnlyProducts.Count > 0 && MemberOnlyShippingCustomers.Count > 0) //if we have a shipment to a non-member of a members only product
			{
				if (!MemberOnlyShippingCustomers.ContainsKey(BillToCustomer.UniqueKey))
				{
					MemberOnlyShippingCustomers.Add(BillToCustomer.UniqueKey,
						string.Format("{0} (Bill-To)", BillToCustomer.LabelName));
				}
			}

			// This condition held at the check above, and adding the bill-to customer only raises
			// the count, so it holds here too.
			if (MembersOnlyProducts.Count > 0 && MemberOnlyShippingCustomers.Count > 0) //if we have a shipment to a non-member of a members only product
			{
				string strCustomerNames = string.Empty;
				// Names are joined with a comma and a newline; customers "A" and "B" yield "A,"
				// then "B" on the next line.
				foreach (string Key in MemberOnlyShippingCustomers.Keys)
				{
					if (strCustomerNames.Length == 0)
					{
						strCustomerNames = string.Format("{0}", Convert.ToString(MemberOnlyShippingCustomers[Key]));
					}
					else
					{
						strCustomerNames = string.Format("{0},{1}{2}", strCustomerNames, Environment.NewLine,
							Convert.ToString(MemberOnlyShippingCustomers[Key]));
					}
				}

				string strProductNames = string.Empty;
				// Each product becomes " - Name is a Members Only product", and entries are joined
				// with a comma and a newline.
				foreach (object ProductKey in MembersOnlyProducts.Keys)
				{
					if (strProductNames.Length == 0)
					{
						strProductNames = string.Format(" - {0} is a Members Only product", Convert.ToString(MembersOnlyProducts[ProductKey]));
					}
					else
					{
						strProductNames = string.Format("{0},{1} - {2} is a Members Only product", strProductNames, Environment.NewLine,
							Convert.ToString(MembersOnlyProducts[ProductKey]));
					}
				}

				// Picks the verb for the message: "are" when two or more customers are listed,
				// counting the bill-to entry.
				string strCustomerType = MemberOnlyShippingCustomers.Count > 1 ? "are" : "is";
				base.ValidationIssues.Assert(true, new IssueBase("ORD_MEMBER_ONLY_PRODUCT_ISSUE", this, null,
					new string[] { strCustomerNames, strCustomerType, strProductNames }));
			}
		}

		/// <summary>
		/// Returns true only for a members-only product whose chosen structure has MemberPriceFlag
		/// or CanPurchaseMemberProductsFlag set. Package ("PCK") and zero-price products use the
		/// order header's RateStructure; other products use the line's own. A structure missing
		/// from the cache gives false.
		/// </summary>
		protected virtual bool IsStructureForMembersOnly(OrderDetail oDetail)
		{
			bool blnRet = false;

			if (oDetail.ProductId > 0 && oDetail.Product.MembersOnlyFlag)
			{
				CachedRateStructure oStructure = null;
				if (oDetail.Product.Subsystem == "PCK" || oDetail.Product.ZeroPriceFlag)
				{
					oStructure = CachedRateStructure.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId, this.RateStructure);
				}
				else
				{
					oStructure = CachedRateStructure.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId, oDetail.RateStructure);
				}

				if (oStructure != null)
				{
					if (oStructure.MemberPriceFlag || oStructure.CanPurchaseMemberProductsFlag)
					{
						blnRet = true;
					}
				}
			}

			return blnRet;
		}

		/// <summary>
		/// Applies the same flag test to a structure code given by name; a null cache result gives
		/// false.
		/// </summary>
		protected virtual bool IsCurrentStructureMemberOnly(string strStructure)
		{
			bool blnRet = false;
			CachedRateStructure oStructure = CachedRateStructure.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId, strStructure);

			if (oStructure != null)
			{
				if (oStructure.MemberPriceFlag || oStructure.CanPurchaseMemberProductsFlag)
				{
					blnRet = true;
				}
			}

			return blnRet;
		}

		/// <summary>
		/// Skips transferred lines. MBR lines are checked for a duplicate membership in the order
		/// and for a membership already bought. New MTG lines are checked once per product and
		/// ship-customer key for repeat registrations. Issues are only added when absent, and the
		/// registration issues are removed once their condition clears.
		/// </summary>
		protected virtual void IsOrderAlreadyPlaced()
		{
			short x = 0;
			// Once set, no further duplicate-membership issue is raised in this call, so only the
			// first added line with a duplicate gets one.
			bool MemberExists = false;
			string strIssueKey = null;
			// Tracks the keys handled in this call. The _MeetingAlreadyRegistered field keeps
			// lookup results across calls.
			Hashtable MeetingAlreadyRegistered = null;
			bool isMeetingAlreadyRegisteredForProduct = false;
			string uniqueCustomerMeetingProductKey = null;
			ArrayList DuplicateMeetings = null;

			for (x = 0; x <= Details.Count - 1; x++)
			{
				OrderDetail currentOrderDetail = (OrderDetail)Details[x];
				// Lines transferred from another order are skipped, as are children of a new
				// parent line that was transferred.
				if (currentOrderDetail.TransferFromOrder.Length > 0 ||
					(currentOrderDetail.ParentDetail != null && currentOrderDetail.ParentDetail.TransferFromOrder.Length > 0 &&
					currentOrderDetail.ParentDetail.IsNewObjectFlag))
				{
					continue;
				}

				switch (Details[x].Subsystem)
				{
					case "MBR":
						if (!MemberExists && Details[x].ObjectState == BusinessObjectState.Added &&
							(IsDuplicateMembershipExists(Details[x])))
						{
							MemberExists = true;
							strIssueKey = IssueBase.GetIssueKey("ORD_MBR_DUPLICATE_EXISTS_IN_ORDER_ISSUE", Details[x], null);
							if (!ValidationIssues.Contains(strIssueKey))
							{
								ValidationIssues.Assert(true,
									new IssueBase("ORD_MBR_DUPLICATE_EXISTS_IN_ORDER_ISSUE", Details[x], null,
									new string[] { currentOrderDetail.ShipCustomer.LabelName, currentOrderDetail.Product.LongName }));
							}
						}
						// Raised when the membership was already purchased and the line is either
						// new or modified from original status "P" to "A".
						if (currentOrderDetail.IsMemberShipAlreadyPurchased() &&
							(currentOrderDetail.ObjectState == BusinessObjectState.Added ||
							(currentOrderDetail.ObjectState == BusinessObjectState.Modified
							&& Utilities.StringsEqual(currentOrderDetail.LineStatusCode, "A")
							&& Convert.ToString(currentOrderDetail.get_GetOriginalPropertyValue("LineStatusCode")) == "P")))
						{
							// The message says "activate the membership" for a P-to-A change and
							// "continue" otherwise.
							string strReason =
								(currentOrderDetail.ObjectState == BusinessObjectState.Modified
								&& Utilities.StringsEqual(currentOrderDetail.LineStatusCode, "A")
								&& Convert.ToString(currentOrderDetail.get_GetOriginalPropertyValue("LineStatusCode")) == "P") ?
								"activate the membership" : "continue";

							strIssueKey =
								IssueBase.GetIssueKey("ORD_MBR_REGISTRATION_EXISTS_FOR_CUSTOMER_ISSUE", Details[x], null);
							if (!ValidationIssues.Contains(strIssueKey))
							{
								ValidationIssues.Assert(true,
									new IssueBase("ORD_MBR_REGISTRATION_EXISTS_FOR_CUSTOMER_ISSUE", Details[x], null,
									new string[] { currentOrderDetail.ShipCustomer.LabelName, currentOrderDetail.Product.LongName, strReason }));
							}
						}
						else
						{
							// Clears this line's earlier registration issue once neither case
							// above applies.
							base.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_MBR_REGISTRATION_EXISTS_FOR_CUSTOMER_ISSUE", Details[x], null));
						}
						break;
					case "MTG":
						if (Details[x].IsNewObjectFlag)
						{
							//If a product is registered twice or more in a roster, then only the first registration gets validation issue based on 
							//the below approach, so that only one validation issue is found instead of as many validation issues as that of product registrations
							uniqueCustomerMeetingProductKey = string.Format("{0}-{1}-{2}", currentOrderDetail.ProductId, 
																					currentOrderDetail.ShipMasterCustomerId,
																					currentOrderDetail.ShipSubCustomerId);

							if(MeetingAlreadyRegistered == null)
							{
								MeetingAlreadyRegistered = new Hashtable();
                            }

							if(!MeetingAlreadyRegistered.ContainsKey(uniqueCustomerMeetingProductKey))
							{
								// Unless the field is reset, IsMeetingAlreadyRegistered is read
								// once per key and the stored value is reused on later calls.
								if (_MeetingAlreadyRegistered == null)
									_MeetingAlreadyRegistered = new Hashtable();

								if(_MeetingAlreadyRegistered.ContainsKey(uniqueCustomerMeetingProductKey))
								{
									isMeetingAlreadyRegisteredForProduct = Convert.ToBoolean(_MeetingAlreadyRegistered[uniqueCustomerMeetingProductKey]);
                                }
								else
								{
									isMeetingAlreadyRegisteredForProduct = currentOrderDetail.IsMeetingAlreadyRegistered;
									_MeetingAlreadyRegistered.Add(uniqueCustomerMeetingProductKey, isMeetingAlreadyRegisteredForProduct);
								}

								// Marks the key as handled, so later lines with the same key skip
								// this block in this call.
								MeetingAlreadyRegistered.Add(uniqueCustomerMeetingProductKey, uniqueCustomerMeetingProductKey);

								// The list holds other new matching lines, and holds this line too
								// when a saved match exists or the customer is already registered.
								DuplicateMeetings = GetDuplicateMeetings(x, isMeetingAlreadyRegisteredForProduct);
								if (DuplicateMeetings != null && DuplicateMeetings.Count > 0)
								{
									foreach (OrderDetail duplicateOrderDetail in DuplicateMeetings)
									{
										strIssueKey = IssueBase.GetIssueKey("ORD_REGISTRATION_EXISTS_FOR_CUSTOMER_ISSUE", duplicateOrderDetail, null);
										if (!ValidationIssues.Contains(strIssueKey))
										{
											ValidationIssues.Assert(true,
												new IssueBase("ORD_REGISTRATION_EXISTS_FOR_CUSTOMER_ISSUE", duplicateOrderDetail, null,
												new string[] { duplicateOrderDetail.ShipCustomer?.LabelName, duplicateOrderDetail.Product.LongName }));
										}
									}
								}
								else
								{
									// No duplicates remain, so the registration issue is cleared
									// from every line sharing the key, saved lines included.
									foreach (OrderDetail orderDetail in Details)
									{
										string ukey = string.Format("{0}-{1}-{2}", orderDetail.ProductId, orderDetail.ShipMasterCustomerId, orderDetail.ShipSubCustomerId);
										if (ukey == uniqueCustomerMeetingProductKey)
										{
											strIssueKey = IssueBase.GetIssueKey("ORD_REGISTRATION_EXISTS_FOR_CUSTOMER_ISSUE", orderDetail, null);
											base.ValidationIssues.Remove(strIssueKey);
										}
									}
								}
							}
						}
						break;
				}
			}
		}

		/// <summary>
		/// Returns true when another line has the same product and ship customer, overlapping cycle
		/// dates, a status other than "C", and no transfer source. The current line must also have
		/// no OriginalOrderNumber. Products of type "CAC" never match. Ranges overlap when each
		/// begins on or before the other ends: cycles 1–12 and 12–23 overlap, while 1–12 and 13–24
		/// do not.
		/// </summary>
		protected virtual bool IsDuplicateMembershipExists(Milerel.API.Generated.OrderInfo.OrderDetail CurrentDetail)
		{
			bool blnRet = false;

			if (!Utilities.StringsEqual(CurrentDetail.Product.ProductTypeCode, "CAC"))
			{
				foreach (OrderDetail Detail in Details)
				{
					if (Detail.Guid != CurrentDetail.Guid && (CurrentDetail.ProductId == Detail.ProductId) &&
						(CurrentDetail.ShipMasterCustomerId == Detail.ShipMasterCustomerId) &&
						(CurrentDetail.ShipSubCustomerId == Detail.ShipSubCustomerId) &&
						(CurrentDetail.OriginalOrderNumber.Length == 0) &&
						(Detail.TransferFromOrder.Length == 0) && (!Utilities.StringsEqual(Detail.LineStatusCode, "C", true)) &&
						(CurrentDetail.CycleBeginDate <= Detail.CycleEndDate) &&
						(Detail.CycleBeginDate <= CurrentDetail.CycleEndDate))
					{
						blnRet = true;
						break;
					}
				}
			}
			return blnRet;
		}

		/// <summary>
		/// Works only for product types "M" or "S" with a non-guest rate code, and returns null
		/// otherwise. It collects other non-deleted, non-cancelled, non-guest new lines with the
		/// same product and ship customer. The line at Index is added when a saved match exists or
		/// the flag is set. With two new matching lines, no saved line and the flag false, the list
		/// holds only the other line.
		/// </summary>
		protected virtual ArrayList GetDuplicateMeetings(int Index, bool MeetingAlreadyRegistered)
		{
			ArrayList duplicateMeetings = null;
			bool IsExcistOrders = false;
			OrderDetail ord = (OrderDetail)Details[Index];
			// RateCode is lowercased first, so "Guest" and "GUEST" are excluded as well.
			if ((Utilities.StringsEqual(ord.Product.ProductTypeCode, "M") || Utilities.StringsEqual(ord.Product.ProductTypeCode, "S")) &&
			!Utilities.StringsEqual(ord.RateCode.ToLower(), "guest"))
			{
				duplicateMeetings = new ArrayList();
				for (int i = 0; i <= Details.Count - 1; i++)
				{

					Milerel.API.Generated.OrderInfo.OrderDetail dup = Details[i];
					if (dup.ObjectState != BusinessObjectState.Deleted && dup.Guid != ord.Guid &&
						ord.ProductId == dup.ProductId &&
						ord.ShipMasterCustomerId == dup.ShipMasterCustomerId && ord.ShipSubCustomerId == dup.ShipSubCustomerId &&
						!Utilities.StringsEqual(dup.LineStatusCode, "C") && !Utilities.StringsEqual(dup.RateCode.ToLower(), "guest"))
					{
						if (dup.IsNewObjectFlag)
						{
							duplicateMeetings.Add(dup);
						}
						else
						{
							// Saved matching lines are not listed themselves; they only cause the
							// line at Index to be added.
							IsExcistOrders = true;
						}
					}
				}

				if (IsExcistOrders || MeetingAlreadyRegistered)
				{
					duplicateMeetings.Add(ord);
				}
			}
			return duplicateMeetings;
		}

		#region "PARENT/CHILD TOTALS"
		/// <summary>
		/// Each line adds extended + adjustment + cancellation − space credit − trade-for-service;
		/// for example 100 + 5 + 0 − 10 − 0 = 95.
		/// </summary>
		public override decimal BaseTotalProductAmount
		{
			get
			{
				return Details.Expand().Sum(a => ((OrderDetail)a).BaseExtendedAmount + ((OrderDetail)a).BaseAdjustment + ((OrderDetail)a).BaseCancellationAmount - ((OrderDetail)a).BaseSpaceCreditAmount - ((OrderDetail)a).BaseTradeForServiceAmount);
			}
		}

		public override decimal ActualTotalProductAmount
		{
			get
			{
				return Details.Expand().Sum(a => ((OrderDetail)a).ActualExtendedAmount + ((OrderDetail)a).ActualAdjustment + ((OrderDetail)a).ActualCancellationAmount - ((OrderDetail)a).ActualSpaceCreditAmount - ((OrderDetail)a).ActualTradeForServiceAmount);
			}
		}
		/// <summary>
		/// ActualPrice(Excluding Adjustments, Discount, Tax, Shipping, Freight)
		/// </summary>
		public override decimal ActualTotalPriceAmount
		{
			get
			{
				// Price before discounts and adjustments: unit price 25 with quantity 4 adds 100.
				return Details.Expand().Sum(a => (((OrderDetail)a).ActualUnitPrice * ((OrderDetail)a).OrderQuantity));
			}
		}
		public override decimal ActualTotalAgencyDiscountAmount
		{
			get
			{
				return Details.Expand().Sum(a => ((OrderDetail)a).ActualAgencyUnitDiscount * ((OrderDetail)a).OrderQuantity);

			}
		}
		public override decimal ActualTotalAdjustmentAmount
		{
			get
			{
				// Equals ActualTotalProductAmount minus the summed ActualExtendedAmount, since it
				// uses the same terms without the extended amount.
				return Details.Expand().Sum(a => (((OrderDetail)a).ActualAdjustment + ((OrderDetail)a).ActualCancellationAmount - ((OrderDetail)a).ActualSpaceCreditAmount - ((OrderDetail)a).ActualTradeForServiceAmount));
			}

		}
		public override decimal BaseTotalAdjustmentAmount
		{
			get
			{
				return Details.Expand().Sum(a => (((OrderDetail)a).BaseAdjustment + ((OrderDetail)a).BaseCancellationAmount - ((OrderDetail)a).BaseSpaceCreditAmount - ((OrderDetail)a).BaseTradeForServiceAmount));
			}

		}
		public override decimal BaseTotalDiscountAmount
		{
			get
			{

				// Discount is per unit, so unit discount 5 with quantity 3 adds 15.
				return Details.Expand().Sum(a => (((OrderDetail)a).BaseUnitDiscount * ((OrderDetail)a).OrderQuantity));
			}

		}
		public override decimal ActualTotalDiscountAmount
		{
			get
			{
				return Details.Expand().Sum(a => (((OrderDetail)a).ActualUnitDiscount * ((OrderDetail)a).OrderQuantity));
			}
		}
		public override decimal BaseTotalCouponAmount
		{
			get
			{
				return Details.Expand().Sum(a => ((OrderDetail)a).BaseCouponAmount);
			}
		}
		public override decimal ActualTotalCouponAmount
		{
			get
			{
				return Details.Expand().Sum(a => ((OrderDetail)a).ActualCouponAmount);
			}

		}
		public override decimal BaseTotalShippingAmount
		{
			get
			{
				return Details.Expand().Sum(a => ((OrderDetail)a).BaseShipAmount);
			}

		}
		public override decimal ActualTotalShippingAmount
		{
			get
			{
				return Details.Expand().Sum(a => ((OrderDetail)a).ActualShipAmount);
			}
		}
		public override decimal BaseTotalTaxAmount
		{
			get
			{
				return Details.Expand().Sum(a => ((OrderDetail)a).BaseTaxAmount);
			}
		}
		public override decimal ActualTotalTaxAmount
		{
			get
			{
				return Details.Expand().Sum(a => ((OrderDetail)a).ActualTaxAmount);
			}
		}
		public override decimal BaseTotalOrderAmount
		{
			get
			{
				// Sums each line's own total rather than recombining the component totals above.
				return Details.Expand().Sum(a => ((OrderDetail)a).BaseTotalAmount);
			}
		}
		public override decimal ActualTotalOrderAmount
		{
			get
			{
				return Details.Expand().Sum(a => ((OrderDetail)a).ActualTotalAmount);
			}

		}

		public override decimal BaseOrderBalance
		{
			get
			{
				// Paid and refund sums are added, not subtracted: a total of 100 with paid −60
				// gives 40, while paid +60 would give 160.
				return BaseTotalOrderAmount + BaseTotalOrderPaid + BaseTotalRefundAmount;
			}
		}

		public override decimal ActualOrderBalance
		{
			get
			{
				return ActualTotalOrderAmount + ActualTotalOrderPaid + ActualTotalRefundAmount;
			}
		}

		public override decimal CurrentBaseOrderBalance
		{
			get
			{
				// Built from each line's current balance, not from the order totals and payments
				// above.
				return Details.Expand().Cast<OrderDetail>().Sum(a => a.CurrentBaseLineBalance);
			}
		}

		public override decimal CurrentActualOrderBalance
		{
			get
			{
				return Details.Expand().Cast<OrderDetail>().Sum(a => a.CurrentActualLineBalance);
			}
		}

		public override decimal BaseOrderWriteoffAmount
		{
			get
			{
				return Details.Expand().Cast<OrderDetail>().Sum(a => a.BaseLineWriteOffAmount);
			}
		}

		public override decimal ActualOrderWriteoffAmount
		{
			get
			{
				return Details.Expand().Cast<OrderDetail>().Sum(a => a.LineWriteOffAmount);
			}
		}

		/// <summary>
		/// Returns the net change in amount caused by unsaved line edits. Added lines contribute
		/// their full total, and modified lines contribute new total minus original. Deleted and
		/// unchanged lines contribute nothing. A modified line now 80 and originally 100 adds −20.
		/// </summary>
		protected virtual decimal GetBalanceForCurrentOrderDetails(bool calculateBaseAmount)
		{
			decimal _balance = decimal.Zero;
			decimal _itemBalance = decimal.Zero;
			decimal _headerBalance = decimal.Zero;
			System.Data.DataTable dt = null;
			int i = 0;

			if (Details.Expand().Count > 0)
			{
				foreach (OrderDetail od in Details)
				{
					// These product types contribute nothing to the balance.
					if (Utilities.StringInArr(od.ProductTypeCode, new string[] { "ASSET", "STOCK", "MEMO", "INKIND", "PLANNEDGIVING" }))
					{
						_balance = _balance + decimal.Zero;
						continue;
					}

					switch (od.ObjectState)
					{
						case BusinessObjectState.Added:
							if (calculateBaseAmount)
							{
								_balance = _balance + od.BaseTotalAmount;
							}
							else
							{
								_balance = _balance + od.ActualTotalAmount;
							}
							break;
						case BusinessObjectState.Modified:
							// Modified lines are ignored when cancelled ("C") or when fulfillment
							// moved from original "A" to "X".
							if (!Utilities.StringsEqual(od.LineStatusCode, "C") && !(Utilities.StringsEqual(od.FulfillStatusCode, "X") && Convert.ToString(od.get_GetOriginalPropertyValue("FulfillStatusCode")) == "A"))
							{
								if (calculateBaseAmount)
								{
									_itemBalance = od.BaseTotalAmount - Convert.ToDecimal(od.get_GetOriginalPropertyValue("BaseTotalAmount"));
								}
								else
								{
									_itemBalance = od.ActualTotalAmount - Convert.ToDecimal(od.get_GetOriginalPropertyValue("ActualTotalAmount"));
								}
								_balance = _balance + _itemBalance;
							}
							break;
					}
				}
			}
			return _balance;
		}
		#endregion

		public override decimal BaseTotalOrderPaid
		{
			get
			{
				// Sums line payments; BaseOrderBalance adds this value to the order total.
				return this.Details.Expand().Sum(a => ((OrderDetail)a).BaseLinePaymentAmount);
			}
		}

		public override decimal ActualTotalOrderPaid
		{
			get
			{
				return this.Details.Expand().Sum(a => ((OrderDetail)a).ActualLinePaymentAmount);
			}
		}


		/// <summary>
		/// Returns true without computing when the ship or bill master customer is empty. Later
		/// steps depend on earlier ones: SetExtendedAmount uses the discount and coupon amounts,
		/// tax follows it, shipping tax follows shipping, and totals come last. The first failing
		/// step returns false, and no later step runs.
		/// </summary>
		public virtual bool ComputeAmountForDetails()
		{
			if (string.IsNullOrEmpty(this.ShipMasterCustomerId) || string.IsNullOrEmpty(this.BillMasterCustomerId))
			{
				return true;
			}

			SetFreeShippingQualifications("FREE_SHIPPING ", string.Empty);
			// Web orders check market-code free shipping when no market shipping id is set.
			// Without a market code, a coupon without its shipping id is checked against the
			// detail lines.
			if (this.OrderMethodCode == "WEB")
			{
				if (this.MarketCode.Length > 0 && this.MarketCodeFreeShippingId.Length == 0)
				{
					ValidateAndSetFreeShippingQualificationsForMarketCode();
				}
				else if (this.MarketCode.Length == 0)
				{
					if (this.CouponCode.Length > 0 && this.CouponFreeShippingId.Length == 0)
					{
						SetQualifiedFreeShippingCouponFromDetail();
					}
				}
				// Runs whenever CouponCode is empty, regardless of the market-code branch above.
				if (this.CouponCode.Length == 0)
				{
					SetQualifiedFreeShippingCouponFromDetail();
				}
			}


			if (!CalculateDiscountForOrder())
			{
				return false;
			}

			if (!CalculateBoothValuesForXBTOrder())
			{
				return false;
			}

			//Coupon
			CalculateCouponAmountForOrder();

			SetExtendedAmount();

			if (!CalculateTaxForOrder())
			{
				return false;
			}

			if (!CalculateShippingForOrder())
			{
				return false;
			}

			if (!CalculateShippingTaxForOrder())
			{
				return false;
			}

			SetBaseTotalAndActualAmounts();

			return true;
		}

		/// <summary>
		/// XBT lines with payment schedules switch to "SCHEDULE" when the order is new, or when the
		/// saved line had original total zero and "IMMEDIATE". Booth lines whose square units
		/// changed or that are dirty are repriced. A failed repricing returns false at once,
		/// leaving later lines unprocessed.
		/// </summary>
		public virtual bool CalculateBoothValuesForXBTOrder()
		{
			foreach (OrderDetail od in this.Details)
			{
				if (string.Equals(od.Subsystem, "XBT") &&
					((!od.IsNewObjectFlag && Convert.ToDecimal(od.get_GetOriginalPropertyValue("BaseTotalAmount")) == decimal.Zero && string.Equals(od.PayFrequencyCode, "IMMEDIATE")) ||
					this.IsNewObjectFlag) &&
					od.Product.PaymentSchedules.Expand().Count > 0)
				{
					od.PayFrequencyCode = "SCHEDULE";
				}

				if (od.Subsystem == "XBT" &&
					od.ProductTypeCode == "BOOTH" &&
					od.ProductBooth != null &&
					(od.ProductBooth.get_IsPropertyValueChanged("SquareUnits") || od.ProductBooth.IsDirty) &&
					!od.SetExhibitionPrice())
				{
					return false;
				}
			}
			return true;
		}


		/// <summary>
		/// Recomputes each line's extended amounts from price, discounts, quantity and coupon, and
		/// must run after discount and coupon calculation.
		/// </summary>
		public virtual void SetExtendedAmount()
		{
			//'previously this was task was done while the totals where being computed, but this
			//'totals getting funky results. so moving this update 
			for (int x = 0; x <= Details.Count - 1; x++)
			{
				// Coupon and all discounts are cleared on zero-price lines, so their extended
				// amount is 0 instead of negative.
				if (Details[x].BaseUnitPrice == decimal.Zero)
				{
					Details[x].CouponCode = "";
					Details[x].BaseCouponAmount = decimal.Zero;
					Details[x].ActualCouponAmount = decimal.Zero;

					Details[x].ActualUnitDiscount = decimal.Zero;
					Details[x].BaseUnitDiscount = decimal.Zero;
					Details[x].AgencyUnitDiscount = decimal.Zero;
					Details[x].ActualAgencyUnitDiscount = decimal.Zero;
				}

				// Price 50, discount 5, agency 0, quantity 2, coupon 10 gives (50 − 5 − 0) × 2 −
				// 10 = 80.
				Details[x].BaseExtendedAmount =
					(Details[x].BaseUnitPrice - Details[x].BaseUnitDiscount - Details[x].AgencyUnitDiscount) *
					Details[x].OrderQuantity - Details[x].BaseCouponAmount;

				//Update to include coupon
				Details[x].ActualExtendedAmount =
					(Details[x].ActualUnitPrice - Details[x].ActualUnitDiscount - Details[x].ActualAgencyUnitDiscount) *
					Details[x].OrderQuantity - Details[x].ActualCouponAmount;
			}

		}
	}
}
