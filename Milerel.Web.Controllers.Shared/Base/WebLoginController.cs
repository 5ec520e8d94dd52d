/*
 * Serves and updates a web login's credentials through partial views. Every action casts the
 * controller's Repository to IWebLoginRepository and hands it the route's vmPath or the posted
 * view model. The read action always returns the WebLoginCredentials partial view. The three
 * update actions return that view only when the repository reports errors, and otherwise return an
 * empty response. Before the view is rendered, every hyphen in vmPath is replaced with a dot.
 */
namespace Milerel.Web.Controllers.Shared.Base
{
    using System.Linq;
    using System.Web.Mvc;
    using Milerel.Owin.Security.MixedAuth;
    using Milerel.Owin.Security.MixedAuth.FilterAttributes;
    using Milerel.Web.Common.Models;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Shared;
    using Milerel.Web.Models.Shared.ValidationIssues;
    using Milerel.Web.Models.Shared.WebLogin;
    using Milerel.Web.Models.Shared.WebLogin.Context;
    using Milerel.Web.Repositories.Shared.Interfaces;

    /// <summary>
    /// WebLogin controller
    /// </summary>
    [Authorize]
    [RoutePrefix("WebLogin")]
    public class WebLoginController : BaseController
    {
        /// <summary>
        /// GetWebCredentials controller
        /// </summary>
        [AuthorizedSharedAction("WebLoginCredentials", PermissionType.Read)]
        [Route("GetWebCredentials/{vmPath}")]
        public virtual ActionResult GetWebCredentials(string vmPath, WebLoginContext context)
        {
            // The `as` cast yields null when Repository does not implement IWebLoginRepository; in
            // that case viewModel stays null and the view is rendered with no model.
            var repository = this.Repository as IWebLoginRepository;
            WebLoginViewModel viewModel = null;

            if (repository != null)
            {
                viewModel = repository.GetWebCredentials(vmPath, false, context);
                // Every hyphen becomes a dot for display, so a vmPath of "a-b-c" appears in the
                // view as "a.b.c".
                viewModel.VmPath = vmPath.Replace("-", ".");
            }
            return PartialView("CRM360/WebLoginCredentials", viewModel);
        }

        /// <summary>
        /// SaveWebCredentials controller
        /// </summary>
        [HttpPost]
        [AuthorizedSharedAction("WebLoginCredentials", PermissionType.Update)]
        [Route("SaveWebCredentials/{vmPath}")]
        public virtual ActionResult SaveWebCredentials(string vmPath, WebLoginViewModel viewModel)
        {
            var repository = this.Repository as IWebLoginRepository;
            // The model returned by the repository replaces the posted one, so its ErrorIssues
            // decide which response is sent.
            viewModel = repository.SaveWebCredentials(vmPath, false, viewModel);

            // When ErrorIssues is empty the save counts as a success, and the client gets an empty
            // response instead of the form.
            if (viewModel.ErrorIssues.Any())
            {
                viewModel.VmPath = vmPath.Replace("-", ".");
                return this.PartialView("CRM360/WebLoginCredentials", viewModel);
            }
            else
                return new EmptyResult();
        }

        /// <summary>
        /// EnableDisableSSOAccount controller
        /// </summary>
        [HttpPost]
        [AuthorizedSharedAction("WebLoginCredentials", PermissionType.Update)]
        [Route("EnableDisableSSOAccount/{vmPath}")]
        public virtual ActionResult EnableDisableSSOAccount(string vmPath, WebLoginViewModel viewModel)
        {
            var repository = this.Repository as IWebLoginRepository;
            // Unlike the save, this call receives only the view model and not vmPath.
            viewModel = repository.EnableDisableAccountWebCredentials(viewModel);
            if (viewModel.ErrorIssues.Any())
            {
                viewModel.VmPath = vmPath.Replace("-", ".");
                return this.PartialView("CRM360/WebLoginCredentials", viewModel);
            }
            else
                return new EmptyResult();

        }

        /// <summary>
        /// Reset SSOPassword
        /// </summary>
        [HttpPost]
        [AuthorizedSharedAction("WebLoginCredentials", PermissionType.Update)]
        [Route("ResetSSOPassword/{vmPath}")]
        public virtual ActionResult ResetSSOPassword(string vmPath, WebLoginViewModel viewModel)
        {
            var repository = this.Repository as IWebLoginRepository;
            // As with the enable/disable action, vmPath is used only to build the display path
            // when errors are returned.
            viewModel = repository.ResetPassword(viewModel);
            if (viewModel.ErrorIssues.Any())
            {
                viewModel.VmPath = vmPath.Replace("-", ".");
                return this.PartialView("CRM360/WebLoginCredentials", viewModel);
            }
            else 
                return new EmptyResult();
        }
    }
}
