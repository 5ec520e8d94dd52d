/*
 * Defines string constants whose values are spelled exactly like their own member names, so code
 * can refer to these keys through compile-time names instead of repeating literals; the class
 * holds no state and no methods.
 */
using System.Web;

namespace Milerel.Owin.Security
{
    public static class MilerelClaimTypesDepracated
    {
        public const string UserId = "UserId";
        public const string UserName = "UserName";
        public const string EmailId = "EmailId";
        public const string Language = "Language";
        public const string DefaultOrgId = "DefaultOrgId";
        public const string DefaultOrgUnitId = "DefaultOrgUnitId";
        public const string AccountExpriationDate = "AccountExpriationDate";
        public const string IsSuperUser = "IsSuperUser";
        public const string IsAccountLocked = "IsAccountLocked";
        public const string IsActive = "IsActive";
        public const string IsPasswordChangeRequired = "IsPasswordChangeRequired";
        public const string OrganizationList = "OrganizationList";
        public const string PasswordExpirationDays = "PasswordExpirationDays";
    }
}
