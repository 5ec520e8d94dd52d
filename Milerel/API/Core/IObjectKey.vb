' A key held as string parts, filled by parsing one key string or a schema and data row.
Option Strict On
Option Explicit On

Namespace API.Core
Public Interface IObjectKey

    ReadOnly Property KeyParts As String()
    Sub Parse(ByVal UniqueKey As String)
    Sub Parse(ByVal Schema As Schema, ByVal Row As DataRow)
    Function ToString() As String
End Interface
End Namespace
