// A stand-in for Microsoft.Owin (not served): the middleware base class and the start-up marker.
using System;
using System.Threading.Tasks;

namespace Microsoft.Owin
{
    /// <summary>
    /// One step of the pipeline; it does its work and usually awaits Next.
    /// </summary>
    public abstract class OwinMiddleware
    {
        protected OwinMiddleware(OwinMiddleware next)
        {
            Next = next;
        }

        protected OwinMiddleware Next { get; set; }

        public abstract Task Invoke(IOwinContext context);
    }

    /// <summary>
    /// Names the class whose Configuration(IAppBuilder) method sets up the application's pipeline.
    /// </summary>
    [AttributeUsage(AttributeTargets.Assembly, AllowMultiple = false)]
    public sealed class OwinStartupAttribute : Attribute
    {
        public OwinStartupAttribute(Type startupType)
        {
            StartupType = startupType;
        }

        public Type StartupType { get; private set; }
    }
}

namespace Microsoft.Owin.Extensions
{
    using global::Owin;

    /// <summary>
    /// The ASP.NET pipeline stage by which middleware is to have run.
    /// </summary>
    public enum PipelineStage
    {
        Authenticate,
        PostAuthenticate
    }

    public static class AppBuilderStageExtensions
    {
        /// <summary>
        /// Under the stand-in host all middleware runs at AuthenticateRequest, no later than any stage
        /// a marker can name, so a marker changes nothing.
        /// </summary>
        public static IAppBuilder UseStageMarker(this IAppBuilder app, PipelineStage stage)
        {
            return app;
        }
    }
}
