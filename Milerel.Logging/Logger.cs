using NLog;
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace Milerel.Logging
{
	/// <summary>
	/// Logger class which has the same methods and properties as NLog Logger class.  Defers to the NLog Logger for implementation
	/// </summary>
	public class Logger : Common.Core.Logging.ILogger
	{
		/// <summary>
		/// Null until a constructor or the WrappedLogger setter assigns it; the level checks and
		/// write methods dereference it without a check.
		/// </summary>
		private NLog.Logger _wrappedLogger = null;
		/// <summary>
		/// Logger object which wraps NLog Logger.
		/// </summary>
		internal NLog.Logger WrappedLogger { set { _wrappedLogger = value; } }
		/// <summary>
		/// Method which creates a LogEventInfo object to pass through to the NLog Logger to ensure that we automatically format the information in a specific way.
		/// </summary>
		/// <param name="logLevel">NLog LogLevel</param>
		/// <param name="loggerName">Name of the logger</param>
		/// <param name="message">Message to log</param>
		/// <returns>NLog LogEventInfo object initialized with the passed in parameters</returns>
		protected virtual LogEventInfo CreateLogEventInfo(LogLevel logLevel, string loggerName, [Localizable(false)]string message)
		{
			// Message and parameters are passed as given, so formatting of any placeholders is
			// left to NLog.
			return ModifyLogEventInfo(new LogEventInfo(logLevel, loggerName, null, message, null));
		}
		/// <summary>
		/// Method which creates a LogEventInfo object to pass through to the NLog Logger to ensure that we automatically format the information in a specific way.
		/// </summary>
		/// <param name="logLevel">NLog LogLevel</param>
		/// <param name="loggerName">Name of the logger</param>
		/// <param name="formatProvider">Format provider to pass through</param>
		/// <param name="message">Message to log</param>
		/// <param name="parameters">List of object parameters to be applied to the message</param>
		/// <returns>NLog LogEventInfo object initialized with the passed in parameters</returns>
		protected virtual LogEventInfo CreateLogEventInfo(LogLevel logLevel, string loggerName, IFormatProvider formatProvider, [Localizable(false)]string message, object[] parameters)
		{
			return ModifyLogEventInfo(new LogEventInfo(logLevel, loggerName, formatProvider, message, parameters));
		}
		/// <summary>
		/// Method which creates a LogEventInfo object to pass through to the NLog Logger to ensure that we automatically format the information in a specific way.
		/// </summary>
		/// <param name="logLevel">NLog LogLevel</param>
		/// <param name="loggerName">Name of the logger</param>
		/// <param name="formatProvider">Format provider to pass through</param>
		/// <param name="message">Message to log</param>
		/// <returns>NLog LogEventInfo object initialized with the passed in parameters</returns>
		protected virtual LogEventInfo CreateLogEventInfo(LogLevel logLevel, string loggerName, IFormatProvider formatProvider, object message)
		{
			// The object is wrapped as the single argument of a "{0}" template, so braces inside
			// its text are never read as placeholders.
			return ModifyLogEventInfo(new LogEventInfo(logLevel, loggerName, formatProvider, "{0}", new object[] { message }));
		}
		/// <summary>
		/// Method which creates a LogEventInfo object to pass through to the NLog Logger to ensure that we automatically format the information in a specific way.
		/// </summary>
		/// <param name="logLevel">NLog LogLevel</param>
		/// <param name="loggerName">Name of the logger</param>
		/// <param name="message">Message to log</param>
		/// <param name="exception">Exception to log</param>
		/// <returns>NLog LogEventInfo object initialized with the passed in parameters</returns>
		protected virtual LogEventInfo CreateLogEventInfo(LogLevel logLevel, string loggerName, [Localizable(false)]string message, Exception exception)
		{
			return ModifyLogEventInfo(new LogEventInfo(logLevel, loggerName, null, message, null, exception));
		}

		/// <summary>
		/// Method which takes a LogEventInfo object and adds to the MDC (Mapped Diagnostic Context) from the internal collection of AdditionalPropertiesForLogEventInfo.
		/// </summary>
		/// <param name="logEventInfo">Log Event info object to pass through</param>
		/// <returns>Modified Log Event info object with data from the AdditionalPropertiesForLogEventInfo</returns>
		protected virtual LogEventInfo ModifyLogEventInfo(LogEventInfo logEventInfo)
		{
			// The property builds a new dictionary on each read, so a subclass override decides
			// what is added; by default nothing is added and the event passes through unchanged.
			foreach (KeyValuePair<string, object> keyValuePair in AdditionalPropertiesForLogEventInfo)
			{
				// Indexer assignment overwrites an existing property of the same key instead of
				// throwing on duplicates.
				logEventInfo.Properties[keyValuePair.Key] = keyValuePair.Value;
			}
			return logEventInfo;
		}

		/// <summary>
		/// Method which creates a LogEventInfo object to pass through to the NLog Logger to ensure that we automatically format the information in a specific way.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="logLevel">NLog LogLevel</param>
		/// <param name="loggerName">Name of the logger</param>
		/// <param name="message">Message to log</param>
		/// <returns>NLog LogEventInfo object initialized with the passed in parameters</returns>
		protected virtual LogEventInfo CreateLogEventInfo(Common.Core.IBusinessContext context, LogLevel logLevel, string loggerName, [Localizable(false)]string message)
		{
			return ModifyLogEventInfo(context, new LogEventInfo(logLevel, loggerName, null, message, null));
		}
		/// <summary>
		/// Method which creates a LogEventInfo object to pass through to the NLog Logger to ensure that we automatically format the information in a specific way.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="logLevel">NLog LogLevel</param>
		/// <param name="loggerName">Name of the logger</param>
		/// <param name="formatProvider">Format provider to pass through</param>
		/// <param name="message">Message to log</param>
		/// <param name="parameters">List of object parameters to be applied to the message</param>
		/// <returns>NLog LogEventInfo object initialized with the passed in parameters</returns>
		protected virtual LogEventInfo CreateLogEventInfo(Common.Core.IBusinessContext context, LogLevel logLevel, string loggerName, IFormatProvider formatProvider, [Localizable(false)]string message, object[] parameters)
		{
			return ModifyLogEventInfo(context, new LogEventInfo(logLevel, loggerName, formatProvider, message, parameters));
		}
		/// <summary>
		/// Method which creates a LogEventInfo object to pass through to the NLog Logger to ensure that we automatically format the information in a specific way.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="logLevel">NLog LogLevel</param>
		/// <param name="loggerName">Name of the logger</param>
		/// <param name="formatProvider">Format provider to pass through</param>
		/// <param name="message">Message to log</param>
		/// <returns>NLog LogEventInfo object initialized with the passed in parameters</returns>
		protected virtual LogEventInfo CreateLogEventInfo(Common.Core.IBusinessContext context, LogLevel logLevel, string loggerName, IFormatProvider formatProvider, object message)
		{
			// The context prefix is applied once, by ModifyLogEventInfo with a context, to the
			// "{0}" template; with a null context GetLogMessage throws.
			return ModifyLogEventInfo(context, new LogEventInfo(logLevel, loggerName, formatProvider, "{0}", new object[] { message }));
		}
		/// <summary>
		/// Method which creates a LogEventInfo object to pass through to the NLog Logger to ensure that we automatically format the information in a specific way.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="logLevel">NLog LogLevel</param>
		/// <param name="loggerName">Name of the logger</param>
		/// <param name="message">Message to log</param>
		/// <param name="exception">Exception to log</param>
		/// <returns>NLog LogEventInfo object initialized with the passed in parameters</returns>
		protected virtual LogEventInfo CreateLogEventInfo(Common.Core.IBusinessContext context, LogLevel logLevel, string loggerName, [Localizable(false)]string message, Exception exception)
		{
			return ModifyLogEventInfo(context, new LogEventInfo(logLevel, loggerName, null, message, null, exception));
		}

		/// <summary>
		/// Method which takes a LogEventInfo object and adds to the MDC (Mapped Diagnostic Context) from the internal collection of AdditionalPropertiesForLogEventInfo.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="logEventInfo">Log Event info object to pass through</param>
		/// <returns>Modified Log Event info object with data from the AdditionalPropertiesForLogEventInfo</returns>
		protected virtual LogEventInfo ModifyLogEventInfo(Common.Core.IBusinessContext context, LogEventInfo logEventInfo)
		{
			// Only the template is prefixed, before NLog formats it, so a context whose ToString
			// contains braces is parsed as part of the format string when parameters are present.
			logEventInfo.Message = LogManager.GetLogMessage(context, logEventInfo.Message);
			foreach(KeyValuePair<string, object> keyValuePair in AdditionalPropertiesForLogEventInfo)
			{
				logEventInfo.Properties[keyValuePair.Key] = keyValuePair.Value;
			}
			return logEventInfo;
		}

		/// <summary>
		/// AdditionalPropertiesForLogEventInfo property contains a dictionary of objects that will be written to the MDC (Mapped Diagonostiic Context) for our loggers.
		/// </summary>
		protected virtual Dictionary<string, object> AdditionalPropertiesForLogEventInfo { get { return new Dictionary<string, object>(); } }
		
		/// <summary>
		/// Base Logger Constructor
		/// </summary>
		/// <param name="name">Name of the logger</param>
		protected internal Logger(string name)
		{
			this.Name = name;
			// The NLog logger is resolved by the same name, so Name and the wrapped logger's name
			// match.
			_wrappedLogger = NLog.LogManager.GetLogger(name);
		}

		/// <summary>
		/// Constructor is used by the LogFactory.
		/// </summary>
		protected internal Logger() { }

		#region "Logger Properties"
		/// <summary>
		/// Determines if debug level is enabled within the configuration.
		/// </summary>
		public bool IsDebugEnabled { get { return _wrappedLogger.IsDebugEnabled; } }
		/// <summary>
		/// Determines if error level is enabled within the configuration.
		/// </summary>
		public bool IsErrorEnabled { get { return _wrappedLogger.IsErrorEnabled; } }
		/// <summary>
		/// Determines if warn level is enabled within the configuration.
		/// </summary>
		public bool IsWarnEnabled { get { return _wrappedLogger.IsWarnEnabled; } }
		/// <summary>
		/// Name of the logger
		/// </summary>
		public string Name { get; internal set; }
		#endregion

		#region "Logger Methods"
		/// <summary>
		/// Writes out a debug message to the log.
		/// </summary>
		/// <param name="message">Message to log</param>
		public void Debug(string message)
		{
			// Enabled-level filtering is left to the NLog logger; the event is built even when the
			// level is off.
			_wrappedLogger.Log(CreateLogEventInfo(LogLevel.Debug, Name, message));
		}
		/// <summary>
		/// Writes out a debug message to the log.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="message">Message to log</param>
		public void Debug(Common.Core.IBusinessContext context, string message)
		{
			_wrappedLogger.Log(CreateLogEventInfo(context, LogLevel.Debug, Name, message));
		}
		/// <summary>
		/// Writes out a debug message to the log.
		/// </summary>
		/// <param name="message">Message to log</param>
		/// <param name="args">List of object parameters to be applied to the message</param>
		public void Debug(string message, params object[] args)
		{
			// A null format provider lets NLog use its default culture when applying args.
			_wrappedLogger.Log(CreateLogEventInfo(LogLevel.Debug, Name, null, message, args));
		}
		/// <summary>
		/// Writes out a debug message to the log.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="message">Message to log</param>
		/// <param name="args">List of object parameters to be applied to the message</param>
		public void Debug(Common.Core.IBusinessContext context, string message, object[] args)
		{
			_wrappedLogger.Log(CreateLogEventInfo(context, LogLevel.Debug, Name, null, message, args));
		}

		/// <summary>
		/// Writes out an error message to the log.
		/// </summary>
		/// <param name="message">Message to log</param>
		public void Error(string message)
		{
			_wrappedLogger.Log(CreateLogEventInfo(LogLevel.Error, Name, message));
		}
		/// <summary>
		/// Writes out an error message to the log.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="message">Message to log</param>
		public void Error(Common.Core.IBusinessContext context, string message)
		{
			_wrappedLogger.Log(CreateLogEventInfo(context, LogLevel.Error, Name, message));
		}

		/// <summary>
		/// Writes out an error message to the log.
		/// </summary>
		/// <param name="message">Message to log</param>
		/// <param name="exception">Exception to log</param>
		public void Error(string message, Exception exception)
		{
			_wrappedLogger.Log(CreateLogEventInfo(LogLevel.Error, Name, message, exception));
		}

		/// <summary>
		/// Writes out an error message to the log.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="message">Message to log</param>
		/// <param name="exception">Exception to log</param>
		public void Error(Common.Core.IBusinessContext context, string message, Exception exception)
		{
			_wrappedLogger.Log(CreateLogEventInfo(context, LogLevel.Error, Name, message, exception));
		}
		/// <summary>
		/// Writes out an error message to the log.
		/// </summary>
		/// <param name="message">Message to log</param>
		/// <param name="args">List of object parameters to be applied to the message</param>
		public void Error(string message, params object[] args)
		{
			_wrappedLogger.Log(CreateLogEventInfo(LogLevel.Error, Name, null, message, args));
		}
		/// <summary>
		/// Writes out an error message to the log.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="message">Message to log</param>
		/// <param name="args">List of object parameters to be applied to the message</param>
		public void Error(Common.Core.IBusinessContext context, string message, object[] args)
		{
			_wrappedLogger.Log(CreateLogEventInfo(context, LogLevel.Error, Name, null, message, args));
		}

		/// <summary>
		/// Writes out a warn message to the log.
		/// </summary>
		/// <param name="message">Message to log</param>
		public void Warn(string message)
		{
			_wrappedLogger.Log(CreateLogEventInfo(LogLevel.Warn, Name, message));
		}
		/// <summary>
		/// Writes out a warn message to the log.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="message">Message to log</param>
		public void Warn(Common.Core.IBusinessContext context, string message)
		{
			_wrappedLogger.Log(CreateLogEventInfo(context, LogLevel.Warn, Name, message));
		}
		/// <summary>
		/// Writes out a warn message to the log.
		/// </summary>
		/// <param name="message">Message to log</param>
		/// <param name="args">List of object parameters to be applied to the message</param>
		public void Warn(string message, params object[] args)
		{
			_wrappedLogger.Log(CreateLogEventInfo(LogLevel.Warn, Name, null, message, args));
		}
		/// <summary>
		/// Writes out a warn message to the log.
		/// </summary>
		/// <param name="context">Business Context object</param>
		/// <param name="message">Message to log</param>
		/// <param name="args">List of object parameters to be applied to the message</param>
		public void Warn(Common.Core.IBusinessContext context, string message, object[] args)
		{
			_wrappedLogger.Log(CreateLogEventInfo(context, LogLevel.Warn, Name, null, message, args));
		}
		/// <summary>
		/// Determines if trace level is enabled within the configuration.
		/// </summary>
		public bool IsTraceEnabled { get { return _wrappedLogger.IsTraceEnabled; } }
		/// <summary>
		/// Writes out a trace message to the log.
		/// </summary>
		public void Trace(string message, params object[] args)
		{
			_wrappedLogger.Log(CreateLogEventInfo(LogLevel.Trace, Name, null, message, args));
		}
		/// <summary>
		/// Writes out an info message to the log.
		/// </summary>
		public void Info(string message, params object[] args)
		{
			_wrappedLogger.Log(CreateLogEventInfo(LogLevel.Info, Name, null, message, args));
		}
		/// <summary>
		/// Writes out an error message with one argument to the log.
		/// </summary>
		public void Error<TArgument>(string message, TArgument argument)
		{
			if (argument is Exception exception)
			{
				Error(message, exception);
				return;
			}
			_wrappedLogger.Log(CreateLogEventInfo(LogLevel.Error, Name, null, message, new object[] { argument }));
		}
		/// <summary>
		/// Writes out an error message and its exception to the log.
		/// </summary>
		public void ErrorException(string message, Exception exception)
		{
			Error(message, exception);
		}
		#endregion
	}
}
