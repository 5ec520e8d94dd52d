' Two report enums, each with explicit values 0 and 1.
Namespace ThirdPartyInterfaces
Public Enum ReportOption
    OnlineReport = 0
    TRSReport = 1
End Enum

Public Enum ReportType
    CustomReport = 0
    BaseReport = 1
End Enum
End Namespace
