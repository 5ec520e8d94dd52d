/*
 * Declares the contract for getting, saving, enabling or disabling, and resetting web login
 * credentials, each returning a WebLoginViewModel.
 */
using Milerel.Web.Models.Shared.WebLogin;
using Milerel.Web.Models.Shared.WebLogin.Context;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface IWebLoginRepository
    {
        WebLoginViewModel GetWebCredentials(string vmPath, bool persistState, WebLoginContext context);
        WebLoginViewModel SaveWebCredentials(string vmPath, bool persistState, WebLoginViewModel loginViewModel);
        /// <summary>
        /// Unlike the get and save calls, this and ResetPassword take no vmPath or persistState.
        /// </summary>
        WebLoginViewModel EnableDisableAccountWebCredentials(WebLoginViewModel loginViewModel);
        WebLoginViewModel ResetPassword(WebLoginViewModel loginViewModel);
    }
}
