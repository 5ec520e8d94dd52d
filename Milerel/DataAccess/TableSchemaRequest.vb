Namespace DataAccess
  <Serializable()> _
  Public Class TableSchemaRequest
    Inherits BaseRequest

    Public Sub New()
      MyBase.New(Nothing)
    End Sub
    ''' <summary>
    ''' The table name is also used as the request name.
    ''' </summary>
    Public Sub New(ByVal TableName As String, Optional ByVal metadataTableName As String = Nothing)
      MyBase.new(metadataTableName)
      Me._Name = TableName
      Me._TableName = TableName
    End Sub

    Public Property TableName() As String
      Get
        Return _TableName
      End Get
      Set(ByVal Value As String)
        _TableName = Value
      End Set
    End Property

    Public Overrides ReadOnly Property SQL() As String
      Get
        ' This also covers a table name that was never set, because VB treats Nothing as equal to
        ' "".
        If _TableName = "" Then
          Return ""
        End If
        ' The condition 1=2 is never true, so the query returns no rows, only the table's column
        ' layout.
        Return "select * from " & _TableName & " where 1=2"
      End Get
    End Property

  End Class
End Namespace
