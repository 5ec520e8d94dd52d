// Stand-in for the TIMSS platform library: the application-server clock its callers read.
using System;

namespace TIMSS.Global
{
    public static class App
    {
        /// <summary>The application server runs in this process, so its clock is this machine's.</summary>
        public static DateTime ServerDateTime
        {
            get { return DateTime.Now; }
        }
    }
}
