' Runs a table-valued database function for one order line and turns each row it returns into a
' DRATATIXGetChildCareParticipationDetailInfoOutput. GetData builds the query text from its two
' arguments and sends it as a single-request RequestSet to [Global].GetDataSet. It then hands
' every row of the first returned table to the private mapper. The two methods share only the
' constant function name and the shared logger.
Imports System.Data.SqlClient
Imports Milerel.DataAccess
Imports Milerel.API.Core

Namespace DatabaseInfo.Functions.TableValued
Public Class DRATATIXGetChildCareParticipationDetailInfo

    Private Const CFunctionName As String = "dbo.DRATATIX_UDF_GET_CHILDCARE_PARTICIPATION_DETAIL_INFO"
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    Public Shared Function GetData(context As BusinessContext,
                                    OrderNumber As String,
                                    OrderLineNumber As Decimal) As List(Of DRATATIXGetChildCareParticipationDetailInfoOutput)

        _logger.Debug(context, "Executing dbo.DRATATIX_UDF_GET_CHILDCARE_PARTICIPATION_DETAIL_INFO.GetData")

        Dim ds As DataSet = Nothing

        Dim sb As New Text.StringBuilder
        Dim ReturnList As New List(Of DRATATIXGetChildCareParticipationDetailInfoOutput)()

        ' The query text is assembled by hand: the order number passes through QuoteString, while
        ' the decimal line number is appended as StringBuilder formats it. For line number 3, the
        ' last line of text is the quoted order number, a comma, 3 and a closing parenthesis.
        sb.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
        sb.AppendLine("(")
        sb.Append(TIMSS.Common.Functions.QuoteString(OrderNumber))
        sb.Append(",")
        sb.Append(OrderLineNumber)
        sb.AppendLine(")")

        Dim request As New Milerel.DataAccess.SimpleRequest(CFunctionName, sb.ToString(), Nothing)
        Dim requestset As New Milerel.DataAccess.RequestSet()

        requestset.Add(request)
        ds = [Global].GetDataSet(context, requestset)


        ' A missing dataset, no tables or an empty first table all give an empty list, so callers
        ' never receive Nothing, and only the first table is read.
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ReturnList.AddRange(From dr As DataRow In ds.Tables(0).Rows
                                Select GetDRATATIXGetChildCareParticipationDetailInfoOutput(dr))
        End If

        Return ReturnList
    End Function

    ''' <summary>
    ''' DataRow.Item throws if a named column is absent from the result. Each conversion throws if
    ''' the value that HandleNull returns does not fit the target type.
    ''' </summary>
    Private Shared Function GetDRATATIXGetChildCareParticipationDetailInfoOutput(dr As DataRow) As DRATATIXGetChildCareParticipationDetailInfoOutput
        Dim rows As New DRATATIXGetChildCareParticipationDetailInfoOutput

        rows.DRATATIXSessionCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr.Item("USR_Y_SESSION_CODE")))
        rows.DRATATIXSessionDescription = CStr(Milerel.API.Core.Functions.HandleNull(GetType(String), dr.Item("USR_Y_SESSION_DESCR")))
        rows.DRATATIXMon = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("USR_Y_MON")))
        rows.DRATATIXTue = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("USR_Y_TUE")))
        rows.DRATATIXWed = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("USR_Y_WED")))
        rows.DRATATIXThu = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("USR_Y_THU")))
        rows.DRATATIXFri = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("USR_Y_FRI")))
        rows.DRATATIXSat = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("USR_Y_SAT")))
        rows.DRATATIXSun = CBool(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("USR_Y_SUN")))
        rows.DRATATIXParticipantId = CLng(Milerel.API.Core.Functions.HandleNull(GetType(Long), dr.Item("USR_PARTICIPANT_ID")))

        Return rows

    End Function

End Class
End Namespace
