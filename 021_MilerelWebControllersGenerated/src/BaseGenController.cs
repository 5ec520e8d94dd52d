using System.Web.Mvc;
using Milerel.Web.Common;
using Milerel.Web.Common.Filters.Logging;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Repositories.Shared.PCI.CC;

namespace Milerel.Web.Controllers.Generated
{
    public class BaseGenController : BaseController
    {
        
    }
}
