/*
 * Fields for editing a customer's web login: email, user name, password, account status, change
 * flags, and the regex used to check passwords.
 */
namespace Milerel.Web.Models.Shared.WebLogin
{
    public class WebLoginViewModel : ModuleContext
    {
        public string NewEmailAddress { get; set; }
        public string PrimaryEmailAddress { get; set; }
        public string EmailAddress { get; set; }
        public string WebUserName { get; set; }
        public string Password { get; set; }
        public bool IsEmailUpdated { get; set; }
        public string DisableAccount { get; set; }
        public bool IsUserNameUpdated { get; set; }
        public bool IsPasswordUpdated { get; set; }
        public bool IsAccountEnabled { get; set; }
        public bool IsAccountCreated { get; set; }
        public string PasswordValidationRegex { get; set; }
    }
}
