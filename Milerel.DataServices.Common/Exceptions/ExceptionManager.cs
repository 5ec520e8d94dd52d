/*
 * Builds the DataServiceException objects that carry errors back to data service clients, with
 * HTTP status 400 whenever it creates a new one. Plain messages go straight into the exception.
 * Caught exceptions are unwrapped from reflection calls, passed through when they are already a
 * 400, and otherwise flattened with their whole inner chain into one text. Validation failures are
 * written as XML by XmlValidationMessage and carried as the message of an inner Exception under
 * the code "MilerelError", through the private string-string overload.
 */
using System;
using System.Collections.Generic;
using System.Data.Services;
using System.Reflection;
using System.Text;
using Milerel.DataServices.Common.Interfaces;
using TIMSS.API.Core.Validation;
using Milerel.DataServices.Common.MilerelAPIIntegration;
using Milerel.Logging;

namespace Milerel.DataServices.Common.Exceptions
{
    public static class ExceptionManager
    {
        private static readonly Logger _logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Create a Type C DataServiceException.
        /// 
        /// Internal Validations and Application Errors are of type C 
        /// so, this will be used to throw custom error messages
        /// to the Client.
        /// 
        /// The Messages specified in Type C will be trasnformed to XML
        /// and sent to the Client.
        /// </summary>
        /// <param name="message">The Error Message.  Example: This message will be displayed within
        /// Record Manager Message Box.</param>
        /// <returns>A Custom Object encapsulating all the information specified in Type C.</returns>
        public static DataServiceException CreateDataServiceException(string message)
        {
            return new DataServiceException(400, message);
        }


        /// <summary>
        /// Create a Type C DataServiceException
        /// </summary>
        public static DataServiceException CreateDataServiceException(string message, Exception exception)
        {
            // Reflection wraps a thrown exception in TargetInvocationException, so one level is
            // unwrapped. An inner DataServiceException is returned unchanged whatever its status
            // code. Any other inner exception yields a 400 with just the inner message, and the
            // message argument is not used on this path.
            if (exception is TargetInvocationException &&
                exception.InnerException != null)
            {
                if( exception.InnerException is DataServiceException )
                    return exception.InnerException as DataServiceException;
                else
                    return new DataServiceException(400, exception.InnerException.Message);
            }
            else if (exception is DataServiceException &&
                ((DataServiceException)exception).StatusCode == 400) // already custom exception
                return exception as DataServiceException;
            else
            {
                // A DataServiceException whose status is not 400 also lands here. Example: message
                // "Save failed" and an exception rendering as "Timeout" give "Save failed.
                // Timeout.".
                var xmessage = ConcatMessages(message, GetMessages(exception));
                return new DataServiceException(400, xmessage);
            }
        }

        /// <summary>
        /// Create a Type C DataServiceException
        /// </summary>
        public static DataServiceException CreateDataServiceException(Exception exception)
        {
            // The null message binds to the (string, Exception) overload because the second
            // argument is typed Exception.
            return CreateDataServiceException(null, exception);
        }


        public static BusinessException CreateBusinessException(SaveEntityReturnType saveEntityResult)
        {
            return new BusinessException(saveEntityResult);
        }

        public static BusinessException CreateBusinessException(string message, string friendlyMessage)
        {
            return new BusinessException(message, friendlyMessage);
        }

        public static DataServiceException CreateException(string message)
        {
            XmlValidationMessage xmlMessage = new XmlValidationMessage();
            xmlMessage.AddException(message);
            // Both arguments are strings, so this binds to the private overload that puts the XML
            // in an inner exception, not to the (string, Exception) one.
            return CreateDataServiceException(message, xmlMessage.ToString());
        }

        public static DataServiceException CreateValidationException(string message, IIssuesCollection validationIssues)
        {
            // The message is logged at error level before any XML is built, even when there are no
            // issues.
            _logger.Error(message);
            XmlValidationMessage xmlMessage = new XmlValidationMessage();
            foreach (IIssue item in validationIssues)
            {
                xmlMessage.AddValidationIssue(item.Message, item.FriendlyMessage);
            }
            string xml = xmlMessage.ToString();
            // When the rendered XML is empty, the client gets a plain 400 with only the message.
            if (!string.IsNullOrEmpty(xml))
                return CreateDataServiceException(message, xml);
            return new DataServiceException(400,message);
        }

        public static DataServiceException CreateValidationIssueException(string message, string friendlyMessage)
        {
            XmlValidationMessage xmlMessage = new XmlValidationMessage();
            xmlMessage.AddValidationIssue(message, friendlyMessage);
            return CreateDataServiceException(message, xmlMessage.ToString());
        }

        /// <summary>
        /// The error code "MilerelError" and the XML payload (as the inner exception's message)
        /// are what the client parses. The message language is set to "US-EN".
        /// </summary>
        private static DataServiceException CreateDataServiceException(string exceptionMessage, string innerExceptionMessage)
        {
            var ex = new Exception(innerExceptionMessage);
            return new DataServiceException(400, "MilerelError", exceptionMessage, "US-EN", ex);
        }

        /// <summary>
        /// Joins the rendered chain of each exception, with a dashed separator line after every
        /// one, including the last.
        /// </summary>
        private static string AggregateMessages(IEnumerable<Exception> exceptions)
        {
            var sb = new StringBuilder();
            foreach (Exception exception in exceptions)
            {
                sb.AppendLine(GetMessages(exception));
                sb.AppendLine("-----------------------------------");   
            }
            return sb.ToString();
        }

        private static string GetMessages(Exception exception)
        {
            var sb = new StringBuilder();
            // Walks the InnerException chain from outermost to innermost. Each level adds its
            // message, then " at " and the source when present, then the stack trace on its own
            // line when present, then a line break.
            for (Exception current = exception; current != null; current = current.InnerException)
            {
                sb.Append(current.Message);
                if (!string.IsNullOrEmpty(current.Source))
                {
                    sb.Append(" at ").Append(current.Source);
                }
                if (!string.IsNullOrEmpty(current.StackTrace))
                {
                    sb.AppendLine().Append(current.StackTrace);
                }
                sb.AppendLine();
            }
            return sb.ToString();
        }

        private static string ConcatMessages(string first, string second)
        {
            var sb = new StringBuilder();
            // Blank parts are skipped, and each kept part is trimmed and given a period if it
            // lacks one. The second part is always preceded by a space, so a blank first part
            // leaves a leading space.
            if (!String.IsNullOrWhiteSpace(first))
            {
                sb.Append(EndWithPeriod(first.Trim()));
            }
            if (!String.IsNullOrWhiteSpace(second))
            {
                sb.Append(" ").Append(EndWithPeriod(second.Trim()));
            }
            return sb.ToString();
        }

        private static string EndWithPeriod(string value)
        {
            return value.EndsWith(".") == false ? value + "." : value;
        }
    }

}
