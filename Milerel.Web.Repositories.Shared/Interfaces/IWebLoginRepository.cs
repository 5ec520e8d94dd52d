/*
 * Declares the web login contract implemented by WebLoginRepository. Reading and saving
 * credentials take vmPath and persistState, while enabling or disabling the account and resetting
 * the password take only the model.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.WebLogin;
using Milerel.Web.Models.Shared.WebLogin.Context;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface IWebLoginRepository : IControllerRepository
    {
        WebLoginViewModel GetWebCredentials(string vmPath, bool persistState, WebLoginContext context);

        WebLoginViewModel SaveWebCredentials(string vmPath, bool persistState, WebLoginViewModel loginViewModel);

        WebLoginViewModel EnableDisableAccountWebCredentials(WebLoginViewModel loginViewModel);
        WebLoginViewModel ResetPassword(WebLoginViewModel loginViewModel);        
    }
}
