' Wraps one caller-supplied message in an issue type, handing the base constructor a fixed
' constant and the message as a one-element array.
Namespace API.Core.ValidationIssues
    <Serializable()> _
       Public Class SQLValidationIssue
        Inherits Validation.IssueBase

        Private Const C_SQL_VALIDATION_ISSUE As String = "SQL_VALIDATION_ISSUE"


        Public Sub New(ByVal message As String)
            MyBase.New(C_SQL_VALIDATION_ISSUE, Nothing, String.Empty, New String() {message})
        End Sub

    End Class
End Namespace
