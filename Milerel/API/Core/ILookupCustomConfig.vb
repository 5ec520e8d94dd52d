' Lookup settings that add only a set of query parameters.
Namespace API.Core
Public Interface ILookupCustomConfig
    Inherits ILookupConfig

    Property QueryParams As TIMSS.SqlObjects.ParameterItems
End Interface
End Namespace
