' Collection that can test for and locate members by string key.
Option Strict On
Option Explicit On

Namespace API.Core
Public Interface IKeyedObjectCollection
    Inherits ICollection
    Overloads Function Contains(ByVal Key As String) As Boolean
    Function IndexOf(ByVal Key As String) As Integer
End Interface
End Namespace
