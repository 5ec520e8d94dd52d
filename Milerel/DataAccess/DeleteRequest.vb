' Builds a SQL delete for one table from conditions collected in a string list. The predicate
' constructor creates that list, or the first AddCondition call does. WhereClause joins the
' conditions, and SQL puts "delete from" and the table in front of them. SQL returns an empty
' string when the table name is empty or Nothing, which VB compares equal to "". It also returns
' empty when there are no conditions and DeleteAll is off, so deleting every row needs DeleteAll
' set.
Imports TIMSS.Common

Namespace DataAccess
<Serializable()> _
Public Class DeleteRequest
    Inherits BaseRequest

    Public Sub New(Optional metadataTableName As String = Nothing)
        MyBase.new(metadataTableName)
    End Sub

    ''' <summary>
    ''' Me.New() runs the optional-argument constructor with no metadata table name, and the table
    ''' name doubles as the request name.
    ''' </summary>
    Public Sub New(ByVal TableName As String, ByVal Predicate As String)
        Me.New()
        _Name = TableName
        _TableName = TableName
        _WhereClause = New System.Collections.Specialized.StringCollection
        _WhereClause.Add(Predicate)
        _DeleteAll = False

    End Sub

    Public Sub New(ByVal TableName As String, ByVal DeleteAll As Boolean)
        Me.New()
        _Name = TableName
        _TableName = TableName
        _DeleteAll = DeleteAll
    End Sub

    Public Property TableName() As String
        Get
            Return _TableName
        End Get
        Set(ByVal Value As String)
            _TableName = Value
        End Set
    End Property


    Public Sub AddCondition(ByVal Expression As String)
        If _WhereClause Is Nothing Then
            _WhereClause = New System.Collections.Specialized.StringCollection
        End If
        _WhereClause.Add(Expression)
    End Sub

    ''' <summary>
    ''' Each condition becomes one line, the first starting " where " and the rest "   and ". For
    ''' example, "A = 1" and "B = 2" give " where A = 1", a newline, then "   and B = 2" and a
    ''' newline.
    ''' </summary>
    Public ReadOnly Property WhereClause() As String
        Get
            If (_WhereClause Is Nothing) OrElse (_WhereClause.Count = 0) Then
                Return ""
            End If

            Dim Row As Integer
            Dim WhereClauseSQL As New System.Text.StringBuilder

            For Row = 0 To _WhereClause.Count - 1
                If Row = 0 Then
                    WhereClauseSQL.Append(" where ")
                Else
                    WhereClauseSQL.Append("   and ")
                End If
                WhereClauseSQL.Append(_WhereClause(Row))
                WhereClauseSQL.Append(Functions.NewLine())
            Next

            Return WhereClauseSQL.ToString()
        End Get
    End Property

    Public Property DeleteAll() As Boolean
        Get
            Return _DeleteAll
        End Get
        Set(ByVal Value As Boolean)
            _DeleteAll = Value
        End Set
    End Property


    Public Overrides ReadOnly Property SQL() As String
        Get
            'validate
            If (_TableName = "") OrElse _
               ((Not _DeleteAll) AndAlso ((_WhereClause Is Nothing) OrElse (_WhereClause.Count = 0))) Then
                Return ""
            End If

            Dim SQLString As New System.Text.StringBuilder

            SQLString.Append("delete from ")
            SQLString.Append(_TableName)
            SQLString.Append(WhereClause)
            Return SQLString.ToString()

        End Get
    End Property

End Class
End Namespace
