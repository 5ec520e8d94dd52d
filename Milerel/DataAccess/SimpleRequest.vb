Namespace DataAccess
  ''' <summary>
  ''' class to be used by business logic with provided SQL string
  ''' </summary>
  <Serializable()> _
  Public Class SimpleRequest
    Inherits BaseRequest

    Public Sub New(Optional ByVal metadataTableName As String = Nothing)
      MyBase.New(metadataTableName)
    End Sub

    Public Sub New(ByVal Name As String, ByVal SQL As String, Optional ByVal metadataTableName As String = Nothing)
      MyBase.new(metadataTableName)
      Me._Name = Name
      Me._SQL = SQL
    End Sub

    Public Overrides ReadOnly Property SQL() As String
      Get
        Return _SQL
      End Get
    End Property

  End Class
End Namespace
