/*
 * Carries posted files as System.Web HttpPostedFileBase objects, alongside a long
 * ContactTrackingID and a long DocumentID, on top of ModuleContext.
 */
using Milerel.Web.Models.Generated.CRM360.Contexts;
using System;
using System.Collections.Generic;
using System.Web;

namespace Milerel.Web.Models.Generated.CRM360
{
    [Serializable]
    public class FileUploadViewModel : ModuleContext
    {
        public IEnumerable<HttpPostedFileBase> SelectedFiles { get; set; }

        public long ContactTrackingID { get; set; }

        public long DocumentID { get; set; }
    }
}
