' Issue with no referenced object that uses its type constant as the property argument and carries
' the error text as its only message parameter.
Namespace API.Core.Validation
  <Serializable()> _
  Public Class DatabaseErrorIssue
    Inherits IssueBase

#Region " Constructors "
    Private Const C_DATABASE_ERROR_ISSUE As String = "DATABASE_ERROR_ISSUE"

    Public Sub New(ByVal errorMessage As String)
      MyBase.New(C_DATABASE_ERROR_ISSUE, Nothing, C_DATABASE_ERROR_ISSUE, New String() {errorMessage})
    End Sub
#End Region

  End Class
End Namespace
