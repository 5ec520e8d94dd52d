' Lookup settings for a named data source: query parameters plus the properties supplying code,
' description and access point.
Namespace API.Core
Public Interface ILookupCachedObjectConfig
    Inherits ILookupConfig

    Property DataSource As String
    Property QueryParams As TIMSS.SqlObjects.ParameterItems
    Property CodeProperty As String
    Property DescriptionProperty As String
    Property AccessPointProperty As String

End Interface
End Namespace
