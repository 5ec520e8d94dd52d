/*
 * Declares file upload and deletion, each taking and returning a FileDetailViewModel with no view
 * model path or persistence flag.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface IFileUpload : IControllerRepository
    {
        Models.Shared.FileUpload.FileDetailViewModel UploadFile(Models.Shared.FileUpload.FileDetailViewModel contextData);

        Models.Shared.FileUpload.FileDetailViewModel DeleteFile(Models.Shared.FileUpload.FileDetailViewModel contextData);
    }
}
