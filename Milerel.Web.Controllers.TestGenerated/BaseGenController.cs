using System.Web.Mvc;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Repositories.TestGenerated.Interfaces;

namespace Milerel.Web.Controllers.TestGenerated
{
    /// <summary>
    /// This BaseController is for MVC this is for testing purposes only
    /// </summary>
    public class BaseGenController : BaseController
    {
    }

}
