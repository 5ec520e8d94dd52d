/*
 * Concrete CRM360 repository with no members of its own, inheriting everything from
 * Base.CRM360Repository, which GenCRM360Repository also extends.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Repositories.Generated.Base;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Microsoft.VisualBasic.CompilerServices;
using Milerel.Logging;
using Milerel.Web.Common;

namespace Milerel.Web.Repositories.Generated
{
    public class CRM360Repository : Milerel.Web.Repositories.Generated.Base.CRM360Repository
    {
        #region Constructors

        /// <summary>
        /// Implicitly calls the base parameterless constructor; the body adds nothing.
        /// </summary>
        public CRM360Repository()
        {
        }

        #endregion
    }
}
