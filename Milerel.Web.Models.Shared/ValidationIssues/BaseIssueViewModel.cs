/*
 * Base of every validation issue. IssueType has a protected setter, so only subclass constructors
 * fix it, and its string decides which filtered view in BaseSharedViewModel lists the issue.
 */
using System;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Shared.ValidationIssues
{
    [Serializable]
    public abstract class BaseIssueViewModel : BaseViewModel
    {
        public abstract bool IsQuestion { get; }

        public string IssueKey { get; set; }
        public string Message { get; set; }
        public string IssueType { get; protected set; }
    }
}
