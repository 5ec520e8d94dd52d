// Stand-in for the TIMSS platform library: its exception types.
using System;
using System.Runtime.Serialization;

namespace TIMSS.Exceptions
{
    public enum TIMSSExceptionSeverityLevel
    {
        Message,
        Major,
        Critical,
        SystemError,
        SeverityFatal,

        ERROR = Major
    }

    /// <summary>The platform's exception, carrying how severe the failure is.</summary>
    [Serializable]
    public class TimssException : Exception
    {
        public TimssException()
        {
        }

        public TimssException(string message) : base(message)
        {
        }

        public TimssException(string message, TIMSSExceptionSeverityLevel severity) : base(message)
        {
            Severity = severity;
        }

        public TimssException(string message, Exception innerException) : base(message, innerException)
        {
        }

        public TimssException(string message, Exception innerException, TIMSSExceptionSeverityLevel severity) : base(message, innerException)
        {
            Severity = severity;
        }

        protected TimssException(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }

        public TIMSSExceptionSeverityLevel Severity { get; private set; }
    }
}

namespace TIMSS.Exceptions.EmailAndFax
{
    /// <summary>The mail server did not take the message.</summary>
    [Serializable]
    public class SendEMailFailureException : TimssException
    {
        public SendEMailFailureException(string message) : base(message)
        {
        }
    }

    /// <summary>The message lacks a sender or any recipient.</summary>
    [Serializable]
    public class InvalidEmailMessageException : TimssException
    {
        public InvalidEmailMessageException() : base("The e-mail message has no sender or no recipient.")
        {
        }
    }
}

namespace TIMSS.DataAccess
{
    /// <summary>A row changed since it was read, so the save was refused.</summary>
    [Serializable]
    public class ConcurrencyException : TIMSS.Exceptions.TimssException
    {
        public ConcurrencyException(string message) : base(message)
        {
        }
    }
}
