/*
 * Starts the API layer from a base path taken from the "AppPath" setting, falling back to the
 * application's base directory, and passes an immediate seat information provider.
 */
using Milerel.API.Base;
using System;
using System.Configuration;
using TIMSS.Client.Implementation.Security.Authentication;

namespace Milerel.Web.App.Framework.Infrastructure
{
    public class APIConfig
    {
        public static void Initialize()
        {
            string initPath = null;

            initPath = ConfigurationManager.AppSettings.Get("AppPath");

            // The comparison is case-sensitive, so only "WEB" exactly, a missing setting or an
            // empty value selects the base directory.
            if (string.IsNullOrEmpty(initPath) || (string.Compare(initPath, "WEB") == 0))
            {
                initPath = AppDomain.CurrentDomain.BaseDirectory;
            }

            try
            {
                bool initResult = MilerelInitializer.Initialize(initPath, new ImmediateSeatInformationProvider());
            }
            catch (Exception ex)
            {
                System.Console.WriteLine("Exception in Milerel.API.Test.AssemblyInitializer.Initialize(): {0}", ex);

                // Rethrowing lets a failed initialization stop startup after it is written to the
                // console.
                throw;
            }
        }
    }
}
