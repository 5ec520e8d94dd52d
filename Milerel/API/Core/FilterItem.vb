Imports System.Text
Imports TIMSS.Enumerations

Namespace API.Core
    ''' <summary>
    ''' One where-clause condition. It is either a value property with an operator and value, or a
    ''' raw expression when no property is set.
    ''' </summary>
    <Serializable()> _
    Public Class FilterItem
        Implements IDisposable

        ''' <summary>
        ''' With no property and no value, SQLClause returns "", because VB treats Nothing as equal
        ''' to "".
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New([Property] As ValuePropertyInfo, Value As String)
            _PropertyInfo = [Property]
            _Value = Value
            _Operator = QueryOperatorEnum.Equal
        End Sub

        Public Sub New([Property] As ValuePropertyInfo, [Operator] As QueryOperatorEnum, Value As String)
            _PropertyInfo = [Property]
            _Value = Value
            _Operator = [Operator]
        End Sub
        ''' <summary>
        ''' Raw expression item. The operator keeps its default and is never read, because SQLClause
        ''' looks at the operator only when a property is set.
        ''' </summary>
        Public Sub New(Expression As String)
            _PropertyInfo = Nothing
            _Value = Expression
        End Sub

        Dim _PropertyInfo As ValuePropertyInfo
        Public Property [Property]() As ValuePropertyInfo
            Get
                Return _PropertyInfo
            End Get
            Set(ByVal value As ValuePropertyInfo)
                _PropertyInfo = value
            End Set
        End Property

        Dim _Operator As QueryOperatorEnum
        Public Property [Operator]() As QueryOperatorEnum
            Get
                Return _Operator
            End Get
            Set(ByVal value As QueryOperatorEnum)
                _Operator = value
            End Set
        End Property

        Dim _Value As String
        Public Property Value() As String
            Get
                Return _Value
            End Get
            Set(ByVal value As String)
                _Value = value
            End Set
        End Property

        Public Function SQLClause(Optional IncludeTableName As Boolean = False) As String
            Dim Clause As New StringBuilder
            If _PropertyInfo Is Nothing Then
                If Me._Value <> "" Then
                    Clause.Append("(")
                    Clause.Append(Me._Value)
                    Clause.Append(")")
                End If
            Else
                With Clause
                    If IncludeTableName Then
                        ' Qualifies the column with the property's schema table name, as in
                        ' "CUSTOMER.ID".
                        .Append(String.Format("{0}.{1}", _PropertyInfo.Schema.TableName, _PropertyInfo.ColumnName))
                    Else
                        .Append(_PropertyInfo.ColumnName)
                    End If
                    ' Comparison operators quote the value through QuotedValue. Pattern operators
                    ' double each single quote themselves. An operator not listed here leaves only
                    ' the column name.
                    Select Case _Operator
                        Case QueryOperatorEnum.Equal
                            .Append("=")
                            .Append(_PropertyInfo.QuotedValue(Value))
                        Case QueryOperatorEnum.NotEqual
                            .Append("<>")
                            .Append(_PropertyInfo.QuotedValue(Value))
                        Case QueryOperatorEnum.LessThan
                            .Append("<")
                            .Append(_PropertyInfo.QuotedValue(Value))
                        Case QueryOperatorEnum.LessThanOrEqual
                            .Append("<=")
                            .Append(_PropertyInfo.QuotedValue(Value))
                        Case QueryOperatorEnum.GreaterThan
                            .Append(">")
                            .Append(_PropertyInfo.QuotedValue(Value))
                        Case QueryOperatorEnum.GreaterThanOrEqual
                            .Append(">=")
                            .Append(_PropertyInfo.QuotedValue(Value))
                        Case QueryOperatorEnum.Like ' begin and end
                            ' Example: the value O'Neil gives " Like '%O''Neil%'".
                            .Append(" Like '%")
                            .Append(Value.Replace("'", "''"))
                            .Append("%'")
                        Case QueryOperatorEnum.BeginLike 'begin only
                            .Append(" Like '")
                            .Append(Value.Replace("'", "''"))
                            .Append("%'")
                        Case QueryOperatorEnum.EndLike 'end only
                            .Append(" Like '%")
                            .Append(Value.Replace("'", "''"))
                            .Append("'")
                        Case QueryOperatorEnum.IsNull
                            .Append(" Is Null")
                        Case QueryOperatorEnum.IsNotNull
                            .Append(" Is Not Null")
                        Case QueryOperatorEnum.Between
                            .Append(" Between ")
                            ' Between and Contains append the value unchanged, so the caller must
                            ' pass text that is already formed, such as "1 and 5" or "'A','B'".
                            .Append(Value)
                        Case QueryOperatorEnum.Contains
                            .Append(" In (")
                            .Append(Value)
                            .Append(")")
                    End Select
                End With
            End If
            Return Clause.ToString
        End Function

        ''' <summary>
        ''' Releases nothing. It only records that disposal happened.
        ''' </summary>
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        Private disposedValue As Boolean ' To detect redundant calls

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class
End Namespace
