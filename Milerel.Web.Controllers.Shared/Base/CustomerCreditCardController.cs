/*
 * Declares a controller under the CustomerCreditCard route prefix that has no actions of its own
 * and only inherits BaseController.
 */
using System.Web.Mvc;
using Microsoft.AspNet.Identity;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Controllers.Shared.Base
{
    [RoutePrefix("CustomerCreditCard")]
    public class CustomerCreditCardController : BaseController
    {
    }
}
