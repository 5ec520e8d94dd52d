/*
 * Validates status changes on an order line and handles its ship-to customer, ship-to address, key
 * code, list code and market code. The fulfil-status getter checks a transition by subsystem and
 * object state. On failure it raises ORD_INVALID_STATUS_CHANGE_ISSUE and returns false; on success
 * it clears that issue. In a few branches it instead puts the code back quietly.
 * ValidateFulfillStatusCode and ValidateLineStatusCode build on that kind of check. The setters
 * all follow one order: assign the new value, run the matching validator, then pass the change to
 * children and dependent fields. CustomerInfoForOrder caches its lookup per line, and
 * SetShipCustomer resets that cache before it validates.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Data;

using TIMSS;
using TIMSS.Common;
using TIMSS.Enumerations;

using TIMSS.SqlObjects;

using Milerel.Logging;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.MembershipInfo;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Base.ProductInfo;
using Milerel.API.Base.AccountingInfo;
using Milerel.API.Base.CustomerInfo;

namespace Milerel.API.Base.OrderInfo
{
		public partial class OrderDetail :  Milerel.API.Generated.OrderInfo.OrderDetail
		{
			#region ColumnProperty-level logic

			#region FulfillStatusCodeProperty-level logic
			/// <summary>
			/// Determine is the fullfill code change is valid.
			/// </summary>
			/// <key name="ORD_INVALID_STATUS_CHANGE_ISSUE">{0} cannot be changed from {1} to {2}. {3}</key>
			public override bool IsFulfillStatusCodeChangeValid
			{
				// Returns false only after asserting the status-change issue. Several passing
				// branches also write FulfillStatusCode back to its original value, so a caller
				// can get true while its new code was dropped.
				get
				{
					#region If Order is under transfer.
					// A line whose order is being transferred skips every fulfil-status rule and
					// returns true without touching any issue.
					if(((OrderMaster)this.OrderMaster).IsTransferringOrder)
						return true;
					#endregion

					#region AlreadyDefined
					string messageText = "";
					// Both values are code descriptions, not codes. They become the {1} and {2}
					// arguments of the issue message. oFulfillStatus stays empty when there is no
					// original code, for example on a brand-new line.
					string tFulfillStatus = GetCodeDetail("FulfillStatusCode").Description;
					string oFulfillStatus = "";
					if(!string.IsNullOrEmpty(Convert.ToString(GetOriginalValue("FulfillStatusCode"))))
						oFulfillStatus = GetCodeDetail("FulfillStatusCode", Convert.ToString(GetOriginalValue("FulfillStatusCode"))).Description;
					#endregion

					#region Skip validation if existing value and current value are same
					// When the descriptions match, nothing below runs and the method goes straight
					// to clearing the issue and returning true.
					if(oFulfillStatus != tFulfillStatus)
					{
						// ADV lines skip the object-state rules below and use only these two
						// checks. Every other ADV change passes.
						if(Subsystem == "ADV")
						{
							#region Advertising Checks
							// An ADV move to "A" when the original line status is set and not "A"
							// is not refused. The fulfil code is put back to its original and the
							// method still returns true.
							if(TIMSS.Common.Utilities.StringsEqual(this.FulfillStatusCode, "A") && Convert.ToString(this.GetOriginalValue("LineStatusCode")) != "" && !TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.GetOriginalValue("LineStatusCode")), "A"))
							{
								this.FulfillStatusCode = Convert.ToString(this.GetOriginalValue("FulfillStatusCode"));
							}
							else if(TIMSS.Common.Utilities.StringsEqual(this.FulfillStatusCode, "N") && !TIMSS.Common.Utilities.StringsEqual(this.InvoiceNumber, "") && TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.GetOriginalValue("FulfillStatusCode")), "A"))
							{
								// An ADV move to "N" on a line that has an invoice number and was
								// originally "A" is refused. messageText is empty, so {3} in the
								// message is blank.
								this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, messageText }));
								return false;
							}
							#endregion
						}
						else
						{
						// Only Added and NoChange are checked. Any other object state falls
						// through to the clearing of the issue and returns true.
						switch (this.ObjectState)
						{
							case BusinessObjectState.Added:
								#region validations on new objects (markup for new objects)
								// A new INV line with line status "P" cannot take fulfil status
								// "P". This branch alone passes an explicit reason as {3}.
								if (Subsystem == "INV" && TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "P") && TIMSS.Common.Utilities.StringsEqual((this.FulfillStatusCode), "P"))
								{
									ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, "Fulfill Status cannot be changed to Pre-shipped. Line status has to be Active." }));
									return false;
								}
								else if (!string.IsNullOrEmpty(oFulfillStatus))
								{
								// The first exemption is an INV line not in "B" moving to "P" or
								// "N". For example, INV with line "A" moving to "N" makes both
								// sides of this || false, so no issue is raised. The second
								// exemption is an MBR line in "P" moving to "T" or "A". The third
								// is an ECD line that is "A"/"A" and whose
								// ProductIsDigitalPreOrder() returns "A".
								if (!(Subsystem == "INV" && !TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "B")) || !TIMSS.Common.Utilities.StringInArr(FulfillStatusCode, new string[2] { "P", "N" }))
								{
									if (!(TIMSS.Common.Utilities.StringsEqual(Subsystem, "MBR") && TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "P")) || !TIMSS.Common.Utilities.StringInArr(FulfillStatusCode, new string[] { "T", "A" }))
									{
										if (!(Subsystem == "ECD" && LineStatusCode == "A" && FulfillStatusCode == "A" && ProductIsDigitalPreOrder() == "A"))
									{
												ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, messageText }));
											return false;
										}
									 }
									}
								}
								#endregion

								break;
							// Retrieved lines are judged by subsystem. MBR and SUB are also judged
							// by the target fulfil code.
							case BusinessObjectState.NoChange:

								#region validations on retrieved objects
								switch (Subsystem)
								{
									case "MBR":
									case "SUB":
										switch (FulfillStatusCode)
										{
											case "X":	//Complete
												#region Check for condition for setting the Cycle End Date. If True call the method to set the Cycle End Date
												// Completing a line that was both active and
												// fulfilled "A" is refused when the cycle begins
												// after today. For MBR it closes the cycle at
												// today's date, rebuilds the description, flags
												// the line complete and passes.
												if (TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.GetOriginalValue("LineStatusCode")), "A") &&
													TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.GetOriginalValue("FulfillStatusCode")), "A"))
												{
													// Compares against the server's date with no time
													// part, so a cycle that begins today is allowed.
													if (this.CycleBeginDate > Global.App.ServerDateTime.Date)
													{
														ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, "Membership Start Date cannot be greater than today." }));
														return false;
													}
													if (this.Subsystem == "MBR")
													{
														this.CycleEndDate = Global.App.ServerDateTime.Date;
														SetDescription();
														LineCompleteFlag = true;
														// This break leaves only the inner switch. The outer
														// breaks then lead to clearing the issue and
														// returning true.
														break;
													}
												}
												#endregion

												// Any other move to "X" raises the issue and
												// returns false. When the original line status
												// was not "A", the fulfil status is also put back
												// first.
												if (!TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.GetOriginalValue("LineStatusCode")), "A"))
													this.FulfillStatusCode = Convert.ToString(this.GetOriginalValue("FulfillStatusCode"));

												ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, messageText }));
												return false;

											case "T":	//Transferred
											case "D":	//Digital
											case "S":	//Suspended
												// "T", "D" or "S" when the original line status was
												// not "A", or the original fulfil status was "X" or
												// "S": the code is quietly restored and the change
												// passes. An MBR line in "P" moving to "T" keeps its
												// new value.
												if (!TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.GetOriginalValue("LineStatusCode")), "A") || TIMSS.Common.Utilities.StringInArr(Convert.ToString(this.GetOriginalValue("FulfillStatusCode")), new string[] { "X", "S" }))
												{
													if (!(TIMSS.Common.Utilities.StringsEqual(Subsystem, "MBR") && TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "P")) || !TIMSS.Common.Utilities.StringInArr(FulfillStatusCode, new string[] { "T", "A" }))
													{
														this.FulfillStatusCode = Convert.ToString(this.GetOriginalValue("FulfillStatusCode"));
													}
												}
												else
												{
													// From an active line, these targets need an
													// original fulfil status of "A" or "G". For example,
													// "A" to "S" passes, but "T" to "S" is refused.
													if (!TIMSS.Common.Utilities.StringInArr(Convert.ToString(this.GetOriginalValue("FulfillStatusCode")), new string[] { "A", "G" }))
													{
														ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, messageText }));
														return false;
													}
												}
												break;
											case "A": //Active
												// "A" is accepted only when an originally active
												// line comes back from "T", "D" or "S".
												if (!TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.GetOriginalValue("LineStatusCode")), "A") || !TIMSS.Common.Utilities.StringInArr(Convert.ToString(this.GetOriginalValue("FulfillStatusCode")), new string[] { "T", "D", "S" }))
												{
													this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, messageText }));
													return false;
												}
												break;
											case "E": //Expended
												// "E" is reachable only from an original fulfil
												// status of "G".
												if (!TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.GetOriginalValue("FulfillStatusCode")), "G"))
												{
													this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, messageText }));
													return false;
												}
												break;
											default:
												// Any other target code for MBR or SUB is refused
												// outright.
												this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, messageText }));
												return false;
										}
										break;

									case "INV":
										// The INV rules run in order and the first failure
										// returns. A line with status "B" may only carry fulfil
										// status "N".
										if (TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "B") && !TIMSS.Common.Utilities.StringsEqual(FulfillStatusCode, "N"))
										{
											this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, messageText }));
											return false;
										}

										// A retrieved line cannot be "P"/"P" either, but unlike a
										// new line, no reason text goes into {3}.
										if (TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "P") && TIMSS.Common.Utilities.StringsEqual((this.FulfillStatusCode), "P"))
										{
											ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, messageText }));
											return false;
										}

										// Only three INV transitions get through. "N" to "P"
										// passes unless the product type is "S". "P" to "R"
										// passes, and so does "L" to "N". Any other pair is
										// refused.
										if (TIMSS.Common.Utilities.StringsEqual((this.FulfillStatusCode), "P") && TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.GetOriginalValue("FulfillStatusCode")), "N"))
										{
											if (TIMSS.Common.Utilities.StringsEqual(this.ProductTypeCode, "S"))
											{
												ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, messageText }));
												// The issue is asserted before the value is put
												// back, so its message still names the attempted
												// status.
												FulfillStatusCode = Convert.ToString(GetOriginalValue("FulfillStatusCode"));
												return false;
											}
										}
										else if (TIMSS.Common.Utilities.StringsEqual((this.FulfillStatusCode), "R") && TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.GetOriginalValue("FulfillStatusCode")), "P"))
										{
										}
										else if (TIMSS.Common.Utilities.StringsEqual((this.FulfillStatusCode), "N") && TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.GetOriginalValue("FulfillStatusCode")), "L"))
										{
										}
										else
										{
											ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, messageText }));
											return false;
										}

										break;

									// For MTG only a move to "X" is refused. Every other change
									// passes.
									case "MTG":
										switch (FulfillStatusCode)
										{
											case "X":	//Complete
												this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE", new string[] { "Fulfill Status", oFulfillStatus, tFulfillStatus, messageText }));
												return false;
										}
										break;

									// Subsystems not listed have no NoChange rules.
									default:
										break;

								}
								#endregion
								break;
						}
					 }
					}

					#endregion

					// Clearing here removes an issue left by an earlier failed attempt, now that
					// the change has passed.
					ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "FULFILL_STATUS_CODE"));
					return true;
				}
			}
			#endregion FulfillStatusCodeProperty-level logic

			#region LineStatusCodeProperty-level logic
			/// <key name="ORD_INVALID_STATUS_CHANGE_ISSUE">{0} cannot be changed from {1} to {2}. {3}</key>
			public override bool ValidateLineStatusCode()
			{
				var isValid = false;
				var validateLineStatusCode = false;
				var validateFulfillStatusCode = false;

				string newFulfillStatusValue = null;

				// Cleared first so that an unchanged value also leaves no stale issue behind.
				ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "LINE_STATUS_CODE"));
				// An unchanged line status returns true at once, skipping component, inventory and
				// ADV handling.
				if (LineStatusCode == Convert.ToString(base.get_GetOriginalPropertyValue("LineStatusCode")))
					return true;

				// ValidateLineStatusCodeChange runs only when ChangeComponentLineStatus returns
				// false. It is given SupressLineStatusValidationMsg.
				isValid = ChangeComponentLineStatus();

                if (!isValid)
                {
                    isValid = ValidateLineStatusCodeChange(SupressLineStatusValidationMsg);
                }

				// An INV line leaving "H" for "A", or for "P" when inventory is committed on
				// proforma, needs stock for inventoried products (the product's inventory record
				// says whether it is inventoried).
				if (isValid && TIMSS.Common.Utilities.StringsEqual(Subsystem, "INV") && TIMSS.Common.Utilities.StringsEqual(Convert.ToString(GetOriginalValue("LineStatusCode")), "H") && Product.InventoryProduct.InventoriedFlag && (TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "A") || TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "P") && CommitInventoryOnPerformaFlag))
					isValid = IsInventoryQuantityAvailable();

				// The ADV follow-up runs only when every earlier check passed, and its result
				// becomes the return value.
				if (isValid && TIMSS.Common.Utilities.StringsEqual(Subsystem, "ADV"))
					isValid = SetADVValuesAfterLineStatusChange();

				return isValid;
			}

			/// <summary>
			/// Validates Order Line Fulfill Status Code
			/// </summary>
			/// <key name="ORD_INVALID_STATUS_CHANGE_ISSUE">{0} cannot be changed from {1} to {2}. {3}</key>
			/// <key name="ORD_RESET_SHIPPING_AMOUNTS_CONFIRMATION_ISSUE">Reset shipping amounts? The order may have existing shipping information.</key>
			public override bool ValidateFulfillStatusCode()
			{
				string oField = "";
				bool retval;

				#region Is Fullfil Status code valid
				// A refused transition returns false before any shipping handling.
				retval = IsFulfillStatusCodeChangeValid;
				if (!retval)
					return false;
				#endregion

				// Once the transition passes, this method returns true on every path. An INV move
				// to "P" leaves the shipping-reset confirmation alone. Every other case passes
				// false as the condition, which in this file's validators means no issue.
				if (TIMSS.Common.Utilities.StringsEqual(Subsystem, "INV") && TIMSS.Common.Utilities.StringsEqual(this.FulfillStatusCode, "P"))
				{
					if (!CanResetShippingAmount())
						return true;
				}
				else
					ValidationIssues.Assert(false, new IssueBase("ORD_RESET_SHIPPING_AMOUNTS_CONFIRMATION_ISSUE", this, null, null));

				return true;
			}

			#endregion LineStatusCodeProperty-level logic
			#endregion ColumnProperty-level logic

			#region low_level functions

			public virtual GetCustomerInfoForOrderOutput CustomerInfoForOrder
			{
				get
				{
					// Reuses the order master's customer info when it describes the same ship
					// master and sub customer. Otherwise it uses the line's own cache.
					if (((OrderMaster)this.OrderMaster).CustomerInfoForOrder != null && ((OrderMaster)this.OrderMaster).CustomerInfoForOrder.MasterCustomerId == this.ShipMasterCustomerId && ((OrderMaster)this.OrderMaster).CustomerInfoForOrder.SubcustomerId == this.ShipSubCustomerId)
					{
						return ((OrderMaster)this.OrderMaster).CustomerInfoForOrder;
					}
					else if (isFilledCustomerInfo)
					{
						// isFilledCustomerInfo is reset by SetShipCustomer, so a new ship customer
						// forces a fresh lookup.
						return _customerInfoForOrder;
					}
					else
					{
						// The lookup combines the line's ship customer, organization and order
						// date with the bill-to ids from the master. The result is stored, and the
						// flag is set so later reads skip the call.
						_customerInfoForOrder = OrderCommon.HelperObject.GetCustomerInfoForOrderMaster(BusinessContext, this.ShipMasterCustomerId, this.ShipSubCustomerId, this.OrganizationId, this.OrganizationUnitId, (OrderMaster as Milerel.API.Generated.OrderInfo.OrderMaster).BillMasterCustomerId, (OrderMaster as Milerel.API.Generated.OrderInfo.OrderMaster).BillSubCustomerId, this.OrderDate);
						isFilledCustomerInfo = true;
						return _customerInfoForOrder;
					}
				}
			}

			public virtual string GetShipCustomerFullName()
			{
				if (this.ShipCustomer == null)
					return string.Empty;
				// Adds the middle name only for record type "I" with individual info and a
				// non-empty middle name, giving "First Middle Last". Otherwise the result is
				// "First Last", and empty when there is no ship customer.
				if (ShipCustomer.RecordType == "I" && ShipCustomer.IndividualCustomerInfo != null && ShipCustomer.IndividualCustomerInfo.MiddleName.Length > 0)
					return ShipCustomer.FirstName + " " + ShipCustomer.IndividualCustomerInfo.MiddleName + " " + ShipCustomer.LastName;
				return ShipCustomer.FirstName + " " + ShipCustomer.LastName;
			}

			/// <summary>
			/// Returns use quantity for the current ship customer (ID) already used accross all the order details.
			/// This will be used when resetting the coupon so that check can be done for max reedeemable qualification percent.
			/// </summary>
			/// <returns>Int value representing a quantity used for the current order detail coupon code and ship customer</returns>
			public virtual int ShipCustomerAlreadyUsedQuantityAcrossOrders()
			{
				// With no ship master customer id, the method returns 0 without querying.
				if (!String.IsNullOrEmpty(this.ShipMasterCustomerId))
				{
					SelectRequest oSelectRequest = null;
					IQueryResult oQueryResult = null;

					// Sums ORDER_QTY over every ORDER_DETAIL row with this product and ship
					// customer pair, skipping rows with line status "C". It does not filter on
					// order, so saved rows from all orders count. For example, rows with 2 and 3
					// return 5.
					oSelectRequest = new SelectRequest("oSelectRequest");
					oSelectRequest.Tables.Add("ORDER_DETAIL", "ORDER_DETAIL");
					oSelectRequest.Tables["ORDER_DETAIL"].AggregateExpressions.Add(new AggregateSumExpression("ORDER_DETAIL", "ORDER_QTY", "ORDER_QTY"));
					oSelectRequest.QueryParameters.Add("ORDER_DETAIL", "PRODUCT_ID", "PRODUCT_ID", this.ProductId);
					oSelectRequest.QueryParameters.Add("ORDER_DETAIL", "SHIP_MASTER_CUSTOMER_ID", "SHIP_MASTER_CUSTOMER_ID", this.ShipMasterCustomerId);
					oSelectRequest.QueryParameters.Add("ORDER_DETAIL", "SHIP_SUB_CUSTOMER_ID", "SHIP_SUB_CUSTOMER_ID", this.ShipSubCustomerId);
					oSelectRequest.QueryParameters.Add("ORDER_DETAIL", "LINE_STATUS_CODE", "LINE_STATUS_CODE", "C", ParameterDirection.Input, QueryOperatorType.NotEquals);
					oQueryResult = Global.App.Execute(BusinessContext, oSelectRequest);
					// A failed query, no row, an empty sum or a non-integer value all return 0. A
					// NULL sum reads as an empty string here.
					if (oQueryResult.Success)
					{
						if (oQueryResult.DataSet.Tables.Count > 0 && oQueryResult.DataSet.Tables[0].Rows.Count > 0)
						{
							if (!TIMSS.Common.Utilities.StringsEqual(oQueryResult.DataSet.Tables[0].Rows[0]["ORDER_QTY"].ToString(), string.Empty))
							{
								int quantity;
								if (int.TryParse(oQueryResult.DataSet.Tables[0].Rows[0]["ORDER_QTY"].ToString(), out quantity))
								{
									return quantity;
								}
							}
						}
					}
				}
				return 0;
			}
			#endregion low_level functions


			#region userDefinedMethods

			#region orderDetails Helper methods

			/// <summary>
			/// Sets the Detail Ship Address ID and Type Codes for Both ADV and not Advertising.
			/// Also sets Ship Via and Free Ship flags based on Product and Market Code
			/// </summary>
			/// <param name="pShipAddressID"></param>
			/// <param name="pShipAddressTypeCode"></param>
			public override bool SetShipAddress(long pShipAddressID, string pShipAddressTypeCode)
			{
				long oShipAddressID;
				string oShipAddressTypeCode;

				oShipAddressID = ShipAddressId;
				oShipAddressTypeCode = ShipAddressTypeCode;

				// The new values are assigned before validation because ValidateShipAddress and
				// CanChangeShipInfo read these properties.
				ShipAddressId = pShipAddressID;
				ShipAddressTypeCode = pShipAddressTypeCode;
				if (!ValidateShipAddress())
				{
					return false;
				}
				else if (!CanChangeShipInfo())
				{
					return false;
				}
				else
				{
					// Ship via is recomputed for the new address, and SetShipViaCode runs only
					// when the code actually changes.
					string sViaCode = GetShipViaCode();
					if (ShipViaCode != sViaCode)
					{
						SetShipViaCode(sViaCode);
					}
					// Children are told of the change only after both checks pass.
					UpdateChangesToChildren("ShipAddress");
					return true;
				}
			}

			/// <summary>
			/// Sets the Detail Ship Customer ID.<para/>
			/// Also sets detail Ship Address ID and Type Codes if Order Master is not ADV type.<para/>
			/// Also sets Ship Via and Free Ship flags based on Product and Market Code if Order Master is not ADV type.
			/// </summary>
			/// <param name="pShipMasterCustomerID"></param>
			/// <param name="pShipSubCustomerID"></param>
			public override bool SetShipCustomer(string pShipMasterCustomerID, int pShipSubCustomerID)
			{
				string oMasterCustomerID;
				int oSubCustomerID;

                oMasterCustomerID = ShipMasterCustomerId;
				oSubCustomerID = ShipSubCustomerId;

                // Assigned before ValidateShipCustomer, which compares these properties with their
                // original values.
                ShipMasterCustomerId = pShipMasterCustomerID;
				ShipSubCustomerId = pShipSubCustomerID;

				// Use the fetched order info for the new ship customer is there is any.
				isFilledCustomerInfo = false;

                // Either check failing stops the method before any address, rate, coupon, badge or
                // transaction update.
                if (!ValidateShipCustomer())
                {
                    return false;
                }
                else if (!CanChangeShipInfo())
                {
                    return false;
                }
                else
                {
                    UpdateChangesToChildren("ShipCustomer");

                    //IN ADV, set the default ship customer's address to the ADV Custoemr Type address
                    if (Product != null && TIMSS.Common.Utilities.StringsEqual(Product.Subsystem, "ADV") && ShipCustomer.AdvertisingCustomer != null && ShipCustomer.AdvertisingCustomer.CustomerAddressId > 0L)
                    {
                        if (OrderAdvertisingDetail != null)
                        {
                            OrderAdvertisingDetail.DirectoryName = ShipCustomer.AdvertisingCustomer.DirectoryName;
                        }

                        ShipAddressTypeCode = ShipCustomer.AdvertisingCustomer.AddressTypeCode;
                        ShipAddressId = ShipCustomer.AdvertisingCustomer.CustomerAddressId;
                    }
                    else
                    {
                        // Otherwise the address is reset through SetShipAddress only when it
                        // differs from the default in CustomerInfoForOrder.
                        if (ShipAddressId != CustomerInfoForOrder.ShipAddressId || ShipAddressTypeCode != CustomerInfoForOrder.ShipAddressTypeCode)
                        {
                            // if the bill-to/ship-to pair changes and the ship mc doesn't change, don't override the ship address.
                            if (OrderMaster.ShipAddressId != 0
                               && CustomerInfoForOrder.ShipAddressId != OrderMaster.ShipAddressId && IsNewObjectFlag && OrderMaster.ShipMasterCustomerId == ShipMasterCustomerId)
                            {
                                SetShipAddress(OrderMaster.ShipAddressId, OrderMaster.ShipAddressTypeCode);
                            }
                            else
                            {
                                SetShipAddress(CustomerInfoForOrder.ShipAddressId, CustomerInfoForOrder.ShipAddressTypeCode);
                            }
                        }
                    }
                    // The rate structure is reconsidered only when the line already had a ship
                    // customer, so a first assignment keeps its rate. When a better one exists,
                    // the first qualified structure is applied.
                    if (!String.IsNullOrEmpty(oMasterCustomerID))
                    {
                        if (IsBetterRateStructureAvailable())
                        {
                            if (DetailQualifiedRateStructures != null)
                            {
                                if (Convert.ToString(DetailQualifiedRateStructures[0]) != RateStructure)
                                {
                                    SetRateStructure(Convert.ToString(DetailQualifiedRateStructures[0]), true);
                                }
                            }
                        }
                    }


                    // Applies only to retrieved lines with a coupon. Because of how && binds
                    // inside the ||, a new ship master id removes the coupon whatever its type. A
                    // sub id change alone removes it only when it is CUSTOMER_SPECIFIC.
                    if (ObjectState == BusinessObjectState.NoChange && CouponCode.Length > 0 && (
                        !TIMSS.Common.Utilities.StringsEqual(ShipMasterCustomerId, Convert.ToString(GetOriginalValue("ShipMasterCustomerId"))) ||
                        (ShipSubCustomerId != Convert.ToInt32(GetOriginalValue("ShipSubCustomerId")) && TIMSS.Common.Utilities.StringsEqual(Coupon.CouponTypeCode, "CUSTOMER_SPECIFIC"))
                    ))
                    {
                        RemoveCustomerSpecificCoupon(this);
                    }

                    // New MTG or XBT lines reapply line defaults to every badge, so attendees
                    // reflect the new ship customer.
                    if (IsNewObjectFlag && (TIMSS.Common.Utilities.StringsEqual(Subsystem, "MTG") || TIMSS.Common.Utilities.StringsEqual(Subsystem, "XBT")))
                    {
                        // Fill in Default Values For Any Attendees
                        foreach (OrderDetailBadge badge in Badges)
                        {
                            badge.SetDefaultsFromOrderDetail(this);
                        }
                    }

                    SetEmailAddressForDigitalSubscription(this);

                    // For XBT booths and shares the booth takes the ship customer as owner. For
                    // shares, every badge also takes the ship customer's label name as company.
                    if (TIMSS.Common.Utilities.StringsEqual(Subsystem, "XBT"))
                    {
                        if (TIMSS.Common.Utilities.StringInArr(ProductTypeCode, new string[] { "BOOTH", "SHARE" }))
                        {
                            ProductBooth.MasterCustomerId = ShipMasterCustomerId;
                            ProductBooth.SubCustomerId = ShipSubCustomerId;
                        }

                        if (TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "SHARE"))
                        {
                            foreach (OrderDetailBadge oBadge in Badges.Expand())
                            {
                                oBadge.CompanyName = ShipCustomer.LabelName;
                            }
                        }
                    }

                    // Retrieved lines reload their AR transactions when the loaded count differs
                    // from the stored count. Every loaded transaction then gets the new ship
                    // customer ids.
                    if (ObjectState == BusinessObjectState.NoChange && OrderLineTransactions.Count != GetNumberOfTransactionsForOrderLine())
                    {
                        OrderLineTransactions.Fill(true, true, false);
                    }
                    foreach (Milerel.API.Generated.AccountingInfo.ARTransaction agent in OrderLineTransactions)
                    {
                        agent.ShipMasterCustomerId = ShipMasterCustomerId;
                        agent.ShipSubCustomerId = ShipSubCustomerId;
                    }

                    if (Subsystem == "CRT")
                        SetCertificationValues();

                    // The taxable flag is refreshed from IsLineTaxable after all ship-to changes
                    // above.
                    TaxableFlag = this.IsLineTaxable;

                    // Flags the order master so its calculations run again after this change.
                    this.OrderMaster.OrderCalculationsRequired = true;

                    return true;
                }
            }

            public override bool ValidateShipCustomer()
			{
				#region AlreadyDefined
				// An unchanged ship customer pair passes without touching the issue. A changed
				// pair first clears any earlier inactive-customer issue.
				if (this.ShipMasterCustomerId == Convert.ToString(this.GetOriginalValue("ShipMasterCustomerId")) && this.ShipSubCustomerId == Convert.ToInt32(this.GetOriginalValue("ShipSubCustomerId")))
					return true;
				else
					this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_SHIPTO_CUSTOMER_INFO_ISSUE", this, "CustomerActiveFlag"));

				// The active check applies only when CustomerInfoForOrder describes this exact
				// pair. Otherwise the customer passes.
				if (CustomerInfoForOrder.MasterCustomerId == ShipMasterCustomerId &&
					CustomerInfoForOrder.SubcustomerId == ShipSubCustomerId)
				{
					if (!CustomerInfoForOrder.CustomerActiveFlag)
					{
						this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_SHIPTO_CUSTOMER_INFO_ISSUE", this, "CustomerActiveFlag", new string[] { "The detail ship customer is not currently marked as active." }));
						return false;
					}
				}
				#endregion AlreadyDefined
				return true;
			}

			/// <summary>
			/// Validates that the detail ship address exists for the ship customer
			/// </summary>
			public override bool ValidateShipAddress()
			{
				#region AlreadyDefined
				ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_CUSTOMER_ADDRESS_ISSUE", this, "SHIP_ADDRESS_TYPE"));

				// An address must match on both address id and address type code. The message gets
				// the customer's label name and the type's description.
				Milerel.API.Generated.CustomerInfo.CustomerAddressDetail detailAddress = this.ShipCustomer.AddressDetails.Expand().Find(o => o.CustomerAddressId == ShipAddressId && o.AddressTypeCode == ShipAddressTypeCode);

				if (detailAddress == null)
				{
					ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_CUSTOMER_ADDRESS_ISSUE", this, "SHIP_ADDRESS_TYPE", new string[] { "Detail Ship", this.ShipCustomer.LabelName, this.GetCodeDetail("ShipAddressTypeCode").Description }));
					return false;
				}
				#endregion AlreadyDefined
				return true;
			}

			public virtual Milerel.API.Generated.CustomerInfo.CustomerAddress GetShipAddress()
			{
				// Matches the address detail on id only, ignoring the type code. It then looks in
				// that detail's Addresses for the same id.
				Milerel.API.Generated.CustomerInfo.CustomerAddressDetail addrDetail = this.ShipCustomer.AddressDetails.Expand().Find(x => x.CustomerAddressId == ShipAddressId);
				return addrDetail.Addresses.Expand().Find(x => x.CustomerAddressId == ShipAddressId);
			}

			/// <summary>
			/// Sets the Order Detail Key Code property and validates Order Detail
			/// </summary>
			/// <param name="pKeyCode"></param>
			public override bool SetKeyCode(string pKeyCode)
			{
				#region AlreadyDefined
				string oKeyCode = KeyCode;
				#endregion AlreadyDefined
				#region prevalue
				// Assigned first because ValidateKeyCode compares KeyCode with its original value.
				KeyCode = pKeyCode;

				if (!ValidateKeyCode())
					return false;
				#endregion prevalue

				// A valid key code always sets market and list codes. Campaign, fund and appeal
				// are filled only where the line is blank and the key code has a value. MarketCode
				// is set directly, so ValidateMarketCode and the free-shipping update in
				// SetMarketCode do not run.
				if (base.KeyCode.Length > 0 && KeyCodeInfo != null)
				{
					MarketCode = KeyCodeInfo.MarketCode;
					ListCode = KeyCodeInfo.ListCode;
					if (String.IsNullOrEmpty(Campaign) && KeyCodeInfo.Campaign.Length > 0) Campaign = KeyCodeInfo.Campaign;
					if (String.IsNullOrEmpty(Fund) && KeyCodeInfo.Fund.Length > 0) Fund = KeyCodeInfo.Fund;
					if (String.IsNullOrEmpty(Appeal) && KeyCodeInfo.Appeal.Length > 0) Appeal = KeyCodeInfo.Appeal;
				}
				else if (String.IsNullOrEmpty(base.KeyCode))
				{
					// Clearing the key code also clears market and list codes. Campaign, fund and
					// appeal are kept.
					MarketCode = "";
					ListCode = "";
				}
				UpdateChangesToChildren("KeyCode");
				return true;
			}

			/// <summary>
			/// Sets the Order Detail List code
			/// </summary>
			/// <param name="pListCode"></param>
			/// <returns></returns>
			public override bool SetListCode(string pListCode)
			{
				var oListCode = ListCode;
				ListCode = pListCode;
				// ValidateListCode in this class always returns true, so this path always
				// propagates and returns true.
				if (!ValidateListCode())
					return false;
				UpdateChangesToChildren("ListCode");
				return true;
			}

			/// <summary>
			/// Sets the Market Code property in the Order Detail table
			/// </summary>
			/// <param name="pMarketCode"></param>
			/// <returns></returns>
			public override bool SetMarketCode(string pMarketCode)
			{
				var oMarketCode = MarketCode;

				MarketCode = pMarketCode;
				if (!ValidateMarketCode())
					return false;

				// Free shipping is recomputed only after the market code validates.
				LineQualifiedForFreeShipping = IsFreeShipViaCode();
				UpdateChangesToChildren("MarketCode");
				return true;
			}

			/// <summary>
			/// Validates if the given listcode has valid relationship in any marketcode segment .
			/// </summary>
			/// <returns>false,if any issues exists </returns>
			public override bool ValidateListCode()
			{
				return true;
			}

			/// <summary>
			/// Validates the Key Code in the Detail to ensure it is a valid code
			/// </summary>
			/// <returns></returns>
			/// <key name="ORD_INVALID_KEY_CODE_ISSUE">{0} - The “Detail Key Code” is invalid.</key>
			public override bool ValidateKeyCode()
			{
				#region AlreadyDefined
				string ISSUE_FIELD = null;
				// An unchanged key code returns true without asserting or clearing the issue.
				if (KeyCode == Convert.ToString(GetOriginalValue("KeyCode")))
					return true;

				#endregion AlreadyDefined

				// Only a non-empty code with no KeyCodeInfo is invalid, so an empty key code
				// passes.
				bool Assert = (KeyCode.Length > 0 && KeyCodeInfo == null);
				ValidationIssues.Assert(Assert, new IssueBase("ORD_INVALID_KEY_CODE_ISSUE", this, null, null));
				return !Assert;	//Assert goes reverse way as per rules.
			}

			/// <summary>
			/// Validates the Market Code and then Canonical Data Definitions are applied
			/// </summary>
			/// <key name="ORD_INVALID_MARKET_CODE_ISSUE">Invalid Code {0}  which is used in Detail Line Market Code segment</key>
			public override bool ValidateMarketCode()
			{
				#region AlreadyDefined
				// The issue is cleared before the unchanged check, so an unchanged code also ends
				// with no issue.
				this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_MARKET_CODE_ISSUE", this, null));
				if (MarketCode == System.Convert.ToString(GetOriginalValue("MarketCode")))
					return true;
				#endregion

				// An empty market code passes. A non-empty one fails when the line has no product
				// code.
				bool result = MarketCode.Length == 0;
				if (ProductCode.Length > 0)
				{
					// The market code must exist, be active and have started on or before the
					// order date. A ValidTo of DateTime.MinValue means it has no end date.
					if (MarketCode.Length > 0 && MarketCodeInfo != null && MarketCodeInfo.ActiveFlag && MarketCodeInfo.ValidFrom.Date <= OrderDate.Date &&
						(MarketCodeInfo.ValidTo == DateTime.MinValue || MarketCodeInfo.ValidTo.Date >= OrderDate.Date))
					{
						// A market code with no details fits any product. Otherwise one detail
						// must match the subsystem, with parent product and product code each
						// blank or equal. For example, subsystem "MTG" with both blank fits every
						// MTG line.
						result = MarketCodeInfo.Details == null || MarketCodeInfo.Details.Expand().Count == 0;
						if (!result)
						{
							foreach (Milerel.API.Generated.MarketingInfo.MarketingMarketDetail detail in MarketCodeInfo.Details)
							{
								result = TIMSS.Common.Utilities.StringsEqual(detail.Subsystem, Subsystem) && TIMSS.Common.Utilities.StringInArr(detail.ParentProduct, new string[] { "", ParentProduct }) && TIMSS.Common.Utilities.StringInArr(detail.ProductCode, new string[] { "", ProductCode });
								if (result) break;
							}
						}
					}
				}
				// The issue is raised when the code is invalid and carries the order line number
				// as {0}.
				ValidationIssues.Assert(!result, new IssueBase("ORD_INVALID_MARKET_CODE_ISSUE", this, null, new string[] { OrderLineNumber.ToString() }));
				return result;
			}
			#endregion orderDetails Helper methods
			#endregion userDefinedMethods
		}
}
