/*
 * Concrete order repository that adds only a constructor; all of its behavior is inherited from
 * Base.OrderRepository.
 */
using Milerel.API;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Repositories.Generated;
using Milerel.Web.Models.Shared;
using Microsoft.VisualBasic.CompilerServices;
using Milerel.Logging;
using Milerel.Web.Common;


namespace Milerel.Web.Repositories.Generated
{
    public class OrderRepository : Milerel.Web.Repositories.Generated.Base.OrderRepository
    {
        #region Constructors

        /// <summary>
        /// Explicit base() call; the body does no further setup.
        /// </summary>
        public OrderRepository() : base()
        {
        }
        #endregion

    }
}
