''' <summary>
''' Application-wide named values, such as the application that records payments.
''' </summary>
<Serializable()>
Public Class GlobalPlaceholder
    Private ReadOnly _Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub Store(ByVal Key As String, ByVal Value As String)
        SyncLock _Values
            _Values(Key) = Value
        End SyncLock
    End Sub

    ''' <summary>
    ''' The value stored under Key; Nothing when none was stored.
    ''' </summary>
    Public Function Fetch(ByVal Key As String) As String
        Dim value As String = Nothing
        SyncLock _Values
            _Values.TryGetValue(Key, value)
        End SyncLock
        Return value
    End Function
End Class
