/*
 * Serves child care participation data for a single order line, plus a few lookup and product
 * reads. GetChildCareParticipationInfo is the hub: it resolves the order number and line, reads
 * the participation row, derives payment-date fields and, for edit requests, loads session detail
 * rows, billing cycles and stored-procedure draft dates. Each result is kept in session state
 * under a key built from SessionKey and the caller's view model GUID, and later calls with the
 * same GUID reuse it. ChildCareParticipationUpdateInfo writes edits back to the participation and
 * detail records, then rebuilds the view model: on success through
 * SetChildCareParticipationAfterSaveSuccess, which also drops the session entry, and on validation
 * issues by re-reading in edit mode.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Web;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Community.Order;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Base.Lookups;
using Milerel.Web.Common;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Community.OrderInfo;
using System.Data;
using TIMSS.SqlObjects;
using Milerel.API.Generated.CommunityInfo;

namespace Milerel.Web.Repositories.Community
{
    /// <summary>
    /// Implementations of the Order repository methods
    /// </summary>
    public partial class OrderRepository : Generated.OrderRepository, Interfaces.IOrderRepository
    {
        /// <summary>
        /// Gets the application subcodes.
        /// </summary>
        /// <param name="dictionary">Request dictionary from Autocomplete extender</param>
        /// <returns>List of LookUpTypeViewModel</returns>
        public LookUpTypeViewModelColl GetApplicationSubcodes(Dictionary<string, object> dictionary)
        {
            // The working collection is built first so its list can be filled below; the lookup
            // runs under the logged-in user's org and org unit rather than any caller-supplied
            // context.
            LookUpTypeViewModelColl oLookUpTypeViewModelColl = new LookUpTypeViewModelColl();

            // A newly constructed collection may not create its list, so one is made here before
            // any Add call.
            if (oLookUpTypeViewModelColl.Collection == null)
            {
                oLookUpTypeViewModelColl.Collection = new System.Collections.Generic.List<LookUpTypeViewModel>();
            }

            // The autocomplete request dictionary is handed straight to the "AppSubcodeLookup"
            // table lookup, so its keys act as the lookup filters.
            var customList = LookupManager.GetCodeList(new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), LookupEnums.LookupType.Table, "AppSubcodeLookup", dictionary);

            // A null result or an empty code list leaves the collection empty rather than failing,
            // so callers always get a non-null list.
            if (customList != null && customList.CodeList.Count > 0)
            {
                oLookUpTypeViewModelColl.DefaultCode = customList.DefaultCode;

                // Each lookup entry becomes one view-model row, with the code and description
                // copied as they are and in the order the lookup returned them.
                foreach (ICodeItemEntry entry in customList.CodeList)
                {
                    oLookUpTypeViewModelColl.Collection.Add(new LookUpTypeViewModel()
                    {
                        Code = entry.Code,
                        Desc = entry.Description
                    });
                }
            }

            // The method returns a second, fresh collection object that carries only the filled
            // list of entries.
            var oResLookUpTypeViewModelColl = new LookUpTypeViewModelColl();
            oResLookUpTypeViewModelColl.Collection = oLookUpTypeViewModelColl.Collection;
            return oResLookUpTypeViewModelColl;
        }

        /// <summary>
        /// Gets the Product along with ChildCare Capcity
        /// </summary>
        /// <param name="vmpath">vmpath
        ///     Product.ProductWithChildCareCapacity
        /// </param>
        /// <param name="contextData">contextData
        ///     Product.ProductWithChildCareCapacity
        /// </param>
        /// <returns>productWithChildCareCapacity
        ///     Product.ProductWithChildCareCapacity
        /// </returns>
        public ProductWithChildCareCapacity GetProductWithChildCareCapacity(
        string vmpath, ProductWithChildCareCapacity contextData)
        {
            // The result starts empty; name and code fields stay unset unless the product lookup
            // finds exactly one match below.
            ProductWithChildCareCapacity productWithChildCareCapacity = new ProductWithChildCareCapacity();
            long productId = contextData.ProductId;
            // The read-only Products collection is opened under the org and user carried in the
            // context data, not the logged-in user's.
            var products = (Milerel.API.Generated.ProductInfo.Products)Global.GetCollectionReadOnly(new BusinessContext(
                            contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.ProductInfo, "Products");
            // Fill is given the product id from the context data, and the check below requires
            // exactly one returned row.
            products.Fill(productId);
            // A count other than one, whether zero or several, leaves ShortName, ParentProduct and
            // ProductCode at their defaults.
            if (products.Count == 1)
            {
                productWithChildCareCapacity.ShortName = products[0].ShortName;
                productWithChildCareCapacity.ParentProduct = products[0].ParentProduct;
                productWithChildCareCapacity.ProductCode = products[0].ProductCode;
            }
            // The view-model path arrives with hyphens and is returned dotted, so
            // "Product-ProductWithChildCareCapacity" becomes
            // "Product.ProductWithChildCareCapacity"; a null or empty path leaves VmPath unset.
            if (!string.IsNullOrEmpty(vmpath))
                productWithChildCareCapacity.VmPath = vmpath.Replace("-", ".");
            return productWithChildCareCapacity;
        }
        /// <summary>
        /// Gets the order number and order line number from the ins-participation route either from
        /// context data or the current object under test
        /// </summary>
        /// <param name="contextData"></param>
        /// <param name="orderNo"></param>
        /// <param name="orderLineNo"></param>
        private void GetParticipationInfoFilterParams(ChildCareParticipationInfo contextData, out string orderNo, out int orderLineNo)
        {
            orderNo = string.Empty;
            orderLineNo = 0;

            // Explicit values win only when both are present: a non-empty order number and a line
            // number above zero; otherwise the object id is parsed when the type name matches.
            if (!string.IsNullOrEmpty(contextData.OrderNo) && contextData.OrderLineNo > 0)
            {
                orderNo = contextData.OrderNo;
                orderLineNo = contextData.OrderLineNo;
            }
            else if (string.Equals(contextData.TypeName, "DRATATIXCccOrderCpartDetail", StringComparison.InvariantCultureIgnoreCase))
            {
                // The collection is fetched only to read its schema's primary-key order, which
                // tells how the pipe-separated object id is laid out.
                var cpartDetails = (DRATATIXCccOrderCpartDetails)Global.GetCollection(
                    new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.CommunityInfo, "DRATATIXCccOrderCpartDetails");
                // Splitting keeps empty segments, so "X|3" gives ["X","3"] and "|3" gives
                // ["","3"].
                var keys = contextData.ObjectID.Split(new string[] { "|" }, StringSplitOptions.None).ToList();
                // The index advances only when a key property is OrderNumber or OrderLineNumber; a
                // key property with any other name consumes no segment.
                int index = 0;
                // Note: even though these are primary keys, it's reasonably safe to assume that Milerel
                // will continue to order the primary keys in order the fields were created in Milerel (which is the order that
                // the keynames are returned in by PrimaryKeyNames
                foreach (API.Core.PropertyInfo pi in cpartDetails.Schema.PrimaryKey)
                {
                    // Stops reading once the id has fewer segments than the key properties walked
                    // so far.
                    if (keys.Count > index)
                    {
                        if (String.Equals(pi.Name, "OrderNumber", StringComparison.InvariantCultureIgnoreCase))
                            orderNo = keys[index++];
                        if (String.Equals(pi.Name, "OrderLineNumber", StringComparison.InvariantCultureIgnoreCase))
                        {
                            int.TryParse(keys[index++], out orderLineNo);
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Fetches list of billing cycles and binds to the viewmodel
        /// </summary>
        /// <param name="contextData">viewmodel to which billing cycle list is to be bound</param>
        public void BindBillingCycles(ChildCareParticipationInfo contextData)
        {
            // The list is replaced on every call, so repeated binding never duplicates entries,
            // and a failed or empty lookup leaves an empty list.
            contextData.BillingCycles = new List<LookUpTypeViewModel>();
            // These entries select the ORD subsystem's USR_BILLING_CYCLE code table through the
            // generic "AppCodeLookup" table lookup.
            Dictionary<string, object> request = new Dictionary<string, object>
            {
                {"Subsystem", "ORD"},
                {"Type", "USR_BILLING_CYCLE"}
            };
            // Runs under the logged-in user's context rather than the view model's UserID and org
            // fields.
            var customList = LookupManager.GetCodeList(new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId),
                                                        LookupEnums.LookupType.Table, "AppCodeLookup", request);

            if (customList != null && customList.CodeList.Count > 0)
            {
                foreach (ICodeItemEntry entry in customList.CodeList)
                {

                    contextData.BillingCycles.Add(new LookUpTypeViewModel()
                    {
                        Code = entry.Code,
                        Desc = entry.Description
                    });
                }
            }

        }

        /// <summary>
        /// Fills DraftDates from the stored procedure; it relies on the order date, payment due
        /// dates and product-setup flag already being set, which SetChildCareParticipationInfoDates
        /// does first in GetChildCareParticipationInfo.
        /// </summary>
        private void BindDraftDateList(ChildCareParticipationInfo participationInfo)
        {
            DateTime draftDate;

            // Only the first table of the returned data set is read.
            var draftDateListDataSet = ExecuteGetDraftDateListSP(participationInfo);

            participationInfo.DraftDates = new List<LookUpTypeViewModel>();

            // Rows whose USR_DRAFT_DATE is null or does not parse as a date are skipped rather
            // than failing the whole list.
            foreach (DataRow row in draftDateListDataSet.Tables[0].Rows)
            {
                // Code and Desc both take the short date string, which follows the current
                // culture, so the selected code must be parsed back with the same culture, as
                // ChildCareParticipationUpdateInfo does with DateTime.TryParse.
                if (DateTime.TryParse(Convert.ToString(row["USR_DRAFT_DATE"]), out draftDate))
                {
                    participationInfo.DraftDates.Add(new LookUpTypeViewModel()
                    {
                        Code = draftDate.ToShortDateString(),
                        Desc = draftDate.ToShortDateString()
                    });
                }
            }
        }

        /// <summary>
        /// Builds and runs USR_USP_Y_GETDRAFTDATES with the participation's dates, setup flag and
        /// org values, returning the raw data set for BindDraftDateList.
        /// </summary>
        private DataSet ExecuteGetDraftDateListSP(ChildCareParticipationInfo participationInfo)
        {
            IStoredProcedureRequest spRequest = null;
            DataSet dsSpResult = null;

            // Parameter names must match the procedure's declared parameters; each input value is
            // taken from the view model.
            spRequest = new StoredProcedureRequest("USR_USP_Y_GETDRAFTDATES");

            spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_ORDER_DATE", participationInfo.OrderDate, ParameterDirection.Input));
            spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_INITIAL_PAYMENT_DUE_DATE", participationInfo.InitialPaymentDueDate, ParameterDirection.Input));
            spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_LAST_PAYMENT_DUE_DATE", participationInfo.LastPaymentDueDate, ParameterDirection.Input));
            // Passes the "Y" or "N" flag set by SetChildCareParticipationInfoDates, which says
            // whether the due dates came from product setup or from the cycle dates.
            spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_DatesAvailableAtProductSetup", participationInfo.DatesAvailableAtProductSetup, ParameterDirection.Input));
            spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_ORG_ID", participationInfo.ORGID, ParameterDirection.Input));
            spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_ORG_UNIT_ID", participationInfo.ORGUNITID, ParameterDirection.Input));

            // Two output parameters are registered with empty initial values; their returned
            // values are not read here.
            spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_Error_txt", "", ParameterDirection.Output));
            spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_Error_no", "", ParameterDirection.Output));

            // Executes under a business context built from the view model's own user, org and org
            // unit.
            dsSpResult = API.Community.OrderInfo.CommunityOrderCommon.HelperObject.ExecuteStoredProcedure(new BusinessContext(participationInfo.UserID, participationInfo.ORGID, participationInfo.ORGUNITID), spRequest);

            return dsSpResult;
        }

        /// <summary>
        /// Copies the order date and picks the due-date pair, then fills the display strings only
        /// for dates that are set.
        /// </summary>
        private void SetChildCareParticipationInfoDates(ChildCareParticipationInfo participationInfo, API.Generated.DatabaseInfo.Functions.TableValued.CMTGetChildcareParticipationInfoOutput outparticipationInfo)
        {
            // Both product-setup due dates must be present to use them; if either equals
            // DateTime.MinValue, the cycle begin and end dates replace both.
            participationInfo.OrderDate = outparticipationInfo.OrderDate;

            //In case either initial payment due date or last payment due date is not defined in Product setup, we have to take
            //cycle begin date and cycle end date instead
            if (outparticipationInfo.DrataTixInitialPaymentDueDate == DateTime.MinValue
                || outparticipationInfo.DrataTixLastPaymentDueDate == DateTime.MinValue)
            {
                participationInfo.InitialPaymentDueDate = outparticipationInfo.CycleBeginDate;
                participationInfo.LastPaymentDueDate = outparticipationInfo.CycleEndDate;

                // Set it to No 
                participationInfo.DatesAvailableAtProductSetup = "N";
            }
            else //We should take initial payment due date and last payment due date from product setup
            {
                participationInfo.InitialPaymentDueDate = outparticipationInfo.DrataTixInitialPaymentDueDate;
                participationInfo.LastPaymentDueDate = outparticipationInfo.DrataTixLastPaymentDueDate;

                participationInfo.DatesAvailableAtProductSetup = "Y";
            }

            // DateTime.MinValue marks an unset date, and in that case the display string is left
            // unchanged.
            if (participationInfo.InitialPaymentDueDate != DateTime.MinValue)
            {
                participationInfo.InitialPaymentDueDateString = participationInfo.InitialPaymentDueDate.ToShortDateString();
            }

            if (participationInfo.LastPaymentDueDate != DateTime.MinValue)
            {
                participationInfo.LastPaymentDueDateString = participationInfo.LastPaymentDueDate.ToShortDateString();
            }
        }


        /// <summary>
        /// To get the information of ChildCare and related details
        /// </summary>
        /// <param name="vmpath"></param>
        /// <param name="contextData"></param>
        /// <param name="participationEdit"></param>
        /// <returns></returns>
        public ChildCareParticipationInfo GetChildCareParticipationInfo(string vmpath, ChildCareParticipationInfo contextData, bool participationEdit)
        {
            //Need to have 3 things from the Route Parameters
            // 1. OrderNo
            // 2. OrderLineNo
            // 3. ParticipationId

            ChildCareParticipationInfo participationInfo = new ChildCareParticipationInfo();

            // The cache is scoped per caller view model GUID, so two screens open in one session
            // keep separate participation state.
            var sessionKey = SessionKey + "." + contextData.CallerViewModelGuid;

            // A cache hit skips every database read and reuses the stored object itself, with
            // edits applied to that same instance.
            var cacheData = State.Session.Get<ChildCareParticipationInfo>(sessionKey);

            // Cache miss: resolve the order keys, copy the incoming values, then overlay database
            // values.
            if (cacheData == null)
            {
                string orderNo = string.Empty;
                int orderLineNo = 0;

                // The resolved order number and line feed both the database call and the copied
                // view model.
                GetParticipationInfoFilterParams(contextData, out orderNo, out orderLineNo);

                // Copies the caller's fields first, so values the database call does not supply,
                // such as user, org and caller GUID, survive into the result.
                Utility.CopyValues<ChildCareParticipationInfo>(contextData, participationInfo, false);
                participationInfo.OrderNo = orderNo;
                participationInfo.OrderLineNo = orderLineNo;

                var ChildCareDetail = API.Generated.DatabaseInfo.Functions.TableValued.CMTGetChildcareParticipationInfo.GetData(
                                                new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), orderNo, orderLineNo);
                // Only a found participation is cached; with no row the fresh object is only given
                // UI defaults and the next call queries again.
                if (ChildCareDetail != null && ChildCareDetail.Count > 0)
                {
                    // Cleared first so SetChildCareParticipationInfoDates leaves them empty when a
                    // due date is unset.
                    participationInfo.InitialPaymentDueDateString = string.Empty;
                    participationInfo.LastPaymentDueDateString = string.Empty;

                    // Only the first returned row is used even if the function returns several.
                    var outChildCareParticipationInfo = ChildCareDetail.FirstOrDefault();
                    participationInfo.ParticipationId = outChildCareParticipationInfo.CmtParticipantId;

                    participationInfo.Description = outChildCareParticipationInfo.Description;
                    participationInfo.LabelName = outChildCareParticipationInfo.LabelName;
                    participationInfo.ShipMasterCustomerId = outChildCareParticipationInfo.ShipMasterCustomerId;
                    participationInfo.Grade = outChildCareParticipationInfo.CmtGrade;
                    participationInfo.BillingCycle = outChildCareParticipationInfo.CmtBillingCycle;
                    participationInfo.RateCode = outChildCareParticipationInfo.RateCode;
                    participationInfo.DraftDisplayDate = outChildCareParticipationInfo.CmtDraftDisplayDate;
                    participationInfo.NumberOfPayments = outChildCareParticipationInfo.CmtNumberOfPayments;

                    // The org unit's meeting payment schedule flag comes from cached org-unit data
                    // rather than the participation row.
                    var serviceOrganizationUnit = CachedApplicationOrganizationUnit.GetCachedData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                                                        contextData.ORGID,
                                                        contextData.ORGUNITID);
                    participationInfo.MTGPaymentScheduleFlag = serviceOrganizationUnit.DRATATIXMeetingPmtScheduleFlag;

                    //MinSession from product subrates
                    decimal minSession;
                    // A rate-code minimum that parses as a decimal, such as "3", wins; an empty or
                    // non-numeric value falls back to the product minimum.
                    if (!
                        decimal.TryParse(outChildCareParticipationInfo.RateCodeMinSessions, out minSession))
                    {
                        minSession = outChildCareParticipationInfo.DrataTixMinSessions;
                    }
                    participationInfo.MinSessions = minSession;

                    participationInfo.GradeDescription = outChildCareParticipationInfo.CmtGradeDescription;
                    participationInfo.BillingCycleDescription = outChildCareParticipationInfo.CmtBillingCycleDescription;
                    participationInfo.RateCodeDescription = outChildCareParticipationInfo.CmtRateCodeDescription;

                    // An unset draft display date gives an empty string, so the view never shows
                    // the DateTime.MinValue date.
                    if (participationInfo.DraftDisplayDate != DateTime.MinValue)
                    {
                        participationInfo.DraftDisplayDateString = participationInfo.DraftDisplayDate.ToShortDateString();
                    }
                    else
                    {
                        participationInfo.DraftDisplayDateString = string.Empty;
                    }

                    // Must come before the edit branch, because BindDraftDateList sends these
                    // dates to the stored procedure.
                    SetChildCareParticipationInfoDates(participationInfo, outChildCareParticipationInfo);


                    participationInfo.IsAvailableOnMon = outChildCareParticipationInfo.DrataTixMon;
                    participationInfo.IsAvailableOnTue = outChildCareParticipationInfo.DrataTixTue;
                    participationInfo.IsAvailableOnWed = outChildCareParticipationInfo.DrataTixWed;
                    participationInfo.IsAvailableOnThu = outChildCareParticipationInfo.DrataTixThu;
                    participationInfo.IsAvailableOnFri = outChildCareParticipationInfo.DrataTixFri;
                    participationInfo.IsAvailableOnSat = outChildCareParticipationInfo.DrataTixSat;
                    participationInfo.IsAvailableOnSun = outChildCareParticipationInfo.DrataTixSun;

                    // For the Variable Flag  - We need to show checkboxes for the Participation sessions only if this is made Y 
                    participationInfo.VariableParticipationSchedule = outChildCareParticipationInfo.DrataTixVariablePartScheduleFlag;

                    // Edit requests also load detail rows, billing cycles and draft dates; a plain
                    // read skips them.
                    if (participationEdit)
                    {
                        // In edit mode the caller's in-progress detail rows and issues replace the
                        // stored ones, so SetChildCareParticipationEditInfo renumbers them instead
                        // of reloading.
                        if (contextData.IsEditMode)
                        {
                            participationInfo.ParticipationDetails = contextData.ParticipationDetails;
                            participationInfo.Issues = contextData.Issues;
                        }

                        SetChildCareParticipationEditInfo(participationInfo);
                    }

                    // Caches the built object only after every field, edit data included, is set.
                    State.Session.Set<ChildCareParticipationInfo>(sessionKey, participationInfo);
                }
                else
                {
                    // No participation row matched the order line, so only UI defaults are set and
                    // nothing is cached.
                    participationInfo.InitUiFields();
                }
            }
            else
            {
                // The cached instance is returned directly; its database-derived fields are not
                // refreshed here.
                participationInfo = cacheData;

                // Edit requests still rebind billing cycles and draft dates from their sources
                // even on a cache hit.
                if (participationEdit)
                {
                    //Goes into the participatin edit blind after clicking on sessions count field
                    if (contextData.IsEditMode)
                    {
                        // Clearing MoveToDetailPage keeps the user in the edit view when returning
                        // to it from a cached object.
                        participationInfo.MoveToDetailPage = false;
                        participationInfo.ParticipationDetails = contextData.ParticipationDetails;
                        participationInfo.Issues = contextData.Issues;
                    }

                    SetChildCareParticipationEditInfo(participationInfo);
                }

                // Stores the object again so edit changes made above persist under the same key.
                State.Session.Set<ChildCareParticipationInfo>(sessionKey, participationInfo);
            }

            // VmPath is set on every path, cached or not, from the caller's argument.
            participationInfo.VmPath = vmpath;
            return participationInfo;
        }

        /// <summary>
        /// Ensures edit data exists: it loads detail rows only when none are present, otherwise
        /// renumbers the rows, then always rebinds billing cycles and draft dates.
        /// </summary>
        public void SetChildCareParticipationEditInfo(ChildCareParticipationInfo participationInfo)
        {
            int index = 0;

            // A null or empty list triggers a database load; a non-empty list from the caller is
            // kept as is.
            if (participationInfo.ParticipationDetails == null || participationInfo.ParticipationDetails.Count == 0)
            {
                participationInfo.ParticipationDetails = new List<ChildCareOrderParticipation>();

                // The detail query runs under the logged-in user's context, not the view model's
                // user and org fields.
                BusinessContext ThisBusinessContext = new BusinessContext(
                    Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);

                // Rows are read by the participation's order number and line, so both must be set
                // before this call.
                var childCareDetails = API.Generated.DatabaseInfo.Functions.TableValued.DRATATIXGetChildCareParticipationDetailInfo.
                    GetData(ThisBusinessContext, participationInfo.OrderNo, participationInfo.OrderLineNo);

                ChildCareOrderParticipation oChildCareOrderParticipation;

                // One view-model row per session type, with each weekday flag copied straight
                // across.
                foreach (var oChildCareOrderParticipant in childCareDetails)
                {
                    oChildCareOrderParticipation = new ChildCareOrderParticipation();

                    oChildCareOrderParticipation.Monday = oChildCareOrderParticipant.DRATATIXMon;
                    oChildCareOrderParticipation.Tuesday = oChildCareOrderParticipant.DRATATIXTue;
                    oChildCareOrderParticipation.Wednesday = oChildCareOrderParticipant.DRATATIXWed;
                    oChildCareOrderParticipation.Thursday = oChildCareOrderParticipant.DRATATIXThu;
                    oChildCareOrderParticipation.Friday = oChildCareOrderParticipant.DRATATIXFri;
                    oChildCareOrderParticipation.Saturday = oChildCareOrderParticipant.DRATATIXSat;
                    oChildCareOrderParticipation.Sunday = oChildCareOrderParticipant.DRATATIXSun;
                    oChildCareOrderParticipation.SessionType = oChildCareOrderParticipant.DRATATIXSessionCode;
                    oChildCareOrderParticipation.SessionDescr = oChildCareOrderParticipant.DRATATIXSessionDescription;

                    //Index
                    oChildCareOrderParticipation.Index = index + 1;
                    index++;

                    participationInfo.ParticipationDetails.Add(oChildCareOrderParticipation);
                }
            }
            else
            {
                // Existing rows are renumbered from 1 in list order, so three rows get indices 1,
                // 2 and 3.
                foreach (var partDetails in participationInfo.ParticipationDetails)
                {
                    partDetails.Index = index + 1;
                    index++;
                }
            }

            // Both lists are rebuilt on every call, whether rows were loaded or kept.
            BindBillingCycles(participationInfo);

            // Needs the due dates and setup flag already on the view model.
            BindDraftDateList(participationInfo);
        }

        /// <summary>
        /// Counts the weekday flags equal to true on one detail row, giving a number from 0 to 7.
        /// </summary>
        private int GetCountOfSelectedSessions(DRATATIXCccOrderCpartDetail oDRATATIXCccOrderCpartDetail)
        {
            int participationSessionsCount = 0;

            // Only flags equal to true count; any other value adds nothing.
            if (oDRATATIXCccOrderCpartDetail.CmtMon == true)
            {
                participationSessionsCount++;
            }
            if (oDRATATIXCccOrderCpartDetail.CmtTue == true)
            {
                participationSessionsCount++;
            }
            if (oDRATATIXCccOrderCpartDetail.CmtWed == true)
            {
                participationSessionsCount++;
            }
            if (oDRATATIXCccOrderCpartDetail.CmtThurs == true)
            {
                participationSessionsCount++;
            }
            if (oDRATATIXCccOrderCpartDetail.CmtFri == true)
            {
                participationSessionsCount++;
            }
            if (oDRATATIXCccOrderCpartDetail.CmtSat == true)
            {
                participationSessionsCount++;
            }
            if (oDRATATIXCccOrderCpartDetail.CmtSun == true)
            {
                participationSessionsCount++;
            }

            return participationSessionsCount;
        }


        /// <summary>
        /// To Save the information of ChildCare and related details
        /// </summary>
        /// <param name="vmpath"></param>
        /// <param name="contextData"></param>
        public ChildCareParticipationInfo ChildCareParticipationUpdateInfo(string vmpath, ChildCareParticipationInfo contextData)
        {
            // The save works on a copy of the incoming values, and the returned object is rebuilt
            // from it afterwards.
            ChildCareParticipationInfo participationInfo = new ChildCareParticipationInfo();
            Milerel.Web.Models.Core.Utility.CopyValues<ChildCareParticipationInfo>(contextData, participationInfo, false);

            // Sums the selected weekdays across all session types; for example, Mon/Wed on one row
            // and Tue/Thu/Fri on another gives 5.
            int participationSessionsCount = 0;

            //DRATATIXCccOrderParticipation
            DRATATIXCccOrderParticipations oDRATATIXCccOrderParticipations = null;

            DRATATIXCccOrderParticipation oDRATATIXCccOrderParticipation = null;
            // Opens the writable participations collection under the view model's user, org and
            // org unit.
            oDRATATIXCccOrderParticipations = (DRATATIXCccOrderParticipations)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.CommunityInfo, "DRATATIXCccOrderParticipations");

            // Filters on order number and line; the participant id filter below is added only when
            // it is positive, so a new participation matches by order line alone.
            oDRATATIXCccOrderParticipations.Filter.Add("OrderNumber", QueryOperatorEnum.Equals, participationInfo.OrderNo);
            oDRATATIXCccOrderParticipations.Filter.Add("OrderLineNumber", QueryOperatorEnum.Equals, participationInfo.OrderLineNo.ToString());

            if (participationInfo.ParticipationId > 0)
            {
                oDRATATIXCccOrderParticipations.Filter.Add("CmtParticipantId", QueryOperatorEnum.Equals, participationInfo.ParticipationId.ToString());
            }

            // Loads the rows that match the filters, and the count check below picks the first
            // match or adds a new record.
            oDRATATIXCccOrderParticipations.Fill();

            if (oDRATATIXCccOrderParticipations != null)
            {
                // The first matching row is updated; with no match a new row is added and keyed to
                // the incoming order number and line.
                if (oDRATATIXCccOrderParticipations.Count > 0)
                {
                    oDRATATIXCccOrderParticipation = (DRATATIXCccOrderParticipation)oDRATATIXCccOrderParticipations.FirstOrDefault();
                }
                else
                {
                    //New result returned
                    oDRATATIXCccOrderParticipation = oDRATATIXCccOrderParticipations.Add();
                    oDRATATIXCccOrderParticipation.OrderNumber = contextData.OrderNo;
                    oDRATATIXCccOrderParticipation.OrderLineNumber = contextData.OrderLineNo;
                }

                // Billing cycle is written as selected, and the draft display date is parsed back
                // from the string chosen in the edit view.
                oDRATATIXCccOrderParticipation.CmtBillingCycle = contextData.BillingCycle;

                DateTime draftDisplayDate;
                // An unparseable or empty string leaves draftDisplayDate at DateTime.MinValue,
                // which GetNumberOfPayments turns into 0 payments.
                DateTime.TryParse(contextData.DraftDisplayDateString, out draftDisplayDate);
                oDRATATIXCccOrderParticipation.CmtDraftDisplayDate = draftDisplayDate;
                // Payments are counted from the saved draft date to the last payment due date
                // carried in the copied view model.
                oDRATATIXCccOrderParticipation.CmtNumberOfPayments = GetNumberOfPayments(oDRATATIXCccOrderParticipation.CmtDraftDisplayDate, participationInfo.LastPaymentDueDate);

                //How to set CMTYCCCOrdParticipantDetail
                if (oDRATATIXCccOrderParticipation.CMTYCCCOrdParticipantDetails.Expand() != null)
                {
                    // Each edited row is matched to a stored detail by session type; an unmatched
                    // type adds a new detail row.
                    foreach (var partDetails in contextData.ParticipationDetails)
                    {
                        // The query is deferred, so Count and FirstOrDefault below each run it
                        // against the current child rows.
                        var oDRATATIXCccOrderCpartDetails = (from d in oDRATATIXCccOrderParticipation.CMTYCCCOrdParticipantDetails.Cast<DRATATIXCccOrderCpartDetail>()
                                                         where d.CmtSessionType == partDetails.SessionType
                                                         select d);

                        DRATATIXCccOrderCpartDetail oDRATATIXCccOrderCpartDetail;
                        if (oDRATATIXCccOrderCpartDetails != null && oDRATATIXCccOrderCpartDetails.Count() > 0)
                        {
                            oDRATATIXCccOrderCpartDetail = oDRATATIXCccOrderCpartDetails.FirstOrDefault();
                        }
                        else
                        {
                            // New detail rows carry only the session type here; order keys are set
                            // on the child collection below.
                            oDRATATIXCccOrderCpartDetail = oDRATATIXCccOrderParticipation.CMTYCCCOrdParticipantDetails.Add();
                            oDRATATIXCccOrderCpartDetail.CmtSessionType = partDetails.SessionType;
                        }

                        oDRATATIXCccOrderCpartDetail.CmtMon = partDetails.Monday;
                        oDRATATIXCccOrderCpartDetail.CmtTue = partDetails.Tuesday;
                        oDRATATIXCccOrderCpartDetail.CmtWed = partDetails.Wednesday;
                        oDRATATIXCccOrderCpartDetail.CmtThurs = partDetails.Thursday;
                        oDRATATIXCccOrderCpartDetail.CmtFri = partDetails.Friday;
                        oDRATATIXCccOrderCpartDetail.CmtSat = partDetails.Saturday;
                        oDRATATIXCccOrderCpartDetail.CmtSun = partDetails.Sunday;

                        // The count is taken after the flags are written, so it reflects the
                        // edited values.
                        participationSessionsCount += GetCountOfSelectedSessions(oDRATATIXCccOrderCpartDetail);
                    }

                    // These order keys and the calendar flag are set on the detail collection as a
                    // whole, not on individual rows.
                    oDRATATIXCccOrderParticipation.CMTYCCCOrdParticipantDetails.DRATATIXOrderNumber = participationInfo.OrderNo;
                    oDRATATIXCccOrderParticipation.CMTYCCCOrdParticipantDetails.DRATATIXOrderLineNumber = participationInfo.OrderLineNo;
                    oDRATATIXCccOrderParticipation.CMTYCCCOrdParticipantDetails.DRATATIXGenerateCalenderFlag = true;

                    // The session total is stored as text on the participation record.
                    oDRATATIXCccOrderParticipation.CmtNumberOfSessions = participationSessionsCount.ToString();

                    // Casting truncates the decimal minimum, so 2.7 is stored as 2.
                    oDRATATIXCccOrderParticipation.DRATATIXMinSession = (int)contextData.MinSessions;
                }

                // A single Save on the parent collection covers the participation and its detail
                // rows.
                oDRATATIXCccOrderParticipations.Save();

                // Each validation issue from the save is converted and appended to the view
                // model's issue list.
                participationInfo.Issues.AddRange(Enumerable.Range(0, oDRATATIXCccOrderParticipations.ValidationIssues.Count)
                         .Select(i => oDRATATIXCccOrderParticipations.ValidationIssues[i])
                         .Select(validationIssue => new Repositories.Shared.SharedRepository().ConvertValidationIssue(validationIssue)));

                // No issues means a successful save: the view model is rebuilt from stored data
                // and the issue list is cleared.
                if (participationInfo.Issues.Count == 0)
                {
                    participationInfo = SetChildCareParticipationAfterSaveSuccess(contextData, participationInfo, oDRATATIXCccOrderParticipation);

                    // Issues gathered while rebuilding after a successful save are discarded so
                    // the caller sees a clean result.
                    if (participationInfo.Issues.Count > 0)
                    {
                        participationInfo.Issues.RemoveRange(0, participationInfo.Issues.Count);
                    }
                }
                else
                {
                    // On failure, edit mode and the caller's detail rows make the re-read below
                    // keep the user's unsaved input.
                    participationInfo.IsEditMode = true;

                    //If there are issues, need to set the ParticipationDetails from the contextData - Else it will be null
                    participationInfo.ParticipationDetails = contextData.ParticipationDetails;

                    //Fetch Participation Info
                    participationInfo = GetChildCareParticipationInfo("Order.ChildCareParticipationDetailEdit", participationInfo, true);
                }
            }

            // The save path rebuilds the view model in both branches; if the participations
            // collection is null, the copied input is returned unsaved.
            return participationInfo;
        }

        /// <summary>
        /// To get the nukber of payments on the basis of draftDisplayDate and LastPaymemntDue Date returned from Milerel
        /// </summary>
        /// <param name="draftDisplayDate"></param>
        /// <param name="lastPaymentDueDate"></param>
        /// <returns></returns>
        private int GetNumberOfPayments(DateTime draftDisplayDate, DateTime lastPaymentDueDate)
        {
            // Counts monthly payments from the draft display date through the last payment due
            // date, inclusive of both months when the due day is not earlier.
            int numberOfPayments = 0;

            // No draft date gives 0 payments.
            if (draftDisplayDate == DateTime.MinValue)
            {
                numberOfPayments = 0;
            }
            else if (lastPaymentDueDate.Month == draftDisplayDate.Month && lastPaymentDueDate.Year == draftDisplayDate.Year)
            {
                // Both dates in the same month and year give exactly one payment, whatever their
                // days.
                numberOfPayments = 1;
            }
            else
            {
                // Whole-month gap: a draft on the 15th and a last due date three months later
                // gives 0*12+3 = 3 before the day check.
                numberOfPayments = ((lastPaymentDueDate.Year - draftDisplayDate.Year) * 12)
                                    + (lastPaymentDueDate.Month - draftDisplayDate.Month);

                // The last month counts only if its due day is on or after the draft day: a due
                // date on the 20th turns 3 into 4, one on the 10th keeps 3.
                if (!(lastPaymentDueDate.Day < draftDisplayDate.Day))
                {
                    numberOfPayments++;
                }
            }

            // A last due date before the draft date gives a negative gap, which is clamped to 0.
            return (numberOfPayments > 0) ? numberOfPayments : 0;
        }

        /// <summary>
        /// After a successful save, re-reads the participation in view mode, restores values the
        /// re-read may lack, flags the detail page and drops the session cache.
        /// </summary>
        private ChildCareParticipationInfo SetChildCareParticipationAfterSaveSuccess(ChildCareParticipationInfo contextData, ChildCareParticipationInfo participationInfo, DRATATIXCccOrderParticipation oDRATATIXCccOrderParticipation)
        {
            string billingCycleDescription = string.Empty;

            // Clearing edit mode first means the re-read below takes stored values rather than the
            // caller's in-progress rows.
            participationInfo.IsEditMode = false;

            // A plain read does not bind billing cycles; if the session already holds this
            // caller's cached object, that object is returned and its list may still be filled.
            participationInfo = GetChildCareParticipationInfo("Order.ChildCareOrdParticipation", participationInfo, false);

            // The description is looked up from the bound billing cycles by the selected code; a
            // missing list or code leaves it empty.
            if (participationInfo.BillingCycles != null)
            {
                var billingCycleRecord = participationInfo.BillingCycles.Where(c => c.Code == contextData.BillingCycle).FirstOrDefault();
                if (billingCycleRecord != null)
                {
                    billingCycleDescription = billingCycleRecord.Desc;
                }
            }

            // Added following extra steps as the draft display date
            // or the billing cycle might not have been available while calling the 
            // GetChildCareParticipationInfo
            participationInfo.DraftDisplayDateString = contextData.DraftDisplayDateString;
            // Overwrites the description even when empty, so a stale cached description is never
            // shown.
            participationInfo.BillingCycleDescription = billingCycleDescription;
            // Takes the payment count just computed and saved, instead of any value read back.
            participationInfo.NumberOfPayments = oDRATATIXCccOrderParticipation.CmtNumberOfPayments;

            //To Show Participation Detail page
            participationInfo.MoveToDetailPage = true;

            //Participation cache has to be cleared
            State.Session.Remove(SessionKey + "." + contextData.CallerViewModelGuid);
            // The session entry for this caller is removed before returning, so the next read
            // queries the database again.
            return participationInfo;
        }

    }
}
