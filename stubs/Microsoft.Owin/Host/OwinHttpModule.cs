// A stand-in for Microsoft.Owin.Host.SystemWeb (not served): runs the application's OWIN pipeline
// inside System.Web. At the first request it calls the start-up class's Configuration(IAppBuilder)
// (named by appSettings "owin:appStartup", else by an assembly's [OwinStartup]) and builds the
// middleware. Per request, at AuthenticateRequest, the middleware runs up to the end of the
// pipeline; the rest of each middleware (what follows its "await Next") runs at EndRequest, after
// the MVC handler and before the response goes out. Register it in Web.config (system.web/httpModules).
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using System.Web;
using System.Web.Compilation;
using Owin;

namespace Microsoft.Owin.Host.SystemWeb
{
    public class OwinHttpModule : IHttpModule
    {
        internal const string ContextKey = "owin.Context";
        private const string RunKey = "owin.PipelineRun";
        private static readonly object sync = new object();
        private static OwinMiddleware pipeline;

        public void Init(HttpApplication application)
        {
            application.AuthenticateRequest += (sender, e) => BeginRequest((HttpApplication)sender);
            application.EndRequest += (sender, e) => EndRequest((HttpApplication)sender);
        }

        public void Dispose()
        {
        }

        /// <summary>
        /// Built on the first request, so after Application_Start.
        /// </summary>
        private static OwinMiddleware Pipeline()
        {
            lock (sync)
            {
                if (pipeline == null)
                {
                    var builder = new AppBuilder();
                    Type startup = FindStartup();
                    if (startup != null)
                    {
                        MethodInfo configuration = startup.GetMethod("Configuration", new[] { typeof(IAppBuilder) });
                        if (configuration == null) throw new InvalidOperationException(startup.FullName + " has no Configuration(IAppBuilder) method.");
                        configuration.Invoke(configuration.IsStatic ? null : Activator.CreateInstance(startup), new object[] { builder });
                    }
                    pipeline = builder.Build(new EndOfPipeline(null));
                }
                return pipeline;
            }
        }

        private static Type FindStartup()
        {
            IEnumerable<Assembly> assemblies = BuildManager.GetReferencedAssemblies().Cast<Assembly>();
            string name = ConfigurationManager.AppSettings["owin:appStartup"];
            if (!string.IsNullOrEmpty(name))
            {
                Type type = Type.GetType(name, false) ?? assemblies.Select(a => a.GetType(name, false)).FirstOrDefault(t => t != null);
                if (type == null) throw new InvalidOperationException("The OWIN start-up class " + name + " was not found.");
                return type;
            }
            return assemblies.SelectMany(a => a.GetCustomAttributes(typeof(OwinStartupAttribute), false))
                .Cast<OwinStartupAttribute>().Select(a => a.StartupType).FirstOrDefault();
        }

        private static void BeginRequest(HttpApplication application)
        {
            var context = new OwinContext(new HttpContextWrapper(application.Context));
            var run = new PipelineRun();
            context.Environment[RunKey] = run;
            application.Context.Items[ContextKey] = context;
            application.Context.Items[RunKey] = run;
            run.Task = Pipeline().Invoke(context);
            Task.WaitAny(run.Reached.Task, run.Task);
            if (run.Task.IsCompleted)
            {
                // A middleware answered the request itself (or failed): the handler is not run.
                run.Task.GetAwaiter().GetResult();
                application.CompleteRequest();
            }
        }

        private static void EndRequest(HttpApplication application)
        {
            var run = application.Context.Items[RunKey] as PipelineRun;
            if (run == null) return;
            application.Context.Items.Remove(RunKey);
            run.Release.TrySetResult(true);
            run.Task.GetAwaiter().GetResult();
        }

        private class PipelineRun
        {
            public readonly TaskCompletionSource<bool> Reached = new TaskCompletionSource<bool>();
            public readonly TaskCompletionSource<bool> Release = new TaskCompletionSource<bool>();
            public Task Task;
        }

        /// <summary>
        /// The last middleware: it hands the request on to ASP.NET and waits until EndRequest.
        /// </summary>
        private class EndOfPipeline : OwinMiddleware
        {
            public EndOfPipeline(OwinMiddleware next) : base(next)
            {
            }

            public override Task Invoke(IOwinContext context)
            {
                var run = (PipelineRun)context.Environment[RunKey];
                run.Reached.TrySetResult(true);
                return run.Release.Task;
            }
        }
    }

    /// <summary>
    /// Records the middleware types (OwinMiddleware subclasses) in order of use and builds them,
    /// each with the next one followed by its arguments.
    /// </summary>
    internal class AppBuilder : IAppBuilder
    {
        private readonly List<KeyValuePair<Type, object[]>> middleware = new List<KeyValuePair<Type, object[]>>();

        public AppBuilder()
        {
            Properties = new Dictionary<string, object>(StringComparer.Ordinal);
        }

        public IDictionary<string, object> Properties { get; private set; }

        public IAppBuilder Use(object middleware, params object[] args)
        {
            var type = middleware as Type;
            if (type == null || !typeof(OwinMiddleware).IsAssignableFrom(type))
            {
                throw new NotSupportedException("Only OwinMiddleware types can be used here: " + middleware);
            }
            this.middleware.Add(new KeyValuePair<Type, object[]>(type, args ?? new object[0]));
            return this;
        }

        public OwinMiddleware Build(OwinMiddleware last)
        {
            OwinMiddleware next = last;
            for (int i = middleware.Count - 1; i >= 0; i--)
            {
                object[] args = new object[] { next }.Concat(middleware[i].Value).ToArray();
                next = (OwinMiddleware)Activator.CreateInstance(middleware[i].Key, args);
            }
            return next;
        }
    }
}

namespace System.Web
{
    using Microsoft.Owin;
    using Microsoft.Owin.Host.SystemWeb;

    public static class HttpContextOwinExtensions
    {
        /// <summary>The request's OWIN context, made by the OwinHttpModule.</summary>
        public static IOwinContext GetOwinContext(this HttpContextBase context)
        {
            var owinContext = context.Items[OwinHttpModule.ContextKey] as IOwinContext;
            if (owinContext == null)
            {
                throw new InvalidOperationException("The request has no OWIN context: register Microsoft.Owin.Host.SystemWeb.OwinHttpModule in Web.config.");
            }
            return owinContext;
        }

        public static IOwinContext GetOwinContext(this HttpRequestBase request)
        {
            return request.RequestContext.HttpContext.GetOwinContext();
        }
    }
}
