' Bit flags to combine with Or; All is -1, setting every bit.
Namespace API.Core
<System.Flags()> _
Public Enum XmlSerializationPropertyTypes
    None = 0
    PrimaryKeys = 1
    Data = 2
    AuditProperties = 4
    EPassword = 8
    All = -1
End Enum
End Namespace
