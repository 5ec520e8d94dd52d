/*
 * Builds and saves the membership associates attached to a membership dues line of an order, and
 * also holds the order save and the school grade lookup used by the order screens.
 * GetLinkedMemberAssociatesList turns the customer's family relationships into selectable items
 * and flags those already on the order. GetNonLinkedMemberAssociatesList prepares a view model for
 * one customer who has no stored relationship. SaveMemberAssociatesInfo later reads these back
 * from session and adds or removes associates on the dues line. Session state is shared through
 * keys built from SessionKey plus view model guids. When the SharedViewModelGuid key holds an
 * order, the caller is treated as order entry and that order is edited in session; otherwise the
 * order is loaded or cached and saved directly.
 */
using Milerel.Web.Models.Community.Order;
using Milerel.API.Core;
using Milerel.API.Community.CustomerInfo;
using Milerel.API.Generated;
using Milerel.Web.Repositories.Community.Interfaces;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Common;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;
using System.Linq;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using System.Web;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Utility = Milerel.Web.Models.Core.Utility;

namespace Milerel.Web.Repositories.Community
{
    public partial class OrderRepository : Generated.OrderRepository, Interfaces.IOrderRepository
    {
        #region Linked Member 

        /// <summary>
        /// Returns the same view model it receives, filled with one item per family relationship of
        /// the main customer, and caches the result in session so SaveMemberAssociatesInfo can
        /// reuse it.
        /// </summary>
        public LinkedNonLinkedMemberAssociatesViewModel GetLinkedMemberAssociatesList(string vmPath, LinkedNonLinkedMemberAssociatesViewModel AssociatesContextData)
        {
            // Any shared member info cached for the calling view model is dropped first, so it is
            // rebuilt from the fresh list rather than from stale data.
            string sessionKeySharedMemberInfo = GetSharedMemberInfosSessionKey(AssociatesContextData.CallerViewModelGuid);
            base.State.Session.Remove(sessionKeySharedMemberInfo);
            // This key has no dot between SessionKey and the guid, unlike the non-linked key;
            // SaveMemberAssociatesInfo reads the linked list back through this same undotted form.
            string sessionKey = this.SessionKey + AssociatesContextData.ViewModelGuid;
            string APIObjectSessionKey = this.SessionKey + AssociatesContextData.ViewModelGuid + "_APIObj";

            var businessContext = new BusinessContext(AssociatesContextData.UserID, AssociatesContextData.ORGID, AssociatesContextData.ORGUNITID);
            // Fetches every relationship of the main customer together with details of the related
            // customer, such as name and birth date.
            List<DRATATIXGetCusRelationshipWithRelatedCusDetailOutput> linkedAssociatesList = DRATATIXGetCusRelationshipWithRelatedCusDetail.GetData(businessContext, AssociatesContextData.MasterCustomerId, AssociatesContextData.SubCustomerId);
            // Only relationships of type "Family" are kept, compared without regard to case under
            // the current culture, so "family" and "FAMILY" also match.
            linkedAssociatesList = linkedAssociatesList.Where(x => String.Equals(x.RelationshipType, "Family", StringComparison.CurrentCultureIgnoreCase)).ToList();

            // Counter is increased inside the projection, and ToList runs it at once, so the Index
            // values are 0, 1, 2 and so on in the order the relationships came back.
            int Counter = 0;
            AssociatesContextData.MemberAssociateItems = linkedAssociatesList.Select(MemberAssociateRelationship => new { MemberAssociateRelationship, MemberAssociate = MemberAssociateRelationship }).Select(a => new LinkedNonLinkedMemberAssociateViewModel
            {
                MasterCustomerId = AssociatesContextData.MasterCustomerId,
                SubCustomerId = AssociatesContextData.SubCustomerId,
                ShipMasterCustomerId = a.MemberAssociate.RelatedMasterCustomerId,
                ShipSubCustomerId = a.MemberAssociate.RelatedSubCustomerId,
                OrderNumber = AssociatesContextData.OrderNumber,
                OrderLineNumber = AssociatesContextData.OrderLineNumber,
                RelationshipId = a.MemberAssociate.CustomerRelationshipId,
                RelationshipType = a.MemberAssociate.RelationshipType,
                Relationship = a.MemberAssociate.ReciprocalCode,
                Name = a.MemberAssociate.RelatedName,
                Age = CustomerCommon.CalculateAgeMonthsAndYears(a.MemberAssociate.BirthDate),
                Index = Counter++
            }).ToList();

            // IsOrderEntry stays true only when the order is found under the shared order entry
            // key; it decides below where existing associates are read from.
            OrderMasters orders = null;
            bool IsOrderEntry = true;
            //  Check Existing Session Data on SessionKey + "." + AssociatesContextData.SharedViewModelGuid
            orders = base.State.Session.Get<OrderMasters>(SessionKey + "." + AssociatesContextData.SharedViewModelGuid + "_APIObj");
            if (orders == null)
            {
                IsOrderEntry = false;

                //  if Obj not found at SessionKey + "." + AssociatesContextData.SharedViewModelGuid, Check Existing Session Data on APIObjectSessionKey

                orders = base.State.Session.Get<OrderMasters>(APIObjectSessionKey);
                // Outside order entry the order is cached under this view model's own key, so
                // repeated calls skip the database load.
                if (orders == null)
                {
                    orders = GetOrderMasterCollection(AssociatesContextData.OrderNumber, AssociatesContextData.UserID, AssociatesContextData.ORGID, AssociatesContextData.ORGUNITID);
                    base.State.Session.Set(APIObjectSessionKey, orders);
                }
            }

            // Order details are only applied when exactly one order matches; with none or several,
            // the items keep their default flags.
            if (orders != null && orders.Count == 1)
            {
                AssociatesContextData.OrderDate = orders[0].OrderDate;
                AssociatesContextData.OrderDateString = AssociatesContextData.OrderDate.ToShortDateString();
                OrderMembershipAssociates orderMembershipAssociates = null;

                if (IsOrderEntry)
                {
                    // In order entry the associates come from the dues line of the order held in
                    // session, so changes not yet saved are taken into account.
                    OrderDetail orderDuesLine = GetDuesMBROrderLine(orders[0]);
                    orderMembershipAssociates = orderDuesLine.MembershipAssociates;
                }
                else
                {
                    // Outside order entry the associates are read as a read-only collection
                    // filtered by order number and filled from the store.
                    orderMembershipAssociates = (OrderMembershipAssociates)Global.GetCollectionReadOnly(new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), NamespaceEnum.OrderInfo, "OrderMembershipAssociates");
                    //OrderMembershipAssociates is TDDS collection
                    if (orderMembershipAssociates != null)
                    {
                        orderMembershipAssociates.Filter.Add("OrderNumber", orders[0].OrderNumber);
                        orderMembershipAssociates.Fill();
                    }
                }

                // Each item is flagged when an associate with the same related master and sub
                // customer id already exists on the order, for example related customer 1001/0
                // matches associate 1001/0 but not 1001/1.
                if (orderMembershipAssociates != null && orderMembershipAssociates.Count > 0)
                {
                    foreach (LinkedNonLinkedMemberAssociateViewModel oAssociateContextData in AssociatesContextData.MemberAssociateItems)
                    {
                        OrderMembershipAssociate orderMembershipAssociate = orderMembershipAssociates.Find(
                            delegate(OrderMembershipAssociate oAssociate)
                            {
                                return (oAssociate.MasterCustomerId == oAssociateContextData.ShipMasterCustomerId && oAssociate.SubCustomerId == oAssociateContextData.ShipSubCustomerId);
                            }
                        );

                        oAssociateContextData.AlreadyAddedToMemberAssociateFlag = (orderMembershipAssociate != null);
                    }
                }
            }

