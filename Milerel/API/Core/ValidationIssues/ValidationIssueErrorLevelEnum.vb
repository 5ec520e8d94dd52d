' Same four names as IssueSeverityEnum, but Warning and Question swap numbers.
Namespace API.Core.ValidationIssues
Public Enum ValidationIssueErrorLevelEnum
    Information
    Warning
    Question
    [Error]
End Enum
End Namespace
