/*
 * Concrete reporting repository that adds nothing beyond a constructor, so it acts exactly like
 * Base.ReportingRepository.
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
    public class ReportingRepository : Milerel.Web.Repositories.Generated.Base.ReportingRepository
    {
        #region Constructors

        /// <summary>
        /// Chains to the base parameterless constructor and performs no further setup.
        /// </summary>
        public ReportingRepository() : base()
        {
        }

        #endregion
    }
}
