/*
 * Abstract base for MVC area registrations that adds nothing to AreaRegistration, so each derived
 * area still supplies its own AreaName and RegisterArea.
 */
using System.Web.Mvc;
using System.Web.Configuration;
using System.Web;
using System.Security.Claims;
using Milerel.API.Core;

using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Common;

namespace Milerel.Web.Controllers.Core
{
    public abstract class BaseAreaRegistration : AreaRegistration
    {
        #region Constructors

        protected BaseAreaRegistration()
        {
        }

        #endregion
    }
}
