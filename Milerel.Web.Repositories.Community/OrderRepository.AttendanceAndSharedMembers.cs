/*
 * Supports three order screens: child care attendance entry, facility card numbers for membership
 * associates, and the shared membership list of an order line. Each screen keeps its API
 * collections and view models in session, under keys built from SessionKey and a view model GUID,
 * so they survive between requests. GetChildCareOrderAttendance fills a one-row attendance
 * collection and stores it, and UpdateChildCareOrderAttendance reads it back, changes its flags,
 * saves it and may move on to the next row. The facility card methods use an order collection
 * already in session when one is there, and otherwise go to the database.
 * GetCustomerSharedMemberVM caches the shared member view model, and
 * CustomerSharedMembershipDelete edits that cached copy so the list matches the deletion.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Linq;
using Milerel.API.Generated.CommunityInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.Web.Models.Core;
using Milerel.Web.Repositories.Generated;
using FERService = Milerel.API.Generated.DatabaseInfo.Functions.TableValued;

namespace Milerel.Web.Repositories.Community
{
    public partial class OrderRepository : Milerel.Web.Repositories.Generated.OrderRepository, Interfaces.IOrderRepository
    {
        #region Order Entry

        /// <summary>
        /// Loads one attendance row and returns a copy of contextData filled from it. The row is
        /// either the next one after contextData.AttendanceId on the same order line, or the row
        /// named by ObjectID. If no row is found, the copy comes back with MoveToDetailPage set.
        /// </summary>
        public Models.Community.Order.ChildCareOrderAttendance GetChildCareOrderAttendance(string VmPath, Milerel.Web.Models.Community.Order.ChildCareOrderAttendance contextData)
        {

            //--APIObjects are cleared/null in the requset scope
            //--When any of the action controllers(SaveAction/CreateVmActevity) is triggered objects are cleared
            //--Need to use session so that data isnt lost in request scope

            string orderAttendanceSessionKey = SessionKey + "." + contextData.CallerViewModelGuid;


            Milerel.Web.Models.Community.Order.ChildCareOrderAttendance orderAttendance = new Milerel.Web.Models.Community.Order.ChildCareOrderAttendance();
            // Works on a copy so contextData is not changed, and fields the row does not supply
            // keep the caller's values.
            Milerel.Web.Models.Core.Utility.CopyValues<Milerel.Web.Models.Community.Order.ChildCareOrderAttendance>(contextData, orderAttendance, false);
            DRATATIXCccOrderAttendances oDRATATIXCccOrderAttendances = (DRATATIXCccOrderAttendances)Global.GetCollection(new Milerel.API.Core.BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId), TIMSS.Enumerations.NamespaceEnum.CommunityInfo, "DRATATIXCccOrderAttendances");
            // Only one row is fetched. With the Greater filter below, that row is the one the
            // collection returns first among rows above the current id, for example above
            // AttendanceId 17.
            oDRATATIXCccOrderAttendances.MaximumRows = 1;
            //--If its get from Inquiry> NextRecord then  filter per Attendance id
            //--If its from EditMode> NextRecord then filter per ObjId
            if (contextData.GetNextRecord == true && contextData.AttendanceId > 0)
            {
                oDRATATIXCccOrderAttendances.Filter.Add(DRATATIXCccOrderAttendance.PropertyNames.CmtOrderNumber, TIMSS.Enumerations.QueryOperatorEnum.Equal, contextData.OrderNumber);
                oDRATATIXCccOrderAttendances.Filter.Add(DRATATIXCccOrderAttendance.PropertyNames.CmtOrderLineNumber, TIMSS.Enumerations.QueryOperatorEnum.Equal, contextData.OrderLineNumber.ToString());
                oDRATATIXCccOrderAttendances.Filter.Add(DRATATIXCccOrderAttendance.PropertyNames.CmtAttendanceId, TIMSS.Enumerations.QueryOperatorEnum.Greater, contextData.AttendanceId.ToString());
            }
            else
            {
                // Pins each primary key property to a value taken from ObjectID, so at most the
                // one named row matches.
                AddFiltersFromObjectid(oDRATATIXCccOrderAttendances, contextData.ObjectID);
            }

            oDRATATIXCccOrderAttendances.Fill();

            // When a row is found, the model is mapped from it and the filled collection goes to
            // session, so the update method can change and save this same object.
            if ( oDRATATIXCccOrderAttendances != null && oDRATATIXCccOrderAttendances.Count > 0)
            {
                DRATATIXCccOrderAttendance cmtyccOrderAttendance = (DRATATIXCccOrderAttendance)oDRATATIXCccOrderAttendances.FirstOrDefault();
                UpdateChildCareOrderAttendanceModel(orderAttendance, cmtyccOrderAttendance);

                //--Save into session
                State.Session.Set<DRATATIXCccOrderAttendances>(orderAttendanceSessionKey + "_DRATATIXCccOrderAttendances" + Milerel.Web.Repositories.Generated.Base.APIObject.API_OBJECT_POSTFIX, oDRATATIXCccOrderAttendances);

            }
            else
            {
                orderAttendance.MoveToDetailPage = true;//--return to OrderAttendacne list page if there are no more records
                State.Session.Remove(orderAttendanceSessionKey);
            }
            // VmPath is set on both paths, including when no row was found.
            orderAttendance.VmPath = VmPath;

            return orderAttendance;
        }

        /// <summary>
        /// Works only on the collection that GetChildCareOrderAttendance stored for the same
        /// CallerViewModelGuid. If nothing is in session, it returns the unchanged copy of
        /// contextData without saving.
        /// </summary>
        public Models.Community.Order.ChildCareOrderAttendance UpdateChildCareOrderAttendance(string vmpath, Milerel.Web.Models.Community.Order.ChildCareOrderAttendance contextData)
        {
            Milerel.Web.Models.Community.Order.ChildCareOrderAttendance orderAttendance = new Milerel.Web.Models.Community.Order.ChildCareOrderAttendance();
            Milerel.Web.Models.Core.Utility.CopyValues<Milerel.Web.Models.Community.Order.ChildCareOrderAttendance>(contextData, orderAttendance, false);
            string vmOrderAttendanceViewModappkeyHelper_DRATATIXCccOrderAttendance = SessionKey + "." + contextData.CallerViewModelGuid +  "_DRATATIXCccOrderAttendances" + Milerel.Web.Repositories.Generated.Base.APIObject.API_OBJECT_POSTFIX;

           DRATATIXCccOrderAttendances oDratatixCccOrderAttendances = State.Session.Get<DRATATIXCccOrderAttendances>(vmOrderAttendanceViewModappkeyHelper_DRATATIXCccOrderAttendance);

            if (oDratatixCccOrderAttendances != null && oDratatixCccOrderAttendances.Count > 0)
            {
                DRATATIXCccOrderAttendance oDRATATIXCccOrderAttendance = (DRATATIXCccOrderAttendance)oDratatixCccOrderAttendances.FirstOrDefault();

                // Only these six flags are written back. Date, price, rate and the revenue
                // recognized flag are not changed here.
                oDRATATIXCccOrderAttendance.CmtScheduledFlag = orderAttendance.Scheduled;
                oDRATATIXCccOrderAttendance.CmtPrgClosedFlag = orderAttendance.ProgramClosed;
                oDRATATIXCccOrderAttendance.CmtAttendedFlag = orderAttendance.Attended;
                oDRATATIXCccOrderAttendance.CmtInvoicedFlag = orderAttendance.Invoiced;
                oDRATATIXCccOrderAttendance.CmtWaitlistFlag = orderAttendance.Waitlist;
                oDRATATIXCccOrderAttendance.CmtDropFlag = orderAttendance.Drop;
                // Save fills ValidationIssues. These are read by position and turned into model
                // issues by SharedRepository.
                oDratatixCccOrderAttendances.Save();

                //--Add issue messages
                orderAttendance.Issues.AddRange((
                                           from i in Enumerable.Range(0, oDratatixCccOrderAttendances.ValidationIssues.Count)
                                           select oDratatixCccOrderAttendances.ValidationIssues[i]).Select(
                                           validationIssue => new Milerel.Web.Repositories.Shared.SharedRepository().ConvertValidationIssue(validationIssue)));


                if (orderAttendance.Issues.Count == 0)
                {
                    // GetNextRecord is read from contextData. The copy still holds the saved row's
                    // AttendanceId, so passing it to GetChildCareOrderAttendance moves to the row
                    // after it, or sets MoveToDetailPage when none is left.
                    if (contextData.GetNextRecord)
                    {
                        orderAttendance = GetChildCareOrderAttendance(vmpath, orderAttendance);
                    }
                    else
                    {
                        //Data not refresh in Child Care Attendance after update Attended in edit mode 
                        orderAttendance.MoveToDetailPage = true;
                    }
                }
                else
                {
                    //--Issues found
                    UpdateChildCareOrderAttendanceModel(orderAttendance, oDRATATIXCccOrderAttendance);
                }
            }


            return orderAttendance;
        }

        /// <summary>
        /// Copies a loaded row into the model. A date of DateTime.MinValue becomes an empty
        /// DateString, but Date is still set to MinValue. Session, rate structure and rate code
        /// show the description from GetCodeDetail, not the raw code.
        /// </summary>
        private void UpdateChildCareOrderAttendanceModel(Milerel.Web.Models.Community.Order.ChildCareOrderAttendance orderAttendance, DRATATIXCccOrderAttendance oDRATATIXCccOrderAttendance)
        {
            if( oDRATATIXCccOrderAttendance.CmtDate != DateTime.MinValue )
                orderAttendance.DateString = oDRATATIXCccOrderAttendance.CmtDate.ToShortDateString();
            else
                orderAttendance.DateString = string.Empty;
            orderAttendance.Day = oDRATATIXCccOrderAttendance.CmtDay;
            orderAttendance.Session = oDRATATIXCccOrderAttendance.GetCodeDetail(DRATATIXCccOrderAttendance.PropertyNames.CmtSessionType).Description;
            orderAttendance.Price = GetFormattedDecimalValue(oDRATATIXCccOrderAttendance.CmtPrice);
            orderAttendance.RateStructure = oDRATATIXCccOrderAttendance.GetCodeDetail(DRATATIXCccOrderAttendance.PropertyNames.CmtRateStructure).Description;
            orderAttendance.RateCode = oDRATATIXCccOrderAttendance.GetCodeDetail(DRATATIXCccOrderAttendance.PropertyNames.CmtRateCode).Description;
            orderAttendance.Scheduled = oDRATATIXCccOrderAttendance.CmtScheduledFlag;
            orderAttendance.ProgramClosed = oDRATATIXCccOrderAttendance.CmtPrgClosedFlag;
            orderAttendance.Attended = oDRATATIXCccOrderAttendance.CmtAttendedFlag;
            orderAttendance.Invoiced = oDRATATIXCccOrderAttendance.CmtInvoicedFlag;
            orderAttendance.Waitlist = oDRATATIXCccOrderAttendance.CmtWaitlistFlag;
            orderAttendance.Drop = oDRATATIXCccOrderAttendance.CmtDropFlag;
            orderAttendance.RevenueRecognized = oDRATATIXCccOrderAttendance.CmtRevenueRecognizedFlag;
            orderAttendance.AttendanceId = oDRATATIXCccOrderAttendance.CmtAttendanceId;
            orderAttendance.OrderNumber = oDRATATIXCccOrderAttendance.CmtOrderNumber;
            // The row's order line number is cast to int for the model.
            orderAttendance.OrderLineNumber = (int)oDRATATIXCccOrderAttendance.CmtOrderLineNumber;
            orderAttendance.Date = oDRATATIXCccOrderAttendance.CmtDate;
        }

        /// <summary>
        /// Matches the '|'-separated parts of objectId to the primary key properties, in order. For
        /// example, with a three-property key and "A|B|C", the filters become first=A, second=B and
        /// third=C. Fewer parts leave the later keys unfiltered, and extra parts are ignored. A
        /// null objectId throws on Split.
        /// </summary>
        private void AddFiltersFromObjectid(Milerel.API.Core.BusinessObjectCollection apiCollection, string objectId)
        {
            string[] pk = objectId.Split(new[] { "|" }, StringSplitOptions.None);
            int i = 0;
            foreach (Milerel.API.Core.PropertyInfo item in apiCollection.Schema.PrimaryKey)
            {

                // i advances only when a part is used, so parts and key properties stay lined up.
                if (pk.Length > i)
                    apiCollection.Filter.Add(item.Name, pk[i++]);
            }
        }

        #endregion

        #region Relationship (Associations)

        /// <summary>
        /// Returns an empty list unless there is an order number and a line number above zero.
        /// Associates come from the order held in session under sharedViewModelGuid, which reflects
        /// edits not yet saved. If nothing is in session, they come from the
        /// DRATATIXGetAssociateMembers function.
        /// </summary>
        public Models.Community.Order.OrderRelationshipFacilityCardViewModelList GetOrderRelationshipFacilityCardView(string OrderNumber, int OrderLineNumber, string sharedViewModelGuid)
        {
            Models.Community.Order.OrderRelationshipFacilityCardViewModelList orderRelationshipFacilityCardViewModelList = new Models.Community.Order.OrderRelationshipFacilityCardViewModelList();
            orderRelationshipFacilityCardViewModelList.OrderRelationshipFacilityCardList = new List<Models.Community.Order.OrderRelationshipFacilityCardViewModel>();
            if (!string.IsNullOrEmpty(OrderNumber) && OrderLineNumber > 0)
            {
                string FacilityAccessOrderSessionKey = SessionKey + "." + sharedViewModelGuid + Milerel.Web.Repositories.Generated.Base.APIObject.API_OBJECT_POSTFIX;
                OrderMasters oOrderMasters = State.Session.Get<OrderMasters>(FacilityAccessOrderSessionKey);
                if (oOrderMasters != null)
                {
                    // Uses the first order in the session collection and takes its detail with the
                    // requested line number.
                    OrderDetail duesMBROrderLine = oOrderMasters[0].Details.Cast<OrderDetail>().Where(od => od.OrderLineNumber == OrderLineNumber).FirstOrDefault();
                    foreach (OrderMembershipAssociate mbrAssociat in duesMBROrderLine.MembershipAssociates)
                    {
                        // Both sources give every row a FacilityCardMaxLength of 24.
                        orderRelationshipFacilityCardViewModelList.OrderRelationshipFacilityCardList.Add(new Models.Community.Order.OrderRelationshipFacilityCardViewModel()
                        {
                            MasterCustomerId = mbrAssociat.MasterCustomerId,
                            Name = mbrAssociat.AssociateName,
                            FacilityAccessId = mbrAssociat.FacilityCardNo,
                            FacilityCardMaxLength = 24
                        });
                    }
                }
                else
                {
                    // Reads the associates straight from the database for this order and line.
                    List<FERService.DRATATIXGetAssociateMembersOutput> associates = FERService.DRATATIXGetAssociateMembers.GetData(new Milerel.API.Core.BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId),
                                                      OrderNumber, OrderLineNumber, string.Empty);
                    foreach (var asso in associates)
                    {
                        orderRelationshipFacilityCardViewModelList.OrderRelationshipFacilityCardList.Add(new Models.Community.Order.OrderRelationshipFacilityCardViewModel()
                        {
                            MasterCustomerId = asso.MasterCustomerId,
                            Name = asso.LabelName,
                            FacilityAccessId = asso.FacilityCardNumber,
                            FacilityCardMaxLength = 24
                        });
                    }
                }
            }

            return orderRelationshipFacilityCardViewModelList;
        }
        /// <summary>
        /// When the order is in session, the new card numbers are set on its associates' customers
        /// in memory and the collection is put back in session, with no database save here.
        /// Otherwise, the listed customers are loaded, updated and saved. In both cases the
        /// returned list is rebuilt by GetFaciltyCardAccessInfo.
        /// </summary>
        public Models.Community.Order.OrderRelationshipFacilityCardViewModelList SaveOrderRelationshipFacilityCardView(Models.Community.Order.OrderRelationshipFacilityCardViewModelList contextData)
        {
            string FacilityAccessOrderSessionKey = this.SessionKey + "." + contextData.SharedViewModelGuid + Milerel.Web.Repositories.Generated.Base.APIObject.API_OBJECT_POSTFIX;

            OrderMasters orderMasters = State.Session.Get<OrderMasters>(FacilityAccessOrderSessionKey);
            if (orderMasters != null)
            {
                //--Refresh FacilityAccessIds in the MembershipAssociates
                OrderDetail duesMBROrderLine = GetDuesMBROrderLine(orderMasters[0]);
                foreach (var item in contextData.OrderRelationshipFacilityCardList)
                {
                    // The associate is matched to the posted row by MasterCustomerId.
                    OrderMembershipAssociate mbrAssociate = duesMBROrderLine.MembershipAssociates.Cast<OrderMembershipAssociate>().Where(ma => ma.MasterCustomerId == item.MasterCustomerId).FirstOrDefault();
                    //--If card# has no changes then don't do anything
                    if (mbrAssociate.Customer.DRATATIXFacilityCardNumber != item.FacilityAccessId)
                        mbrAssociate.Customer.DRATATIXFacilityCardNumber = item.FacilityAccessId;
                }

                // Writes the changed order collection back under the same key, so later reads see
                // the new card numbers.
                State.Session.Set<OrderMasters>(FacilityAccessOrderSessionKey, orderMasters);
            }
            else
            {
                // Builds the value for the IN filter. For example, ids A1 and O'B give
                // 'A1','O''B': each id is quoted, inner single quotes are doubled, and a null id
                // becomes ''.
                StringBuilder customerSearchString = new StringBuilder();
                foreach (var item in contextData.OrderRelationshipFacilityCardList)
                {
                    //--Build MasterCustomerIds for IN clause
                    if (string.IsNullOrEmpty(customerSearchString.ToString()))
                        customerSearchString.AppendFormat("'{0}'", (item.MasterCustomerId ?? string.Empty).Replace("'", "''"));
                    else
                        customerSearchString.AppendFormat(",'{0}'", (item.MasterCustomerId ?? string.Empty).Replace("'", "''"));
                }

                Customers masterCustomers = (Customers)Global.GetCollection(new Milerel.API.Core.BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "Customers");
                masterCustomers.Filter.Add(Customer.PropertyNames.MasterCustomerId, TIMSS.Enumerations.QueryOperatorEnum.InParenthesis, customerSearchString.ToString());
                masterCustomers.Fill();
                if (masterCustomers != null && masterCustomers.Count > 0)
                {
                    foreach (Customer masterCustomer in masterCustomers)
                    {
                        // If the posted list holds the same MasterCustomerId twice, the first
                        // entry's card number is the one used.
                        string facilityId = contextData.OrderRelationshipFacilityCardList.Where(O => O.MasterCustomerId == masterCustomer.MasterCustomerId).First().FacilityAccessId;
                        //--If card# has no changes then dont do anything
                        if (masterCustomer.DRATATIXFacilityCardNumber != facilityId)
                        {
                            masterCustomer.DRATATIXFacilityCardNumber = facilityId;
                        }
                    }
                    // One Save call covers every changed customer in the collection.
                    masterCustomers.Save();
                }
            }

            Models.Community.Order.OrderRelationshipFacilityCardViewModelList OrderRelationshipFacilityCardVM = GetFaciltyCardAccessInfo(contextData, contextData.MasterCustomerId, contextData.SubCustomerId,
                                                                                                                                       contextData.OrderNumber, contextData.OrderDateString, contextData.SharedViewModelGuid);
            return OrderRelationshipFacilityCardVM;
        }
        #endregion

        #region CustomerSharedMemberInfosVM

        /// <summary>
        /// Get and Delete both build this key, so a delete can edit the list that Get cached.
        /// </summary>
        private string GetSharedMemberInfosSessionKey(string callerViewModelGuid)
        {
            return SessionKey + "." + callerViewModelGuid + "_CustomerSharedMemberInfosVM_VMObj";
        }
        /// <summary>
        /// Returns the cached view model for CallerViewModelGuid when there is one; the rest of
        /// contextData is then ignored. Otherwise, it loads shared members for the order number and
        /// line, builds the items and caches the result. Later calls with the same GUID get that
        /// cached instance until it is replaced.
        /// </summary>
        public Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM GetCustomerSharedMemberVM(string vmpath, Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM contextData)
        {
            // This key holds the order collection used only to find the order date. It is built
            // from ViewModelGuid, not CallerViewModelGuid.
            string vmOrderMemberViewModappkeyHelper_APIObj = SessionKey + contextData.ViewModelGuid + Milerel.Web.Repositories.Generated.Base.APIObject.API_OBJECT_POSTFIX; 
            // An empty vmpath falls back to this default view path.
            if (string.IsNullOrEmpty(vmpath))
                vmpath = "Order.CustomerSharedMembership";

            OrderMasters oOrderMaster;

            Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM customerSharedMemberInfosVM = new Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM();
            customerSharedMemberInfosVM.VmPath = vmpath;
            string sharedMemberInfosSessionKey = GetSharedMemberInfosSessionKey(contextData.CallerViewModelGuid);
            Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM stateVM = State.Session.Get<Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM>(sharedMemberInfosSessionKey);

            if (stateVM == null)
            {

                Milerel.Web.Models.Core.Utility.CopyValues<Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM>(contextData, customerSharedMemberInfosVM, false);

                DRATATIXCustomerSharedMembershipInfoViewList infoList = (DRATATIXCustomerSharedMembershipInfoViewList)Global.GetCollectionReadOnly(new Milerel.API.Core.BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId), TIMSS.Enumerations.NamespaceEnum.CommunityInfo, "DRATATIXCustomerSharedMembershipInfoViewList");
                infoList.Filter.Add(DRATATIXCustomerSharedMembershipInfoView.PropertyNames.OrderNumber, contextData.OrderNumber);
                infoList.Filter.Add(DRATATIXCustomerSharedMembershipInfoView.PropertyNames.OrderLineNumber, contextData.OrderLineNumber.ToString());
                infoList.Fill();
                customerSharedMemberInfosVM.CalledFromOrderEntry = contextData.CalledFromOrderEntry;
                customerSharedMemberInfosVM.SharedMemberInfos = new List<Milerel.Web.Models.Community.Order.CustomerSharedMemberInfo>();

                //--Get the OrderDate (only if required)
                oOrderMaster = null;
                // The order date is looked up only when the caller passes DateTime.MinValue. The
                // lookup tries the session first, then loads the order and caches it. The date is
                // used only when exactly one order comes back.
                if (contextData.OrderDate == DateTime.MinValue)
                {
                    oOrderMaster = State.Session.Get<OrderMasters>(vmOrderMemberViewModappkeyHelper_APIObj);
                    if (oOrderMaster == null)
                    {
                        oOrderMaster = GetOrderMasterCollection(contextData.OrderNumber
                                                      , Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId);
                        State.Session.Set<OrderMasters>(vmOrderMemberViewModappkeyHelper_APIObj, oOrderMaster);
                    }
                    if (oOrderMaster != null && oOrderMaster.Count == 1)
                    {
                        customerSharedMemberInfosVM.OrderDate = oOrderMaster[0].OrderDate;
                    }
                }
                else
                {
                    customerSharedMemberInfosVM.OrderDate = contextData.OrderDate;
                }
                // OrderDateString is always set, whether or not a date was found.
                customerSharedMemberInfosVM.OrderDateString = customerSharedMemberInfosVM.OrderDate.ToShortDateString();

                foreach (Milerel.API.Core.BusinessObject item in infoList)
                {
                    DRATATIXCustomerSharedMembershipInfoView sharedMemberInfo = (DRATATIXCustomerSharedMembershipInfoView)item;
                    Milerel.Web.Models.Community.Order.CustomerSharedMemberInfo infoItem = new Milerel.Web.Models.Community.Order.CustomerSharedMemberInfo();
                    infoItem.Name = sharedMemberInfo.LastFirstName;
                    infoItem.Classification = sharedMemberInfo.AssociateClassDescription;
                    infoItem.Status = sharedMemberInfo.AssociateStatusDescription;
                    // Both dates are left unset when they hold DateTime.MinValue, so the list
                    // shows blanks.
                    if (sharedMemberInfo.AssociateStatusDate != DateTime.MinValue)
                        infoItem.MemberStatusDateString = sharedMemberInfo.AssociateStatusDate.ToShortDateString();
                    if (sharedMemberInfo.DRATATIXCycleEndDate != DateTime.MinValue)
                        infoItem.MemberStatusEndDateString = sharedMemberInfo.DRATATIXCycleEndDate.ToShortDateString();
                    infoItem.MasterCustomerId = sharedMemberInfo.MasterCustomerId;
                    infoItem.SubCustomerId = sharedMemberInfo.SubCustomerId;
                    infoItem.CustomerType = sharedMemberInfo.RecordType;
                    customerSharedMemberInfosVM.SharedMemberInfos.Add(infoItem);
                }
                // Caches the view model so later calls, and the delete, work on this instance
                // without querying again.
                State.Session.Set<Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM>(sharedMemberInfosSessionKey, customerSharedMemberInfosVM);
            }
            else
            {
                customerSharedMemberInfosVM = stateVM;
            }

            return customerSharedMemberInfosVM;
        }


        /// <summary>
        /// Deletes the associate link for one customer on one order line, then returns the updated
        /// shared member list. It deletes only when exactly one row matches. With no match or
        /// several matches, nothing is deleted and no issue is added.
        /// </summary>
        public Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM CustomerSharedMembershipDelete(string vmpath, Milerel.Web.Models.Community.Order.CustomerSharedMemberDeleteRequestVM contextData)
        {
            if (string.IsNullOrEmpty(vmpath))
                vmpath = "Order.CustomerSharedMembership";

            var oOrderMembershipAssociate = (Milerel.API.Generated.OrderInfo.OrderMembershipAssociates)Global.GetCollection(new Milerel.API.Core.BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId), TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMembershipAssociates");
            oOrderMembershipAssociate.Fill(contextData.OrderNumber, contextData.OrderLineNumber, contextData.MasterCustomerId, contextData.SubCustomerId);
            if (oOrderMembershipAssociate.Count == 1)
            {
                // RemoveAll marks the single row for deletion, and Save writes it to the database.
                oOrderMembershipAssociate.RemoveAll();
                oOrderMembershipAssociate.Save();
            }

            string sharedMemberInfosSessionKey = GetSharedMemberInfosSessionKey(contextData.CallerViewModelGuid);
            Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM currentCustomerSharedMemberInfosVM = State.Session.Get<Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM>(sharedMemberInfosSessionKey);
            if (currentCustomerSharedMemberInfosVM != null)
            {
                //--Add issue messages
                currentCustomerSharedMemberInfosVM.Issues.Clear();
                currentCustomerSharedMemberInfosVM.Issues.AddRange((
                                       from i in Enumerable.Range(0, oOrderMembershipAssociate.ValidationIssues.Count)
                                       select oOrderMembershipAssociate.ValidationIssues[i]).Select(
                                       validationIssue => new Milerel.Web.Repositories.Shared.SharedRepository().ConvertValidationIssue(validationIssue)));
                // The member is removed from the cached list only when the save raised no issues.
                // It is matched on both master and sub customer ids.
                if (currentCustomerSharedMemberInfosVM.Issues.Count == 0 && currentCustomerSharedMemberInfosVM.SharedMemberInfos != null)
                {
                    Milerel.Web.Models.Community.Order.CustomerSharedMemberInfo selectedCustomer = currentCustomerSharedMemberInfosVM.SharedMemberInfos.Where(x => x.MasterCustomerId == contextData.MasterCustomerId && x.SubCustomerId == contextData.SubCustomerId).FirstOrDefault();
                    if (selectedCustomer != null)
                    {
                        currentCustomerSharedMemberInfosVM.SharedMemberInfos.Remove(selectedCustomer);
                    }
                }
                // The edited view model is written back, so a later GetCustomerSharedMemberVM call
                // returns it.
                State.Session.Set<Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM>(sharedMemberInfosSessionKey, currentCustomerSharedMemberInfosVM);
                return currentCustomerSharedMemberInfosVM;
            }
            else
            {
                // With nothing cached, builds a minimal view model and hands it to
                // GetCustomerSharedMemberVM. That call queries again, which reflects the deletion,
                // and caches the result. OrderDate is left at its default, so the date is looked
                // up there.
                Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM customerSharedMemberInfosVM = new Milerel.Web.Models.Community.Order.CustomerSharedMemberInfosVM();
                customerSharedMemberInfosVM.OrderNumber = contextData.OrderNumber;
                customerSharedMemberInfosVM.OrderLineNumber = contextData.OrderLineNumber;
                customerSharedMemberInfosVM.CallerViewModelGuid = contextData.CallerViewModelGuid;
                return GetCustomerSharedMemberVM(vmpath, customerSharedMemberInfosVM);
            }
        }
        #endregion

    }
}
