/*
 * Adds no members to BaseController; the AccountingBatch base controller derives from it.
 */
using System.Web.Mvc;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;

namespace Milerel.Web.Controllers.Generated
{
    public class BaseGenController : BaseController
    {
        
    }
}
