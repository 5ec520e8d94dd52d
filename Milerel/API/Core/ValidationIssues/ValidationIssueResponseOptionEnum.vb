' Response choice sets: none, yes and no, or yes, no and cancel.
Namespace API.Core.ValidationIssues
Public Enum ValidationIssueResponseOptionEnum
    None = 0
    YesNo = 1
    YesNoCancel = 2
End Enum
End Namespace
