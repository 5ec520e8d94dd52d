/*
 * Extends the create result with the outcome of a save. It holds flags for exceptions and
 * validation issues, the exception message, validation messages in plain and friendly form, and an
 * XML document of messages. The shorter constructors forward to the longest one with empty
 * friendly messages and no XML, and the longest one replaces every missing input with an empty
 * value.
 */
using System;
using Milerel.DataServices.Common.Interfaces;
using System.Xml.Linq;

namespace Milerel.DataServices.Common.MilerelAPIIntegration
{
    public class SaveEntityReturnType : CreateEntityReturnType
    {
        private bool hasexception;
        private bool hasvalidationissues;
        private string validationissuemessages;
        private string friendlyvalidationissuemessages;
        private string message;
        private XDocument xmlmessages;
        public SaveEntityReturnType()
            : base()
        {
        }
  
        public SaveEntityReturnType(BusinessEntity businessEntity, object apiCollection, bool hasValidationIssues, bool hasExceptions, string entityGUID, string validationIssueMessages, string exceptionMessages)
            :this(businessEntity, apiCollection, hasValidationIssues, hasExceptions, entityGUID, validationIssueMessages, exceptionMessages, string.Empty, null)
        {}
        public SaveEntityReturnType(BusinessEntity businessEntity, object apiCollection, bool hasValidationIssues, bool hasExceptions, string entityGUID, string validationIssueMessages, string exceptionMessages, string friendlyValidationIssueMessages)
          : this(businessEntity, apiCollection, hasValidationIssues, hasExceptions, entityGUID, validationIssueMessages, exceptionMessages, friendlyValidationIssueMessages, null)
        { }
        public SaveEntityReturnType(BusinessEntity businessEntity, object apiCollection, bool hasValidationIssues, bool hasExceptions, string entityGUID, string validationIssueMessages, string exceptionMessages, string friendlyValidationIssueMessages, XDocument xmlMessages)
            : base(businessEntity, apiCollection, entityGUID)
        {
            // Null or empty strings become string.Empty, so the message properties start out
            // non-null; only a setter can later assign null.
            if (string.IsNullOrEmpty(validationIssueMessages))
            {
                validationissuemessages = string.Empty;
            
            }
            else
            {
                validationissuemessages = validationIssueMessages;
            }
            if (string.IsNullOrEmpty(friendlyValidationIssueMessages))
            {
                friendlyvalidationissuemessages = string.Empty;

            }
            else
            {
                friendlyvalidationissuemessages = friendlyValidationIssueMessages;
            }
            if (string.IsNullOrEmpty(exceptionMessages))
            {
                this.message = string.Empty;

            }
            else
            {
                this.message = exceptionMessages;
            }

            if (xmlMessages != null)
            {
                this.xmlmessages = xmlMessages;
            }
            else
            {
                // A missing document is replaced by an empty XDocument with no root, so
                // XMLMessages is never null.
                this.xmlmessages = new XDocument();
            }

            // The flags are stored as given and are not derived from the message strings, so a
            // message can be present while the matching flag is false.
            this.hasexception = hasExceptions;
            this.hasvalidationissues = hasValidationIssues;

        }
        public XDocument XMLMessages
        {
            get
            {
                return this.xmlmessages;
            }

        }



        public bool HasValidationIssues
        {
            get
            {
                return this.hasvalidationissues;
            }
            set
            {
                this.hasvalidationissues = value;
            }
        }
        public bool HasException
        {
            get
            {
                return this.hasexception;
            }
            set
            {
                this.hasexception = value;
            }

        }
        public string Message
        {
            get
            {
                // Joins the exception message and the validation messages with a line break, so
                // even when both are empty it returns Environment.NewLine. The setter replaces
                // only the exception part. Example: "Save failed" and "Name required" read back as
                // "Save failed", a new line, then "Name required".
                return this.message + Environment.NewLine + this.ValidationIssueMessages;
            }
            set
            {
                this.message = value;
            }
        }
        public string ValidationIssueMessages
        {
            get
            {
                return this.validationissuemessages;
            }
            set
            {
                this.validationissuemessages = value;
            }
        }
        /// <summary>
        /// Kept apart from ValidationIssueMessages and not included in Message.
        /// </summary>
        public string FriendlyValidationIssueMessages
        {
            get
            {
                return this.friendlyvalidationissuemessages;
            }
            set
            {
                this.friendlyvalidationissuemessages = value;
            }
        }
    }
}
