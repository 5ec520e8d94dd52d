' Response codes 0 to 14. Replace shares value 3 with Yes, so the two compare equal.
Namespace API.Core.Validation
Public Enum StandardResponseEnum
    None = 0
    OK = 1
    Cancel = 2
    Yes = 3
    No = 4
    Ignore = 5
    [Continue] = 6
    [Retry] = 7
    PartOk = 8
    Backorder = 9
    NoAction = 10
    NoOverride = 11
    OverrideIssue = 12
    ContinueSave = 13
    YesNo = 14
    Replace = Yes
End Enum
End Namespace
