Namespace API.Core

''' <summary>
''' Plain serializable data holder with no validation, so Code and Description stay Nothing until a
''' caller sets them.
''' </summary>
<Serializable()> _
Public Class CodeItemEntry
    Implements ICodeItemEntry
    Public Property Code As String Implements ICodeItemEntry.Code

    Public Property Description As String Implements ICodeItemEntry.Description

    Public Property HasPermission As Boolean Implements ICodeItemEntry.HasPermission
End Class
End Namespace
