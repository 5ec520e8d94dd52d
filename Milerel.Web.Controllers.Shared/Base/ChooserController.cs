/*
 * Serves the generic lookup (chooser) control. A posted context that names a chooser goes, with
 * the vmPath route value, to the controller's repository, and the view model that comes back is
 * rendered as the Chooser/GenericLookUpControl partial.
 */
using System;
using Microsoft.AspNet.Identity;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using System.Web.Mvc;

namespace Milerel.Web.Controllers.Shared.Base
{
    [RoutePrefix("Chooser")]
    public class ChooserController : BaseController
    {
        [Route("GenericLookUpControl/{vmPath}")]
        [HttpPost]
        public virtual ActionResult GenericLookUpControl(string vmPath, GenericLookUpViewModel contextData)
        {
            // A null or empty ChooserName stops the request with a 404 that carries the message
            // below.
            if (string.IsNullOrEmpty(contextData.ChooserName))
            {
                return new HttpNotFoundResult(String.Format("No Chooser mentioned"));
            }
            else
            {
                // Starting from an empty model lets the partial still render, with no lookup data,
                // when Repository does not implement IChooserRepository.
                GenericLookUpViewModel uiData = new GenericLookUpViewModel();
                IChooserRepository repo = this.Repository as IChooserRepository;
                
                if (repo != null)
                {
                    // The two Convert calls just give the literal values true and false.
                    uiData = repo.GetGenericLookUpViewModel(vmPath, Convert.ToBoolean(true), Convert.ToBoolean(false), contextData);
                }
                return PartialView("Chooser/GenericLookUpControl", uiData);
            }
        }
    }
}
