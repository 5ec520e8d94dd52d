Namespace API.Core
Public Class LookupEnums
    Public Enum LookupConfigType
        CachedObject = 0
        Query = 1
        Custom = 2
    End Enum
    Public Enum LookupType
        ApiProperty = 0
        Query = 1
        LookupName = 2
    End Enum

End Class
End Namespace
