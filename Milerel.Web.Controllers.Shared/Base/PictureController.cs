/*
 * Manages a picture container: loading it, pulling an image from an HTTP URL, creating an image
 * and deleting the profile image. Every action casts Repository to IPictureRepository and passes
 * it the vmPath route value, true and the posted PictureContainerViewModel. The returned model is
 * rendered as the Picture/PictureContainer partial, except that CreateImage and DeleteProfileImage
 * render it only when ErrorIssues has entries.
 */
namespace Milerel.Web.Controllers.Shared.Base
{
    using System.Linq;
    using Microsoft.AspNet.Identity;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Repositories.Shared.Interfaces;
    using Milerel.Web.Common;
    using System.Web.Mvc;
    using Milerel.Web.Common.Models;
    using Milerel.Web.Models.Shared.Picture;

    [RoutePrefix("Picture")]
    public class PictureController : BaseController
    {
        /// <summary>
        /// Without an HttpPost attribute this action answers any HTTP verb, unlike the other three.
        /// </summary>
        [Route("PictureContainer/{vmPath}")]
        public virtual ActionResult PictureContainer(string vmPath, PictureContainerViewModel contextData)
        {
            IPictureRepository repo = this.Repository as IPictureRepository;
            return PartialView("Picture/PictureContainer", repo.GetPictureContainer(vmPath, true, contextData));
        }

        [Route("GetImageFromHttpUrl/{vmPath}")]
        [HttpPost]
        public virtual ActionResult GetImageFromHttpUrl(string vmPath, PictureContainerViewModel contextData)
        {
            IPictureRepository repo = this.Repository as IPictureRepository;
            // The returned model is shown through the same partial that PictureContainer uses, so
            // the client gets the whole container markup back.
            return PartialView("Picture/PictureContainer", repo.GetImageFromHttpUrl(vmPath, true, contextData));
        }

        [Route("CreateImage/{vmPath}")]
        [HttpPost]
        public virtual ActionResult CreateImage(string vmPath, PictureContainerViewModel contextData)
        {
            IPictureRepository repo = this.Repository as IPictureRepository;
            // For example, a model with two ErrorIssues entries renders the partial showing them,
            // while one with zero entries produces an EmptyResult.
            PictureContainerViewModel uiData = repo.CreateImage(vmPath, true, contextData);
            //returning empty result so that base controller wont run any validation if return view is called on edited data
            if (uiData.ErrorIssues.Any())
                return PartialView("Picture/PictureContainer", uiData);
            else return new EmptyResult();

        }

        [Route("DeleteProfileImage/{vmPath}")]
        [HttpPost]
        public virtual ActionResult DeleteProfileImage(string vmPath, PictureContainerViewModel contextData)
        {
            IPictureRepository repo = this.Repository as IPictureRepository;
            // Uses the same split as CreateImage: the partial comes back only when there are
            // errors, and an empty body comes back on success.
            PictureContainerViewModel uiData = repo.DeleteProfileImage(vmPath, true, contextData);
            //returning empty result so that base controller wont run any validation if return view is called on edited data
            if (uiData.ErrorIssues.Any())
                return PartialView("Picture/PictureContainer", uiData);
            else return new EmptyResult();


        }
        
    }
}
