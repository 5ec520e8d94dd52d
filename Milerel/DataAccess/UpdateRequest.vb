Imports System.Text

Namespace DataAccess
  ''' <summary>
  ''' Builds an UPDATE statement from column/value pairs and ANDed conditions. Values go into the
  ''' SQL text exactly as stored, so quoting is decided when they are added.
  ''' </summary>
  <Serializable()> _
  Public Class UpdateRequest
    Inherits BaseRequest

    Public Sub New()
      MyBase.New(Nothing)
      _Columns = New Specialized.NameValueCollection()
    End Sub

    Public Sub New(ByVal TableName As String, Optional ByVal metadataTableName As String = Nothing)
      MyBase.New(metadataTableName)
      Me._Name = TableName
      Me._TableName = TableName
      Me._Columns = New Specialized.NameValueCollection()
    End Sub

    Public Property TableName() As String
      Get
        Return _TableName
      End Get
      Set(ByVal Value As String)
        _TableName = Value
      End Set
    End Property

    ''' <summary>
    ''' A value that parses as a decimal under the current culture and contains a comma is rewritten
    ''' from the parsed number in invariant format; in a culture using a comma as decimal separator,
    ''' "1,5" is stored as 1.5. Other values are stored unchanged, because String.ToString ignores
    ''' the format provider.
    ''' </summary>
    Public Sub AddColumn(ByVal Name As String, ByVal Value As String)
      If _Columns Is Nothing Then
        _Columns = New Specialized.NameValueCollection
      End If
      Dim dblParsedValue As Decimal
      Dim bIsNumeric As Boolean

      bIsNumeric = Decimal.TryParse(Value, dblParsedValue)
      If bIsNumeric Then
        If Value.IndexOf(",") > -1 Then
          _Columns.Add(Name, dblParsedValue.ToString(System.Globalization.NumberFormatInfo.InvariantInfo))
        Else
          _Columns.Add(Name, Value.ToString(System.Globalization.NumberFormatInfo.InvariantInfo))
        End If
      Else
        _Columns.Add(Name, Value)
      End If

    End Sub

    ''' <summary>
    ''' Quoting doubles each single quote and wraps the value in quotes, so O'Brien becomes
    ''' 'O''Brien' and a Nothing value becomes ''. The wrapped text never parses as a decimal, so
    ''' the two-argument overload stores it as it is.
    ''' </summary>
    Public Sub AddColumn(ByVal Name As String, ByVal Value As String, ByVal Quoted As Boolean)
      If Quoted Then
        If Value IsNot Nothing Then
          Value = Value.Replace("'", "''")
        End If
        AddColumn(Name, "'" & Value & "'")
      Else
        AddColumn(Name, Value)
      End If
    End Sub

    ''' <summary>
    ''' Type names String, Boolean and Date, in any letter case, are quoted; all other types are
    ''' written without quotes.
    ''' </summary>
    Public Sub AddColumn(ByVal Name As String, ByVal Value As String, ByVal TypeName As String)
      Select Case TypeName.ToUpper
        Case "STRING", "BOOLEAN", "DATE"
          AddColumn(Name, Value, True)
        Case Else
          AddColumn(Name, Value, False)
      End Select
    End Sub

    ''' <summary>
    ''' Reading returns Nothing for an unknown column. Writing replaces an existing value instead of
    ''' appending to it as AddColumn does.
    ''' </summary>
    Default Public Property ColumnValue(ByVal Name As String) As String
      Get
        Return _Columns.Item(Name)
      End Get
      Set(ByVal Value As String)
        If _Columns.Item(Name) Is Nothing Then
          _Columns.Add(Name, Value)
        Else
          _Columns.Item(Name) = Value
        End If
      End Set
    End Property

    Public Sub AddCondition(ByVal Expression As String)
      If _WhereClause Is Nothing Then
        _WhereClause = New Specialized.StringCollection
      End If
      _WhereClause.Add(Expression)
    End Sub

    Public ReadOnly Property WhereClause() As String
      Get
        If _WhereClause Is Nothing OrElse _WhereClause.Count = 0 Then
          Return ""
        End If
        Dim iCounter As Integer
        Dim sb As New Text.StringBuilder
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
    ''' Produces nothing without a table name or at least one column. Pairs are written as
    ''' name=value separated by commas, for example "update ORDERS set QTY=5, STATUS='A' where
    ''' ID=7"; with no conditions the statement updates every row of the table.
    ''' </summary>
    Public Overrides ReadOnly Property SQL() As String
      Get
        If _TableName = "" OrElse _Columns.Count = 0 Then
          Return ""
        End If
        Dim sb As New StringBuilder
        sb.Append("update ")
        sb.Append(_TableName)
        sb.Append(" set ")
        Dim iCounter As Integer
        For iCounter = 0 To _Columns.Count - 1
          sb.Append(_Columns.Keys.Item(iCounter))
          sb.Append("=")
          sb.Append(_Columns.Item(iCounter))
          If iCounter < _Columns.Count - 1 Then
            sb.Append(", ")
          End If
        Next
        If Not (_WhereClause Is Nothing OrElse _WhereClause.Count = 0) Then
          sb.Append(Me.WhereClause)
        End If
        Return sb.ToString
      End Get
    End Property


  End Class
End Namespace
