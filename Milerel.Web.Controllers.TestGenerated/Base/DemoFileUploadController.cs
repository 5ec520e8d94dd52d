using System;
using System.IO;
using System.Web;
using System.Web.Mvc;
using Milerel.Web.Common;
using System.Collections.Generic;
using Milerel.Web.Models.TestGenerated.Demo;
using Milerel.Web.Repositories.TestGenerated.Interfaces;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoFileUpload")]
    public class DemoFileUploadController : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            return View();
        }

        [Route("Save")]
        public ActionResult Save(IEnumerable<HttpPostedFileBase> attachments)
        {


            foreach (var file in attachments)
            {
                // The stored file gets a server-generated name, so the
                // client-supplied name and extension are not used on disk.
                var fileName = Guid.NewGuid().ToString("N");
                var physicalPath = Path.Combine(Server.MapPath("~/App_Data"), fileName);

                file.SaveAs(physicalPath);
            }

            // Return an empty string to signify success
            return Content("");
        }
    }
}
