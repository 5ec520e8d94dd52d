using System;
using System.Web;
using System.Web.Mvc;

namespace Milerel.Web.Common
{
    /// <summary>
    /// Transfers the current request to another url on the server, without involving the client.
    /// </summary>
    public class TransferResult : ActionResult
    {
        public string Url { get; private set; }
        public TransferResult(string url)
        {
            Url = url;
        }
        public override void ExecuteResult(ControllerContext context)
        {
            if (context == null) throw new ArgumentNullException("context");

            // Get the original HTTPContext and start a new IHttpHandler


            HttpContext currentContext = HttpContext.Current;

           

            // In the integrated pipeline, TransferRequest runs the whole pipeline again for Url.
            // Passing false for preserveForm means the form and query string are not carried over.
            if (HttpRuntime.UsingIntegratedPipeline)
            {
                currentContext.Server.TransferRequest(Url, false);
            }
            else
            {
                // In classic mode, the path is rewritten and the MVC handler is run directly
                // inside the same request. Passing false keeps the client path base unchanged.
                currentContext.RewritePath(Url, false);
                IHttpHandler httpHandler = new MvcHttpHandler();
                httpHandler.ProcessRequest(currentContext);
            }
        }
    }
}
