using Milerel.Web.Controllers.Core;
using Milerel.Web.Common.Models;
using Milerel.Web.Repositories.Shared.InputParamType;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface IChooserRepository : IControllerRepository
    {
        /// <summary>
        /// This would return the complete list of results based on the criteria user filled.
        /// </summary>
        /// <param name="vmPath">View Model Path.  Usually passed in by Frameowrk</param>
        GenericLookUpViewModel GetGenericLookUpViewModel(string vmPath, bool loadFromDB, bool saveToDB, GenericLookUpViewModel contextData);
    }
}
