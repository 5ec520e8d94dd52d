/*
 * Registers MixedAuthMiddleware in the OWIN pipeline after rejecting null arguments. The cookie
 * options are attached to the mixed-auth options before registration, and the middleware is pinned
 * to the PostAuthenticate stage. The second overload does the same with freshly constructed
 * default options.
 */
using System;
using Milerel.Owin.Security.MixedAuth;
using Microsoft.Owin.Security.Cookies;
using Milerel.Owin.Security;
using Microsoft.Owin.Extensions;
using System.Security.Claims;

namespace Owin
{
    public static class AppBuilderExtensions
    {
        // Extension method.
        public static IAppBuilder UseMixedAuth(this IAppBuilder app, MixedAuthOptions options, CookieAuthenticationOptions cookieOptions)
        {
            if (app == null)
                throw new ArgumentNullException("app");

            if (options == null)
                throw new ArgumentNullException("options");

            if (cookieOptions == null)
                throw new ArgumentNullException("cookieOptions");

            // Must happen before app.Use, because the middleware constructor receives this same
            // options instance.
            options.CookieOptions = cookieOptions;

            // The extra arguments fill the middleware constructor's app and options parameters
            // after the next middleware.
            app.Use(typeof(MixedAuthMiddleware), app, options);
            // Under the IIS integrated pipeline this runs the middleware registered so far at the
            // PostAuthenticate stage, after IIS Windows authentication has set the logon user.
            app.UseStageMarker(PipelineStage.PostAuthenticate);
            return app;
        }

        public static IAppBuilder UseMixedAuth(this IAppBuilder app, CookieAuthenticationOptions cookieOptions)
        {
            return app.UseMixedAuth(new MixedAuthOptions(), cookieOptions);
        }
    }
}
