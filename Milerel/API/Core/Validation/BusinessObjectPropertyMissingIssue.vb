Namespace API.Core.Validation
  ''' <summary>
  ''' YOU SHOULD NOT HAVE TO CREATE OR MODIFY THIS ISSUE
  ''' </summary>
  <Serializable()> _
  Public Class BusinessObjectPropertyMissingIssue : Inherits IssueBase

#Region " Constructors "
    Private _PropertyName As String

    ''' <summary>
    ''' PropertyName must exist in the object's schema, because its caption is read for the message
    ''' parameters.
    ''' </summary>
    Public Sub New(ByVal BusinessObject As BusinessObject, ByVal PropertyName As String)
      MyBase.New("BUSINESS_OBJECT_PROPERTY_MISSING_ISSUE", BusinessObject, PropertyName, New String() {BusinessObject.Schema.ItemCaption, BusinessObject.Schema(PropertyName).Caption})
      ' This is set after the base constructor runs, so it replaces any caption the base assigns.
      Me.Caption = "Missing Property Value"
      _PropertyName = PropertyName
    End Sub

#End Region

#Region " Public Properties "
    Public ReadOnly Property BusinessObject() As BusinessObject
      Get
        Return CType(Reference, BusinessObject)
      End Get
    End Property

    Public ReadOnly Property PropertyName() As String
      Get
        Return _PropertyName
      End Get
    End Property

    Public ReadOnly Property PropertyInfo() As PropertyInfo
      Get
        Return Me.BusinessObject.Schema(_PropertyName)
      End Get
    End Property


#End Region

#Region " Public Methods "
    ''' <summary>
    '''  Sets the value of the issue's property on the owner object and returns wheter the 
    '''  operation was successful.
    ''' </summary>
    Public Function SetValue(ByVal Value As Object) As Boolean
      ' Returns True when the setter accepts the value. A rejected value still counts as success
      ' if the property already holds an equal value. A Nothing current value, or a read that
      ' fails, gives False.
      Try
        'Call SetPropertyValue as with all other routines that don't raise an exception when the value 
        'is valid. We should check for reference equality with OR constructions. 
        Me.BusinessObject.SetPropertyValue(Me.PropertyInfo, Value, TIMSS.Enumerations.ValuePropogationFlags.Copy)
        Return True
      Catch ex As Exception
        Try
          Dim OldValue As Object = Me.BusinessObject.GetPropertyValue(PropertyName)
          If OldValue Is Nothing Then
            Return False
          Else
            ' This is a late-bound comparison of two Objects.
            Return OldValue = Value
          End If
        Catch ex2 As Exception
          Return False
        End Try
      End Try
    End Function
#End Region

  End Class
End Namespace
