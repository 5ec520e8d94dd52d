/*
 * Holds a list of organization and org-unit id pairs, and the list starts empty rather than null.
 */
using System.Collections.Generic;

namespace Milerel.Web.Models.Core
{
    public class Organization
    {
        public string OrgId { get; set; }

        public string OrgUnitId { get; set; }
    }

    public class ViewOrganizationsModel
    {
        public List<Organization> Organizations { get; set; }
            = new List<Organization>();
    }
}