            //  Save Combined
            base.State.Session.Set(sessionKey, AssociatesContextData);
            // The filled view model is stored under the undotted key before it is returned.
            return AssociatesContextData;
        }

        #endregion Linked Member 

        #region Non Linked Member

        /// <summary>
        /// Builds a fresh view model for adding one customer who has no stored relationship,
        /// copying only the ids, guids and order fields from the incoming data and marking it as
        /// non-linked.
        /// </summary>
        public LinkedNonLinkedMemberAssociatesViewModel GetNonLinkedMemberAssociatesList(string vmPath, LinkedNonLinkedMemberAssociatesViewModel AssociatesContextData)
        {
            string sessionKey = this.SessionKey + "." + AssociatesContextData.ViewModelGuid;

            //Common settings
            LinkedNonLinkedMemberAssociatesViewModel _vm = new LinkedNonLinkedMemberAssociatesViewModel()
            {
                MasterCustomerId = AssociatesContextData.MasterCustomerId,
                SubCustomerId = AssociatesContextData.SubCustomerId,
                OrderNumber = AssociatesContextData.OrderNumber,
                OrderLineNumber = AssociatesContextData.OrderLineNumber,
                IsNonLinkedCustomer = true
            };
            // A path such as "Order-Associates" becomes "Order.Associates"; a null or empty path
            // becomes an empty string.
            _vm.VmPath = !string.IsNullOrEmpty(vmPath) ? vmPath.Replace("-", ".") : string.Empty;
            _vm.CallerViewModelGuid = AssociatesContextData.CallerViewModelGuid;
            _vm.ViewModelGuid = AssociatesContextData.ViewModelGuid;
            _vm.SharedViewModelGuid = AssociatesContextData.SharedViewModelGuid;
            _vm.CalledFromOrderEntry = AssociatesContextData.CalledFromOrderEntry;

            // The new view model is stored only when nothing is held under the dotted key yet, so
            // an entry saved earlier for this guid is kept.
            if (base.State.Session.Get<LinkedNonLinkedMemberAssociatesViewModel>(sessionKey) == null)
            {
                base.State.Session.Set(sessionKey, _vm);
            }

            // The order date, its short date text and the workflow are set on the returned object
            // after the session check above.
            _vm.OrderDate = AssociatesContextData.OrderDate;
            _vm.OrderDateString = AssociatesContextData.OrderDate.ToShortDateString();
            _vm.OrderPrepWorkflow = AssociatesContextData.OrderPrepWorkflow;

            return _vm;
        }

