' Runs the table-valued database function dbo.udf_GetRecentItemHistory for one user, organization,
' unit and screen code, and returns its rows as GetRecentItemHistoryOutput objects. GetData builds
' the SQL call text and sends it through Global.GetDataSet. GetGetRecentItemHistoryOutput then
' maps each row of the first table. No sorting is applied, so the list keeps the row order of the
' returned table.
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace DatabaseInfo.Functions.TableValued
''' <summary>
''' Serializable so the result objects can pass through .NET serialization; each property is filled
''' from an upper-case column of the function's result.
''' </summary>
<Serializable()>
Public Class GetRecentItemHistoryOutput
    Public Property UserId As String
    Public Property OrganizationId As String
    Public Property OrganizationUnitId As String
    Public Property ScreenName As String
    Public Property UniqueKey As String
    Public Property Description As String
    Public Property LastAccessTimestamp As DateTime
End Class

Public Class GetRecentItemHistory
    Private Const CFunctionName As String = "dbo.udf_GetRecentItemHistory"
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    'Summary:
    '	Returns the list of recently accessed items of a user for a particular screen
    Public Shared Function GetData(context As BusinessContext _
										, IpUserId As String _
										, IpOrganizationId As String _
										, IpOrganizationUnitId As String _
										, IpScreenCode As String _
										) As List(Of GetRecentItemHistoryOutput)

        _logger.Debug(context, "Executing " & CFunctionName & ".GetData")
        Dim ds As DataSet = Nothing
        Dim sb As New Text.StringBuilder
        Dim outList As New List(Of GetRecentItemHistoryOutput)
        ' All four arguments are strings wrapped by QuoteString, in the function's positional
        ' order: user, organization, organization unit, screen code.
        sb.AppendLine($"SELECT * FROM {CFunctionName} ")
        sb.AppendLine("(")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpUserId))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationId))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationUnitId))
		sb.Append(",")
		sb.Append(TIMSS.Common.Functions.QuoteString(IpScreenCode))
        sb.AppendLine(")")

        Dim request As New DataAccess.SimpleRequest(CFunctionName, sb.ToString(), Nothing)
        Dim rs As New DataAccess.RequestSet
        rs.Add(request)
        ds = [Global].GetDataSet(context, rs)
        ' With no DataSet, no table or no rows, the method returns an empty list, never Nothing.
        If (ds IsNot Nothing) AndAlso (ds.Tables.Count > 0) AndAlso (ds.Tables(0).Rows.Count > 0) Then
            outList.AddRange(ds.Tables(0).Rows.Cast(Of DataRow).[Select](Function (dr) GetGetRecentItemHistoryOutput(dr)))
        End If
        Return outList
    End Function

    Private Shared Function GetGetRecentItemHistoryOutput(dr As DataRow) As GetRecentItemHistoryOutput
        Dim result As New GetRecentItemHistoryOutput
			result.UserId = CStr(Core.Functions.HandleNull(GetType(String), dr.Item("USER_ID")))
			result.OrganizationId = CStr(Core.Functions.HandleNull(GetType(String), dr.Item("ORG_ID")))
			result.OrganizationUnitId = CStr(Core.Functions.HandleNull(GetType(String), dr.Item("ORG_UNIT_ID")))
			result.ScreenName = CStr(Core.Functions.HandleNull(GetType(String), dr.Item("SCREEN_NAME")))
			result.UniqueKey = CStr(Core.Functions.HandleNull(GetType(String), dr.Item("UNIQUE_KEY")))
			result.Description = CStr(Core.Functions.HandleNull(GetType(String), dr.Item("DESCRIPTION")))
			' The timestamp goes through HandleNull typed as DateTime before CDate. A missing
			' LAST_ACCESS_TIMESTAMP column makes dr.Item throw, as it does for every column here.
			result.LastAccessTimestamp = CDate(Core.Functions.HandleNull(GetType(DateTime), dr.Item("LAST_ACCESS_TIMESTAMP")))
        Return result
    End Function

End Class
End Namespace
