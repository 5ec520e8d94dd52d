// Stand-in for the TIMSS platform library: its diagnostics, written to System.Diagnostics.Trace.
using System;
using System.Diagnostics;
using System.Text;

namespace TIMSS.Diagnostics
{
    public enum DiagnosticsEventCategory
    {
        Data,
        BusinessObjectCollection
    }

    public static class DiagnosticsServices
    {
        /// <summary>Appends the message and stack of the exception and of each inner exception.</summary>
        public static void UnwrapExceptionStack(Exception exception, StringBuilder text)
        {
            for (Exception e = exception; e != null; e = e.InnerException)
                text.AppendLine(e.GetType().FullName + ": " + e.Message).AppendLine(e.StackTrace);
        }

        public static class DiagnosticsLogging
        {
            public static void Warn(DiagnosticsEventCategory category, string format, params object[] args)
            {
                Trace.TraceWarning(category + ": " + string.Format(format, args));
            }

            public static void Error(DiagnosticsEventCategory category, Exception exception, string format, params object[] args)
            {
                var text = new StringBuilder(category + ": " + string.Format(format, args) + Environment.NewLine);
                UnwrapExceptionStack(exception, text);
                Trace.TraceError(text.ToString());
            }
        }
    }
}
