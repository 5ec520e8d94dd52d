' Four responses numbered 0 to 3; Yes is 1 here, not 3.
Namespace API.Core.ValidationIssues
Public Enum ValidationIssueResponseEnum
    None
    Yes
    No
    [Continue]
End Enum
End Namespace
