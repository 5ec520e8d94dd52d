' Disposable collection of code parameters that are added as objects or as name and value, each
' Add returning an Integer, and that exposes a ListChanged event.
Namespace API.Core
Public Interface ICodeParameterList
    Inherits IDisposable
    Inherits ICollection
    Overloads Function Add(ByVal Item As ICodeParameter) As Integer
    Overloads Function Add(ByVal Name As String, ByVal Value As String, Optional ByVal IsColumnReference As Boolean = False) As Integer
    Overloads Sub Remove(ByVal Item As ICodeParameter)
    Event ListChanged As ComponentModel.ListChangedEventHandler
End Interface
End Namespace
