' Named string value with a property-reference flag; implementers must support Dispose.
Option Strict On
Option Explicit On

Namespace API.Core
Public Interface ICodeParameter
    Inherits IDisposable
    Property Name As String
    Property Value As String
    Property IsPropertyReference As Boolean
End Interface
End Namespace
