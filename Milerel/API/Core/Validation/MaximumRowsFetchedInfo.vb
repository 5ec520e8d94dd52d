' Issue that references no object and has an empty property name. The collection's Name is its
' only message parameter, so the collection must not be Nothing.
Imports Newtonsoft.Json.Linq

Namespace API.Core.Validation
  <Serializable()> Public Class MaximumRowsFetchedInfo
    Inherits IssueBase

#Region " Constructors "
    Private Const C_MAX_ROWS_FETCHED_ISSUE As String = "MAX_ROWS_FETCHED_ISSUE"

    Public Sub New(ByVal businessObjectCollection As BusinessObjectCollection)
      MyBase.New(C_MAX_ROWS_FETCHED_ISSUE, Nothing, String.Empty, New String() {businessObjectCollection.Name})
    End Sub

#End Region

  End Class
End Namespace
