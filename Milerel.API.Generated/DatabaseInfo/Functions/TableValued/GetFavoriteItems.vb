' Calls the database table-valued function named in CFunctionName with a user, organization,
' organization unit and batch value, and returns the rows as GetFavoriteItemsOutput objects.
' GetData builds the call as literal SQL text and sends it as one SimpleRequest in a RequestSet
' through the BusinessContext. It passes each row of the first table to the private mapper, which
' copies one column into each property. The logger and the constant name are the only shared
' state.
Imports System.Text
Imports Milerel.API.Core
Imports TIMSS.Common
Imports TIMSS.Interfaces
Imports Milerel.Logging


Namespace DatabaseInfo.Functions.TableValued

    ''' <summary>
    ''' Serializable carrier for one result row; all of its properties are filled by
    ''' GetGetFavoriteItemsOutput.
    ''' </summary>
    <Serializable()> _
    Public Class GetFavoriteItemsOutput
        Public Property ProductId As Long
        Public Property ProductCode As String
        Public Property ShortName As String
        Public Property LongName As String
        Public Property AvailableFrom As Date
        Public Property AvailableTo As Date
        Public Property SubsystemDescription As String
        Public Property DefaultRateStructureDescription As String
        Public Property Price As Decimal
        Public Property CurrencyCode As String
        Public Property CurrencySymbol As String
        Public Property FavoriteTypeCode As String
        ''' <summary>
        ''' MembersOnlyFlag and DRATATIXCccFlag are Boolean and are filled through CBool, so the
        ''' matching column values must be convertible to Boolean.
        ''' </summary>
        Public Property MembersOnlyFlag As Boolean
        Public Property Subsystem As String
        Public Property SortOrder As Integer
        Public Property DRATATIXCccFlag As Boolean
    End Class

    Public Class GetFavoriteItems

        Const CFunctionName As String = "dbo.udf_GetFavoriteItems"
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' All four arguments are strings, and each one goes through QuoteString in this order:
        ''' user, organization, organization unit, batch. The method returns a fresh list on every
        ''' call.
        ''' </summary>
        Public Shared Function GetData(context As BusinessContext, IpUserId As String, IpOrganizationId As String, IpOrganizationUnitId As String, Batch As String) As List(Of GetFavoriteItemsOutput)

            _logger.Debug(context, "Executing dbo.udf_GetFavoriteItems.GetData")


            Dim ds As DataSet = Nothing
            Dim sb As New StringBuilder
            Dim results As New List(Of GetFavoriteItemsOutput)

            ' With four arguments the text becomes a SELECT line, then a "(" line, then the four
            ' quoted values separated by commas, then a closing ")" line.
            sb.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
            sb.AppendLine("(")
            sb.Append(QuoteString(IpUserId))
            sb.Append(",")
            sb.Append(QuoteString(IpOrganizationId))
            sb.Append(",")
            sb.Append(QuoteString(IpOrganizationUnitId))
            sb.Append(",")
            sb.Append(QuoteString(Batch))
            sb.AppendLine(")")

            Dim firstRequest As New Milerel.DataAccess.SimpleRequest(CFunctionName, sb.ToString, Nothing)
            Dim requestsOne As New Milerel.DataAccess.RequestSet
            requestsOne.Add(firstRequest)

            ' Get the data set
            ds = context.GetDataSet(requestsOne)

            ' Only the first table's rows are mapped, in table order. The list stays empty when
            ' the data set, its tables or its rows are missing.
            If (ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0) Then
                results.AddRange(
                    From dr As DataRow In ds.Tables(0).Rows
                    Select GetGetFavoriteItemsOutput(dr)
                )
            End If

            Return results

        End Function

        ''' <summary>
        ''' Every column is read by name, so a missing column throws on that row and GetData fails
        ''' as a whole. Each value passes through HandleNull with its target type before the
        ''' conversion.
        ''' </summary>
        Private Shared Function GetGetFavoriteItemsOutput(dr As DataRow) As GetFavoriteItemsOutput
            Dim result As New GetFavoriteItemsOutput()
            result.ProductId = CLng(HandleNull(GetType(Long), dr("PRODUCT_ID")))
            result.ProductCode = CStr(HandleNull(GetType(String), dr("PRODUCT_CODE")))
            result.ShortName = CStr(HandleNull(GetType(String), dr("SHORT_NAME")))
            result.LongName = CStr(HandleNull(GetType(String), dr("LONG_NAME")))
            result.AvailableFrom = CDate(HandleNull(GetType(Date), dr("AVAILABLE_FROM")))
            result.AvailableTo = CDate(HandleNull(GetType(Date), dr("AVAILABLE_TO")))
            result.SubsystemDescription = CStr(HandleNull(GetType(String), dr("SUBSYSTEM_DESC")))
            result.DefaultRateStructureDescription = CStr(HandleNull(GetType(String), dr("DEFAULT_RATE_STRUCTURE_DESC")))
            result.Price = CDec(HandleNull(GetType(Decimal), dr("PRICE")))
            result.CurrencyCode = CStr(HandleNull(GetType(String), dr("CURRENCY_CODE")))
            result.CurrencySymbol = CStr(HandleNull(GetType(String), dr("CURRENCY_SYMBOL")))
            result.FavoriteTypeCode = CStr(HandleNull(GetType(String), dr("FAVORITE_TYPE_CODE")))
            result.MembersOnlyFlag = CBool(HandleNull(GetType(Boolean), dr("MEMBERS_ONLY_FLAG")))
            result.Subsystem = CStr(HandleNull(GetType(String), dr("SUBSYSTEM")))
            result.SortOrder = CInt(HandleNull(GetType(Integer), dr("SORT_ORDER")))
            ' The property name differs from the USR_Y_CCC_FLAG column it is read from, so
            ' renaming either side must keep this pairing.
            result.DRATATIXCccFlag = CBool(HandleNull(GetType(Boolean), dr("USR_Y_CCC_FLAG")))
            Return result
        End Function

    End Class

End Namespace
