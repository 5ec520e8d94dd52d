Imports TIMSS.Common

Namespace DataAccess
''' <summary>
''' Batch that calls GetNextId and returns the new id in a column named NextId.
''' </summary>
<Serializable()> _
Public Class NextIdRequest
    Inherits BaseRequest

    ''' <summary>
    ''' Leaves table, column and user id unset, so SQL yields an empty string until all three
    ''' properties are assigned.
    ''' </summary>
    Public Sub New(Optional metadataTableName As String = Nothing)
        MyBase.new(metadataTableName)
    End Sub

    ''' <summary>
    ''' Values are stored as given; quotes are escaped only when SQL is built, so the properties
    ''' keep the raw text.
    ''' </summary>
    Public Sub New(ByVal TableName As String, ByVal ColumnName As String, ByVal UserId As String, Optional metadataTableName As String = Nothing)
        MyBase.new(metadataTableName)
        _TableName = TableName
        _ColumnName = ColumnName
        _UserId = UserId
    End Sub

    Private _ColumnName As String
    Public Property ColumnName() As String
        Get
            Return _ColumnName
        End Get
        Set(ByVal Value As String)
            _ColumnName = Value
        End Set
    End Property


    Public Property TableName() As String
        Get
            Return _TableName
        End Get
        Set(ByVal Value As String)
            _TableName = Value
        End Set
    End Property

    Private _UserId As String
    Public Property UserId() As String
        Get
            Return _UserId
        End Get
        Set(ByVal Value As String)
            _UserId = Value
        End Set
    End Property

    ''' <summary>
    ''' Empty string unless table, column and user id are all non-empty.
    ''' </summary>
    Public Overrides ReadOnly Property SQL() As String
        Get
            Dim SQLString As New System.Text.StringBuilder
            'validate
            If (_TableName = "") OrElse (_ColumnName = "") OrElse (_UserId = "") Then
                ' VB string equality treats Nothing as equal to "", so an unset field also returns
                ' here.
                Return ""
            End If

            ' Begin and End wrap the declare, exec and select as one batch, so @NextId stays in
            ' scope for the final select.
            SQLString.Append("Begin")
            SQLString.Append(NewLine)
            SQLString.Append("  declare @NextId numeric(18,0)")
            SQLString.Append(NewLine)
            ' With table Orders, column Id and user o'k this emits exec GetNextId
            ' 'Orders','Id','o''k', @NextId OUTPUT.
            SQLString.Append("  exec GetNextId ")
            SQLString.Append("'")
            ' Quotes are doubled so each value stays one string literal.
            SQLString.Append(_TableName.Replace("'", "''"))
            SQLString.Append("','")
            SQLString.Append(_ColumnName.Replace("'", "''"))
            SQLString.Append("','")
            SQLString.Append(_UserId.Replace("'", "''"))
            SQLString.Append("', @NextId OUTPUT")
            SQLString.Append(NewLine)
            ' Names the single result column NextId, the name callers read the new id from.
            SQLString.Append("  select 'NextId'=@NextId")
            SQLString.Append(NewLine)
            SQLString.Append("End")

            Return SQLString.ToString

        End Get
    End Property

End Class
End Namespace
