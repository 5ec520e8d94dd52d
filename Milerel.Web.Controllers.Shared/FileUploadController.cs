/*
 * Concrete FileUploadController with only a parameterless constructor; its upload and delete
 * actions come from Base.FileUploadController.
 */
using System.Web.Mvc;

using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Models.Shared.FileUpload;
using Milerel.Web.Controllers.Shared.Base;

namespace Milerel.Web.Controllers.Shared
{
    public class FileUploadController : Base.FileUploadController
    {
        public FileUploadController()
        {
        }
    }
}
