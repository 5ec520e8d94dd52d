/*
 * Accepts file uploads and deletions for authenticated users. Each action copies every posted form
 * field into the model's AdditionalData and hands the model to the repository's IFileUpload
 * implementation. The result goes back as JSON, or as an HTTP 500 whose status description is the
 * repository's ResultMessage when ResultType is Error.
 */
namespace Milerel.Web.Controllers.Shared.Base
{
    using System.Net;
    using System.Web.Mvc;

    using Milerel.Web.Repositories.Shared.Interfaces;
    using Milerel.Web.Models.Shared.FileUpload;

    [RoutePrefix("FileUploadController")]
    [Authorize]
    public class FileUploadController : Milerel.Web.Controllers.Core.BaseController
    {
        [Route("UploadFile")]
        [HttpPost]
        public ActionResult UploadFile(FileDetailViewModel contextData, FormCollection formCollection)
        {
            FileDetailViewModel uiData = null;
            IFileUpload repo = this.Repository as IFileUpload;

            if (repo != null)
            {
                // Copying all form keys lets the repository read fields that model binding did not
                // map onto FileDetailViewModel. Keys that were bound into the model are copied as
                // well.
                foreach (string key in formCollection.AllKeys)
                {
                    contextData.AdditionalData.Add(key, formCollection[key]);
                }
                uiData = repo.UploadFile(contextData);
            }

            if (uiData.ResultType == FileAttachmentResultType.Error) // can only show error else it will be treated as good response
                return new HttpStatusCodeResult(HttpStatusCode.InternalServerError, uiData.ResultMessage);
            else return this.Json(uiData);

        }

        [Route("DeleteFile")]
        [HttpPost]
        public ActionResult DeleteFile(FileDetailViewModel contextData, FormCollection formCollection)
        {
            FileDetailViewModel uiData = null;
            IFileUpload repo = this.Repository as IFileUpload;

            if (repo != null)
            {
                foreach (string key in formCollection.AllKeys)
                {
                    contextData.AdditionalData.Add(key, formCollection[key]);
                }
                // Deletion takes the same path as upload, calling DeleteFile in place of
                // UploadFile.
                uiData = repo.DeleteFile(contextData);
            }

            if (uiData.ResultType == FileAttachmentResultType.Error) // can only show error else it will be treated as good response
                return new HttpStatusCodeResult(HttpStatusCode.InternalServerError, uiData.ResultMessage);
            else return this.Json(uiData);
        }
    }
    
}
