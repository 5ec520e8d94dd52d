/*
 * Web login state for a customer: whether a primary email and web credentials exist, and the user
 * name.
 */
namespace Milerel.Web.Models.Shared.WebLogin.Context
{
    public class WebLoginContext:ModuleContext
    {
        public bool IsPrimaryEmailAddressDefined { get; set; }

        public string PrimaryEmailAddress { get; set; }

        public string UserName { get; set; }

        public bool IsWebCredentialsCreated { get; set; }
    }
}