        #endregion Non Linked Member

        #region Save All Member 

        /// <summary>
        /// Returns the order line that associates should be attached to. For the three "MakeMember"
        /// caller types it looks up the first dues line of the order; otherwise it returns the line
        /// number passed in.
        /// </summary>
        private int MemberAssociateInfoGetLineNumber(LinkedNonLinkedMemberAssociatesViewModel AssociatesContextData, OrderMaster orderMaster, int orderLineNo)
        {
            int intOrderLineNumber = orderLineNo;

            if (AssociatesContextData.CallerType == "MakeMember"
                || AssociatesContextData.CallerType == "MakeMemberAndAddLinkedCustomers"
                || AssociatesContextData.CallerType == "MakeMemberAndAddNonLinkedCustomers")
            {
                // A dues line is any expanded detail whose product type is not "P" and whose
                // product class is "DUES"; the first match wins.
                foreach (API.Generated.OrderInfo.OrderDetail line in orderMaster.Details.Expand())
                {
                    bool bDuesLine = (!TIMSS.Common.Utilities.StringsEqual(line.ProductTypeCode, "P") && TIMSS.Common.Utilities.StringsEqual(line.Product.ProductClassCode, "DUES"));
                    if (bDuesLine)
                    {
                        intOrderLineNumber = line.OrderLineNumber;
                        // The found line number is also written back to the context, so callers
                        // see the dues line and not the line they passed in.
                        AssociatesContextData.OrderLineNumber = intOrderLineNumber;
                        break;
                    }
                }
            }

            return intOrderLineNumber;
        }

