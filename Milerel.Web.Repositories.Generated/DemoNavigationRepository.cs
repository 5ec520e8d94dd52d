/*
 * Supplies view models for the home, detail, summary and contact-tracking pages without calling
 * any data source. GetHomeModel always builds a fresh model with a fixed two-row grid. The other
 * three getters return the caller's context unchanged, or an empty model when it is null. No
 * method reads vmPath and no state is kept between calls, so each call stands alone.
 */
using System.Collections.Generic;
using Milerel.Web.Controllers.Core;
using Microsoft.VisualBasic;
using Milerel.Web.UI.Action;
using Milerel.Web.Common;
using Milerel.Web.Repositories.Generated;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Models.Generated;
using Milerel.Web.Models.Generated.DemoNavigation;
using Milerel.Web.Models.Shared;
using Milerel.API;
using Milerel.API.Base;
using Milerel.API.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Repositories.Generated.Base;
using Milerel.Logging;

namespace Milerel.Web.Repositories.Generated
{
    public class DemoNavigationRepository : Milerel.Web.Controllers.Core.BaseControllerRepository, Milerel.Web.Repositories.Generated.Interfaces.IDemoNavigationRepository, Milerel.Web.Controllers.Core.IControllerRepository
    {
        /// <summary>
        /// Ignores context: any incoming HomeModel is discarded and replaced by a new one.
        /// </summary>
        public HomeModel GetHomeModel(string vmPath, HomeModel context)
        {
            List<GridInfoVm> infoVms = new List<GridInfoVm>();
            GridInfoVm info1 = new GridInfoVm();
            GridInfoVm info2 = new GridInfoVm();
            HomeModel output;

            // Each grid row holds a master customer id, a sub customer id and a contact tracking
            // id, all as strings with fixed values here.
            info1.MasterCustomerId = "WASHINGTON";
            info1.SubCustomerId = "1";
            info1.ContactTrackingId = "111";
            info2.MasterCustomerId = "JEFFERSON";
            info2.SubCustomerId = "2";
            info2.ContactTrackingId = "222";

            infoVms.Add(info1);
            infoVms.Add(info2);

            output = new HomeModel
            {
                GridInfo = infoVms
            };

            return output;
        }

        public DetailModel GetDetailModel(string vmPath, DetailModel context)
        {

            // A supplied context comes back as the same instance, so the caller's edits survive;
            // null yields a default model.
            if (context != null)
            {
                return context;
            }
            else
            {
                return new DetailModel();
            }

        }

        public SummaryModel GetSummaryModel(string vmPath, SummaryModel context)
        {

            if (context != null)
            {
                return context;
            }
            else
            {
                return new SummaryModel();
            }

        }

        public ContactTrackingModel GetContactTrackingModel(string vmPath, ContactTrackingModel context)
        {

            if (context != null)
            {
                return context;
            }
            else
            {
                return new ContactTrackingModel();
            }

        }

    }
}
