/*
 * Builds an XML document rooted at Messages, which holds an Exceptions child and a
 * ValidationIssues child. Each call to AddException or AddValidationIssue appends one element, and
 * ToString renders the whole document. For example, one issue yields Messages containing an empty
 * Exceptions element and a ValidationIssues element that holds one ValidationMessage with a
 * Message attribute.
 */
using System;
using System.Xml.Linq;

namespace Milerel.DataServices.Common.Exceptions
{
    public class XmlValidationMessage
    {
        private readonly XDocument _messages;
        private readonly XElement _exceptions;
        /// <summary>
        /// Both container elements are created in the constructor and kept here, so additions go
        /// straight into them in call order.
        /// </summary>
        private readonly XElement _validationIssues;

        public XmlValidationMessage()
        {
            _messages = new XDocument();
            var messages = new XElement(@"Messages");
            _messages.Add(messages);

            _exceptions = new XElement(@"Exceptions");
            _validationIssues = new XElement(@"ValidationIssues");
            messages.Add(_exceptions);
            messages.Add(_validationIssues);
        }

        public void AddValidationIssue(string message, string friendlyMessage)
        {
            var element = new XElement(@"ValidationMessage",
                new XAttribute(@"Message", message));
            // FriendlyMessage is set only when it is non-empty, so an empty friendly text leaves
            // the attribute out.
            if (!String.IsNullOrEmpty(friendlyMessage))
            {
                element.SetAttributeValue(@"FriendlyMessage", friendlyMessage);
            }
            _validationIssues.Add(element);
        }

        public void AddException(string message)
        {
            _exceptions.Add(new XElement(@"Exception",
                new XAttribute(@"Message", message)));
        }

        public override string ToString()
        {
            // XDocument.ToString renders indented XML without an XML declaration.
            return _messages.ToString();
        }
    }
}
