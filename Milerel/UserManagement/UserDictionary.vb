' Caches user contexts per user id through the global cache provider and loads from the data layer
' on a miss. Each key is the class prefix, a dot and the id, for example
' Milerel.UserManagement.UserDictionary.U100. GetUser and RemoveUser build keys the same way, so
' RemoveUser drops exactly the entry GetUser filled.
Imports Milerel.Logging
Imports Milerel.Logging.Logger

Namespace UserManagement
Public Class UserDictionary
    Private Const KeyPrefix As String = "Milerel.UserManagement.UserDictionary"

    Private Shared _logger As Logger = LogManager.GetLogger(KeyPrefix)

    Private Shared _syncLock As New Object

    Public Shared Function GetUser(ByVal UserId As String) As UserContext
        _logger.Debug(String.Format("In UserDictionary.GetUser with User Id: {0}", UserId))

        Dim key As String = String.Format("{0}.{1}", KeyPrefix, UserId)
        ' The entry is read once and that value used, so an eviction after the check cannot
        ' leave Nothing to return.
        Dim user As UserContext = [Global].CacheManager.Provider.GetItem(Of UserContext)(key)
        If user Is Nothing Then
            ' One shared lock covers every user, so misses for different ids load one at a time.
            ' The second read inside the lock stops two threads that missed together from both
            ' loading and adding.
            SyncLock _syncLock
                user = [Global].CacheManager.Provider.GetItem(Of UserContext)(key)
                If user Is Nothing Then
                    _logger.Debug("In UserDictionary.GetUser data not exists in cache.")
                    user = GetUserFromDatabase(UserId)
                    [Global].CacheManager.Provider.AddItem(key, user)
                End If
            End SyncLock
        End If

        Return user
    End Function

    Public Shared Function RemoveUser(ByVal UserId As String) As Boolean
        _logger.Debug(String.Format("In UserDictionary.RemoveUser with User Id: {0}", UserId))

        Dim key As String = String.Format("{0}.{1}", KeyPrefix, UserId)
        [Global].CacheManager.Provider.RemoveItem(key)

        ' Returns True when the key no longer exists after removal, including when it was never
        ' cached.
        Return Not [Global].CacheManager.Provider.Exists(Of UserContext)(key)
    End Function

    Private Shared Function GetUserFromDatabase(ByVal UserId As String) As UserContext
        _logger.Debug(String.Format("In UserDictionary.GetUserFromDatabase with User Id: {0} - fetching user context from database.", UserId))
        Return UserDataAccess.GetUserContext(UserId)
    End Function

End Class
End Namespace
