using System;
using System.Runtime.Serialization;

namespace Milerel.DataServices.Common.Exceptions
{
    /// <summary>
    /// A base class for all Business DataService Exceptions.
    /// </summary>
    public abstract class DataServicesBaseException
        : Exception
    {
        /// <summary>
        /// Base for exceptions that set their message after construction, through
        /// SetMessageFieldViaReflection.
        /// </summary>
        protected DataServicesBaseException() { }
        protected DataServicesBaseException(string message) : base(message) { }
        protected DataServicesBaseException(string message, Exception innerException) : base(message, innerException) { }
        protected DataServicesBaseException(SerializationInfo info, StreamingContext context) : base(info, context) { }

        /// <summary>
        /// Sets the _message member via reflection.
        /// </summary>
        /// <param name="validationMessage">The validation message.</param>
        protected void SetMessageFieldViaReflection(string validationMessage)
        {
            var exceptionType = typeof(System.Exception);
            //Get the _message field and check that it was retrieved sucessfully
            if (exceptionType.GetField(@"_message", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic) == null)
                throw new ArgumentOutOfRangeException(@"_message", string.Format("Field {0} was not found in Type {1}", @"_message", GetType().FullName));
            //Hack to set the _message member to the exception's message.
            exceptionType.InvokeMember(@"_message",
                  System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.SetField, null, this, new object[] { validationMessage });
        }
    }
}
