/*
 * Extends the generated order line with custom rules for zip-linked membership products, meeting
 * registration capacity, wait-listing and free badges. GetZipLinkProductForMemberGroup runs the
 * query built by GetSelectRequest_GetZipLinkProductForMemberGroup. It filters rows by currency
 * through IsZipLinkCurrencyValid and by date, then returns a delimited list of products with their
 * postal ranges, and IsAddressZiplinked separately tests one such range against an address.
 * SetMeetingValues looks up the meeting product through GetMeetingInfo, sets fulfillment and cycle
 * dates, and checks capacity using CanOverrideMeetingCapacity, the cached
 * CommitMeetingOnPerformaFlag and GetUnsavedMeetingQuantityForOtherLines, adding or clearing
 * validation issues on the line. IsWaitListingRequired reads those issues, and
 * CreateWaitListedLine prorates or splits the line into a wait-listed part. The badge methods size
 * free badges from the matching rate code and add one default badge to a new line.
 */
using System;
using System.Data;
using System.Text;
using System.Collections;
using System.Data.Common;
using System.Collections.Generic;
using System.Linq;


using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Client.Implementation;
using TIMSS.SqlObjects;

using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Contract;
using Milerel.API.Generated;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.MeetingInfo;
using Milerel.API.Base;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;

using Utilities = TIMSS.Common.Utilities;
using QueryOperatorType = TIMSS.SqlObjects.QueryOperatorType;



namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
    {
        #region Methods

        //------------------------------------------------------------------------
        public virtual bool IsAddressZiplinked(string strCountryCode, string strStateCode, string strPostalcodeFrom, string strPostalCodeTo, CustomerAddress oAddress)
        {
            // Indicate whether the address falls within a zipcode range.
            // An address is considered to be zipLinked if the database fields
            // are not null and the given address falls within range of the fields.
            // All fields except PostalCode are treated as exact matches.

            bool isZipLinked = false;
            // Starts true and is cleared below when either end of the postal range is missing. A
            // missing range then means matching on country and state alone.
            bool isZipCodesSupplied = true;
            bool isExactMatchState = false;
            bool isWildCardMatchState = false;


            // An exact state match needs the address to have a state, so an address with an empty
            // state never counts as exact, even when the range state is also empty.
            if (strCountryCode == oAddress.CountryCode && oAddress.State.Length > 0 && strStateCode == oAddress.State)
            {
                isExactMatchState = true;
            }
            else if (strCountryCode == oAddress.CountryCode && String.IsNullOrEmpty(strStateCode))
            {
                // An empty range state acts as a wildcard for any state in the same country,
                // including an address with no state.
                isWildCardMatchState = true;
            }

            // Both addresses have a state and they differ
            if (!isExactMatchState && strStateCode.Length > 0 && oAddress.State.Length > 0 && strStateCode != oAddress.State) 
            {
                // Returns false early only when both sides name a state and they differ. An
                // address with no state, checked against a range that names a state, falls through
                // to the postal comparison with neither state flag set.
                return isZipLinked;
            }

            // Does not have complete range of postal codes
            if (String.IsNullOrEmpty(strPostalcodeFrom) ||
                    String.IsNullOrEmpty(strPostalCodeTo))
                isZipCodesSupplied = false;

            // US postal codes compare on their first five characters, so a ZIP+4 form is matched
            // by its base ZIP. For example, address 12345-6789 with range 12000 to 12999 compares
            // 12345 and falls inside.
            if (strCountryCode == "USA")
            {
                isZipLinked = isZipCodesSupplied
                        && oAddress.CountryCode == strCountryCode
                        && !String.IsNullOrEmpty(oAddress.PostalCode)
                        && String.Compare(oAddress.PostalCode.Substring(0, 5), strPostalcodeFrom.Substring(0, 5), StringComparison.OrdinalIgnoreCase) >= 0
                        && String.Compare(oAddress.PostalCode.Substring(0, 5), strPostalCodeTo.Substring(0, 5), StringComparison.OrdinalIgnoreCase) <= 0;
            }
            else
            {
                // Other countries compare the full strings ordinally, ignoring case, so the range
                // is lexical. With range A000 to B999, address A5 is inside because it sorts after
                // A000 and before B999.
                isZipLinked = isZipCodesSupplied
                        && oAddress.CountryCode == strCountryCode
                        && !String.IsNullOrEmpty(oAddress.PostalCode)
                        && String.Compare(oAddress.PostalCode, strPostalcodeFrom, StringComparison.OrdinalIgnoreCase) >= 0
                        && String.Compare(oAddress.PostalCode, strPostalCodeTo, StringComparison.OrdinalIgnoreCase) <= 0;
            }

            //if Country is a match, State is a wildcard (no State) and Postal Code is not supplied, it needs to be true
            if (!isExactMatchState && isWildCardMatchState && !isZipCodesSupplied)
            {
                // The following branches replace the postal result. A wildcard state with no
                // postal range matches every address in the country, since the wildcard flag
                // already requires equal countries.
                isZipLinked = true;
            }
            else if (isExactMatchState && !isZipCodesSupplied)
            {
                // An exact state match with no postal range also matches regardless of the address
                // postal code.
                isZipLinked = true;
            }
            // Is default (blank) address
            else if ((oAddress.Details.Expand().Count == 1
                        && oAddress.Details[0].AddressTypeCode.ToUpper() == "BLANK"))
            {
                // An address whose only detail is of type BLANK keeps its postal result only
                // against a wildcard-state range. Against a range that names a state, it is forced
                // to false.
                if (!isWildCardMatchState) //After this if statement, the isZipLinked is true if it's a match amd false if it's not a match.
                    isZipLinked = false;
            }

            // A country mismatch reaches here as false, because neither state flag is set and both
            // postal expressions require equal countries.
            return isZipLinked;
        }

        //------------------------------------------------------------------------
        public virtual string GetZipLinkProductForMemberGroup()
        {
            StringBuilder sb = null;
            int iRow = 0;
            DataSet oDS = null;
            IQueryResult qResult = null;
            // Stays empty when the query fails or returns no rows, so the caller receives an empty
            // string rather than null.
            string productstring = "";
            string strCurrencyLockCode = string.Empty;
            // Fixed by the first row that carries a currency lock code and reused for every later
            // row, so which rows pass depends on the order the query returns them in.
            string strZipLinkedCurrency = string.Empty;

            Hashtable hshParameters = new Hashtable();

            // The keys match the parameter names declared in the select request. The member group
            // comes from this line's membership product.
            hshParameters.Add("member_group", this.Product.MembershipProduct.MemberGroup);
            hshParameters.Add("zip_linked_flag", "Y");
            hshParameters.Add("product_id", ProductId);

            // Execute query
            qResult = Global.App.Execute(
                        BusinessContext,
                        GetSelectRequest_GetZipLinkProductForMemberGroup(), hshParameters);

            // Extract results
            if (qResult.Success)
            {
                oDS = qResult.DataSet;

                if (oDS.Tables[0].Rows.Count > 0)
                {
                    sb = new StringBuilder();
                    iRow = 0;

                    // Visits every row by index. Rows that fail the currency or date test are
                    // skipped but still advance iRow.
                    while (iRow <= oDS.Tables[0].Rows.Count - 1)
                    {
                        // Reset for each row, so a null lock code is treated as no lock rather
                        // than inheriting the previous row's value.
                        strCurrencyLockCode = string.Empty;
                        if (oDS.Tables[0].Rows[iRow]["currency_lock_code"] != DBNull.Value)
                        {
                            strCurrencyLockCode = oDS.Tables[0].Rows[iRow]["currency_lock_code"].ToString();
                        }

                        // Set only once. When the order is in a currency other than the base
                        // currency, the order currency wins; otherwise the first lock code found
                        // is used. For example, with base USD and order currency CAD, CAD becomes
                        // the target and a later row locked to USD is rejected.
                        if ((strZipLinkedCurrency.Length == 0 && strCurrencyLockCode.Length > 0))
                        {
                            if (this.OrderMaster.CurrencyCode != this.OrderMaster.BaseCurrency)
                            {
                                //check order currency; 
                                strZipLinkedCurrency = this.OrderMaster.CurrencyCode;
                            }
                            else
                            {
                                strZipLinkedCurrency = strCurrencyLockCode;
                            }
                        }

                        // Rows with no lock code always pass, and locked rows pass only when their
                        // code equals the chosen currency.
                        if (IsZipLinkCurrencyValid(strCurrencyLockCode, strZipLinkedCurrency))
                        {
                            // Keeps only products available on or before today's server date that
                            // either never expire or expire today or later.
                            if (Convert.ToDateTime(oDS.Tables[0].Rows[iRow]["available_date"]) <= Global.App.ServerDateTime.Date
                                && (oDS.Tables[0].Rows[iRow]["expiration_date"] == DBNull.Value ||
                                Convert.ToDateTime(oDS.Tables[0].Rows[iRow]["expiration_date"]) >= Global.App.ServerDateTime.Date))
                            {
                                // Each accepted row becomes five comma-separated fields: product
                                // id, country, state, postal from and postal to, e.g.
                                // 1001,USA,NY,10000,14999. Rows are joined by semicolons.
                                sb.Append(oDS.Tables[0].Rows[iRow]["product_id"].ToString() + ",");
                                sb.Append(oDS.Tables[0].Rows[iRow]["country_code"].ToString() + ",");
                                sb.Append(oDS.Tables[0].Rows[iRow]["state"].ToString() + ",");
                                sb.Append(oDS.Tables[0].Rows[iRow]["postal_code_from"].ToString() + ",");
                                sb.Append(oDS.Tables[0].Rows[iRow]["postal_code_to"].ToString());

                                if (iRow != oDS.Tables[0].Rows.Count - 1)
                                {
                                    sb.Append(";");
                                }
                            }
                        }
                        iRow++;
                    }

                    // Extract out list of products that match criteria
                    productstring = sb.ToString();
                }
            }

            return productstring;
        }

        /// <summary>
        /// Builds a join of the product, membership product, member group detail and postal link
        /// tables. It yields the other active, valid products in a member group flagged for zip
        /// linking, each with its postal ranges.
        /// </summary>
        protected virtual TIMSS.SqlObjects.SelectRequest GetSelectRequest_GetZipLinkProductForMemberGroup()
        {
            ISelectRequest req = new SelectRequest("Select1");

            // Define tables and columns to be selected
            ISelectTable tblProduct = new SelectTable("PRODUCT", "P");
            // Dates and the currency lock feed the availability and currency filters that
            // GetZipLinkProductForMemberGroup applies row by row.
            tblProduct.ResultColumns.Add("product_id");
            tblProduct.ResultColumns.Add("available_date");
            tblProduct.ResultColumns.Add("expiration_date");
            tblProduct.ResultColumns.Add("currency_lock_code");

            ISelectTable tblMBR_PRODUCT = new SelectTable("MBR_PRODUCT", "MP");
            ISelectTable tblMBR_GROUP_DETAIL = new SelectTable("MBR_GROUP_DETAIL", "MGD");

            ISelectTable tblMBR_PRODUCT_POSTAL_LINK = new SelectTable("MBR_PRODUCT_POSTAL_LINK", "MPL");
            // These four columns are the range fields written into the result string.
            tblMBR_PRODUCT_POSTAL_LINK.ResultColumns.Add("country_code");
            tblMBR_PRODUCT_POSTAL_LINK.ResultColumns.Add("state");
            tblMBR_PRODUCT_POSTAL_LINK.ResultColumns.Add("postal_code_from");
            tblMBR_PRODUCT_POSTAL_LINK.ResultColumns.Add("postal_code_to");

            // Add to request collections
            req.Tables.Add(tblProduct);
            req.Tables.Add(tblMBR_PRODUCT);
            req.Tables.Add(tblMBR_GROUP_DETAIL);
            req.Tables.Add(tblMBR_PRODUCT_POSTAL_LINK);

            // Define selection parameters 
            req.Parameters.Add("MP", "member_group", "member_group", "MBRCODE");
            req.Parameters.Add("MGD", "zip_linked_flag", "zip_linked_flag", "Y");
            // Not_Equal_To keeps the product on this order line out of its own zip-link list, and
            // the next two parameters restrict results to status A and valid flag Y.
            req.Parameters.Add("P", "product_id", "product_id", ProductId, ParameterDirection.Input, QueryOperatorType.Not_Equal_To);
            req.Parameters.Add("P", "product_status_code", "product_status_code", "A", ParameterDirection.Input, QueryOperatorType.Equal_To);
            req.Parameters.Add("P", "VALID_FLAG", "VALID_FLAG", "Y", ParameterDirection.Input, QueryOperatorType.Equal_To);
            // Define joins
            TableJoin oTableJoin = null;

            // Product, membership product and postal link are all tied together on product_id.
            oTableJoin = new TableJoin("PROD_MBRPROD", "P", "MP");
            oTableJoin.ColumnJoins.Add("product_id", "product_id", QueryOperatorType.Equal_To);
            req.TableJoins.Add(oTableJoin);

            oTableJoin = new TableJoin("MP_MPL", "MP", "MPL");
            oTableJoin.ColumnJoins.Add("product_id", "product_id", QueryOperatorType.Equal_To);
            req.TableJoins.Add(oTableJoin);

            oTableJoin = new TableJoin("P_MPL", "P", "MPL");
            oTableJoin.ColumnJoins.Add("product_id", "product_id", QueryOperatorType.Equal_To);
            req.TableJoins.Add(oTableJoin);

            // Member group detail joins membership product on group and organization keys, and the
            // next join adds equality on level1.
            oTableJoin = new TableJoin("MGD_MP", "MGD", "MP");
            oTableJoin.ColumnJoins.Add("member_group", "member_group", QueryOperatorType.Equal_To);
            oTableJoin.ColumnJoins.Add("org_id", "org_id", QueryOperatorType.Equal_To);
            oTableJoin.ColumnJoins.Add("org_unit_id", "org_unit_id", QueryOperatorType.Equal_To);
            req.TableJoins.Add(oTableJoin);

            oTableJoin = new TableJoin("MP_MGD", "MP", "MGD");
            oTableJoin.ColumnJoins.Add("level1", "level1", QueryOperatorType.Equal_To);
            req.TableJoins.Add(oTableJoin);

            // The interface is cast back to the concrete SelectRequest that the signature returns.
            return (TIMSS.SqlObjects.SelectRequest)req;
        }

        /// <summary>
        /// Returns true when either currency is empty or both are equal. For example, ('USD','USD')
        /// and ('','CAD') pass, while ('USD','CAD') fails.
        /// </summary>
        protected virtual bool IsZipLinkCurrencyValid(string strCurrencyCode, string strZipLinkedCurrency)
        {

            bool retVal = false;
            //if no currency in OrderMaster, it's ok and can go to next step if ZipLinked Currency is blank
            if (strZipLinkedCurrency.Length == 0 || strCurrencyCode.Length==0)
            {
                retVal = true;
            }
            else if (strCurrencyCode == strZipLinkedCurrency)
            {
                retVal = true;
            }

            return retVal;
        }
        #endregion

        /// <summary>
        /// For meeting lines, returns the location of the first product location flagged as
        /// primary. It returns an empty string when none is flagged or the line is not a meeting
        /// line.
        /// </summary>
        public override string MeetingFacilityLocation
        {
            get
            {
                if (this.Subsystem == "MTG")
                {
                    List<string> result = this.Product.MeetingProductLocations.Expand().Where(a => ((MeetingProductLocation)a).PrimaryLocationFlag == true).Select(a => ((MeetingProductLocation)a).Location).ToList();

                    if (result != null && result.Count > 0)
                    {
                        return result[0];
                    }
                }
                return string.Empty;
            }
        }

        /// <summary>
        /// Web orders always commit meeting inventory on proforma lines. Other order methods read
        /// the organization unit's CommitMeetingInventoryFlag once and keep it in the backing
        /// field.
        /// </summary>
        public virtual bool CommitMeetingOnPerformaFlag
        {
            get
            {
                if (Utilities.StringsEqual(OrderMaster.OrderMethodCode, "WEB"))
                {
                    return true;
                }

                if (_CommitMeetingOnPerformaFlag == null)
                {
                    // Cached per line instance, so a later change to the organization unit setting
                    // is not seen by this line.
                    _CommitMeetingOnPerformaFlag = Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrganizationId, OrganizationUnitId).CommitMeetingInventoryFlag;
                }
                return (bool)_CommitMeetingOnPerformaFlag;
            }
        }


        /// <summary>
        /// Prepares a meeting registration line and records problems in ValidationIssues rather
        /// than throwing. Returns false when the meeting or parent record is missing. Returns true
        /// for the early exits, and otherwise returns capacityUpdated.
        /// </summary>
        public virtual bool SetMeetingValues()
        {
            MeetingProduct oMeetingProduct = null;
            MeetingProduct oParentMeetingProduct = null;
            // Starts true. It is cleared by a filled-capacity or max-ticket issue and set back to
            // true when the waitlisting issue is added.
            bool capacityUpdated = true;
            long qtyForProduct = 0;

            oMeetingProduct = GetMeetingInfo(ProductId);

            // Clears the issues this method may raise, so each run re-evaluates them from current
            // values instead of keeping stale ones.
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_PARENT_MISSING_ISSUE", this, null));
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_MEETING_REGISTRATION_ISSUE_CAPACITY_FILLED", this, null));
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_MEETING_REGISTRATION_ISSUE_MAX_TICKETS_ORDERED", this, null));

            if (oMeetingProduct == null)
            {
                ValidationIssues.Assert(true, new IssueBase("ORD_PARENT_MISSING_ISSUE",
                    this, null, new[] { Product.ShortName }));
                return false;
            }

            // A child line that is past the last registration date, and whose parent was
            // transferred from another order, is only marked dirty. Fulfillment, cycle dates and
            // capacity checks are all skipped.
            if (this.OrderDate > oMeetingProduct.LastRegistrationDate && ParentDetail != null && ParentDetail.OrderLineNumber != OrderLineNumber
                && !String.IsNullOrEmpty(ParentDetail.TransferFromOrder))
            {
                IsLineDirty = true;
                return true;
            }

            // Fulfillment is set to A with today's server date before any capacity check, so lines
            // that later get issues still carry these values.
            this.FulfillStatusCode = "A";
            this.FulfillDate = Global.App.ServerDateTime.Date;

            // Types M, S, COURSE and EXAMPROCT take cycle dates from their own meeting product.
            // Every other type needs a parent line and takes its dates from the parent.
            if (!Utilities.StringInArr(ProductTypeCode, new string[] { "M", "S", "COURSE", "EXAMPROCT" }))
            {
                if (ParentDetail == null)
                {
                    ValidationIssues.Assert(true, new IssueBase("ORD_PARENT_MISSING_ISSUE",
                        this, null, new[] { Product.ShortName }));
                    return false;
                }
                else if (OrderLineNumber != RelatedLineNumber && Utilities.StringsEqual(LineTypeCode, "IP"))
                {
                    // A related IP line copies the parent line's cycle dates directly.
                    this.CycleBeginDate = ParentDetail.CycleBeginDate;
                    this.CycleEndDate = ParentDetail.CycleEndDate;
                }
                else if (ParentDetail.Subsystem == "MTG" && Utilities.StringsEqual(ParentDetail.ProductTypeCode, "M"))
                {
                    this.CycleBeginDate = ParentDetail.CycleBeginDate;
                    this.CycleEndDate = ParentDetail.CycleEndDate;
                }
                else
                {
                    // Otherwise the parent meeting is found by product lookup, passing
                    // ParentProduct as both the parent and the product code.
                    oParentMeetingProduct = GetParentMeetingProduct("MTG", ParentProduct, ParentProduct);
                    if (oParentMeetingProduct == null)
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_PARENT_MISSING_ISSUE",
                            this, null, new[] { Product.ShortName }));

                        return false;
                    }

                    this.CycleBeginDate = oParentMeetingProduct.StartDate;
                    this.CycleEndDate = oParentMeetingProduct.EndDate;
                }
            }
            else
            {
                this.CycleBeginDate = oMeetingProduct.StartDate;
                this.CycleEndDate = oMeetingProduct.EndDate;
            }

            // Only new meeting lines take the meeting's attendance default, so an edited line
            // keeps the value it already has.
            if (Utilities.StringsEqual(Subsystem, "MTG") && IsNewObjectFlag)
            {
                AttendanceFlag = oMeetingProduct.AttendanceDefaultFlag;
            }

            // Types P, F and BADGE stop here and skip the registration date, capacity and ticket
            // checks.
            if (Utilities.StringsEqual(ProductTypeCode, "P") || Utilities.StringsEqual(ProductTypeCode, "F") ||
                Utilities.StringsEqual(ProductTypeCode, "BADGE"))
            {
                return true;
            }

            // A late order date adds an issue but does not stop the capacity checks below.
            if (OrderDate > oMeetingProduct.LastRegistrationDate)
            {
                ValidationIssues.Assert(true, new IssueBase("ORD_MEETING_REGISTRATION_ORDER_DATE_GREATER_THAN_AVAILABLE_DATE_ISSUE",
                    this, null,
                        new[] { Product.ShortName }));
            }

            // The override prompt is considered only when capacity is committed at this stage,
            // meaning commit-on-proforma is on or the line is active (A).
            if (capacityUpdated && (CommitMeetingOnPerformaFlag || (!CommitMeetingOnPerformaFlag && Utilities.StringsEqual(LineStatusCode, "A")))
                && CanOverrideMeetingCapacity(oMeetingProduct))
            {
                IsMeetingCapacityOverriden = true;
            }

            // Products that allow capacity override skip this whole block, and so do lines already
            // overridden. In those cases no capacity, max-ticket or wait-list status change is
            // made.
            if (!IsMeetingCapacityOverriden && !oMeetingProduct.AllowCapacityOverride)                     
            {
                int iUnsavedMeetingQuantityForOtherLines;
                int iShipCustomerAlreadyUsedQuantityAcrossOrders;

                // Capacity checks run for S lines and parent lines, while other lines go straight
                // to the per-registrant steps below.
                if ((capacityUpdated && Utilities.StringsEqual(ProductTypeCode, "S")) || IsParentLine())
                {
                    if (IsCapacityFilled(oMeetingProduct))
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_MEETING_REGISTRATION_ISSUE_CAPACITY_FILLED",
                            this, null, new[] { Product.ShortName }));
                        capacityUpdated = false;
                    }

                    if (Utilities.StringsEqual(LineStatusCode, "A") || (Utilities.StringsEqual(LineStatusCode, "P") && CommitMeetingOnPerformaFlag))
                    {
                        // The quantity for this product across the order drives the check. For
                        // example, capacity 100, registrations 95, wait list 3 and quantity 4 give
                        // 100 < 102, so the waitlisting issue is added.
                        qtyForProduct = GetQtyForProductInOrder(0);
                        if (qtyForProduct > 0 &&
                            oMeetingProduct.Capacity < (qtyForProduct + oMeetingProduct.Registrations + oMeetingProduct.WaitListRegistrations))
                        {
                            bool flag = false;
                            // flag is true only when no seat remained before this order, e.g.
                            // capacity 100 with 95 registered and 5 wait-listed. In the 95 and 3
                            // example, flag stays false and the status is unchanged.
                            if (oMeetingProduct.Capacity <= oMeetingProduct.Registrations + oMeetingProduct.WaitListRegistrations)
                            {
                                flag = true;
                            }
                            AddWaitlistingIssue();
                            capacityUpdated = true;
                            // capacityUpdated was just set to true, so this test reduces to flag
                            // together with an active line or commit-on-proforma.
                            if (flag && capacityUpdated && (Utilities.StringsEqual(LineStatusCode, "A") || CommitMeetingOnPerformaFlag) && flag)
                            {
                                LineStatusCode = "W";
                                // LineStatusCode was just set to W, so the P part of this test
                                // cannot hold. A related line therefore copies its parent's status
                                // only when the parent is also W.
                                if (OrderLineNumber != RelatedLineNumber && (Utilities.StringsEqual(ParentDetail.LineStatusCode, "W") || (Utilities.StringsEqual(ParentDetail.LineStatusCode, "P") && !Utilities.StringsEqual(LineStatusCode, "W"))))
                                {
                                    LineStatusCode = ParentDetail.LineStatusCode;
                                }
                            }
                        }
                    }
                }

                // Seats this ship customer holds on other unsaved lines and on earlier orders are
                // added to this line's quantity for the per-registrant limit.
                iUnsavedMeetingQuantityForOtherLines = GetUnsavedMeetingQuantityForOtherLines();
                iShipCustomerAlreadyUsedQuantityAcrossOrders = ShipCustomerAlreadyUsedQuantityAcrossOrders();

                qtyForProduct = (OrderQuantity + iUnsavedMeetingQuantityForOtherLines + iShipCustomerAlreadyUsedQuantityAcrossOrders);
                if (capacityUpdated && Utilities.StringsEqual(ProductTypeCode, "S") && oMeetingProduct.MaxRegistrantRegistrations > 0)
                {
                    if (qtyForProduct > oMeetingProduct.MaxRegistrantRegistrations)
                    {
                        qtyForProduct = oMeetingProduct.MaxRegistrantRegistrations;
                        ValidationIssues.Assert(true, new IssueBase("ORD_MEETING_REGISTRATION_ISSUE_MAX_TICKETS_ORDERED",
                            this, null, new[] { Product.ShortName, Convert.ToString(oMeetingProduct.MaxRegistrantRegistrations) }));
                        capacityUpdated = false;
                    }
                }

                // When the meeting has no wait-list capacity, a child of a wait-listed parent is
                // held as proforma (P) instead.
                if (oMeetingProduct.WaitListCapacity == 0 && Utilities.StringsEqual(ParentDetail.LineStatusCode, "W"))
                {
                    LineStatusCode = "P";
                }
                // Wait-listed and proforma lines are marked as not posted to the invoice.
                if (Utilities.StringInArr(LineStatusCode, new string[] { "W", "P" }))
                {
                    InvoicePostedFlag = false;
                }
            }
            return capacityUpdated;
        }

        /// <summary>
        /// This function gets the free badges allowed for the given Order Detail
        /// </summary>
        /// <returns>Count of free badges</returns>
        public virtual int GetTotalFreeBadgesAllowed()
        {
            // Stays 0 for a missing product, for XBT lines, for other non-meeting subsystems, for
            // EXAMPROD, and when no rate code matches.
            int iTotalFreeBadgesAllowed = 0;
            
            if (this.Product != null)
            {
                if(Utilities.StringsEqual(this.Subsystem, "XBT"))
                {
                    //XBT Business Logic not supported by this object
                }
                else if (Utilities.StringsEqual(this.Subsystem, "MTG") && !Utilities.StringsEqual(this.Product.ProductTypeCode, "EXAMPROD"))
                {
                    // The first rate code matching both this line's rate code and rate structure
                    // decides the result. For example, MaxBadges 2 with quantity 3 allows 6 free
                    // badges.
                    foreach(ProductRateCode oProductRateCode in this.Product.RateCodes.Expand())
                    {
                        if(Utilities.StringsEqual(oProductRateCode.RateCode, this.RateCode) &&
                            Utilities.StringsEqual(oProductRateCode.RateStructure, this.RateStructure))
                        {
                            iTotalFreeBadgesAllowed = oProductRateCode.MaxBadges * (int)this.OrderQuantity;
                            break;
                        }
                    }
                }
            }
            
            return iTotalFreeBadgesAllowed;
        }

        /// <summary>
        /// Counts live badges on the line, ignoring deleted and orphaned ones. Passing false counts
        /// unpaid badges, and passing true counts paid ones.
        /// </summary>
        public virtual int GetTotalBadgesUsed(bool PaidBadges)
        {
            bool paidBadge = true;

            int iTotalBadgesUsed = 0;
            foreach(Milerel.API.Generated.OrderInfo.OrderDetailBadge item in this.Badges)
            {
                if (item.ObjectState != BusinessObjectState.Deleted && 
                    item.ObjectState != BusinessObjectState.LostOrphan)
                {
                    if (PaidBadges == false)
                    {
                        if (item.PaidFlag == false)
                        {
                            iTotalBadgesUsed++;
                        }
                    }
                    else
                    {
                        // paidBadge is always true, so this branch counts every paid badge.
                        if (PaidBadges == paidBadge && item.PaidFlag)
                        {
                            iTotalBadgesUsed++;
                        }
                    }
                }
            }
            
            return iTotalBadgesUsed;
        }

        /// <summary>
        /// This function determines wheter badge creation is needed for the given Order Detail
        /// </summary>
        /// <returns>True or False</returns>
        public virtual bool IsBadgeCreationRequired()
        {
            bool isBadgeCreationRequired = false;

            // Meeting lines need badges unless they are exam or badge products themselves.
            if (this.Subsystem == "MTG")
            {
                isBadgeCreationRequired = this.ProductTypeCode != "EXAMPROD" &&
                    this.ProductTypeCode != "BADGE" && GetTotalFreeBadgesAllowed() > 0;
            }
            else if (this.Subsystem == "XBT")
            {
                // This class's GetTotalFreeBadgesAllowed returns 0 for XBT, so this test is false
                // unless a subclass overrides that method.
                isBadgeCreationRequired = (this.ProductTypeCode == "BOOTH" || this.ProductTypeCode == "SHARE") &&
                    GetTotalFreeBadgesAllowed() > 0;
            }
            
                return isBadgeCreationRequired;
        }

        /// <summary>
        /// create the default free badge
        /// </summary>
        public override void CreateDefaultFreeBadgeIfApplicable()
        {
            // Without a ship customer there is no one to issue a badge to.
            if(this.ShipCustomer == null)
            {
                return;
            }

            // Only new lines get a default badge, and existing lines keep the badges they hold.
            if (this.IsNewObjectFlag)
            {
                if(this.GetTotalFreeBadgesAllowed() > 0 && this.IsBadgeCreationRequired() &&
                    this.ShipCustomer != null)
                {
                    //check if any existing badges are for differentcustomer, 
                    //if so, remove old badges and add a new one. 
                    //this check is necess arry if CSR changes the customer between multiple orderdetail creation. 
                    //since this object is new.. remove all is enough , no need to delete corresponding accumulator as well.
                    if (this.Badges.Count == 1)
                    {
                        // When the single existing badge belongs to a customer other than the ship
                        // customer, it is dropped so the replacement below goes to the current
                        // one. With two or more badges, nothing is removed or added.
                        if (this.Badges[0].MasterCustomerId != this.ShipMasterCustomerId ||
                             this.Badges[0].SubCustomerId != this.ShipSubCustomerId)
                        {
                            ((BusinessObjectCollection)this.Badges).RemoveAll();
                        }
                    }

                    if (this.Badges.Count == 0)
                    {
                        // A fresh badge is filled from this line and validated at once, so its
                        // issues appear together with the line.
                        Milerel.API.Generated.OrderInfo.OrderDetailBadge oBadge = this.Badges.Add();
                        oBadge.SetDefaultsFromOrderDetail(this);
                        oBadge.Validate();
                    }
                }
            }
        }
        /// <summary>
        /// Get details of parent meeting product
        /// </summary>
        /// <param name="Subsystem"></param>
        /// <param name="ParentProduct"></param>
        /// <param name="ProductCode"></param>
        /// <returns>Parent meeting product</returns>
        public virtual MeetingProduct GetParentMeetingProduct(string Subsystem, string ParentProduct, string ProductCode)
        {
            // Returns null when either code is empty, when no product matches the subsystem,
            // parent and code, or when GetMeetingInfo finds no single meeting for the first match.
            if ((!String.IsNullOrEmpty(ParentProduct)) && (!String.IsNullOrEmpty(ProductCode)))
            {
                // A read-only collection used only for lookup, and only the first product filled
                // is used.
                Generated.ProductInfo.Products oProducts = (Generated.ProductInfo.Products)GetCollectionReadOnly(NamespaceEnum.ProductInfo, "Products");
                oProducts.Filter.Add("Subsystem", Subsystem);
                oProducts.Filter.Add("ParentProduct", ParentProduct);
                oProducts.Filter.Add("ProductCode", ProductCode);
                oProducts.Fill();
                if (oProducts.Count > 0)
                    return GetMeetingInfo(oProducts[0].ProductId);
            }
            return null;
        }

        /// <summary>
        /// Checks if capacity needs to be overriden
        /// </summary>
        /// <returns>True / False</returns>
        public virtual bool CanOverrideMeetingCapacity(MeetingProduct oMeetingProduct)
        {
            // An override that was already accepted stays in force without asking again.
            if (IsMeetingCapacityOverriden)
            {
                return true;
            }

            bool overrideCapacity = false;
            // Only non-web orders for products that allow override are prompted, and only when
            // this quantity overflows capacity. For example, capacity 50, registrations 49 and
            // quantity 2 give 51 > 50.
            if (!Utilities.StringsEqual(OrderMaster.OrderMethodCode, "WEB") && oMeetingProduct.AllowCapacityOverride &&
                (OrderQuantity + oMeetingProduct.Registrations) > oMeetingProduct.Capacity)
            {
                string responseKey = "";
                //checking if not already override capacity issue exists
                var capacityIssueKey = IssueBase.GetIssueKey("ORD_CAPACITY_OVERRIDE_ISSUE", this, null);

                // When the override issue has been answered, responseKey carries the answer. Yes
                // sets reason CAP_OVERRIDE and grants the override, while no restores the
                // capacity-filled issue.
                if (ValidationIssues.HandleResponseRequiredIssue(capacityIssueKey,
                               ref responseKey, new[] { "" }, new[] { "" }))
                {
                    //set override capacity in-line status code
                    if (responseKey.ToLower() == "yes")
                    {
                        LineStatusReasonCode = "CAP_OVERRIDE";
                        overrideCapacity = true;
                    }
                    //Return CAPACITY FILLED issue
                    else if (responseKey.ToLower() == "no")
                    {
                        //repopulate capacity issue if already removed
                        ValidationIssues.Assert(true, new IssueBase("ORD_MEETING_REGISTRATION_ISSUE_CAPACITY_FILLED",
                          this, null, new[] { Product.ShortName }));

                        overrideCapacity = false;
                    }
                }
                else
                {
                    // While unanswered, the question is raised only once, and false is returned
                    // until a response arrives.
                    if (!ValidationIssues.Contains(capacityIssueKey))
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_CAPACITY_OVERRIDE_ISSUE",
                            this, null, new[] { ProductName() }));
                    }
                }
            }

            return overrideCapacity;
        }
        /// <summary>
        /// Fills the collection MeetingProducts using the Fill() method 
        /// and returns the first  value.
        /// </summary>
        /// <param name="ProductId"></param>
        /// <returns>A MeetingProduct object that represents the first MeetingProduct 
        /// object in the Collection</returns>
        protected virtual MeetingProduct GetMeetingInfo(long ProductId)
        {
            // Uses the editable collection, unlike the read-only lookup in
            // GetParentMeetingProduct.
            MeetingProducts oMeetingProductsCollection = (MeetingProducts)GetCollection(NamespaceEnum.MeetingInfo, "MeetingProducts");
            oMeetingProductsCollection.Fill(ProductId);
            // Zero or several results both give null, which callers treat as a missing meeting.
            if (oMeetingProductsCollection.Count == 1)
            {
                return oMeetingProductsCollection[0];
            }
            return null;
        }

        /// <summary>
        /// Sums the quantities of this order's other new, non-cancelled meeting lines for the same
        /// product and ship customer. For example, two other new lines of 1 and 2 give 3. Saved
        /// lines are excluded because IsNewObjectFlag must be set.
        /// </summary>
        public virtual int GetUnsavedMeetingQuantityForOtherLines()
        {
            int retVal = 0;
            Milerel.API.Generated.OrderInfo.OrderMaster oOrderMaster = this.OrderMaster;
            foreach (OrderDetail oOrderDetail in oOrderMaster.Details)
            {
                if (Utilities.StringsEqual(oOrderDetail.Subsystem, "MTG") &&
                    oOrderDetail.ProductId == ProductId &&
                    !Utilities.StringsEqual(oOrderDetail.LineStatusCode, "C") &&
                    oOrderDetail.IsNewObjectFlag &&
                    oOrderDetail.OrderLineNumber != this.OrderLineNumber &&
                    oOrderDetail.ShipMasterCustomerId == this.ShipMasterCustomerId &&
                    oOrderDetail.ShipSubCustomerId == this.ShipSubCustomerId)
                {
                    retVal += (int)oOrderDetail.OrderQuantity;
                }
            }
            return retVal;
        }

        public override bool IsWaitListingRequired
        {
            get
            {
                // No wait-listing is needed when neither a capacity-filled nor a wait-list issue
                // is present, or when quantity checks are stopped.
                if ((!ValidationIssues.Contains(IssueBase.GetIssueKey("ORD_MEETING_REGISTRATION_ISSUE_CAPACITY_FILLED", this, null)) &&
                    !ValidationIssues.Contains(IssueBase.GetIssueKey("ORD_MEETING_REGISTRATION_ISSUE_WAITLIST", this, null))) ||
                    StopMeetingQuantityCheck)
                {
                    return false;
                }

                bool waitListingRequired = false;

                // Only meeting lines of type M or S can be wait-listed.
                if (Utilities.StringsEqual(Subsystem, "MTG") && (Utilities.StringsEqual(ProductTypeCode, "M") ||
                    Utilities.StringsEqual(ProductTypeCode, "S")))
                {
                    // Proforma lines under commit-on-proforma need wait-listing when they are new,
                    // or when the quantity grew past its original value, e.g. from 2 to 3.
                    if (Utilities.StringsEqual(LineStatusCode, "P") && CommitMeetingOnPerformaFlag)
                    {
                        if (IsNewObjectFlag)
                        {
                            waitListingRequired = true;
                        }
                        else if (ObjectState == BusinessObjectState.Modified && Convert.ToInt64(this.get_GetOriginalPropertyValue("OrderQuantity")) < OrderQuantity)
                        {
                            waitListingRequired = true;
                        }
                    }
                    else
                    {
                        // Active or wait-listed lines need wait-listing when they are new, when
                        // the quantity grew, or when a proforma line became active while
                        // commit-on-proforma is off.
                        if (Utilities.StringsEqual(LineStatusCode, "A") || Utilities.StringsEqual(LineStatusCode, "W"))
                        {
                            if (IsNewObjectFlag)
                            {
                                waitListingRequired = true;
                            }
                            else if (Convert.ToInt64(this.get_GetOriginalPropertyValue("OrderQuantity")) < OrderQuantity)
                            {
                                waitListingRequired = true;
                            }
                            else if (Convert.ToString(this.get_GetOriginalPropertyValue("LineStatusCode")) == "P" && LineStatusCode == "A" && !CommitMeetingOnPerformaFlag)
                            {
                                waitListingRequired = true;
                            }
                        }
                    }
                }

                return waitListingRequired;
            }
        }

        /// <summary>
        /// Works out how many seats this line newly requests and compares them with meeting
        /// capacity net of wait-list registrations. It then wait-lists the whole line, leaves it as
        /// it is, or prorates the part that fits and splits the rest into a W line.
        /// </summary>
        public override void CreateWaitListedLine()
        {
            int iCapacityRemaining = 0;
            int iAvailableCapacity = 0;
            Int64 iQuantityAdd = 0;
            Int64 iQtyToSplit = 0;
            int iQtyToProrate = 0;
            Int64 iCapacityDiff = 0;

            MeetingProduct oMeetingProduct;
            bool addWaitlist = false;

            // New lines request their full quantity.
            iQuantityAdd = OrderQuantity;
            iQtyToSplit = OrderQuantity;
            RequestedQuantity = OrderQuantity;

            if (ObjectState == BusinessObjectState.Modified)
            {
                if (Convert.ToString(get_GetOriginalPropertyValue("LineStatusCode")) == "P" && LineStatusCode == "A")
                {
                    // addWaitlist is always false here, so a proforma line that becomes active
                    // requests its full quantity.
                    if (!addWaitlist)
                    {
                        iQuantityAdd = OrderQuantity;
                    }
                    else
                    {
                        iQuantityAdd = OrderQuantity - Convert.ToInt64(get_GetOriginalPropertyValue("OrderQuantity"));
                    }
                }
                else
                {
                    // Other edits request only the change, e.g. 3 to 5 gives 2, and an unchanged
                    // quantity returns with nothing to do.
                    iQuantityAdd = OrderQuantity - Convert.ToInt64(get_GetOriginalPropertyValue("OrderQuantity"));
                }
                iQtyToSplit = iQuantityAdd;
                if (iQuantityAdd == 0)
                {
                    return;
                }
            }

            oMeetingProduct = GetMeetingInfo(ProductId);
            if (oMeetingProduct != null)
            {
                // iCapacityRemaining holds the number of seats already registered. Available
                // capacity excludes wait-listed seats, so capacity 100 with 5 wait-listed gives
                // 95.
                iCapacityRemaining = oMeetingProduct.Registrations;
                iAvailableCapacity = oMeetingProduct.Capacity - oMeetingProduct.WaitListRegistrations;
            }                     
            else
            {
                return;
            }

            // When registrations already reach available capacity, the whole line is wait-listed
            // and its invoice is cleared.
            if (iCapacityRemaining >= iAvailableCapacity)
            {
                RequestedQuantity = OrderQuantity;
                LineStatusCode = "W";
                ClearInvoice();
                InvoicePostedFlag = false;
            }
            else if ((iCapacityRemaining + iQuantityAdd) <= iAvailableCapacity)
            {
                // The request fits, so the line status is left unchanged.
                RequestedQuantity = OrderQuantity;
            }
            else if ((iQuantityAdd + iCapacityRemaining) > iAvailableCapacity)
            {
                // Overflow is divided. With 95 available, 93 registered and 5 requested,
                // iCapacityDiff is 3, so 2 seats are prorated onto this line and SplitDetailLine
                // moves the other 3 to a wait-listed line.
                iQtyToProrate = Convert.ToInt32(iQtyToSplit);
                iCapacityDiff = (iQtyToSplit + iCapacityRemaining) - iAvailableCapacity;
                iQtyToProrate = Convert.ToInt32(iQtyToProrate - iCapacityDiff);

                if (iQtyToProrate > 0)
                {
                    ProrateLineForAvailableQuantity(iQtyToProrate, "", "");
                }

                SplitDetailLine(Convert.ToInt32(iCapacityDiff), "W", "", "");
            }
        }

    }
}
