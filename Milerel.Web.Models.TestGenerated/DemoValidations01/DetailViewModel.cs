/*
 * Extends this namespace's ModuleContext with first and last names, each tagged with an ApiMap
 * value of the same name.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.TestGenerated.DemoValidations01
{
    public class DetailViewModel : ModuleContext
    {
        public DetailViewModel()
        {            
        }

        /// <summary>
        /// Copies the five context strings from ctxt and leaves FirstName and LastName null; a null
        /// ctxt throws NullReferenceException on the first read.
        /// </summary>
        public DetailViewModel(ModuleContext ctxt)
        {
            this.MasterCustomerId = ctxt.MasterCustomerId;
            this.SubCustomerId = ctxt.SubCustomerId;
            ORGID = ctxt.ORGID;
            ORGUNITID = ctxt.ORGUNITID;
            UserID = ctxt.UserID;
        }

        [ApiMap("FirstName")]
        public string FirstName { get; set; }

        [ApiMap("LastName")]
        public string LastName { get; set; }
        
    }
}
