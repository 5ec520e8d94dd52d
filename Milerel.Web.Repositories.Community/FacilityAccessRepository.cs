/*
 * Exposes the base facility access repository's behavior under the Community namespace, adding
 * nothing of its own.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Generated;
using Milerel.Web.UI.Action;

namespace Milerel.Web.Repositories.Community
{
    public class FacilityAccessRepository : Base.FacilityAccessRepository
    {
        public FacilityAccessRepository() : base() { }
    }
}
