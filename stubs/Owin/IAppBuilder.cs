// A stand-in for the Owin library (not served): the application builder a start-up class is handed.
using System.Collections.Generic;

namespace Owin
{
    /// <summary>
    /// Collects the middleware of an application; the host builds the pipeline from it.
    /// </summary>
    public interface IAppBuilder
    {
        /// <summary>
        /// Values shared between the start-up code and the middleware, e.g. the default sign-in type.
        /// </summary>
        IDictionary<string, object> Properties { get; }

        /// <summary>
        /// Adds a middleware: its type, built with the next middleware followed by args.
        /// </summary>
        IAppBuilder Use(object middleware, params object[] args);
    }
}
