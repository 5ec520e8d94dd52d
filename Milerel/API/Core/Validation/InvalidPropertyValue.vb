' Issue for an invalid value of a named property. The name is both the property argument and the
' first message parameter. PropertyInfo resolves the name through the schema of the referenced
' object, and Message falls back to built-in text when the base message is empty.
Namespace API.Core.Validation
  <Serializable()> _
  Partial Public Class InvalidPropertyValue
    Inherits IssueBase

#Region " Constructors "
    Private Const C_ISSUE_TYPE As String = "INVALID_PROPERTY_ISSUE"
    Private _PropertyName As String

    Public Sub New(ByVal businessObject As BusinessObject, ByVal propertyName As String)
      MyBase.New(C_ISSUE_TYPE, businessObject, propertyName, New String() {propertyName})
      _PropertyName = propertyName
    End Sub
    Public Sub New(ByVal businessObject As BusinessObject, ByVal propertyOwner As Object, ByVal propertyName As String)
      ' propertyOwner must not be Nothing. Its ToString text is the second message parameter,
      ' after the property name that the message shows first.
      MyBase.New(C_ISSUE_TYPE, businessObject, propertyName, New String() {propertyName, propertyOwner.ToString()})
      _PropertyName = propertyName
    End Sub
#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Only a BusinessObject or a BusinessObjectCollection reference is resolved; a Nothing
    ''' reference or any other type gives Nothing.
    ''' </summary>
    Public ReadOnly Property PropertyInfo() As PropertyInfo
      Get
        If Not Reference Is Nothing Then
          If TypeOf Reference Is BusinessObject Then
            Return DirectCast(Reference, BusinessObject).Schema(PropertyName)
          ElseIf TypeOf Reference Is BusinessObjectCollection Then
            Return DirectCast(Reference, BusinessObjectCollection).Schema(PropertyName)
          Else
            Return Nothing
          End If
        Else
          Return Nothing
        End If
      End Get
    End Property

    Public Overrides ReadOnly Property Message() As String
      Get
        ' For PropertyName "Amount" and an empty base message, this returns "The value is not
        ' valid for Amount."
        If MyBase.Message = String.Empty Then
          Return String.Format("The value is not valid for {0}.", PropertyName)
        Else
          Return MyBase.Message
        End If
      End Get
    End Property
#End Region

  End Class
End Namespace
