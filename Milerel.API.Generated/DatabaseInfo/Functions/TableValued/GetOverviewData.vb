' Calls dbo.udf_GetOverviewData for a customer and organization unit and returns its rows as
' GetOverviewDataOutput objects carrying balances, transaction totals and scores. GetData writes
' the four arguments into the SELECT text, runs it through GetDataSet as a single request and maps
' each row of the first table with GetGetOverviewDataOutput. The output class only holds the
' mapped values.
Imports System.Text
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS.Common

Namespace DatabaseInfo.Functions.TableValued
<Serializable()>
Public Class GetOverviewDataOutput

Public Property MasterCustomerId As String

Public Property SubcustomerId As Int32

Public Property TotalBalance As Decimal

Public Property CurrentBalance As Decimal

Public Property ProformaBalance As Decimal

Public Property TransactionsFytd As Decimal

Public Property TransactionsLifetime As Decimal

''' <summary>
''' The two score properties are Double, while the balances and transaction totals are Decimal; the
''' mapper casts each column to the matching type, so changing a property type means changing its
''' cast as well.
''' </summary>
Public Property TotalScoreFytd As Double

Public Property TotalScoreLifetime As Double

End Class
End Namespace

Namespace DatabaseInfo.Functions.TableValued
Public Class GetOverviewData
    Private Const CFunctionName As String = "dbo.udf_GetOverviewData"

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Unlike GetOpenOrders, no address id comes first here; the master customer id is the first
    ''' positional argument. An empty list comes back when the call yields no rows.
    ''' </summary>
    Public Shared Function GetData(
				context As BusinessContext,
				IpMasterCustomerId As String,
				IpSubcustomerId As Int32,
				IpOrganizationId As String,
				IpOrganizationUnitId As String) As List(Of GetOverviewDataOutput)

			_logger.Debug(context, $"Executing dbo.udf_GetOverviewData.GetData")

        Dim resultDataSet As DataSet = Nothing
        Dim sqlStatement As New StringBuilder
        Dim result As New List(Of GetOverviewDataOutput)

        sqlStatement.AppendLine($"SELECT * FROM {CFunctionName} ")

        sqlStatement.AppendLine("(")

        ' Only the string arguments pass through QuoteString; IpSubcustomerId is appended as its
        ' number, so a value of 3 becomes the text 3 between the two commas.
        sqlStatement.Append(QuoteString(IpMasterCustomerId))
        sqlStatement.Append(",")
        sqlStatement.Append(IpSubcustomerId)
        sqlStatement.Append(",")
        sqlStatement.Append(QuoteString(IpOrganizationId))
        sqlStatement.Append(",")
        sqlStatement.Append(QuoteString(IpOrganizationUnitId))
        sqlStatement.AppendLine(")")


        Dim request As New DataAccess.SimpleRequest(CFunctionName, sqlStatement.ToString, Nothing)
        Dim requestSet As New DataAccess.RequestSet
        requestSet.Add(request)
        resultDataSet = GetDataSet(context, requestSet)

        If resultDataSet IsNot Nothing AndAlso resultDataSet.Tables.Count > 0 AndAlso resultDataSet.Tables(0).Rows.Count > 0 Then
            result.AddRange(From dr As DataRow In resultDataSet.Tables(0).Rows Select GetGetOverviewDataOutput(dr))
        End If

        Return result

    End Function

    Private Shared Function GetGetOverviewDataOutput(dr As DataRow) As GetOverviewDataOutput
        Dim result As New GetOverviewDataOutput

        ' Every key must name a column of the first result table or DataRow.Item throws, and null
        ' handling is left to HandleNull, which gets the target type before the cast.
        result.MasterCustomerId = CType(HandleNull(GetType(String), dr.Item("MASTER_CUSTOMER_ID")), String)
        result.SubcustomerId = CType(HandleNull(GetType(Int32), dr.Item("SUB_CUSTOMER_ID")), Int32)
        result.TotalBalance = CType(HandleNull(GetType(Decimal), dr.Item("TOTAL_BALANCE")), Decimal)
        result.CurrentBalance = CType(HandleNull(GetType(Decimal), dr.Item("CURRENT_BALANCE")), Decimal)
        result.ProformaBalance = CType(HandleNull(GetType(Decimal), dr.Item("PROFORMA_BALANCE")), Decimal)
        result.TransactionsFytd = CType(HandleNull(GetType(Decimal), dr.Item("TRANSACTIONS_FYTD")), Decimal)
        result.TransactionsLifetime = CType(HandleNull(GetType(Decimal), dr.Item("TRANSACTIONS_LIFETIME")), Decimal)
        result.TotalScoreFytd = CType(HandleNull(GetType(Double), dr.Item("TOTAL_SCORE_FYTD")), Double)
        result.TotalScoreLifetime = CType(HandleNull(GetType(Double), dr.Item("TOTAL_SCORE_LIFETIME")), Double)

        Return result

    End Function

End Class
End Namespace
