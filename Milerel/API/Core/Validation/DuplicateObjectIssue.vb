Namespace API.Core.Validation
  <Serializable()> _
  Public Class DuplicateObjectIssue
    Inherits IssueBase
    Private Const C_DUPLICATE_OBJECT_ISSUE As String = "DUPLICATE_OBJECT_ISSUE"

    Private _PropertyName As String

#Region " Constructors "
    ''' <summary>
    ''' Duplicate of the whole object: the message names the item caption and the UniqueKey (a plain
    ''' message where the object is not known), and _PropertyName stays Nothing.
    ''' </summary>
    Public Sub New(ByVal businessObject As BusinessObject)
      MyBase.New(C_DUPLICATE_OBJECT_ISSUE, businessObject, String.Empty, New String() {If(businessObject Is Nothing, "Another item already exists with the same key.", String.Format("Another {0} already exists with the same key ({1}).", businessObject.Schema.ItemCaption, businessObject.UniqueKey))})
    End Sub

    ''' <summary>
    ''' Duplicate of one property value: the issue is tied to propertyName, which is also used in
    ''' the message.
    ''' </summary>
    Public Sub New(ByVal businessObject As BusinessObject, ByVal propertyName As String)
      MyBase.New(C_DUPLICATE_OBJECT_ISSUE, businessObject, propertyName, New String() {String.Format("The property value {0} must be unique.", propertyName)})
      _PropertyName = propertyName
    End Sub
#End Region

  End Class
End Namespace
