/*
 * Concrete meeting repository with no members of its own; every operation comes from
 * Base.MeetingRepository.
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
    public class MeetingRepository : Milerel.Web.Repositories.Generated.Base.MeetingRepository
    {
        #region Constructors

        /// <summary>
        /// Empty constructor; the base parameterless constructor still runs before this body.
        /// </summary>
        public MeetingRepository()
        {
        }

        #endregion
    }
}
