/*
 * Second concrete subclass of Base.CRM360Repository alongside CRM360Repository; it adds no
 * members, so either type gives the same base behavior.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Repositories.Generated.Base;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated;
using Milerel.Web.Models.Shared;
using Microsoft.VisualBasic.CompilerServices;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Repositories.Generated.Interfaces;

namespace Milerel.Web.Repositories.Generated
{
    public class GenCRM360Repository : Milerel.Web.Repositories.Generated.Base.CRM360Repository
    {
        #region Constructors

        /// <summary>
        /// Explicit base() call, equivalent to the implicit one in CRM360Repository.
        /// </summary>
        public GenCRM360Repository() : base()
        {
        }
        #endregion
    }
}
