Imports System.Text
Imports TIMSS.Enumerations

Namespace API.Core
    ''' <summary>
    ''' A list of FilterItem conditions over one schema. It renders a select statement whose where
    ''' clause joins every item with "and".
    ''' </summary>
    <Serializable()> _
    Public Class Filter
        Inherits System.Collections.CollectionBase
        Implements IDisposable
        Private _Schema As Schema
        Private _BusinessContext As BusinessContext
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(Schema As Schema)
            MyBase.New()
            _Schema = Schema
            ' This reads the property before anything has set it, so the context is Nothing after
            ' this constructor.
            _BusinessContext = Me.BusinessContext
        End Sub
        Public Sub New(Schema As Schema, businessContext As BusinessContext)
            MyBase.New()
            _Schema = Schema
            _BusinessContext = businessContext
        End Sub

        Public Property BusinessContext() As BusinessContext
            Get
                Return _BusinessContext
            End Get
            Set(ByVal value As BusinessContext)
                ' The context can be replaced only while the filter is empty. Once any item
                ' exists, the assignment is silently ignored.
                If MyBase.List.Count = 0 Then
                    _BusinessContext = value
                End If
            End Set
        End Property

        Public Property Schema() As Schema
            Get
                Return _Schema
            End Get
            Set(ByVal value As Schema)
                ' Same rule as BusinessContext: a schema assigned while items exist is ignored.
                If MyBase.List.Count = 0 Then _Schema = value
            End Set
        End Property

        Default Public ReadOnly Property Item(Index As Integer) As FilterItem
            Get
                If Index >= 0 AndAlso Index < MyBase.List.Count Then
                    Return DirectCast(MyBase.List(Index), FilterItem)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Function Add(Item As FilterItem) As Integer
            Return MyBase.List.Add(Item)
        End Function

        Public Function Add(PropertyName As String, Value As String) As Integer
            Return Add(PropertyName, QueryOperatorEnum.Equal, Value)
        End Function

        Public Function Add(PropertyName As String, [Operator] As QueryOperatorEnum, Value As String) As Integer
            ' Without a schema nothing is added, and the function returns 0, the same value as an
            ' item stored at position 0.
            If _Schema IsNot Nothing Then
                ' Visible value properties are searched first, and FindAll is the fallback.
                Dim PropertyInfo As ValuePropertyInfo = _Schema.ValueProperties(PropertyName) ' run-time checking
                If PropertyInfo Is Nothing Then
                    'developer programmatically assigning hidden property into Filter
                    PropertyInfo = _Schema.FindAll(PropertyName)
                End If
                ' An unknown property name adds nothing and returns 0.
                If PropertyInfo IsNot Nothing Then
                    ' Is Null and Is Not Null take no value: the one given is not converted.
                    Return Add(New FilterItem(PropertyInfo, [Operator], If([Operator] = QueryOperatorEnum.IsNull OrElse [Operator] = QueryOperatorEnum.IsNotNull, Value, PropertyInfo.SQLValue(Value))))
                End If
            End If
        End Function

        Public Function Add(RelationshipName As String, PropertyName As String, Value As String) As Integer
            ' The value goes into the item as given, without the SQLValue conversion that the
            ' single-name overload applies.
            If _Schema.Schema(RelationshipName) IsNot Nothing Then
                Dim PropertyInfo As ValuePropertyInfo = _Schema.Schema(RelationshipName).Schema.ValueProperties(PropertyName)
                If PropertyInfo IsNot Nothing Then
                    Return Add(New FilterItem(PropertyInfo, QueryOperatorEnum.Equal, Value))
                End If
            End If

        End Function

        ''' <summary>
        ''' Adds each item of the other filter to this one and returns the index of the last item
        ''' added, or 0 when the other filter is empty.
        ''' </summary>
        Public Function Add(Filter As Filter) As Integer
            Dim Result As Integer
            For Each Item As FilterItem In Filter
                Result = Me.Add(Item)
            Next
            Return Result
        End Function

        Public Function Add(allFilters As Dictionary(Of String, String), selectedValues As Dictionary(Of String, String)) As Integer
            ' FilterHelper builds one raw expression, which becomes an expression-only FilterItem
            ' that SQLClause wraps in parentheses. A blank result adds nothing and returns 0.
            Dim filterStr As String = FilterHelper.GetFilters(Me.Schema, Me.BusinessContext, allFilters, selectedValues)
            If Not String.IsNullOrWhiteSpace(filterStr) Then
                Return Add(New FilterItem(filterStr))
            End If
        End Function


        Public Sub Remove(Item As FilterItem)
            MyBase.List.Remove(Item)
        End Sub

        ''' <summary>
        ''' Example: table CUSTOMER, all columns selected, one Equal item on ID. This gives "select
        ''' *", a new line, "  from CUSTOMER", a new line, then " where ID=" followed by the quoted
        ''' value.
        ''' </summary>
        Public Function SQL() As String
            If _Schema Is Nothing Then Return ""
            Dim sb As New StringBuilder()
            sb.Append("select ")
            sb.Append(SelectClause)
            sb.Append(TIMSS.Common.Functions.NewLine)
            sb.Append("  from ")
            sb.Append(FromClause)
            sb.Append(TIMSS.Common.Functions.NewLine)
            If List.Count > 0 Then
                sb.Append(" where ")
                sb.Append(WhereClause(False))
            End If
            Return sb.ToString
        End Function

        Public Function SelectClause() As String
            If _Schema Is Nothing Then Return ""

            Dim Columns As New ArrayList
            For Each PropertyInfo As ValuePropertyInfo In _Schema.ValueProperties
                If PropertyInfo.IsSelected Then Columns.Add(PropertyInfo.ColumnName)
            Next
            ' "*" is used only when the number of selected columns equals the schema's Count.
            ' Otherwise the selected column names are listed, such as "A,B,C".
            If Columns.Count = _Schema.Count Then
                Return "*"
            Else
                Return String.Join(",", DirectCast(Columns.ToArray(GetType(String)), String()))
            End If
        End Function

        Public Function FromClause() As String
            If _Schema Is Nothing Then Return ""
            Return _Schema.TableName
        End Function

        Public Function WhereClause(Optional IncludeTableName As Boolean = False) As String
            Dim Result As New StringBuilder

            ' Items are joined in insertion order with " and " between them and none after the
            ' last. An empty filter gives "".
            For Index As Integer = 0 To List.Count - 1
                Dim Item As FilterItem = DirectCast(List(Index), FilterItem)
                Result.Append(Item.SQLClause(IncludeTableName))
                If Index < List.Count - 1 Then
                    Result.Append(" and ")
                End If
            Next
            Return Result.ToString
        End Function

        ''' <summary>
        ''' Returns False as soon as any item uses a pattern, range or list operator. Every other
        ''' operator, listed or not, leaves the result True.
        ''' </summary>
        Public Function IsCacheable() As Boolean
            For Each Item As FilterItem In List
                Select Case Item.Operator
                    Case QueryOperatorEnum.Between, QueryOperatorEnum.EndLike, QueryOperatorEnum.Like, QueryOperatorEnum.Contains, _
                        QueryOperatorEnum.NotBetween, QueryOperatorEnum.BeginLike
                        Return False
                    Case QueryOperatorEnum.Equal, QueryOperatorEnum.GreaterThan, QueryOperatorEnum.GreaterThanOrEqual
                        ' safe to pass
                End Select
            Next

            Return True
        End Function

        Public Sub Reset()
            MyBase.List.Clear()
        End Sub

        ''' <summary>
        ''' Only drops the schema reference. The items stay in the list.
        ''' </summary>
        Protected Sub Dispose()
            _Schema = Nothing
        End Sub

        Private Sub DisposeObject() Implements IDisposable.Dispose
            Dispose()
        End Sub

    End Class
End Namespace
