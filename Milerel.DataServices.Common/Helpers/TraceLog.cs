using System;
using System.Diagnostics;

namespace Milerel.DataServices.Common.Helpers
{
	public class TraceLog
	{
		private static TraceSource _source = new TraceSource("Milerel.DataServices");

		protected static TraceSource Source
        {
            get { return _source; }
            set { _source = value; }
        }

        /// <summary>
        /// This function allows the user to change the name of the 
        /// trace listener to the one in the application config file
        /// </summary>
        /// <param name="name"></param>
		public static void SetSource(string name)
		{
		    _source = new TraceSource(name);
		}

		/// <summary>
		/// Logs the message to the log
		/// including the user
		/// </summary>
		/// <param name="message"></param>
		/// <param name="user"></param>
		public static void WriteToLog(string message, string user)
		{
			Source.TraceInformation(string.Format("User: {0} - {1}", user, message));
		}

		/// <summary>
		/// Writes the information message to the log
		/// </summary>
		public static void WriteToLog(string message)
		{
			Source.TraceInformation(message);
		}

		/// <summary>
		/// Writes the error and its exception to the log
		/// </summary>
		public static void WriteToLog(string message, Exception ex)
		{
			Source.TraceEvent(TraceEventType.Error, 0, "{0}: {1}", message, ex);
		}
	}
}
