' String-keyed cache contract with typed and untyped reads, adds with an optional CachePolicy,
' removal of one key, all keys or a prefix, and an enumeration of absolute, sliding or no expiry.
Namespace CacheStore
Public Enum ExpirationTypeEnum
    Absolute
    Sliding
    Never
End Enum

Public Interface ICacheProvider
    Sub AddItem(Of TResult)(key As String, value As TResult)
    Sub AddItem(Of TResult)(key As String, value As TResult, policy As CachePolicy)
    Function GetItem(Of TResult)(key As String) As TResult
    Function GetItem(key As String) As Object
    Sub RemoveItem(key As String)
    Sub RemoveAll()
    Sub RemoveAll(prefix As String)
    Function Exists(Of TResult)(key As String) As Boolean
    Function Exists(key As String) As Boolean
End Interface

End Namespace
