/*
 * Concrete committee repository that inherits all of its behavior from Base.CommitteeRepository;
 * GenCommitteeRepository derives from the same base, so the two behave alike.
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
    public class CommitteeRepository : Milerel.Web.Repositories.Generated.Base.CommitteeRepository
    {
        #region Constructors

        /// <summary>
        /// Empty body; construction relies entirely on the base parameterless constructor.
        /// </summary>
        public CommitteeRepository()
        {
        }

        #endregion
    }
}
