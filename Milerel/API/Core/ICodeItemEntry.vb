' Shape of one entry: a code, its description and a permission flag.
Option Strict On
Option Explicit On

Namespace API.Core
Public Interface ICodeItemEntry
    Property Code As String
    Property Description As String
    Property HasPermission As Boolean
End Interface
End Namespace
