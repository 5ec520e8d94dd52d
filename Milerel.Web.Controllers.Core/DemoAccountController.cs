/*
 * Serves the default view for GET DemoAccount/Index through attribute routes, inheriting session
 * saving and claim helpers from BaseController.
 */
using Milerel.Web.Common.State;

using System;
using System.Web.Mvc;
using Milerel.Web.Models.Core;
using Milerel.API.Core;
namespace Milerel.Web.Controllers.Core
{
    [RoutePrefix("DemoAccount")]
    public class DemoAccountController : BaseController
    {
        [HttpGet]
        [Route("Index")]
        public ActionResult Index()
        {
           return View();
        }

    }
}
