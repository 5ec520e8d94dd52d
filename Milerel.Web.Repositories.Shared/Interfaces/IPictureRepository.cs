/*
 * Declares picture operations on a PictureContainerViewModel: loading the container, creating an
 * image, fetching one from an HTTP URL and deleting the profile image. Each takes vmPath and
 * persistState and returns the model.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.Picture;
namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface IPictureRepository : IControllerRepository
    {
        PictureContainerViewModel GetPictureContainer(string vmPath, bool persistState, PictureContainerViewModel contextData);

        PictureContainerViewModel CreateImage(string vmPath, bool persistState, PictureContainerViewModel contextData);

        PictureContainerViewModel GetImageFromHttpUrl(string vmPath, bool persistState, PictureContainerViewModel contextData);

        PictureContainerViewModel DeleteProfileImage(string vmPath, bool persistState, PictureContainerViewModel contextData);
    }
}
