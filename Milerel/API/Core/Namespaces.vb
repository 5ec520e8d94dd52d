Imports TIMSS.Enumerations

Namespace API.Core
    ''' <summary>
    ''' The API's namespaces as [Global].GetCollection takes them.
    ''' </summary>
    Public NotInheritable Class Namespaces
        Public Const CustomerInfo As NamespaceEnum = NamespaceEnum.CustomerInfo
        Public Const PersonaSecurityInfo As NamespaceEnum = NamespaceEnum.PersonaSecurityInfo
    End Class
End Namespace
