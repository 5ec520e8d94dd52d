using System;
using System.Linq;
using System.Runtime.Serialization;
using System.Security.Permissions;
using TIMSS.API.Core.Validation;
using Milerel.DataServices.Common.MilerelAPIIntegration;

namespace Milerel.DataServices.Common.Exceptions
{
    /// <summary>
    /// A Business Exception class that has constructors for handling following scenarios
    /// 1. A Simple message without any ValidationIssues
    /// 2. A Simple message and Corresponding FriendlyMessage without any ValidationIssues
    /// 3. Exception with ValidationIssues
    /// 
    /// All constructors uses the method SetMessageFieldViaReflection() that assigns the XMLmessage to
    /// the _message member in base class.
    /// </summary>
    [Serializable]
    public class BusinessException
        : DataServicesBaseException
    {
        /// <summary>
        /// Plain-text summary kept beside the XML text that Message returns.
        /// </summary>
        private string _ShortMessage;
        public string ShortMessage
        {
            get { return _ShortMessage; }
            private set { _ShortMessage = value; }
        }

        protected BusinessException()
            : base()
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="BusinessException"/> class.
        /// </summary>
        /// <param name="message">The message.</param>
        public BusinessException(string message)
        {
            ShortMessage = message;
            XmlValidationMessage msg = new XmlValidationMessage();
            msg.AddValidationIssue(message, string.Empty);
            SetMessageFieldViaReflection(msg.ToString());
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="BusinessException"/> class.
        /// </summary>
        /// <param name="message">The message.</param>
        /// <param name="friendlyMessage">The friendly message.</param>
        public BusinessException(string message, string friendlyMessage)
        {
            ShortMessage = message;
            XmlValidationMessage msg = new XmlValidationMessage();
            msg.AddValidationIssue(friendlyMessage, string.Empty);
            SetMessageFieldViaReflection(msg.ToString());
        }

        protected BusinessException(SerializationInfo info, StreamingContext context) : base(info, context)
        { }

        /// <summary>
        /// Builds the XML from every issue and the numbered summary from GetValidationMessage. With
        /// an empty collection the summary is "Generic error".
        /// </summary>
        public BusinessException(IIssuesCollection validationIssues)
        {
            string shortMessage = GetValidationMessage(validationIssues);
            XmlValidationMessage msg = new XmlValidationMessage();
            foreach (IIssue i in validationIssues)
            {
                msg.AddValidationIssue(i.Message, i.FriendlyMessage);
            }
            string xmlMessage = msg.ToString();
            // msg.ToString always returns at least the empty Messages document, so this test is
            // true in practice and ShortMessage is always assigned.
            if (!string.IsNullOrEmpty(xmlMessage))
            {
                ShortMessage = shortMessage;
            }
            SetMessageFieldViaReflection(xmlMessage);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="BusinessException"/> class.
        /// </summary>
        /// <param name="saveEntityResult">The save entity result.</param>
        public BusinessException(SaveEntityReturnType saveEntityResult)
        {
            string messages = saveEntityResult.XMLMessages.ToString();
            if (string.IsNullOrEmpty(messages))
            {
                throw new RuntimeException(@"Cannot create MilerelBusinessException from SaveEntityReturnType: validationMessage is NULL or empty.");
            }
            else
            {
                ShortMessage = saveEntityResult.Message;
                SetMessageFieldViaReflection(messages);
            }
        }

        /// <summary>
        /// This private copy hides the protected one from the base class, and all constructors in
        /// this class call this copy.
        /// </summary>
        private void SetMessageFieldViaReflection(string validationMessage)
        {
            var exceptionType = typeof(System.Exception);
            //Get the _message field and check that it was retrieved sucessfully
            if (exceptionType.GetField(@"_message", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic) == null)
                throw new ArgumentOutOfRangeException(@"_message", string.Format("Field {0} was not found in Type {1}", @"_message", GetType().FullName));
            //Hack to set the _message member to the BusinessException's message.
            exceptionType.InvokeMember(@"_message",
                System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.SetField, null, this, new object[] { validationMessage });
        }

        /// <summary>
        /// Gets the validation message.
        /// </summary>
        /// <param name="issues">The issues.</param>
        /// <returns>A string value</returns>
        protected string GetValidationMessage(IIssuesCollection issues)
        {
            string messageString = @"Generic error";

            for (int i = 0; i < issues.Count; i++)
            {
                string response = string.Empty;
                if (issues[i].ResponseRequired && issues[i].Responded)
                {
                    if (issues[i].Response != null && (!string.IsNullOrEmpty(issues[i].Response.Value)))
                    {
                        response = @" Resonse: " + issues[i].Response.Value.ToUpper() + @" ";
                    }
                }

                if (i == 0)
                    messageString = @"Please validate 1: " + GetSeverityDescription(issues[i].Severity) + ": " + issues[i].Message + response;
                else
                    messageString += (i + 1) + @": " + GetSeverityDescription(issues[i].Severity) + @": " + issues[i].Message + response;
            }
            return messageString;
        }

        /// <summary>
        /// Gets the severity description.
        /// </summary>
        /// <param name="severity">The severity.</param>
        /// <returns>A string value</returns>
        protected string GetSeverityDescription(IssueSeverityEnum severity)
        {
            string severityDescription = string.Empty;
            switch (severity)
            {
                case IssueSeverityEnum.Error:
                    severityDescription = @"Error";
                    break;
                case IssueSeverityEnum.Information:
                    severityDescription = @"Information";
                    break;
                case IssueSeverityEnum.Question:
                    severityDescription = @"Question";
                    break;
                case IssueSeverityEnum.Warning:
                    severityDescription = @"Warning";
                    break;
            }
            return severityDescription;
        }
    }
}
