/*
 * Names one file to delete, keyed by a long ContactTrackingID, on top of ModuleContext.
 */
using Milerel.Web.Models.Generated.CRM360.Contexts;
using System;

namespace Milerel.Web.Models.Generated.CRM360
{
    [Serializable]
    public class FileDeleteViewModel : ModuleContext
    {
        public long ContactTrackingID { get; set; }

        public string FileToDeleteName { get; set; }
    }
}
