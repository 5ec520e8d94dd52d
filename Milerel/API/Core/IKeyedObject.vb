' Anything identified by a read-write string Key.
Option Strict On
Option Explicit On

Namespace API.Core
Public Interface IKeyedObject
    Property Key As String
End Interface
End Namespace
