/*
 * Exposes the committee controller in the Milerel.Web.Controllers.Generated namespace as an empty
 * subclass, so all its actions and behavior come unchanged from Base.CommitteeController; members
 * added here would extend or override it.
 */
using System.Web.Mvc;
using Milerel.Owin.Security.MixedAuth;
using Milerel.Owin.Security.MixedAuth.FilterAttributes;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Generated.Base;
using Milerel.Web.Models.Generated.Committee;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared;

namespace Milerel.Web.Controllers.Generated
{
    public class CommitteeController : Base.CommitteeController
    {
    }
}
