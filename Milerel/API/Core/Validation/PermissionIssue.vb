' Permission issue with a fixed message, attached to a business object. Assert adds one when
' expression is True and otherwise removes it by the GetKey key, which is the object's Guid and
' this class's full name, each followed by a colon.
Imports Milerel.APICoreDAL.DB

Namespace API.Core.Validation
  <Serializable()> _
  Public Class PermissionIssue : Inherits IssueBase


#Region " Constructors "
    Private Const C_PERMISSION_ISSUE As String = "PERMISSION_ISSUE"

    Public Sub New(ByVal businessObject As BusinessObject)
      MyBase.New(C_PERMISSION_ISSUE, businessObject, String.Empty, New String() {"You do not have permissions to access this code."})
    End Sub

#End Region

#Region "Public Methods"
    Public Shared Function GetKey(ByVal businessObject As BusinessObject) As String
      Return String.Format("{0}:{1}:", businessObject.Guid, GetType(PermissionIssue).FullName)
    End Function
    ''' <summary>
    ''' True here means a permission problem exists, not that permission is granted.
    ''' </summary>
    Public Shared Sub Assert(ByVal expression As Boolean, ByVal businessObject As BusinessObject)
      If expression Then
        'we have permission issue 
        businessObject.ValidationIssues.Add(New PermissionIssue(businessObject))
      Else
        businessObject.ValidationIssues.Remove(GetKey(businessObject))
      End If
    End Sub
#End Region

  End Class
End Namespace
