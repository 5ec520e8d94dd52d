using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Core
{
    [Serializable]
    public class LoginViewModel : BaseControlViewModel
    {
        /// <summary>
        /// Credentials typed on the sign-in form; unlike Password, Database and UserName take part
        /// in context copies.
        /// </summary>
        public string Database { set; get; }

        public string UserName { set; get; }

        [SkipContextCopy] //Don't copy the password to Context; the only user typing it in should be the user that made the action..
        public string Password { set; get; }

        public bool RememberMe { set; get; }

        public string ValidationMessageKey { set; get; }

        public string ValidationMessage { set; get; }
    }
}
