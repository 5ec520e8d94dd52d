' Issue of type YES_NO_ISSUE that passes the caller's parameters through unchanged as message
' parameters and uses an empty property name.
Imports Milerel.APIMessageViewer
Imports System.Xml.Serialization

Namespace API.Core.Validation
  <Serializable()> _
  Public Class YesNoIssue : Inherits IssueBase
#Region " Constructors "
    Private Const C_YES_NO_ISSUE As String = "YES_NO_ISSUE"

    Public Sub New(ByVal businessobject As BusinessObject, ByVal ParamArray parameters() As String)
      MyBase.New(C_YES_NO_ISSUE, businessobject, String.Empty, parameters)
    End Sub
#End Region

  End Class
End Namespace
