' Four severity levels numbered 0 to 3, from Information up to Error.
Namespace API.Core.Validation
Public Enum IssueSeverityEnum
    Information
    Question
    Warning
    [Error]
End Enum
End Namespace
