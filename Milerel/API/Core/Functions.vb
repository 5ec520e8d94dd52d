Imports System.Text.RegularExpressions
Namespace API.Core
    ''' <summary>
    ''' Shared helpers: email validation against a pattern that can be configured in the database,
    ''' and conversion of DBNull and missing values into typed defaults.
    ''' </summary>
    <Serializable()> _
    Public Class Functions

        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Shared Function IsEmailAddressValid(businessContext As BusinessContext, pstrEmailAddr As String) As Boolean

            _logger.Debug(businessContext, $"Executing IsEmailAddressValid params : pstrEmailAddr {pstrEmailAddr}")

            ' Each call runs a database query for the pattern, because nothing caches it.
            Dim strExpression = GetEmailRegex(businessContext)

            If String.IsNullOrEmpty(strExpression) Then
                _logger.Debug(businessContext, "RegEx is not configured with Application Parameter")
                'In case RegEx is not configured with Application Parameter
                strExpression = "^[a-zA-Z0-9!#$%&'*+/=?^_`{|}~-]+(?:\.[a-zA-Z0-9!#$%&'*+/=?^_`{|}~-]+)*@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,12}|[0-9]{1,3})(\]?)$"
            End If

            ' IsMatch throws if the address is Nothing or the configured pattern is not a valid
            ' regular expression.
            Return Regex.IsMatch(pstrEmailAddr, strExpression)
        End Function

        Public Shared Function HandleNull(ByVal oObject As Object) As Object
            ' Only DBNull becomes Nothing. Every other value comes back unchanged.
            If Convert.IsDBNull(oObject) Then Return Nothing
            Return oObject
        End Function

        ''' <summary>
        ''' The branch is chosen by the type's short Name, as Type.Name reports it, for example
        ''' "Int32" for GetType(Integer).
        ''' </summary>
        Public Shared Function HandleNull(type As Type, Value As Object) As Object
            Select Case type.Name
                Case "String"
                    If Value Is Nothing OrElse Value Is DBNull.Value Then Return ""
                    Return CStr(Value)
                Case "Boolean"
                    If Value Is Nothing OrElse Value Is DBNull.Value Then Return False
                    ' A Boolean value is returned as it is. Otherwise the text is compared in
                    ' upper case: "y" or "1" gives True, while "N" or "" gives False.
                    If Value.GetType Is type Then Return Value
                    Select Case CStr(Value).ToUpper
                        Case "Y", "TRUE", "YES", "T", "1"
                            Return True
                        Case Else
                            Return False
                    End Select
                Case "Integer", "Int16", "Int32"
                    If Value Is Nothing OrElse Value Is DBNull.Value Then Return 0
                    If TIMSS.Common.Functions.IsNumeric(Value) Then Return CInt(Value)
                    ' Non-numeric input gives Nothing here, while the Long and Decimal branches
                    ' give 0.
                    Return Nothing
                Case "Long", "Int64"
                    If Value Is Nothing OrElse Value Is DBNull.Value Then Return 0
                    If TIMSS.Common.Functions.IsNumeric(Value) Then Return CLng(Value)
                    Return 0
                Case "Decimal"
                    If Value Is Nothing OrElse Value Is DBNull.Value Then Return 0
                    If TIMSS.Common.Functions.IsNumeric(Value) Then Return CDec(Value)
                    Return 0
                Case "Date", "DateTime"
                    ' A missing or unparsable date becomes Date.MinValue.
                    If Value Is Nothing OrElse Value Is DBNull.Value Then Return Date.MinValue
                    If TIMSS.Common.Functions.IsDate(Value) Then Return CDate(Value)
                    Return Date.MinValue
                ' Any other type passes through unchanged, DBNull included.
                Case Else
                    Return Value
            End Select
        End Function

        Private Shared Function GetEmailRegex(businessContext As BusinessContext) As String

            Dim parameterSelect As TIMSS.SqlObjects.SelectRequest = Nothing
            Dim queryResults As TIMSS.SqlObjects.IQueryResult = Nothing

            ' Reads PARAMETER_VALUE from APP_PARAMETER, filtered to PARAMETER_NAME =
            ' 'VALIDATE_EMAIL_REGEX' and SUBSYSTEM = 'CUS'.
            parameterSelect = New TIMSS.SqlObjects.SelectRequest("APP_PARAMETER")
            With parameterSelect
                .Tables.Add("APP_PARAMETER")
                With .Tables("APP_PARAMETER").ResultColumns
                    .Add("PARAMETER_VALUE")
                End With

                .QueryParameters.Add(New TIMSS.SqlObjects.ParameterItem("APP_PARAMETER", "PARAMETER_NAME", "PARAMETER_NAME", "VALIDATE_EMAIL_REGEX", ParameterDirection.Input, TIMSS.SqlObjects.QueryOperatorType.Equal))

                .QueryParameters.Add(New TIMSS.SqlObjects.ParameterItem("APP_PARAMETER", "SUBSYSTEM", "SUBSYSTEM", "CUS", ParameterDirection.Input, TIMSS.SqlObjects.QueryOperatorType.Equal))
            End With

            queryResults = [Global].App.Execute(businessContext, parameterSelect)

            ' A failed query, no rows, or a blank value all give an empty string, which makes the
            ' caller use its built-in pattern.
            If queryResults.Success Then

                If queryResults.DataSet.Tables(0).Rows.Count > 0 Then

                    If queryResults.DataSet.Tables(0).Rows(0).Item(0).ToString.Length > 0 Then

                        ' When several rows match, only the first column of the first row is used.
                        Return queryResults.DataSet.Tables(0).Rows(0).Item(0).ToString
                    End If
                End If
            End If

            Return String.Empty
        End Function

    End Class
End Namespace
