/*
 * Holds a change-password form's user name, expiry flags and day count, the three entered
 * passwords, and a validation key and message.
 */
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Core
{
    public class ChangePasswordViewModel : BaseControlViewModel
    {

        public bool ForcePasswordChange { set; get; }

        public string UserName { set; get; }

        public bool PasswordExpired { set; get; }

        public bool PasswordExpiring { set; get; }

        public int PasswordExpiringInDays { set; get; }

        /// <summary>
        /// SkipContextCopy makes Utility.CopyValues pass over this and the two password fields
        /// below, so that method never copies typed passwords between instances.
        /// </summary>
        [SkipContextCopy]
        public string OldPassword { set; get; }

        [SkipContextCopy]
        public string NewPassword { set; get; }

        [SkipContextCopy]
        public string ConfirmPassword { set; get; }

        public string ValidationKey { set; get; }

        public string ValidationMessage { set; get; }
    }
}
