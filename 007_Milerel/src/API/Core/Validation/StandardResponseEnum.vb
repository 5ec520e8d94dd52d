Namespace API.Core.Validation
''' <summary>
''' Values are fixed explicitly; keep them when adding members.
''' </summary>
Public Enum StandardResponseEnum
    None = 0
    OK = 1
    Cancel = 2
    Yes = 3
    No = 4
    Ignore = 5
    [Continue] = 6
    [Retry] = 7
End Enum
End Namespace
