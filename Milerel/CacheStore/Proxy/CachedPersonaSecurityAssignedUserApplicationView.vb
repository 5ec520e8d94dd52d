' Declares two shared GetCachedData overloads. One takes a context, organization and unit ids, an
' application type code and a user id, and returns a list. The other also takes an application and
' a permission code, and returns a single instance.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CacheStore.Proxy
<Serializable()>
Public Class CachedPersonaSecurityAssignedUserApplicationView

    Public Shared Function GetCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, applicationtypecode As String, userid As String) As List(Of CachedPersonaSecurityAssignedUserApplicationView)

    End Function

    Public Shared Function GetCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, applicationtypecode As String, userid As String, application As String, permissioncode As String) As CachedPersonaSecurityAssignedUserApplicationView

    End Function

End Class
End Namespace
