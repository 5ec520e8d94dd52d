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
                // Some browsers send file names with full path.
                // We are only interested in the file name.
                var fileName = Path.GetFileName(file.FileName);
                var physicalPath = Path.Combine(Server.MapPath("~/App_Data"), fileName);

                file.SaveAs(physicalPath);
            }

            // Return an empty string to signify success
            return Content("");
        }
    }
}
