' Builds a SQL insert for one table from column names and values held in a NameValueCollection.
' Values are stored as literal SQL text: the AddColumn overloads decide quoting before storage,
' and SQL copies the values verbatim. SQL lists columns and values in the order they were first
' added. It returns an empty string when the table name or the column set is empty.
Namespace DataAccess
<Serializable()> _
Public Class InsertRequest
    Inherits BaseRequest


    Public Sub New()
        MyBase.New(Nothing)
        _Columns = New System.Collections.Specialized.NameValueCollection
    End Sub

    Public Sub New(ByVal TableName As String, Optional metadataTableName As String = Nothing)
        MyBase.New(metadataTableName)
        _Name = TableName
        _TableName = TableName
        _Columns = New System.Collections.Specialized.NameValueCollection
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
    ''' NameValueCollection.Add on an existing name keeps one key and joins the values with a comma.
    ''' Adding Id with 1 and then 2 therefore gives one column whose value is 1,2.
    ''' </summary>
    Public Sub AddColumn(ByVal Name As String, ByVal Value As String)
        If _Columns Is Nothing Then
            _Columns = New System.Collections.Specialized.NameValueCollection
        End If
        _Columns.Add(Name, Value)
    End Sub

    ''' <summary>
    ''' Quoted values are wrapped in single quotes with inner quotes doubled, and Nothing becomes
    ''' ''. For example, O'Brien is stored as 'O''Brien'.
    ''' </summary>
    Public Sub AddColumn(ByVal Name As String, ByVal Value As String, ByVal Quoted As Boolean)
        If Quoted Then
            AddColumn(Name, String.Format("'{0}'", If(Value, String.Empty).Replace("'", "''")))
        Else
            AddColumn(Name, Value)
        End If
    End Sub

    ''' <summary>
    ''' The type name is compared after ToUpper, so String, string and DATE all quote. Any other
    ''' name, such as Int32, is stored unquoted.
    ''' </summary>
    Public Sub AddColumn(ByVal Name As String, ByVal Value As String, ByVal TypeName As String)
        Select Case TypeName.ToUpper
            Case "STRING", "BOOLEAN", "DATE"
                AddColumn(Name, Value, True)
            Case Else
                AddColumn(Name, Value, False)
        End Select
    End Sub

    Default Public Property ColumnValue(ByVal Name As String) As String
        Get
            ' Reading a name that was never added gives Nothing.
            Return _Columns(Name)
        End Get
        Set(ByVal Value As String)
            ' Setting an existing name replaces all its values; a new name goes to the end of the
            ' column order.
            If _Columns(Name) Is Nothing Then
                _Columns.Add(Name, Value)
            Else
                _Columns(Name) = Value
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property SQL() As String
        Get
            'validate
            If (_TableName = "") OrElse (_Columns.Count = 0) Then
                Return ""
            End If

            Dim SQLString As System.Text.StringBuilder
            Dim ColumnList As System.Text.StringBuilder
            Dim ValueList As New System.Text.StringBuilder
            Dim Row As Integer

            ColumnList = New System.Text.StringBuilder
            ' For example, Id=1 and Name='x' on table T give insert T(Id, Name) VALUES (1, 'x').
            For Row = 0 To _Columns.Count - 1

                ColumnList.Append(_Columns.Keys(Row))
                ValueList.Append(_Columns(Row))

                If Row < _Columns.Count - 1 Then
                    ColumnList.Append(", ")
                    ValueList.Append(", ")
                End If

            Next

            SQLString = New System.Text.StringBuilder
            SQLString.Append("insert ")
            SQLString.Append(_TableName)
            SQLString.Append("(")
            SQLString.Append(ColumnList.ToString())
            SQLString.Append(")")
            SQLString.Append(" VALUES ")
            SQLString.Append("(")
            SQLString.Append(ValueList.ToString())
            SQLString.Append(")")

            Return SQLString.ToString()
        End Get
    End Property


End Class
End Namespace
