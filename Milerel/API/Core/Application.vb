Namespace API.Core
    ''' <summary>
    ''' The application's own identity, for work done on no user's behalf.
    ''' </summary>
    Public NotInheritable Class Application
        ''' <summary>
        ''' A context of the default user, organisation and unit (ADMIN, STARTUP, STARTUP).
        ''' </summary>
        Public Shared Function GetContext() As BusinessContext
            Return New BusinessContext()
        End Function
    End Class
End Namespace
