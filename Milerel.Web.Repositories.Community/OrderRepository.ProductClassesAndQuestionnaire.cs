/*
 * Adds two operations to the order repository. One turns the cached product class codes into
 * lookup items, keeping only the codes open to the current organization. The other sets up a new
 * preferences view model from an order preparation view model and passes it to
 * OrderPrepGetQuestionare, whose result it returns.
 */
using Milerel.API.Core;
using Milerel.API.Generated.ApplicationInfo;
using Milerel.API.Generated.CommunityInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Community.Order;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Community.Interfaces;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Data;
using Milerel.API.Base;
using Milerel.API.Community;
using Milerel.API.Generated;
using Milerel.Logging;
using Milerel.Web.Repositories.Generated;
using Milerel.Web.Repositories.Generated.Interfaces;
using MilerelCache = Milerel.API.Generated.GlobalDataCacheInfo;

using Milerel.API.Generated.GlobalDataCacheInfo;

namespace Milerel.Web.Repositories.Community
{
    public partial class OrderRepository : Generated.OrderRepository, Interfaces.IOrderRepository
    {
        private IChooserRepository chooserRepostiory = new ChooserRepository();
        private ISharedRepository sharedRepository = new SharedRepository();

        /// <summary>
        /// To get Product class code 
        /// </summary>
        public List<LookUpTypeViewModel> GetDRATATIXPrdocutClassCodes(ApplicationSubCodeRequest appSubCodeRequest)
        {
            // Reads the cached application codes under "PRODUCT_CLASS" for the request's
            // subsystem, using a business context built from the logged-in user, organization and
            // organization unit.
            List<MilerelCache.CachedApplicationCode> oProductClassCodeCache
                = MilerelCache.CachedApplicationCode.GetCachedData(
                    new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId)
                    , appSubCodeRequest.Subsystem
                    , "PRODUCT_CLASS")
                    .ToList();
            // Keeps a code when DRATATIXClOption4 is null, empty or whitespace, or when it
            // contains the current organization id as a substring; for example, with an option of
            // "A1,B2", the code is kept for organization "A1".
            List<LookUpTypeViewModel> lstProductClassCodes
                = (from a in (from oProductClassCodes in oProductClassCodeCache.Cast<MilerelCache.CachedApplicationCode>()
                             select new
                             {
                                 oProductClassCodes,
                                 oAppCode = oProductClassCodes
                             })
                   where string.IsNullOrWhiteSpace(a.oAppCode.DRATATIXClOption4)
                         || a.oAppCode.DRATATIXClOption4.Contains(Utils.CurrentOrgId)
                   select new LookUpTypeViewModel
                         {
                             // Only the code and its description reach the lookup item, so if no
                             // cached code passes the filter, the result is an empty list.
                             Code = a.oAppCode.Code,
                             Desc = a.oAppCode.Description
                         }).ToList();
            return lstProductClassCodes;
        }

        public PreferencesVM OrderPrepInitQuestionare(string vmpath, OrderPrepVM orderPrepVm)
        {
            PreferencesVM prefVM = new PreferencesVM();
            // Both GUIDs are taken from the order preparation view model's ViewModelGuid.
            prefVM.ViewModelGuid = orderPrepVm.ViewModelGuid;
            prefVM.CallerViewModelGuid = orderPrepVm.ViewModelGuid;
            prefVM.OrderNumber = orderPrepVm.OrderNumber;
            // Only the single selected order line number is passed on, as text.
            prefVM.SelectOrderPrepLines = orderPrepVm.SelectedOrderLineNum.ToString();
            // The page index starts at -1, not 0, and the questionnaire is then built by
            // OrderPrepGetQuestionare with the same vmpath.
            prefVM.CurrentQuesPageIndex = -1;
            return OrderPrepGetQuestionare(vmpath, prefVM);
        }
    }
}
