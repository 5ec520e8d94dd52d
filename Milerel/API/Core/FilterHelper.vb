Imports TIMSS.Shared
Namespace API.Core
''' <summary>
''' Holds only shared members, and the private constructor below stops callers from creating
''' instances.
''' </summary>
Public NotInheritable Class FilterHelper

#Region "Constructors"

    Private Sub New()
    End Sub

#End Region

#Region "Methods"

#Region "Public"

    ''' <summary>
    ''' Each dictionary value is JSON text holding filter objects; the keys serve only for lookup.
    ''' Each non-blank expression is wrapped in parentheses and joined with AND, so fragments "A = 1
    ''' " and "B = 'x' " give "(A = 1 ) AND (B = 'x' )". An empty dictionary gives an empty string.
    ''' </summary>
    Public Shared Function GetFilters(schema As Schema, businessContext As BusinessContext, allFilters As Dictionary(Of String, String), selectedValues As Dictionary(Of String, String)) As String
        Dim filters As System.Text.StringBuilder = New System.Text.StringBuilder()

        For Each filterName As String In allFilters.Keys.ToArray()
            Dim filter As String = GetFiltersExpression(allFilters(filterName), schema, businessContext, selectedValues)

            ' Blank expressions are skipped so the result never contains "()" or a dangling AND.
            If Not String.IsNullOrWhiteSpace(filter) Then
                If filters.Length > 0 Then
                    filters.Append(" AND ")
                End If

                filters.AppendFormat("({0})", filter)
            End If
        Next

        Return filters.ToString()
    End Function


#End Region

#Region "Private"

    ''' <summary>
    ''' Expects the JSON to be an array. Each element is turned back into text and parsed on its
    ''' own, and each fragment is followed by a space. A blank or null json gives an empty string.
    ''' </summary>
    Private Shared Function GetFiltersExpression(json As String, schema As Schema, businessContext As BusinessContext, selectedValues As Dictionary(Of String, String)) As String
        If Not String.IsNullOrWhiteSpace(json) Then
            Dim expression As System.Text.StringBuilder = New System.Text.StringBuilder()
            Dim jsonObject As Object = Newtonsoft.Json.JsonConvert.DeserializeObject(json)

            For Each o As Object In CType(jsonObject, System.Collections.IEnumerable)
                expression.AppendFormat("{0} ", GetFilterExpression(o.ToString(), schema, businessContext, selectedValues))
            Next

            Return expression.ToString()
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' Builds one fragment from the JSON keys in a fixed order: GroupOperator, GroupOpen, column,
    ''' operator, value, GroupClose, each followed by a space. For example,
    ''' {"Path":"Name","Operator":"CONTAINS","Value":"ab"} on a String value property whose column
    ''' is NAME_COL gives "NAME_COL LIKE '%ab%' ".
    ''' </summary>
    Private Shared Function GetFilterExpression(filterString As String, schema As Schema, businessContext As BusinessContext, selectedValues As Dictionary(Of String, String)) As String
        Dim filter As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(filterString)

        If filter Is Nothing Then
            Return String.Empty
        End If

        Dim prop As PropertyInfo = If(String.IsNullOrEmpty(filter.Value(Of String)("Path")), Nothing, schema(filter.Value(Of String)("Path")))
        Dim column As String = String.Empty
        ' String, Date and Boolean properties take quoted values. Any other type, or a missing
        ' Path, leaves values unquoted and turns the text operators into "=".
        Dim needQuote As Boolean = (Not prop Is Nothing) AndAlso (((prop.Type = GetType(String)) OrElse (prop.Type = GetType(Date))) OrElse (prop.Type = GetType(Boolean)))
        Dim text As Text.StringBuilder = New Text.StringBuilder()

        ' Group Operator
        If Not String.IsNullOrEmpty(filter.Value(Of String)("GroupOperator")) Then
            text.AppendFormat("{0} ", filter.Value(Of String)("GroupOperator"))
        End If

        ' Group Open
        If Not String.IsNullOrEmpty(filter.Value(Of String)("GroupOpen")) Then
            text.AppendFormat("{0} ", filter.Value(Of String)("GroupOpen"))
        End If

        If Not String.IsNullOrEmpty(filter.Value(Of String)("Path")) Then
            column = GetPropertyColumn(filter.Value(Of String)("Path"), schema)

            If Not String.IsNullOrWhiteSpace(column) Then
                text.AppendFormat("{0} ", column)
            End If
        End If

        ' The operator and the value are only written when a column was resolved, so a filter
        ' without Path yields only its group tokens.
        If Not String.IsNullOrEmpty(filter.Value(Of String)("Operator")) AndAlso Not String.IsNullOrWhiteSpace(column) Then
            text.AppendFormat("{0} ", GetOperator(filter.Value(Of String)("Operator"), needQuote))
        End If

        If Not String.IsNullOrEmpty(filter.Value(Of String)("Value")) AndAlso Not String.IsNullOrWhiteSpace(column) Then
            Dim filterValue As String

            ' A PROPERTY value is another column and stays unquoted. A CONSTANT value comes from
            ' server time or the business context. A CONTROL value is read from selectedValues.
            ' Any other ValueType uses the literal text.
            If String.Equals(filter.Value(Of String)("ValueType"), "PROPERTY", StringComparison.InvariantCultureIgnoreCase) Then
                filterValue = GetPropertyColumn(filter.Value(Of String)("Value"), schema)
            ElseIf String.Equals(filter.Value(Of String)("ValueType"), "CONSTANT", StringComparison.InvariantCultureIgnoreCase) Then
                filterValue = GetConstantValue(filter.Value(Of String)("Value"), businessContext)
            ElseIf String.Equals(filter.Value(Of String)("ValueType"), "CONTROL", StringComparison.InvariantCultureIgnoreCase) Then
                ' The Dictionary indexer throws KeyNotFoundException when the control name is not
                ' among selectedValues.
                filterValue = selectedValues(filter.Value(Of String)("Value"))

                ' For unquoted columns, a control value that does not parse as a number is still
                ' quoted, through GetNumericLiteral.
                If Not needQuote AndAlso filterValue IsNot Nothing Then
                    filterValue = GetNumericLiteral(filterValue)
                End If
            Else
                filterValue = filter.Value(Of String)("Value")
            End If

            If needQuote AndAlso Not String.Equals(filter.Value(Of String)("ValueType"), "PROPERTY", StringComparison.InvariantCultureIgnoreCase) Then
                ' Embedded single quotes are doubled before the wildcards and outer quotes are
                ' added, so O'Brien with STARTSWITH becomes 'O''Brien%'.
                filterValue = "'" & GetLikeFilter(filterValue.Replace("'", "''"), filter.Value(Of String)("Operator")) & "'"
            End If

            text.AppendFormat("{0} ", filterValue)
        End If

        ' Group Close
        If Not String.IsNullOrEmpty(filter.Value(Of String)("GroupClose")) Then
            text.AppendFormat("{0} ", filter.Value(Of String)("GroupClose"))
        End If

        Return text.ToString()
    End Function
    ''' <summary>
    ''' Accepts only an optional leading sign and a decimal point, parsed with invariant culture.
    ''' "-12.5" is returned unchanged, while "1,000" fails and becomes '1,000'.
    ''' </summary>
    Private Shared Function GetNumericLiteral(value As String) As String
        Dim number As Decimal

        If Decimal.TryParse(value, System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.CultureInfo.InvariantCulture, number) Then
            Return value
        End If

        Return "'" & value.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Adds LIKE wildcards according to the operator: "ab" gives "%ab%" for CONTAINS, "ab%" for
    ''' STARTSWITH and "%ab" for ENDSWITH. Any other operator returns the value unchanged.
    ''' </summary>
    Private Shared Function GetLikeFilter(value As String, operType As String) As String
        Select Case operType.ToUpper()
            Case "CONTAINS"
                Return String.Format("%{0}%", value)
            Case "STARTSWITH"
                Return String.Format("{0}%", value)
            Case "ENDSWITH"
                Return String.Format("%{0}", value)
            Case Else
                Return value
        End Select
    End Function
    ''' <summary>
    ''' Codes are matched without regard to case. An unknown code returns an empty string, so the
    ''' fragment then has a column and a value but no operator.
    ''' </summary>
    Private Shared Function GetOperator(operType As String, needQuote As Boolean) As String
        Select Case operType.ToUpper()
            Case "EQ"
                Return "="

            Case "NE"
                Return "!="

            Case "LT"
                Return "<"

            Case "LE"
                Return "<="

            Case "GT"
                Return ">"

            Case "GE"
                Return ">="

            Case "ISNULL"
                Return "IS NULL"

            Case "CONTAINS", "STARTSWITH", "ENDSWITH"
                Return If(needQuote, "LIKE", "=")

            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' A value-type property is replaced by its database column name. A non-value property, or a
    ''' name the schema does not resolve, is passed through unchanged.
    ''' </summary>
    Private Shared Function GetPropertyColumn(propName As String, schema As Schema) As String
        Dim prop As PropertyInfo = schema(propName)

        If Not prop Is Nothing AndAlso prop.IsValueType Then
            ' If this is a value type prop, return the column
            Return TryCast(prop, ValuePropertyInfo).ColumnName
        Else
            ' Not a value type, leave as is.
            Return propName
        End If
    End Function

    ''' <summary>
    ''' Date constants use the server clock and the invariant date format. CURRENT_DATE_MINUS_1 is
    ''' midnight at the start of the previous day. An unknown name gives an empty string, which is
    ''' then quoted like any other value.
    ''' </summary>
    Private Shared Function GetConstantValue(constName As String, businessContext As BusinessContext) As String
        Select Case constName.ToUpper()
            Case "CURRENT_DATETIME"
                Return TIMSS.Common.Functions.InvariantDateFormat([Global].App.ServerDateTime)
            Case "CURRENT_DATE"
                Return TIMSS.Common.Functions.InvariantDateFormat([Global].App.ServerDateTime.Date)
            Case "CURRENT_DATE_MINUS_1"
                Return TIMSS.Common.Functions.InvariantDateFormat([Global].App.ServerDateTime.Date.AddDays(-1))
            Case "ORG_ID"
                Return businessContext.OrgId
            Case "ORG_UNIT_ID"
                Return businessContext.OrgUnitId
            Case "USER"
                Return businessContext.UserId
            Case "BATCHID"
                Return [Global].FinancialBatches(businessContext).BatchId
            Case "MIN_DATE"
                Return TIMSS.Common.Functions.InvariantDateFormat(DateTime.MinValue)

            Case Else
                Return ""
        End Select
    End Function

#End Region

#End Region

End Class
End Namespace
