/*
 * Concrete accounting batch repository with no members of its own; all of its behavior comes from
 * the same-named class in the Base namespace.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Repositories.Generated.Base;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated;
using Milerel.Web.Models.Shared;
using Microsoft.VisualBasic.CompilerServices;
using Milerel.Logging;
using Milerel.Web.Common;

namespace Milerel.Web.Repositories.Generated
{
    public class AccountingBatchRepository : Milerel.Web.Repositories.Generated.Base.AccountingBatchRepository
    {
        #region Constructors

        /// <summary>
        /// The empty body still runs the base parameterless constructor, so any base setup happens
        /// on construction.
        /// </summary>
        public AccountingBatchRepository()
        {
        }
        #endregion
    }
}
