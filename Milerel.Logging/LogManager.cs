using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Diagnostics;
using NLog;

namespace Milerel.Logging
{
	/// <summary>
	/// Static class which is used as a way to create instances of Logger for the application
	/// </summary>
	public static class LogManager
	{
		/// <summary>
		/// Enables or disables throwing exceptions from the logging classes
		/// </summary>
		public static bool ThrowExceptions
		{
			// Delegates to NLog's global setting, so the value is shared by every logger in the
			// process.
			get { return NLog.LogManager.ThrowExceptions; }
			set { NLog.LogManager.ThrowExceptions = value; }
		}

		/// <summary>
		/// Class constructor which initializes loggers on startup.
		/// </summary>
		static LogManager()
		{
			// Called only to force NLog's static initialisation when this class is first touched.
			NLog.LogManager.IsLoggingEnabled();
		}
		/// <summary>
		/// Create a new NullLogger object
		/// </summary>
		/// <returns>A NullLogger object</returns>
		public static Logger CreateNullLogger()
		{
			// Name is set to an empty string rather than left null.
			return new Logger { WrappedLogger = NLog.LogManager.CreateNullLogger(), Name = string.Empty };
		}
		/// <summary>
		/// Disables logging.
		/// </summary>
		/// <returns>An object that allows you to temporary revoke the suspension.</returns>
		public static IDisposable DisableLogging()
		{
			// Dispose the returned object to undo this call.
			return NLog.LogManager.DisableLogging();
		}
		/// <summary>
		/// Enables logging in case it was disabled before.
		/// </summary>
		public static void EnableLogging()
		{
			NLog.LogManager.EnableLogging();
		}
		/// <summary>
		/// Performs any buffered log writes to any log targets that support buffering
		/// </summary>
		public static void Flush()
		{
			NLog.LogManager.Flush();
		}

		/// <summary>
		/// Performs any buffered log writes to any log targets that support buffering
		/// </summary>
		/// <param name="timeoutMilliseconds">Timeout in milliseconds</param>
		public static void Flush(int timeoutMilliseconds)
		{
			NLog.LogManager.Flush(timeoutMilliseconds);
		}
		/// <summary>
		/// Performs any buffered log writes to any log targets that support buffering
		/// </summary>
		/// <param name="timeout">Timeout as a TimeSpan object</param>
		public static void Flush(TimeSpan timeout)
		{
			NLog.LogManager.Flush(timeout);
		}

		/// <summary>
		/// Gets a Logger object for use representing the current class.
		/// </summary>
		/// <returns>A Logger object representing the current class.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Logger GetCurrentClassLogger()
		{
			// Skips this overload and the one it calls, so frame 2 is the caller of
			// GetCurrentClassLogger(); NoInlining keeps that frame count stable.
			return GetCurrentClassLogger(2);
		}

		/// <summary>
		/// Gets a Logger object for use representing the calling class and skipping a specific number of frames in the stack.
		/// </summary>
		/// <param name="skipFrames">Number of frames to skip</param>
		/// <returns>A Logger object</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Logger GetCurrentClassLogger(int skipFrames)
		{
			string className;
			Type declaringType;
			do
			{
				// Frames are read without file information, which is all that is needed to find
				// the declaring type.
				StackFrame frame = new StackFrame(skipFrames, false);
				MethodBase method = frame.GetMethod();
				declaringType = method.DeclaringType;
				// Methods with no declaring type, such as dynamic methods, use the method name as
				// the logger name.
				if (declaringType == null)
				{
					className = method.Name;
					break;
				}

				skipFrames++;
				className = declaringType.FullName;
			} while (declaringType.Module.Name.Equals("mscorlib.dll", StringComparison.OrdinalIgnoreCase));

			return new Logger { WrappedLogger = NLog.LogManager.GetLogger(className), Name = className };
		}

		/// <summary>
		/// Gets a Logger object for use representing the named logger only in the Logger Type passed in.
		/// </summary>
		/// <param name="loggerType">The NLog.Logger type to create</param>
		/// <returns>A logger object</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Logger GetCurrentClassLogger(Type loggerType)
		{
			Type declaringType;
			// Frame 1 is the direct caller of this method; unlike the other overload, a null
			// declaring type is not handled and throws.
			int framesToSkip = 1;
			do
			{
				StackFrame frame = new StackFrame(framesToSkip, false);
				declaringType = frame.GetMethod().DeclaringType;
				framesToSkip++;
			} while (declaringType.Module.Name.Equals("mscorlib.dll", StringComparison.OrdinalIgnoreCase));

			return new Logger { WrappedLogger = NLog.LogManager.GetLogger(declaringType.FullName, loggerType), Name = declaringType.FullName };
		}

		/// <summary>
		/// Gets a Logger object for use representing a name
		/// </summary>
		/// <param name="name">Name of the Logger</param>
		/// <returns>A logger object</returns>
		public static Logger GetLogger(string name)
		{
			return new Logger { WrappedLogger = NLog.LogManager.GetLogger(name), Name = name };
		}
		/// <summary>
		/// Gets a Logger object for use representing the named logger only in the Logger Type passed in.
		/// </summary>
		/// <param name="name">Logger name</param>
		/// <param name="loggerType">The NLog.Logger type to create</param>
		/// <returns>A logger object</returns>
		public static Logger GetLogger(string name, Type loggerType)
		{
			return new Logger { WrappedLogger = NLog.LogManager.GetLogger(name, loggerType), Name = name };
		}

		/// <summary>
		/// Determines if logging is enabled within the current NLog application.
		/// </summary>
		/// <returns>True if NLog is set to enable logging</returns>
		public static bool IsLoggingEnabled()
		{
			return NLog.LogManager.IsLoggingEnabled();
		}

		/// <summary>
		/// Loops through all loggers, refreshes their rules based on the current logging configuration.
		/// If all-loggers-flush was specified in the configuration and there were any targets.
		/// It waits at most a second to allow all buffers to be flushed through the configuration reloading process.
		/// </summary>
		public static void ReconfigExistingLoggers()
		{
			NLog.LogManager.ReconfigExistingLoggers();
		}
		/// <summary>
		/// Helper function which formats the output of a log message with extra information we want logged.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="message">Message to log</param>
		/// <returns>A formatted string with message information</returns>
		public static string GetLogMessage( Common.Core.IBusinessContext context, object message )
		{
			// Result is "context, message"; context.ToString() throws when context is null.
			return string.Format("{0}, {1}", context.ToString(), message );
		}
	}
}
