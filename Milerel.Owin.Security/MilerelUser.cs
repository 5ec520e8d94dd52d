/*
 * Holds the account data used at sign-in: the two IUser members identify the user, the flags
 * decide the sign-in status, and the profile fields become claims. OrganizationList carries a
 * single organization and unit pair.
 */
using Microsoft.AspNet.Identity;
using Microsoft.AspNet.Identity.Owin;
using System;

namespace Milerel.Owin.Security
{
    public class MilerelUser : IUser<string>
    {
        public string Id { get; set; }
        public string UserName { get; set; }
        public string EmailId { get; set; }
        public string Language { get; set; }
        public string DefaultOrgId { get; set; }
        public string DefaultOrgUnitId { get; set; }
        public string CurrentOrgId { get; set; }
        public string CurrentOrgUnitId { get; set; }
        public DateTime AccountExpriationDate { get; set; }
        public int PasswordExpirationDays { get; set; }
        public bool IsSuperUser { get; set; }
        public bool IsNetworkUser { get; set; }
        /// <summary>
        /// Checked before IsActive during password sign-in, so a locked account reports LockedOut
        /// whatever IsActive holds.
        /// </summary>
        public bool IsAccountLocked { get; set; }
        public bool IsActive { get; set; }
        public bool IsPasswordChangeRequired { get; set; }
        public virtual OrganizationList AuthorizedOrganizations { get; set; }
        public string DefaultPersona { get; set; }
        public string CurrentOpenBatchId { get; set; }
        public bool AutoCreateBatchFlag { get; set; }
        public string CurrentBranchId { get; set; }
    }

    public class OrganizationList
    {
        public string OrgId { get; set; }
        public string OrgUnitId { get; set; }
    }
}
