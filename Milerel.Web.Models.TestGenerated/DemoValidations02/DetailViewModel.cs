/*
 * Extends this namespace's ModuleContext with a contact-tracking list model, built either empty or
 * from another context.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.TestGenerated.DemoValidations02;

namespace Milerel.Web.Models.TestGenerated.DemoValidations02
{
    public class DetailViewModel : ModuleContext
    {
        public DetailViewModel()
        {
            
        }

        /// <summary>
        /// Copies the five context strings from ctxt and leaves ContactTrackingListVM null; a null
        /// ctxt throws NullReferenceException.
        /// </summary>
        public DetailViewModel(ModuleContext ctxt)
        {
            this.MasterCustomerId = ctxt.MasterCustomerId;
            this.SubCustomerId = ctxt.SubCustomerId;
            ORGID = ctxt.ORGID;
            ORGUNITID = ctxt.ORGUNITID;
            UserID = ctxt.UserID;
        }

        public ContactTrackingListViewModel ContactTrackingListVM { get; set; }

    }
}
