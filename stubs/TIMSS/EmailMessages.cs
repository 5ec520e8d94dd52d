// Stand-in for the TIMSS application server: the e-mail message. Plain data; the server's
// processor sends it.
using System;
using System.Collections.Generic;
using System.Linq;
using TIMSS.Messaging;

namespace TIMSS.Server.BusinessMessages.EmailAndFax
{
    [Serializable]
    public class EmailAddress
    {
        public EmailAddress()
        {
        }

        public EmailAddress(string address, string displayName)
        {
            Address = address;
            DisplayName = displayName;
        }

        public string Address { get; set; }
        public string DisplayName { get; set; }
    }

    [Serializable]
    public class EmailAttachment
    {
        public EmailAttachment(string fileName, byte[] content) : this(fileName, content, false)
        {
        }

        /// <summary>An embedded attachment is referred to from the HTML body as cid:fileName.</summary>
        public EmailAttachment(string fileName, byte[] content, bool embedded)
        {
            FileName = fileName;
            Content = content;
            Embedded = embedded;
        }

        public string FileName { get; private set; }
        public byte[] Content { get; private set; }
        public bool Embedded { get; private set; }
    }

    [Serializable]
    public class SendEmailRequest : Message
    {
        public SendEmailRequest()
        {
            From = new EmailAddress();
            ReplyTo = new EmailAddress();
            To = new List<EmailAddress>();
            Cc = new List<EmailAddress>();
            Bcc = new List<EmailAddress>();
            Attachments = new List<EmailAttachment>();
        }

        public EmailAddress From { get; private set; }
        public EmailAddress ReplyTo { get; private set; }
        public List<EmailAddress> To { get; private set; }
        public List<EmailAddress> Cc { get; private set; }
        public List<EmailAddress> Bcc { get; private set; }
        public List<EmailAttachment> Attachments { get; private set; }
        public string Subject { get; set; }
        public string Body { get; set; }
        public bool IsBodyHtml { get; set; }
        public string ActivityId { get; set; }

        /// <summary>A message can be sent when it has a sender and at least one recipient with an address.</summary>
        public bool Validate()
        {
            return !string.IsNullOrWhiteSpace(From.Address) &&
                To.Concat(Cc).Concat(Bcc).Any(a => !string.IsNullOrWhiteSpace(a.Address));
        }
    }

    [Serializable]
    public class SendEmailResponse : Message
    {
        public bool Success { get; set; }
        public string Message { get; set; }
    }
}
