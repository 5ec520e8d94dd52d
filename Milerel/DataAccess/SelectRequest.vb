Imports System.Text

Namespace DataAccess
  ''' <summary>
  ''' Builds a SELECT statement piece by piece: the Add methods put columns, tables, conditions,
  ''' grouping and ordering into collections created on first use. SQL then joins the rendered
  ''' clauses in SELECT, FROM, WHERE, GROUP BY, ORDER BY order.
  ''' </summary>
  <Serializable()> _
  Public Class SelectRequest
    Inherits BaseRequest

    ''' <summary>
    ''' Passes no metadata table name to the base and uses a fixed request name.
    ''' </summary>
    Public Sub New()
      MyBase.New(Nothing)
      Me._Name = "SelectRequest"
    End Sub

    Public Sub New(ByVal Name As String, Optional ByVal metadataTableName As String = Nothing)
      MyBase.new(metadataTableName)
      Me._Name = Name
    End Sub

    ''' <summary>
    ''' Stores the column as its own alias, so SelectClause writes it without an alias. If the name
    ''' is already present, both aliases are joined with a comma under one key, because
    ''' NameValueCollection.Add appends rather than replaces.
    ''' </summary>
    Public Sub AddColumn(ByVal ColumnName As String)
      If _Columns Is Nothing Then
        _Columns = New Specialized.NameValueCollection
      End If
      _Columns.Add(ColumnName, ColumnName)
    End Sub

    Public Sub AddColumn(ByVal ColumnName As String, ByVal AliasName As String)
      If _Columns Is Nothing Then
        _Columns = New Specialized.NameValueCollection
      End If
      _Columns.Add(ColumnName, AliasName)
    End Sub

    ''' <summary>
    ''' With the empty default alias, FromClause writes the table name alone.
    ''' </summary>
    Public Sub AddTable(ByVal TableName As String, Optional ByVal AliasName As String = "")
      If _FromClause Is Nothing Then
        _FromClause = New Specialized.NameValueCollection
      End If
      _FromClause.Add(TableName, AliasName)
    End Sub

    Public Sub AddCondition(ByVal Expression As String)
      If _WhereClause Is Nothing Then
        _WhereClause = New Specialized.StringCollection
      End If
      _WhereClause.Add(Expression)
    End Sub

    ''' <summary>
    ''' Descending order is recorded by adding DESC to the stored text, so OrderByClause needs no
    ''' separate flag.
    ''' </summary>
    Public Sub AddOrderBy(ByVal ColumnName As String, Optional ByVal Descending As Boolean = False)
      If _OrderByClause Is Nothing Then
        _OrderByClause = New Specialized.StringCollection
      End If
      If Descending Then
        _OrderByClause.Add(ColumnName & " DESC")
      Else
        _OrderByClause.Add(ColumnName)
      End If
    End Sub

    Public Sub AddGroupBy(ByVal ColumnName As String)
      If _GroupByClause Is Nothing Then
        _GroupByClause = New Specialized.StringCollection
      End If
      _GroupByClause.Add(ColumnName)
    End Sub

    ''' <summary>
    ''' With no columns the query selects every column. Otherwise each column is written alone when
    ''' its alias is empty or equal to its name, and as name as 'alias' when not. For example,
    ''' AddColumn("LAST_NAME") then AddColumn("FIRST_NAME","First") gives "select LAST_NAME,
    ''' FIRST_NAME as 'First'" followed by a line break.
    ''' </summary>
    Public ReadOnly Property SelectClause() As String
      Get
        If _Columns Is Nothing OrElse _Columns.Count = 0 Then
          Return "select *"
        End If
        Dim sb As New StringBuilder
        Dim iCounter As Integer
        Dim sKey As String
        For iCounter = 0 To _Columns.Count - 1
          sKey = _Columns.Keys(iCounter)
          If iCounter = 0 Then
            sb.Append("select ")
          Else
            sb.Append(", ")
          End If
          If _Columns.Item(sKey) = "" OrElse _Columns.Item(sKey) = sKey Then
            sb.Append(sKey)
          Else
            sb.Append(sKey)
            sb.Append(" as ")
            sb.Append("'")
            sb.Append(_Columns.Item(sKey))
            sb.Append("'")
          End If
        Next
        sb.Append(TIMSS.Common.Functions.NewLine)
        Return sb.ToString

      End Get
    End Property

    ''' <summary>
    ''' Puts each table on its own line, indented under the first, with a comma after every table
    ''' but the last. For example, AddTable("ORDERS","o") and AddTable("CUSTOMER") give "  from
    ''' ORDERS o," and then "       CUSTOMER".
    ''' </summary>
    Public ReadOnly Property FromClause() As String
      Get
        If _FromClause Is Nothing OrElse _FromClause.Count = 0 Then
          Return ""
        End If
        Dim iCounter As Integer
        Dim sb As New StringBuilder
        For iCounter = 0 To _FromClause.Count - 1
          If iCounter = 0 Then
            sb.Append("  from ")
          Else
            sb.Append("       ")
          End If
          sb.Append(_FromClause.Keys(iCounter))
          If _FromClause.Item(iCounter) <> "" AndAlso _FromClause.Item(iCounter) <> _FromClause.Keys(iCounter) Then
            sb.Append(" ")
            sb.Append(_FromClause.Item(iCounter))
          End If
          If iCounter < _FromClause.Count - 1 Then
            sb.Append(",")
          End If
          sb.Append(TIMSS.Common.Functions.NewLine)
        Next
        Return sb.ToString
      End Get
    End Property

    ''' <summary>
    ''' Joins every condition with AND, one per line. A caller that needs OR must put it inside a
    ''' single parenthesised expression.
    ''' </summary>
    Public ReadOnly Property WhereClause() As String
      Get
        If _WhereClause Is Nothing OrElse _WhereClause.Count = 0 Then
          Return ""
        End If
        Dim iCounter As Integer
        Dim sb As New StringBuilder
        For iCounter = 0 To _WhereClause.Count - 1
          If iCounter = 0 Then
            sb.Append(" where ")
          Else
            sb.Append("   and ")
          End If
          sb.Append(_WhereClause.Item(iCounter))
          sb.Append(TIMSS.Common.Functions.NewLine)
        Next
        Return sb.ToString
      End Get
    End Property

    ''' <summary>
    ''' Unlike the from and where clauses, this clause adds no line break; SQL appends it last.
    ''' </summary>
    Public ReadOnly Property OrderByClause() As String
      Get
        If _OrderByClause Is Nothing OrElse _OrderByClause.Count = 0 Then
          Return ""
        End If
        Dim iCounter As Integer
        Dim sb As New StringBuilder
        For iCounter = 0 To _OrderByClause.Count - 1
          If iCounter = 0 Then
            sb.Append(" order by ")
          Else
            sb.Append(", ")
          End If
          sb.Append(_OrderByClause.Item(iCounter))
        Next
        Return sb.ToString
      End Get
    End Property

    ''' <summary>
    ''' This clause has no trailing line break. The leading space of " order by " keeps the two
    ''' clauses apart when both are present.
    ''' </summary>
    Public ReadOnly Property GroupByClause() As String
      Get
        If _GroupByClause Is Nothing OrElse _GroupByClause.Count = 0 Then
          Return ""
        End If
        Dim iCounter As Integer
        Dim sb As New StringBuilder
        For iCounter = 0 To _GroupByClause.Count - 1
          If iCounter = 0 Then
            sb.Append(" group by ")
          Else
            sb.Append(", ")
          End If
          sb.Append(_GroupByClause.Item(iCounter))
        Next
        Return sb.ToString
      End Get
    End Property

    Public Overrides ReadOnly Property SQL() As String
      Get
        ' No statement is produced without at least one table, even if columns or conditions were
        ' added.
        If _FromClause Is Nothing OrElse _FromClause.Count = 0 Then
          Return ""
        End If
        Dim sb As New StringBuilder
        sb.Append(SelectClause)
        sb.Append(FromClause)
        sb.Append(WhereClause)
        sb.Append(GroupByClause)
        sb.Append(OrderByClause)
        Return sb.ToString
      End Get
    End Property

  End Class
End Namespace
