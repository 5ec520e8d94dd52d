' A list of code entries plus a separate default code string.
Option Strict On
Option Explicit On

Namespace API.Core
Public Interface ICodeItemList
    Property DefaultCode As String
    Property CodeList As List(Of ICodeItemEntry)
End Interface
End Namespace
