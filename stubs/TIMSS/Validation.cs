// Stand-in for the TIMSS platform library: the validation-issue contracts its callers read.
using System.Collections;

namespace TIMSS.API.Core.Validation
{
    public enum IssueSeverityEnum
    {
        Information,
        Question,
        Warning,
        Error
    }

    public interface IIssueResponse
    {
        string Value { get; }
    }

    public interface IIssue
    {
        string Message { get; }
        string FriendlyMessage { get; }
        bool ResponseRequired { get; }
        bool Responded { get; }
        IIssueResponse Response { get; }
        IssueSeverityEnum Severity { get; }
    }

    public interface IIssuesCollection : IEnumerable
    {
        int Count { get; }
        IIssue this[int index] { get; }
    }
}
