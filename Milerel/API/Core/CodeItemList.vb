Namespace API.Core

<Serializable()> _
Public Class CodeItemList
    Implements ICodeItemList
    Public Property DefaultCode As String Implements ICodeItemList.DefaultCode

    ''' <summary>
    ''' CodeList starts as Nothing until assigned, and nothing here checks that DefaultCode appears
    ''' in it.
    ''' </summary>
    Public Property CodeList As List(Of ICodeItemEntry) Implements ICodeItemList.CodeList
End Class
End Namespace
