/*
 * Carries only the long ID of one customer attached file record.
 */
using Milerel.Web.Models.Generated.CRM360.Contexts;
using System;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class CustomerAttachedFilesOverviewModel : ModuleContext
    {
        public long CustomerAttachedFilesID { get; set; }
    }

}
