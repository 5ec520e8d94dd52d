using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Text;

namespace Milerel.DataServices.Common.Exceptions
{
    /// <summary>
    /// The class will have set of all Custom Exceptions to be used within DataServices namespaces.
    /// </summary>

    [Serializable]
    public class MilerelAPIVersionNotSupportedException
           : BaseException
    {
        public MilerelAPIVersionNotSupportedException(string message)
            : base(message)
        {
        }
    }


    [Serializable]
    public class InvalidEntityException
            : BaseException
    {
        public InvalidEntityException(string EntityName)
            : base(String.Format("Invalid Entity Name {0}", EntityName))
        {
        }

        public InvalidEntityException(string EntityName, string AssemblyName)
            : base(String.Format("Entity name {0} was not found in assembly name {1}", EntityName, AssemblyName))
        {
        }
    }

    [Serializable]
    public class InvalidEntityForSaveOperationException
            : BaseException
    {
        public InvalidEntityForSaveOperationException(string message)
            : base(message)
        {
        }

    }


    [Serializable]
    public class InvalidFilterParameterException
            : BaseException
    {
        public InvalidFilterParameterException(string ParameterName)
            : base(String.Format("Invalid Filter Parameter {0}", ParameterName))
        {
        }
    }

    /// <summary>
    /// Exception class that is used in case required value is missing and is not in XmlMessages.
    /// </summary>
    public class MissingRequiredValueException : BaseException
    {
        public MissingRequiredValueException(string message)
            : base(message)
        { }
    }

    [Serializable]
    public class QueryErrorLimitExceededException : BaseException
    {
        public QueryErrorLimitExceededException(int errorlevel)
            : base(String.Format("# of records to be retrieved exceeds the query error limit value in web.config. Configured Value: {0}", errorlevel))
        {
        }
    }

    [Serializable]
    public class RuntimeException
        : DataServicesBaseException
    {
        public RuntimeException()
            : base()
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="RuntimeException"/> class.
        /// </summary>
        /// <param name="message">The message.</param>
        public RuntimeException(string message)
            : base(message)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="RuntimeException"/> class.
        /// </summary>
        /// <param name="saveEntityResult">The save entity result.</param>
        public RuntimeException(MilerelAPIIntegration.SaveEntityReturnType saveEntityResult)
        {
            var newMessage = ConcatMessages(saveEntityResult.Message, AggregateMessages(saveEntityResult.Exceptions));

            //Set the Exception's message to the combined messages
            SetMessageFieldViaReflection(newMessage);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="RuntimeException"/> class.
        /// </summary>
        /// <param name="message">The message.</param>
        /// <param name="exceptions">The exceptions.</param>
        public RuntimeException(string message, IEnumerable<Exception> exceptions)
        {
            var newMessage = ConcatMessages(message, AggregateMessages(exceptions));

            //Set the Exception's message to the combined messages
            SetMessageFieldViaReflection(newMessage);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="RuntimeException"/> class.
        /// </summary>
        /// <param name="message">The message.</param>
        /// <param name="innerException">The inner exception.</param>
        public RuntimeException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="RuntimeException"/> class.
        /// </summary>
        /// <param name="info">The information.</param>
        /// <param name="context">The context.</param>
        protected RuntimeException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        {

        }

        /// <summary>
        /// Concats the messages.
        /// </summary>
        /// <param name="first">The first.</param>
        /// <param name="second">The second.</param>
        /// <returns>
        /// The message.
        /// </returns>
        private static string ConcatMessages(string first, string second)
        {
            var sb = new System.Text.StringBuilder();
            if (!string.IsNullOrWhiteSpace(first))
            {
                sb.Append(EndWithPeriod(first.Trim()));
            }
            if (!string.IsNullOrWhiteSpace(second))
            {
                sb.Append(" ").Append(EndWithPeriod(second.Trim()));
            }
            return sb.ToString();
        }

        /// <summary>
        /// Make sure the value ends with a period. 
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns>
        /// The value ending with a period
        /// </returns>
        private static string EndWithPeriod(string value)
        {
            return value.EndsWith(".") ? value : value + ".";
        }

        /// <summary>
        /// Aggregates the messages.
        /// </summary>
        /// <param name="exceptions">The exceptions.</param>
        /// <returns>
        /// The aggregated maessage
        /// </returns>
        private static string AggregateMessages(IEnumerable<Exception> exceptions)
        {
            var sb = new System.Text.StringBuilder();
            foreach (var exception in exceptions)
            {
                sb.AppendLine(GetMessages(exception));
                sb.AppendLine(@"-----------------------------------");
            }
            return sb.ToString();
        }

        /// <summary>
        /// Gets the messages.
        /// </summary>
        /// <param name="exception">The exception.</param>
        /// <returns>
        /// The messages.
        /// </returns>
        private static string GetMessages(Exception exception)
        {
            var sb = new System.Text.StringBuilder();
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
    }


    [Serializable]
    public class TooManyItemsFoundInBusinessObjectCollectionException : BaseException
    {

        /// <summary>
        /// Initializes a new instance of the <see cref="TooManyItemsFoundInBusinessObjectCollectionException"/> class.
        /// </summary>
        /// <param name="message">The message.</param>
        public TooManyItemsFoundInBusinessObjectCollectionException(string message)
            : base(message)
        {
        }

    }


    [Serializable]
    public class MilerelBusinessObjectNotFoundException : BaseException
    {
        public MilerelBusinessObjectNotFoundException(string message) : base(message) { }
    }

    [Serializable]
    public class UnresolvedValidationIssuesException
            : BaseException
    {
        private Collection<string> _ValidationIssueMessages;

        public UnresolvedValidationIssuesException()
            : base()
        {
            _ValidationIssueMessages = new Collection<string>();
        }

        public Collection<string> ValidationIssueMessages
        {
            get { return _ValidationIssueMessages; }
        }

        /// <summary>
        /// Message is rebuilt on every read from the current issue list, one per line. It is empty
        /// until issues are added.
        /// </summary>
        public override string Message
        {
            get
            {
                var sb = new StringBuilder();
                foreach (var validationMessage in _ValidationIssueMessages)
                {
                    sb.AppendLine(validationMessage);
                }
                return sb.ToString();
            }
        }
    }
}
