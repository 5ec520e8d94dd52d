/*
 * Base MVC controller that gives derived controllers the repository, shared session state, the
 * current user's id, org and org unit read from the request identity, and helpers that change
 * claims on the sign-in cookie. The persisted view model lives in State.Session under the session
 * id. OnResultExecuted saves that state after every action result has run, so State must be
 * assigned before a request finishes or a NullReferenceException follows.
 */
using System.Configuration;
using System.Web.Mvc;
using System.Web.Configuration;
using System.Web;
using System.Security.Claims;
using Microsoft.Owin.Security;
using Milerel.API.Core;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using System;
using System.Linq;

namespace Milerel.Web.Controllers.Core
{
    public class BaseController : Controller
    {
        #region Properties

        /// <summary>
        /// Abstraction of any database operations used in Controllers
        /// </summary>
        public IControllerRepository Repository { get; set; }

        public Milerel.Web.Common.State.IState State { get; set; }

        /// <summary>
        /// The key is the ASP.NET session id, so each session holds exactly one persisted view
        /// model, shared by every controller that derives from this class; setting it from one
        /// controller replaces what another stored.
        /// </summary>
        public string ViewModelSessionKey
        {
            get
            {
                return System.Web.HttpContext.Current.Session.SessionID;
            }
        }

        public Milerel.Web.Common.Models.BaseViewModel PersistedViewModel
        {
            get
            {
                // Typed as BaseViewModel, so callers cast to their own derived model; the value
                // comes from State.Session, which OnResultExecuted later writes back.
                return this.State.Session.Get<BaseViewModel>(ViewModelSessionKey);
            }

            set
            {
                State.Session.Set(ViewModelSessionKey, value);
            }
        }

        #endregion

        #region Events

        protected override void OnResultExecuted(ResultExecutedContext filterContext)
        {
            // The base handler runs first and Save runs after the result has executed, so changes
            // made to session state while the view renders are still written back.
            base.OnResultExecuted(filterContext);

            // this saves any part of the state that has been marked Dirty, a pattern used to control what is written back into session state
            this.State.Session.Save();
        }
        #endregion

        /// <summary>
        /// Returns the guid of the logged in user
        /// </summary>
        public string LoggedInUserId
        {
            // Read from the current request's identity on every access; nothing is cached on the
            // controller.
            get
            {
                return System.Web.HttpContext.Current.User.Identity.GetUserId();
            }
        }

        public string CurrentOrgId
        {
            get
            {
                return System.Web.HttpContext.Current.User.Identity.GetOrgId();
            }
        }

        public string CurrentOrgUnitId
        {
            get
            {
                return System.Web.HttpContext.Current.User.Identity.GetOrgUnitId();
            }
        }

        #region Max Request Length From web.config

        /// <summary>
        ///  Gets max request length from web.config
        /// </summary>
        /// <returns> Http Runtime setting </returns>
        protected Int32 GetMaxRequestLengthFromWebConfig()
        {
            // Fallback of 4096 used when the httpRuntime section cannot be read;
            // HttpRuntimeSection reports MaxRequestLength in kilobytes, so callers get kilobytes
            // either way.
            var maxRequestLength = 4096;
            var section = ConfigurationManager.GetSection("system.web/httpRuntime") as HttpRuntimeSection;
            if (section != null)
            {
                maxRequestLength = section.MaxRequestLength;
            }

            return maxRequestLength;
        }
        #endregion

        #region Claims

        /// <summary>
        /// Replaces the first claim with this key on the current identity and then sets
        /// AuthenticationResponseGrant, so the OWIN cookie middleware reissues the sign-in cookie
        /// with the changed identity. IsPersistent false makes that a session cookie. Only the
        /// first match is removed, so duplicates of the key remain. The identity must be a
        /// ClaimsIdentity or the cast throws.
        /// </summary>
        protected void SetClaim(string key, string value)
        {
            var owinContext = HttpContext.GetOwinContext();
            ClaimsIdentity claims = (ClaimsIdentity)System.Web.HttpContext.Current.User.Identity;
            Claim claim = claims.FindFirst(key);

            // update value
            if (claim != null)
            {
                claims.RemoveClaim(claim);
            }

            // add new value
            claims.AddClaim(new Claim(key, value));

            var authenticationProperties = new AuthenticationProperties { IsPersistent = false };
            IAuthenticationManager authenticationManager = owinContext.Authentication;
            authenticationManager.AuthenticationResponseGrant = new AuthenticationResponseGrant(
                new ClaimsPrincipal(claims),
                authenticationProperties);
        }

        /// <summary>
        /// Same flow as SetClaim without adding a value; the grant and reissued cookie are produced
        /// even when no claim with this key existed.
        /// </summary>
        protected void RemoveClaim(string key)
        {
            var owinContext = HttpContext.GetOwinContext();
            ClaimsIdentity claims = (ClaimsIdentity)System.Web.HttpContext.Current.User.Identity;

            // find claim
            Claim claim = claims.FindFirst(key);
            if (claim != null)
            {
                claims.RemoveClaim(claim);
            }
            var authenticationProperties = new AuthenticationProperties { IsPersistent = false };
            IAuthenticationManager authenticationManager = owinContext.Authentication;
            authenticationManager.AuthenticationResponseGrant = new AuthenticationResponseGrant(
                new ClaimsPrincipal(claims),
                authenticationProperties);
        }
        #endregion
    }
}
