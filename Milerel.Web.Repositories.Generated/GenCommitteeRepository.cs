/*
 * Second concrete subclass of Base.CommitteeRepository next to CommitteeRepository; with no
 * members of its own, all the work is done by the base class.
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
    public class GenCommitteeRepository : Milerel.Web.Repositories.Generated.Base.CommitteeRepository
    {
        #region Constructors

        /// <summary>
        /// The explicit base() matches what an empty constructor would do implicitly.
        /// </summary>
        public GenCommitteeRepository() : base()
        {
        }

        #endregion
    }
}