        /// <summary>
        /// Applies the associate choices to the order's dues line. A non-linked customer is added
        /// as a single associate, while linked items are added or removed according to their
        /// AddToMemberAssociateFlag. It then enforces the membership associate limit and either
        /// stores the order in session for order entry or saves it.
        /// </summary>
        public LinkedNonLinkedMemberAssociatesViewModel SaveMemberAssociatesInfo(string vmPath, LinkedNonLinkedMemberAssociatesViewModel AssociatesContextData)
        {
            string APIObjectSessionKey = this.SessionKey + AssociatesContextData.ViewModelGuid + "_APIObj";
            // The dotted key is the one GetNonLinkedMemberAssociatesList uses; the undotted key
            // below is the one GetLinkedMemberAssociatesList uses.
            string sessionKey = this.SessionKey + "." + AssociatesContextData.ViewModelGuid;
            // MasterCustomerId and SubCustomerId refers to the Fundamental Customer hence both remains same for Linked, Non Lined Foundamental
            // ShipMasterCustomerId and ShipSubCustomerId refers to the attaching either with fundamental or with linked
            LinkedNonLinkedMemberAssociatesViewModel AssociatesContextDataOld = base.State.Session.Get<LinkedNonLinkedMemberAssociatesViewModel>(sessionKey);
            // Starts as false, so when the incoming data is null the later checks treat the call
            // as a linked save.
            bool? bOldIsNonLinkedCustomer = false;

            string orderNumber = string.Empty;
            int intOrderLineNumber = 0;
            string linkedAssociatesSessionKey = this.SessionKey + AssociatesContextData.ViewModelGuid;

            if (AssociatesContextData != null)
            {
                // When the incoming model leaves IsNonLinkedCustomer unset, the flag is taken from
                // the copy saved in session, so a page that posts without the flag still follows
                // the right branch.
                if (AssociatesContextDataOld != null && !AssociatesContextData.IsNonLinkedCustomer.HasValue)
                {
                    // Used when called from separate pages rather than 2 tab scenario
                    bOldIsNonLinkedCustomer = AssociatesContextDataOld.IsNonLinkedCustomer;
                }
                else
                {
                    bOldIsNonLinkedCustomer = AssociatesContextData.IsNonLinkedCustomer;
                }

                if (AssociatesContextData.IsNonLinkedCustomer == true)
                {
                    // For a non-linked customer the order number and line come straight from the
                    // posted model.
                    orderNumber = AssociatesContextData.OrderNumber;
                    intOrderLineNumber = AssociatesContextData.OrderLineNumber;

                    // Copy / Assign only allowed Properties 
                    AssociatesContextData.MasterCustomerId = AssociatesContextData.MasterCustomerId;
                    AssociatesContextData.SubCustomerId = AssociatesContextData.SubCustomerId;
                    AssociatesContextData.OrderNumber = orderNumber;
                    AssociatesContextData.OrderLineNumber = intOrderLineNumber;
                    AssociatesContextData.CallerViewModelGuid = AssociatesContextData.CallerViewModelGuid;
                    AssociatesContextData.ShipMasterCustomerId = AssociatesContextData.ShipMasterCustomerId;
                    AssociatesContextData.ShipSubCustomerId = AssociatesContextData.ShipSubCustomerId;
                    AssociatesContextData.IsNonLinkedCustomer = bOldIsNonLinkedCustomer;
                    
                }

                // A null or false flag takes the linked path, where the order, line and main
                // customer come from the first item; with no items orderNumber stays empty and
                // nothing is saved.
                if (bOldIsNonLinkedCustomer != true)
                {
                    if (AssociatesContextData.MemberAssociateItems != null && AssociatesContextData.MemberAssociateItems.Count > 0)
                    {
                        orderNumber = AssociatesContextData.MemberAssociateItems[0].OrderNumber;
                        intOrderLineNumber = AssociatesContextData.MemberAssociateItems[0].OrderLineNumber;
                        AssociatesContextData.MasterCustomerId = AssociatesContextData.MemberAssociateItems[0].MasterCustomerId;
                        AssociatesContextData.SubCustomerId = AssociatesContextData.MemberAssociateItems[0].SubCustomerId;
                        AssociatesContextData.OrderNumber = orderNumber;
                        AssociatesContextData.OrderLineNumber = intOrderLineNumber;
                        AssociatesContextData.CallerViewModelGuid = AssociatesContextData.CallerViewModelGuid;
                    }
                }

                // Without an order number the order is never loaded, and only the session merge
                // and date handling below run.
                if (!string.IsNullOrWhiteSpace(orderNumber))
                {
                    bool IsOrderEntry = true;
                    OrderMasters orders = null;
                    // The order is looked up in the same order as in
                    // GetLinkedMemberAssociatesList: the order entry key first, then this view
                    // model's cache, then the database.
                    orders = base.State.Session.Get<OrderMasters>(SessionKey + "." + AssociatesContextData.SharedViewModelGuid + "_APIObj");

                    if (orders == null)
                    {
                        IsOrderEntry = false;
                        //  if Obj not found at SessionKey + "." + AssociatesContextData.SharedViewModelGuid, Check Existing Session Data on APIObjectSessionKey

                        orders = base.State.Session.Get<OrderMasters>(APIObjectSessionKey);
                        if (orders == null)
                        {
                            orders = GetOrderMasterCollection(orderNumber, AssociatesContextData.UserID, AssociatesContextData.ORGID, AssociatesContextData.ORGUNITID);
                            base.State.Session.Set(APIObjectSessionKey, orders);
                        }
                    }

                    if (orders != null && orders.Count == 1)
                    {
                        // For "MakeMember" callers this replaces the posted line number with the
                        // order's dues line number.
                        intOrderLineNumber = MemberAssociateInfoGetLineNumber(AssociatesContextData, orders[0], intOrderLineNumber);
                        OrderDetail orderDuesLine = orders[0].Details.Find(line => line.OrderLineNumber.Equals(intOrderLineNumber));
                        AssociatesContextData.OrderDate = orders[0].OrderDate; 
                        if (orderDuesLine != null)
                        {
                            // The associate count before any change is kept, so the limit check
                            // below can undo only the associates added in this call.
                            int originalAssociateCount = orderDuesLine.MembershipAssociates.Count();
                            // A non-linked customer is created as an associate only if the same
                            // master and sub customer id pair is not already on the line, so
                            // saving twice does not add a duplicate.
                            if (bOldIsNonLinkedCustomer == true)
                            {
                                OrderMembershipAssociate orderMembershipAssociate = orderDuesLine.MembershipAssociates.Find(
                                delegate(OrderMembershipAssociate oAssociate)
                                {
                                    return (oAssociate.MasterCustomerId == AssociatesContextData.ShipMasterCustomerId && oAssociate.SubCustomerId == AssociatesContextData.ShipSubCustomerId);
                                });

                                if (orderMembershipAssociate == null)
                                {
                                    orderMembershipAssociate = orderDuesLine.CreateMembershipAssociate(AssociatesContextData.ShipMasterCustomerId, AssociatesContextData.ShipSubCustomerId);
                                }
                            }
                            else
                            {
                                OrderMembershipAssociates orderMembershipAssociates = null;
                                // In order entry the dues line's own associates are searched;
                                // otherwise a collection is loaded from the store for the order
                                // number.
                                if (IsOrderEntry)
                                {
                                    orderMembershipAssociates = orderDuesLine.MembershipAssociates.Expand();
                                }
                                else
                                {
                                    orderMembershipAssociates = (OrderMembershipAssociates)Global.GetCollection(new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), NamespaceEnum.OrderInfo, "OrderMembershipAssociates");
                                    //OrderMembershipAssociates is TDDS collection
                                    if (orderMembershipAssociates != null)
                                    {
                                        orderMembershipAssociates.Filter.Add("OrderNumber", orders[0].OrderNumber);
                                        orderMembershipAssociates.Fill();
                                    }
                                }
                    
                                foreach (LinkedNonLinkedMemberAssociateViewModel oAssociateContextData in AssociatesContextData.MemberAssociateItems)
                                {
                                    // A checked item is added only when no associate with its
                                    // customer ids exists yet; a new associate with no class code
                                    // gets the relationship type as class code and the reciprocal
                                    // code as relationship.
                                    if (oAssociateContextData.AddToMemberAssociateFlag)
                                    {
                                        OrderMembershipAssociate oAssociate = orderMembershipAssociates.Find(
                                            delegate(OrderMembershipAssociate oAssociate1)
                                            {
                                                return (oAssociate1.MasterCustomerId == oAssociateContextData.ShipMasterCustomerId && oAssociate1.SubCustomerId == oAssociateContextData.ShipSubCustomerId);
                                            }
                                        );

                                        if (oAssociate == null)
                                        {
                                            oAssociate = orderDuesLine.CreateMembershipAssociate(oAssociateContextData.ShipMasterCustomerId, oAssociateContextData.ShipSubCustomerId);
                                            if (String.IsNullOrEmpty(oAssociate.AssociateClassCode))
                                            {
                                                oAssociate.AssociateClassCode = oAssociateContextData.RelationshipType;
                                                oAssociate.Relationship = oAssociateContextData.Relationship;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        // An unchecked item is removed from the dues line's own
                                        // associate collection if present, so clearing a box
                                        // removes an associate that was saved earlier.
                                        OrderMembershipAssociate oAssociate = orderDuesLine.MembershipAssociates.Find(
                                            delegate(OrderMembershipAssociate oAssociate1)
                                            {
                                                return (oAssociate1.MasterCustomerId == oAssociateContextData.ShipMasterCustomerId && oAssociate1.SubCustomerId == oAssociateContextData.ShipSubCustomerId);
                                            }
                                        );

                                        if (oAssociate != null)
                                        {
                                            orderDuesLine.MembershipAssociates.Remove(oAssociate);
                                        }
                                    }

                                }
                            }

                            // In order entry the order is validated, its issues are copied to the
                            // view model, and the order is put back under the shared key instead
                            // of being saved.
                            if (IsOrderEntry)
                            {
                                orders[0].Validate();
                                sharedRepository.AddNonRespondedVIsToVM(AssociatesContextData.Issues, orders.ValidationIssues, new List<string>());
                                this.State.Session.Set(this.SessionKey + "." + AssociatesContextData.SharedViewModelGuid + "_APIObj", orders);
                            }
                            
                            // The line may hold at most DrataTixMembershipNumber minus one
                            // associates. For example, with a number of 4, an original count of 2
                            // and a count of 5 after adding, 5 is above 3, so indexes 4, 3 and 2
                            // are removed, dropping every associate added in this call. This runs
                            // after the order entry session store above.
                            if (orderDuesLine.MembershipAssociates.Count > orderDuesLine.Product.MembershipProduct.DrataTixMembershipNumber - 1)
                            {
                                for (int i = orderDuesLine.MembershipAssociates.Count - 1; i >= originalAssociateCount; i--)
                                {
                                    orderDuesLine.MembershipAssociates.Remove(orderDuesLine.MembershipAssociates[i]);
                                }
                            }

                            // Outside order entry the order is saved at once through the shared
                            // repository.
                            if (!IsOrderEntry)
                            {
                                sharedRepository.SaveBusinessObjectCollection(AssociatesContextData, orders, new List<string>());
                            }

                            // The dotted session entry is removed, except when adding non-linked
                            // customers from a view that is also the shared view, where it is
                            // still needed.
                            if (!(AssociatesContextData.CallerType == "MakeMemberAndAddNonLinkedCustomers" && AssociatesContextData.SharedViewModelGuid == AssociatesContextData.ViewModelGuid))
                                base.State.Session.Remove(sessionKey);
                        }
                    }
                }
            }

            // After a linked save, the items are replaced by the copy cached by
            // GetLinkedMemberAssociatesList, and that copy is removed. This runs only when the
            // flag is false, not null.
            if (bOldIsNonLinkedCustomer == false && AssociatesContextData.MemberAssociateItems != null && AssociatesContextData.MemberAssociateItems.Count > 0)
            {
                LinkedNonLinkedMemberAssociatesViewModel AssociatesContextDataLinked = base.State.Session.Get<LinkedNonLinkedMemberAssociatesViewModel>(linkedAssociatesSessionKey);
                if (AssociatesContextDataLinked != null)
                {
                    AssociatesContextData.MemberAssociateItems = AssociatesContextDataLinked.MemberAssociateItems;
                    base.State.Session.Remove(linkedAssociatesSessionKey);
                }
            }

            // When validation raised issues, the linked list is rebuilt, so the flags show what is
            // actually on the order now.
            if (AssociatesContextData.Issues.Count > 0)
            {
                AssociatesContextData = GetLinkedMemberAssociatesList(vmPath, AssociatesContextData);
            }

            // The date text is filled only when it is empty and a real order date was loaded.
            if (String.IsNullOrEmpty(AssociatesContextData.OrderDateString)
                && AssociatesContextData.OrderDate != DateTime.MinValue)
                AssociatesContextData.OrderDateString = AssociatesContextData.OrderDate.ToShortDateString();

            return AssociatesContextData;
        }

        #endregion Save All Member

        #region Save Order
        /// <summary>
        /// Saves the order collection and returns whether it succeeded. When KeepDraftValidation is
        /// false, it first raises the sell membership issue on the first dues line of the first
        /// order.
        /// </summary>
        public bool SaveOrder(BaseSharedViewModel context, OrderMasters collection, List<string> savedRespondedIssueKeys, bool KeepDraftValidation)
        {
            bool savedOk;

            // Order Header Validation  : Check The VI on Dues Lines
            if (!KeepDraftValidation)
            {
                foreach (API.Generated.OrderInfo.OrderDetail line in collection[0].Details.Expand())
                {
                    bool bDuesLine = (!TIMSS.Common.Utilities.StringsEqual(line.ProductTypeCode, "P") && TIMSS.Common.Utilities.StringsEqual(line.Product.ProductClassCode, "DUES"));
                    if (bDuesLine)
                    {
                        // The issue is keyed by the line's order line number; only the first dues
                        // line found gets it.
                        line.ValidationIssues.Assert(false, new Milerel.API.Core.Validation.IssueBase("SELL_MEMBERSHIP_VALIDATION_ISSUE", line, line.OrderLineNumber.ToString(), null)); ;
                        break;
                    }
                }
            }

            // When the first save fails, validation issues are answered automatically and the save
            // is tried one more time; the result of the second try is returned.
            savedOk = sharedRepository.SaveBusinessObjectCollection(context, collection, savedRespondedIssueKeys);
            if (!savedOk)
            {
                AutoRespondToValidationIssues(collection);
                savedOk = sharedRepository.SaveBusinessObjectCollection(context, collection, savedRespondedIssueKeys);
            }


            return savedOk;
        }
        #endregion Save order

        #region Grade Additional Info

        /// <summary>
        /// Builds the grade editing view model for the selected order line, making sure the line
        /// has a preferences record and limiting the grade choices to the product's minimum and
        /// maximum grade.
        /// </summary>
        public PreferencesVM GradeAdditionalInfoGetEditData(string vmpath, PreferencesVM contextData)
        {
            int MinNo = 0;
            int MaxNo = 0;
            int GradeNo = 0;
            string minSchoolGrade = string.Empty;
            string maxSchoolGrade = string.Empty;

            List<CachedApplicationCode> listSchoolGrade = null;
            CachedApplicationCode schoolGrade = null;

            var gradeAdditionalInfoVM = new PreferencesVM();

            // A null or empty path falls back to "Order.GradeAdditionalInfo".
            if (string.IsNullOrEmpty(vmpath)) vmpath = "Order.GradeAdditionalInfo";
            gradeAdditionalInfoVM.VmPath = vmpath;
            Utility.CopyValues(contextData, gradeAdditionalInfoVM, false);
            gradeAdditionalInfoVM.ViewModelGuid = contextData.ViewModelGuid;
            
            OrderDetail orderdetail = this.GetSelectedOrderLineItemForGrade(contextData);

            // A preferences child record is added when the line has none, so InitGrade and the
            // form have a record to work on.
            if (orderdetail.DRATATIXPreferences == null)
            {
                orderdetail.Children["DRATATIXPreferences"].Add();
            }

            this.InitGrade(orderdetail, gradeAdditionalInfoVM);

            // Without product detail no grade list is built, and GradeList keeps whatever value it
            // already had.
            if (orderdetail.Product.DRATATIXProductDetail != null)
            {

                listSchoolGrade = CachedApplicationCode.GetCachedData(new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), "MTG", "USR_SCHOOLGRADE");

                if (listSchoolGrade != null && listSchoolGrade.Count > 0)
                {
                    minSchoolGrade = orderdetail.Product.DRATATIXProductDetail.DRATATIXMinGrade;
                    maxSchoolGrade = orderdetail.Product.DRATATIXProductDetail.DRATATIXMaxGrade;

                    // The bounds come from the Option1 value of the grade codes that match the
                    // product's minimum and maximum. A missing code or text that is not a number
                    // leaves the bound at 0.
                    if (!string.IsNullOrWhiteSpace(minSchoolGrade))
                    {
                        schoolGrade = listSchoolGrade.Where(x => x.Code == minSchoolGrade).FirstOrDefault();
                        if (schoolGrade != null)
                        {
                            Int32.TryParse(schoolGrade.Option1, out MinNo);
                        }
                    }
                    schoolGrade = null;
                    if (!string.IsNullOrWhiteSpace(maxSchoolGrade))
                    {
                        schoolGrade = listSchoolGrade.Where(x => x.Code == maxSchoolGrade).FirstOrDefault();
                        if (schoolGrade != null)
                        {
                            Int32.TryParse(schoolGrade.Option1, out MaxNo);
                        }
                    }
                    gradeAdditionalInfoVM.GradeList = new List<LookUpTypeViewModel>();
                    foreach (var iterator in listSchoolGrade)
                    {
                        Int32.TryParse(iterator.Option1, out GradeNo);
                        // A MaxNo of 0 means no upper limit. For example, with bounds 3 and 5 only
                        // codes whose Option1 is 3, 4 or 5 are listed. Codes whose Option1 is not
                        // a number parse as 0, so they appear only when MinNo is 0.
                        if (GradeNo >= MinNo && (MaxNo == 0 || GradeNo <= MaxNo))
                        {
                            gradeAdditionalInfoVM.GradeList.Add(new LookUpTypeViewModel()
                            {
                                Code = iterator.Code,
                                Desc = iterator.Description
                            });
                        }
                    }
                }
            }
            return gradeAdditionalInfoVM;
        }
        #endregion
    }
}
