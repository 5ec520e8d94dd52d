/*
 * Decides and checks the line status and fulfillment status of one order line, as part of
 * OrderDetail. A new line's status comes from the order master, from its parent line, or from the
 * organization unit's default for the line's subsystem. Pricing and short-pay rules can then
 * override it. Status changes are checked against the status from
 * GetOriginalValue("LineStatusCode"). A rejected change either raises the
 * ORD_INVALID_STATUS_CHANGE_ISSUE issue or, when IsMasterChange is true, quietly puts back the
 * original status and date. The public setters save the prior value in PreservedOrderData,
 * validate, stamp the date and copy the new code to child lines.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;


using Milerel.API;
using Milerel.API.Core;
using Milerel.API.Core.Validation;

using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;

using TIMSS.Enumerations;
using static TIMSS.Common.Utilities;
using CodeDetail = Milerel.API.Core.ICodeItemEntry;

namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderDetail : Generated.OrderInfo.OrderDetail
    {
        #region OrderDetail.OrderDetail(False)

        #region Methods
        /// <summary>
        /// Fills LineStatusCode for a line just added to the collection. When the master order is
        /// proforma ("P"), an empty status simply takes the master's code and the branches below
        /// are skipped.
        /// </summary>
        public virtual void SetDefaultLineStatus()
        {
            # region Set the Line Status for a new object added to the collection

            // A status that is already set is kept here and may still be replaced by the branches
            // below.
            if (string.IsNullOrEmpty(this.LineStatusCode))
            {
                this.LineStatusCode = OrderMaster.OrderStatusCode;
            }

            // The code list is fetched here but is used only by the third branch, to check that
            // the parent's status is a known code.
            if (!StringsEqual(this.OrderMaster.OrderStatusCode, "P"))
            {
                ICodeItemList _lineStatusCodeItem = this.GetCodeList((CodePropertyInfo)((PropertyInfoList)this.Schema)["LineStatusCode"]);

                // Booth products and children of a proforma parent are always proforma, whatever
                // the other rules say.
                if (StringsEqual(this.ParentDetail.LineStatusCode, "P") || StringsEqual(this.ProductTypeCode, "BOOTH"))
                {
                    this.LineStatusCode = "P";
                }

                else if (!(!string.IsNullOrEmpty(this.ParentDetail.LineStatusCode) && !StringsEqual(this.ParentDetail.ProductTypeCode, "P")) || ((this.ParentDetail.OrderLineNumber == this.ParentDetail.RelatedLineNumber) && (this.ParentDetail.OrderLineNumber == this.OrderLineNumber)))
                {
                    // This branch runs when the parent has no status, when the parent's
                    // ProductTypeCode is "P", or when the parent is a top-level line that is this
                    // same line. In those cases the line gets its subsystem default instead of
                    // inheriting.
                    this.LineStatusCode = GetDefaultLineStatus(this.Subsystem);
                }

                else if (_lineStatusCodeItem.CodeList.Exists((o) => o.Code == this.ParentDetail.LineStatusCode))
                {
                    // The child inherits its parent's status, but only when that status is a valid
                    // LineStatusCode entry.
                    this.LineStatusCode = this.ParentDetail.LineStatusCode;
                }

                else
                {
                    // A parent status that is missing from the code list falls back to proforma.
                    this.LineStatusCode = "P";
                }
            }

            # endregion
        }

        #region OrderDetail.GetDefaultLineStatus
        /// <summary>
        /// Maps a subsystem code to the default status set on the organization unit from
        /// CachedApplicationOrganizationUnit. A subsystem not listed in the switch keeps the
        /// starting value "A".
        /// </summary>
        public virtual string GetDefaultLineStatus(string subSystem)
        {
            # region Set the Line Status based on the Department's Default Status

            // This starting value is also the fallback used below when the configured default is
            // blank.
            string _statusCode = "A";

            switch (subSystem)
            {
                case "SUB":
                    _statusCode = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId).DefaultSubStatusCode;
                    break;

                case "MTG":

                    _statusCode = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId).DefaultMeetingStatusCode;
                    break;

                case "XBT":

                    _statusCode = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId).DefaultExhibitionStatusCode;
                    break;

                case "CRT":

                    _statusCode = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId).DefaultCertificationStatusCode;
                    break;

                case "FAC":

                    _statusCode = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId).DefaultFacilityStatusCode;
                    break;

                case "FND":

                    // Cash and matching-gift fund lines stay proforma, which matches the rule in
                    // ValidateLineStatusCodeChange that such lines can only be Active once payment
                    // is made.
                    if (StringInArr(this.ProductTypeCode, new string[] {
					"CASH",
					"MATCHING_GIFT"
				}))
                    {
                        _statusCode = "P";
                    }
                    else
                    {
                        _statusCode = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId).DefaultFundRaisingStatusCode;
                    }

                    break;

                case "MBR":

                    _statusCode = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId).DefaultMembershipStatusCode;
                    break;

                case "MISC":

                    _statusCode = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId).DefaultMscStatusCode;
                    break;

                case "INV":

                    _statusCode = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId).DefaultInventoryStatusCode;
                    break;

                case "ADV":

                    _statusCode = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId).DefaultAdvertisingStatusCode;
                    break;

                case "ECD":

                    _statusCode = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId).DefaultECDStatusCode;
                    break;
                case "PCK":

                    _statusCode = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId).DefaultPackageStatusCode;
                    break;
            }

            // A blank configured default means Active. For example, subsystem "MTG" with
            // DefaultMeetingStatusCode "" returns "A".
            if (_statusCode.Length == 0)
            {
                _statusCode = "A";
            }

            return _statusCode;

            #endregion
        }
        #endregion

        #region OrderDetail.GetFufillStatusCode

        /// <summary>
        /// Works out the fulfillment status for the line from its product and subsystem. It also
        /// sets InvoicePostedFlag as a side effect, so the order of calls relative to invoice
        /// handling matters. It returns "" when there is no Product.
        /// </summary>
        public virtual string GetFufillStatusCode()
        {
            string _fulfillStatusCode = "";


            if (this.Product != null)
            {
                // Products of type "S" in the INV subsystem are checked first, so they get "N"
                // without InvoicePostedFlag being changed.
                if (StringsEqual(this.Product.ProductTypeCode, "S") && this.Product.Subsystem == "INV")
                {
                    _fulfillStatusCode = "N";
                }

                else if (StringsEqual(this.Subsystem, "INV"))
                {
                    // Inventory lines are not posted to invoice here; the result is "N".
                    this.InvoicePostedFlag = false;
                    _fulfillStatusCode = "N";
                }

                else if (StringsEqual(this.Subsystem, "ADV"))
                {
                    if (StringsEqual(this.LineStatusCode, "A"))
                    {
                        // An active advertising line takes its status from GetADVFulfillStatus,
                        // and it counts as invoice-posted only when that status is "A".
                        _fulfillStatusCode = GetADVFulfillStatus();

                        this.InvoicePostedFlag = StringsEqual(_fulfillStatusCode, "A");
                    }
                    else
                    {
                        this.InvoicePostedFlag = false;
                        _fulfillStatusCode = "N";
                    }
                }

                else if (StringsEqual(this.Subsystem, "ECD"))
                {
                    if (StringsEqual(this.LineStatusCode, "A"))
                    {
                        // An active ECD line takes its status from ProductIsDigitalPreOrder, and
                        // posting follows the same "A" test as advertising.
                        _fulfillStatusCode = this.ProductIsDigitalPreOrder();

                        this.InvoicePostedFlag = StringsEqual(_fulfillStatusCode, "A");
                    }
                    else
                    {
                        _fulfillStatusCode = "N";
                        this.InvoicePostedFlag = false;
                    }
                }
                else
                {
                    // In every other subsystem the line is fulfilled at once. It is posted to
                    // invoice unless the product has zero price; for example, a zero-price product
                    // gives "A" with InvoicePostedFlag false.
                    this.InvoicePostedFlag = !this.Product.ZeroPriceFlag;

                    _fulfillStatusCode = "A";
                }
            }

            return _fulfillStatusCode;
        }
        #endregion
        #region OrderDetail.OverrideLineStatus
        /// <summary>
        /// Runs the override with the transfer check switched on.
        /// </summary>
        public virtual void OverrideLineStatus()
        {
            OverrideLineStatus(false);
        }

        /// <summary>
        /// Moves an active order's line to Active or Proforma based on pricing and short-pay rules.
        /// It only acts when the master order is "A", the line type is not "IC" or "PK", and the
        /// line was not transferred from another order, unless blnIgnoreTransferCheck is true.
        /// </summary>
        public virtual void OverrideLineStatus(bool blnIgnoreTransferCheck)
        {
            #region

            // An empty _string means no override applies, and LineStatusCode is left as it is.
            string _string = "";
            bool blnCanMoveBackToProforma = false;

            if ((TransferFromOrder.Length == 0 | blnIgnoreTransferCheck) && StringsEqual(this.OrderMaster.OrderStatusCode, "A") && !(StringsEqual(this.LineTypeCode, "IC") | StringsEqual(this.LineTypeCode, "PK")))
            {

                // Zero-price and component-priced standing-order lines become Active, unless they
                // sit below level 1 under a proforma parent.
                if ((this.Product.ZeroPriceFlag) || this.IsStandingOrderProductWithComponentPricing())
                {
                    if (!((this.LineLevel > 1) && this.ParentDetail.LineStatusCode == "P"))
                    {
                        _string = "A";
                    }
                }
                else if ((!(this.Product.DirectPriceUpdateFlag) && (this.PriceItem.Price == decimal.Zero && !this.PriceItem.UseScheduleFlag && !((this.LineLevel > 1) && this.ParentDetail.LineStatusCode == "P")) && (this.PriceItem.ScheduleId.Length == 0)) && (this.PriceItem.ScheduleId.Length == 0))
                {
                    // A zero price with no schedule and no direct price update makes the line
                    // Active without payment.
                    _string = "A";

                    //Set this Flag to True, so at least this Line will be Valid when setting BadDebit Order w/o a Fee Rate on a $0 Product
                    blnCanMoveBackToProforma = true;
                }

                else if (StringsEqual(this.RateCodeItem.ShortPayProcCode, "REJECT") | StringsEqual(this.RateCodeItem.ShortPayProcCode, "ADJUST") | (StringsEqual(this.RateCodeItem.ShortPayProcCode, "AR") && (this.PaidAmount < this.PriceItem.MinPrice)))
                {
                    // Short-pay codes REJECT and ADJUST always force proforma. Code AR forces it
                    // only when PaidAmount is below the price's MinPrice; for example, 40 paid
                    // against a MinPrice of 50 gives "P".
                    _string = "P";
                }

                else if (this.Product.DirectPriceUpdateFlag && this.PriceItem.Price == decimal.Zero)
                {
                    // A product priced directly by the user that still has a zero price stays
                    // proforma until a price is entered.
                    _string = "P";
                }

                // Waitlisted meeting lines ("W") and "B" inventory lines keep their status even
                // when an override was chosen.
                if ((_string.Length > 0 && ((!(StringsEqual(this.Subsystem, "MTG") && StringsEqual(this.LineStatusCode, "W"))) && (!(StringsEqual(this.Subsystem, "INV") && StringsEqual(this.LineStatusCode, "B"))))))
                {
                    this.LineStatusCode = _string;

                    if (blnCanMoveBackToProforma)
                    {
                        // CanMoveBackToProforma is only ever set to true here, and only for the
                        // zero-price branch.
                        this.CanMoveBackToProforma = true;
                    }
                }
            }

            #endregion
        }
        #endregion

        #region OrderDetail.ValidateLineStatusChangeFromProformaToActive
        /// <summary>
        /// Runs the extra checks for a line that has become Active, usually after moving from
        /// proforma. It returns true when LineStatusCode is not "A", and also for in-kind, stock
        /// and asset fund products, which skip every check.
        /// </summary>
        protected virtual bool ValidateLineStatusChangeFromProformaToActive(bool IsMasterChange = false)
        {
            #region

            string _message = null;
            bool _isInvalidStatusChange = false;
            bool _result = true;


            if (StringsEqual(this.LineStatusCode, "A"))
            {
                if (!(Subsystem == "FND" && StringInArr(ProductTypeCode, new string[] {"INKIND", "STOCK", "ASSET"}))) 
                {
                    if (!this.ValidationIssues.Contains(_message))
                    {
                        this.IsShortPayOverriden = false;
                    }

                    // Zero-price lines and component-only standing products skip the payment
                    // checks and go straight to the inventory step.
                    if (!this.Product.ZeroPriceFlag && (!this.Product.IsComponentOnlyStandingProduct))
                    {
                        // A short-pay reject or ADJUST rate code hands the decision to
                        // IsOverrideShortPayRestrictions. This applies to fund products only when
                        // they create a transaction.
                        if ((this.IsShortPayReject || ((this.RateCodeItem != null) && (StringsEqual(this.RateCodeItem.ShortPayProcCode, "ADJUST")))) && ((StringsEqual(this.Product.Subsystem, "FND") && this.Product.CreateTransactionFlag) || (!StringsEqual(this.Product.Subsystem, "FND"))))
                        {
                            _result = IsOverrideShortPayRestrictions(IsMasterChange);
                        }
                        else
                        {
                            // A child cannot be Active under a parent that is not Active. A
                            // top-level line whose ParentDetail is itself already passes this
                            // test.
                            if (!StringsEqual(ParentDetail.LineStatusCode, "A"))
                            {
                                _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "");
                                // When IsMasterChange is true, the helper reverts the status and
                                // returns false, so _result stays true.
                                _result = !_isInvalidStatusChange;
                            }
                        }
                    }
                        

                    if (this.Subsystem == "INV")
                    {
                        // Active inventory lines get their shipped or pre-shipped state from the
                        // master order's PosFlag.
                        SetShippedOrPreshipped(this.OrderMaster.PosFlag);
                    }
                }
            }
            return _result;

            #endregion
        }
        #endregion

        #region OrderDetail.ValidateLineStatusCodeChange
        /// <summary>
        /// Checks the new LineStatusCode against the master status, the parent status and the
        /// original status. It returns false only when an issue was raised. Under IsMasterChange a
        /// bad change is reverted by IsInvalidStatusChangeIssueReqd and still returns true. When
        /// the change is allowed, any earlier invalid-status issue is cleared.
        /// </summary>
        protected virtual bool ValidateLineStatusCodeChange(bool IsMasterChange = false)
        {
            #region 

            const string ISSUE_MESSAGE = "LineStatus has to be Profoma when Master status is Proforma";
            string _message = null;
            bool _isInvalidStatusChange = false;

            // An empty status is not an error; the original value is put back.
            if (this.LineStatusCode.Length == 0)
            {
                this.LineStatusCode = Convert.ToString(this.GetOriginalValue("LineStatusCode"));
                return true;
            }
            else if (StringsEqual(this.OrderMaster.OrderStatusCode, "P") && !StringInArr(this.LineStatusCode, new string[] {
			"P",
			"B"
		}))
            {
                // While the master is proforma, a line may only be "P" or "B".
                _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, ISSUE_MESSAGE);
                return !_isInvalidStatusChange;
            }
            else if (ParentDetail.OrderLineNumber != OrderLineNumber && StringsEqual(ParentDetail.LineStatusCode, "P") && !StringsEqual(LineStatusCode, "P"))
            {
                // The check against ParentDetail's own line number leaves out top-level lines
                // whose parent is themselves.
                _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "The Line Status of a sub-product cannot be Active if the Master Product is not Active");
                return !_isInvalidStatusChange;
            }
            else
            {
                // A new line has no meaningful original status, so only the target status is
                // checked.
                if (this.IsNewObjectFlag)
                {
                    // Hold ("H") needs a saved line.
                    if (StringsEqual(this.LineStatusCode, "H"))
                    {
                        _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "Save the order first.");
                        return !_isInvalidStatusChange;
                    }
                    else if (this.LineStatusCode == "A")
                    {
                        if (StringsEqual(this.Subsystem.ToUpper(), "FND") && StringInArr(this.ProductTypeCode, new string[] {
					"CASH",
					"MATCHING_GIFT"
				}))
                        {
                            _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "CASH or MATCHING_GIFT type of Fund Product line status can only be Proforma unless Payment is made");
                            return !_isInvalidStatusChange;
                        }
                        else if (!IsChangeToActiveValid(IsMasterChange))
                        {
                            return false;
                        }

                        // A new line moving to Active must pass both the general Active check and
                        // the proforma-to-Active checks.
                        return this.ValidateLineStatusChangeFromProformaToActive(IsMasterChange);
                    }
                }
                else
                {
                    // Every transition below is judged from this original value, upper-cased, and
                    // not from the value held before the latest call.
                    string _oldStatCode = Convert.ToString(this.GetOriginalValue("LineStatusCode"));

                    switch (_oldStatCode.ToUpper())
                    {
                        # region case "B":
  						// Any change away from "B" raises an issue, whatever the new status is.
  						case "B":
                            _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "");
                            return !_isInvalidStatusChange;
                            # endregion
                        #region case "W":

						case "W":
                            // A waitlisted line cannot go back to proforma, and going to Active
                            // must pass IsChangeToActiveValid. Other targets fall through to the
                            // hold check.
                            if (StringsEqual(this.LineStatusCode, "P"))
                            {
                                _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "Waitlisted status cannot be changed to Proforma.");
                                return !_isInvalidStatusChange;
                            }
                            else if (StringsEqual(this.LineStatusCode, "A"))
                            {
                                if (!IsChangeToActiveValid(IsMasterChange))
                                    return false;
                            }
                            break;
                            #endregion
                        # region case "P":

  						case "P":

                            // Leaving proforma runs the Active checks whatever the new status is.
                            if (!this.IsChangeToActiveValid(IsMasterChange))
                            {
                                return false;
                            }

                            return this.ValidateLineStatusChangeFromProformaToActive(IsMasterChange);
                            # endregion
                        # region case "C":
  						case "C":

  						// Cancelled ("C") and "R" lines share the same handler, so any change away
  						// from them is rejected.
  						case "R":
                            _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "");
                            return !_isInvalidStatusChange;
                            # endregion
                        #region case "A":
						case "A":
                            // An invoiced Active line may only move to Hold.
                            if (this.InvoiceNumber.Length > 0 && !StringsEqual(this.LineStatusCode, "H"))
                            {
                                _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "");
                                return !_isInvalidStatusChange;
                            }
                            else if (StringsEqual(this.Subsystem, "INV"))
                            {
                                // The shipping re-check runs when the inventory line goes back to
                                // proforma, or when its original warehouse is a point-of-sale
                                // warehouse.
                                if (StringsEqual(this.LineStatusCode, "P") || ((!string.IsNullOrEmpty(Convert.ToString(this.GetOriginalValue("WarehouseId"))) && this.Product.InventoryProduct.Details.Find((o) => o.WarehouseId == Convert.ToString(this.GetOriginalValue("WarehouseId"))).WarehouseInfo.PosFlag)))
                                {
                                    SetShippedOrPreshipped(this.OrderMaster.PosFlag);

                                    // The follow-up checks run only when the object has unsaved
                                    // changes.
                                    if ((this.ObjectState != BusinessObjectState.NoChange))
                                    {
                                        // The non-bitwise '&' evaluates both sides; the line is
                                        // rejected when the product is not inventoried and has no
                                        // inventory details.
                                        if (!this.Product.InventoryProduct.InventoriedFlag & this.Product.InventoryProduct.Details.Count == 0)
                                        {
                                            _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "Pre-shipped and Non Inventoried product cannot be set as Proforma.");
                                            return !_isInvalidStatusChange;
                                        }
                                        else if (StringsEqual(this.FulfillStatusCode, "L"))
                                        {
                                            _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "Packing slip has already been printed.");
                                            return !_isInvalidStatusChange;
                                        }
                                        else if (this.ComponentAlreadyCommitted())
                                        {
                                            _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "Component already been shipped or Packing slip has been printed.");
                                            return !_isInvalidStatusChange;
                                        }
                                    }
                                }
                            }
                            break;
                            #endregion
                        #region case "H":
						case "H":
                            // From Hold, only a move back to Active is allowed. Even that is
                            // refused for inventory lines whose fulfillment is already "L", "P" or
                            // "S".
                            if (!StringsEqual(this.LineStatusCode, "A"))
                            {
                                _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "");
                                return !_isInvalidStatusChange;
                            }
                            else if (StringsEqual(this.LineStatusCode, "A") && StringsEqual(this.Subsystem, "INV") && StringInArr(this.FulfillStatusCode, new string[] {"L", "P", "S"}))
                            {
                                _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "");
                                return !_isInvalidStatusChange;
                            }
                            break;
                        #endregion
                    }

                    // Changing to Hold
                    if (StringsEqual(this.LineStatusCode, "H"))
                    {
                        // Moving from Active to Hold is refused for inventory lines whose
                        // fulfillment is "L", "P" or "S". Under IsMasterChange the helper returns
                        // false, so this path goes on to return true.
                        if (StringsEqual(_oldStatCode, "A"))
                            if (this.InvoiceNumber.Length != 0 || StringsEqual(this.Subsystem, "INV"))
                                if (StringsEqual(this.Subsystem, "INV") && StringInArr(this.FulfillStatusCode, new string[] {"L", "P", "S"}))
                                {
                                    _isInvalidStatusChange = IsInvalidStatusChangeIssueReqd(IsMasterChange, "");

                                    if (_isInvalidStatusChange)
                                    {
                                        return false;
                                    }
                                }
                    }
                }

                //'' Remove the issue
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "LINE_STATUS_CODE"));

                return true;
            }

            #endregion
        }
        #endregion
        /// <summary>
        /// True only on a real transition to Active: current status "A" and original status
        /// anything else.
        /// </summary>
        protected virtual bool LineStatusChangedToActive
        {
            get
            {
                return (this.LineStatusCode == "A") && (Convert.ToString(this.GetOriginalValue("LineStatusCode")) != "A");
            }
        }
        #region OrderDetail.SetLineStatusCode
        /// <summary>
        /// Sets a new line status and runs all of its follow-up steps. The old value is saved under
        /// the line number, the new code is written, cancel and short-pay issues are updated, and
        /// the change is validated. On success the status date is stamped and the code is copied to
        /// the child lines. It returns false when validation fails, and the new code stays in place
        /// unless the validation itself reverted it.
        /// </summary>
        public override bool SetLineStatusCode(string pLineStatusCode)
        {
            #region

            // Save the original value in the Preserved Data before
            // changing it.

            string _origStatusCode = this.LineStatusCode;
            // The value is saved before it is overwritten so the prior value can be recovered
            // later.
            this.PreservedOrderData.SetValue("LineStatusCode", this.OrderLineNumber, this.LineStatusCode);
            this.LineStatusCode = pLineStatusCode;

            //'' Retrieve the Code Details of the Original Status and the New Status
            CodeDetail _oldStatusDetail = this.GetCodeDetail("LineStatusCode", Convert.ToString(this.GetOriginalValue("LineStatusCode")));
            CodeDetail _newStatusDetail = this.GetCodeDetail("LineStatusCode");
            string _oldStatusDescription;
            string _newStatusDescription;

            _oldStatusDescription = _oldStatusDetail.Description;

            _newStatusDescription = _newStatusDetail.Description;
            //'' Remove the Issue for Cancelled Products is present or not
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "CANCEL_LINE_STATUS_CODE"));

            // Cancelled or "R" lines always carry an issue until a reason code is given. This path
            // returns without validation, without a new status date and without updating the child
            // lines.
            if (StringInArr(this.LineStatusCode, new string[] {"C", "R"}))
            {   
                //'' This line will always have an issue raised to ensure a Cancelled Reason Code is added.
                this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "CANCEL_LINE_STATUS_CODE", new string[] {
				"Line Status",
				_oldStatusDescription,
				_newStatusDescription,
				""
			}));

                return true;
            }
            else
            {
                string _issueKey = string.Empty;
                _issueKey = IssueBase.GetIssueKey("ORD_OVERRIDE_SHORT_PAY_ISSUE", this, null);
                // When an Active line goes back to proforma, an open short-pay override issue, or
                // one answered Yes, no longer applies and is removed. An issue answered any other
                // way is kept.
                if (_origStatusCode == "A" && this.LineStatusCode == "P" && this.ValidationIssues.Contains(_issueKey) && (!this.ValidationIssues[_issueKey].Responded || this.ValidationIssues[_issueKey].Response.StandardResponseValue == StandardResponseEnum.Yes))
                {
                    this.ValidationIssues.Remove(_issueKey);
                }
            }

            if (!this.ValidateLineStatusCode())
            {
                return false;
            }

            // Only the date part of the server time is stored.
            this.LineStatusDate = Global.App.ServerDateTime.Date;
            //'Copy this new lines status code to any child lines.
            this.UpdateChangesToChildren("LineStatusCode");
            return true;

            #endregion
        }
        #endregion
        #region OrderDetail.SetFulfillStatusCode

        /// <summary>
        /// Sets the fulfillment status in the same order as SetLineStatusCode: save the prior
        /// value, write the new one, validate, and only on success stamp FulfillDate and copy the
        /// code to the child lines.
        /// </summary>
        public override bool SetFulfillStatusCode(string pFulfillStatusCode)
        {
            #region

            this.PreservedOrderData.SetValue("FulfillStatusCode", this.OrderLineNumber, this.FulfillStatusCode);
            this.FulfillStatusCode = pFulfillStatusCode;

            //'' Perform Validation
            if (!this.ValidateFulfillStatusCode())
            {
                return false;
            }

            this.FulfillDate = Global.App.ServerDateTime.Date;
            //'Copy this new lines status code to any child lines.
            this.UpdateChangesToChildren("FulfillStatusCode");
            return true;

            #endregion
        }
        #endregion
        #region OrderDetail.IsChangeToActiveValid

        /// <summary>
        /// Decides whether a move to Active may go ahead. A non-master change always goes on to the
        /// subsystem checks. A master change can have the move reverted and still return true; the
        /// false return comes only from the MTG branch, or from the INV branch in a non-master
        /// change.
        /// </summary>
        protected virtual bool IsChangeToActiveValid(bool IsMasterChange)
        {
            #region

            bool _returnValue = true;

            // The flag starts true and can only become false during a master change, in the
            // branches below.
            bool _isInvalidStatusChange = true;

            if (IsMasterChange)
            {
                // This handles an unpaid, directly priced line whose price still equals its
                // BaseUnitPrice. Example: price 25, total 25, and the first rate code's
                // ShortPayProcCode "AR" keep the flag true and go on to the subsystem checks. A
                // total of 0 clears the flag, which reverts the change.
                if (this.PaidAmount == decimal.Zero && this.Product.DirectPriceUpdateFlag && !this.PriceItem.UseScheduleFlag && this.PriceItem.Price == this.BaseUnitPrice)
                {
                    if ((this.GetTotalAmount() != decimal.Zero) && this.PriceItem.Price > decimal.Zero && (StringsEqual(this.Product.RateCodes.Expand()[0].ShortPayProcCode, "AR")))
                    {
                        _isInvalidStatusChange = true;
                    }
                    else
                    {
                        _isInvalidStatusChange = false;
                    }
                }

                else if (StringsEqual(this.Subsystem, "INV") && !this.Product.InventoryProduct.InventoriedFlag && this.Product.InventoryProduct.Details.Count == 0)
                {
                    _isInvalidStatusChange = true;
                }
                else if (this.GetTotalAmount() > decimal.Zero)
                {
                    // An unchanged top-level line whose status differs from its subsystem default
                    // clears the flag, so the master change does not touch it.
                    if (this.ObjectState == BusinessObjectState.NoChange && OrderLineNumber == RelatedLineNumber && !StringsEqual(GetDefaultLineStatus(Subsystem), LineStatusCode))
                    {
                        _isInvalidStatusChange = false;
                    }
                }
            }

            //'' Check for Standing Order Component Product.
            if (!_isInvalidStatusChange && this.LineTypeCode == "IC" && this.ParentDetail.LineStatusCode == "A")
            {
                _isInvalidStatusChange = true;
            }

            //Reset the Status to its old value.
            if (!_isInvalidStatusChange)
            {
                // When the flag is clear, the status and its date go back to their original values
                // and the call reports success.
                this.LineStatusCode = Convert.ToString(this.GetOriginalValue("LineStatusCode"));
                this.LineStatusDate = Convert.ToDateTime(this.GetOriginalValue("LineStatusDate"));

                return true;
            }

            switch (this.Subsystem)
            {
                case "INV":
                    // Inventoried products are checked for stock only when inventory is not
                    // already committed at proforma. Otherwise the shipped or pre-shipped state is
                    // set directly.
                    if (this.Product.InventoryProduct.InventoriedFlag && !this.CommitInventoryOnPerformaFlag)
                    {
                        _returnValue = IsInventoryStatusChangeValid(IsMasterChange);

                        // During a master change a failed inventory check reverts the line and
                        // returns true, so one line does not stop the whole order change.
                        if (!_returnValue & IsMasterChange)
                        {
                            //Reset the Status to its old value - Product might be OnDemand
                            this.LineStatusCode = Convert.ToString(this.GetOriginalValue("LineStatusCode"));
                            this.LineStatusDate = Convert.ToDateTime(this.GetOriginalValue("LineStatusDate"));
                            _returnValue = true;
                        }
                    }
                    else
                    {
                        this.SetShippedOrPreshipped(this.OrderMaster.PosFlag);
                    }

                    break;
                case "MTG":

                    if (!IsMeetingStatusChangeValid(IsMasterChange))
                    {
                        _returnValue = false;
                    }

                    break;
                case "ADV":
                    // Advertising and all other subsystems are accepted without further checks.
                    break;
            }

            return _returnValue;

            #endregion
        }
        #endregion

        #region OrderDetail.IsInvalidStatusChangeIssueReqd
        /// <summary>
        /// Either raises the invalid-status issue (non-master change, returns true) or reverts
        /// LineStatusCode and LineStatusDate to their original values (master change, returns
        /// false, no issue). An empty IssueMessage still raises the issue, with a blank message.
        /// </summary>
        protected virtual bool IsInvalidStatusChangeIssueReqd(bool IsMasterChange, string IssueMessage)
        {
            #region

            bool _isInvalidStatusChange = false;

            string _oldStatusDescription = null;
            string _newStatusDescription = null;

            //'' Retrieve the Code Details of the Original Status and the New Status
            _oldStatusDescription = this.GetCodeDetail("LineStatusCode", Convert.ToString(this.GetOriginalValue("LineStatusCode"))).Description;
            // Both descriptions are read before any revert, so the issue text shows the rejected
            // new status.
            _newStatusDescription = this.GetCodeDetail("LineStatusCode").Description;

            //'' Remove the issue
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "LINE_STATUS_CODE"));

            if (!IsMasterChange)
            {
                //'' Add it again
                this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "LINE_STATUS_CODE", new string[] {
				"Line Status",
				_oldStatusDescription,
				_newStatusDescription,
				IssueMessage
			}));
                _isInvalidStatusChange = true;
            }
            else
            {
                //Reset the Status to its old value.
                this.LineStatusCode = Convert.ToString(this.GetOriginalValue("LineStatusCode"));
                this.LineStatusDate = Convert.ToDateTime(this.GetOriginalValue("LineStatusDate"));
            }

            return _isInvalidStatusChange;

            #endregion
        }
        #endregion

        #region OrderDetail.ChangeComponentLineStatus
        /// <summary>
        /// A component line under a proforma parent is forced to proforma. It returns true only
        /// when that assignment happened; top-level lines, where OrderLineNumber equals
        /// RelatedLineNumber, are never changed.
        /// </summary>
        protected virtual bool ChangeComponentLineStatus()
        {
            bool _modified = false;

            # region Change Component Line Status

            if (OrderLineNumber != RelatedLineNumber && StringsEqual(this.ParentDetail.LineStatusCode, "P"))
            {
                this.LineStatusCode = this.ParentDetail.LineStatusCode;
                _modified = true;
            }

            return _modified;

            # endregion
        }
        #endregion

        #endregion

        #endregion
    }
}
