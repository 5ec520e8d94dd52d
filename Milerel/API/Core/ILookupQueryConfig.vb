' Lookup settings carrying a query string and its parameters.
Namespace API.Core
Public Interface ILookupQueryConfig
    Inherits ILookupConfig

    Property QueryParams() As TIMSS.SqlObjects.ParameterItems
    Property Query() As String
End Interface
End Namespace
