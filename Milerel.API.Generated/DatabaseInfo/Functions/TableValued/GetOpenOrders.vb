' Runs the table-valued function dbo.udf_GetOpenOrders for one old address id and one set of
' customer and organization keys, and turns each returned row into a GetOpenOrdersOutput. GetData
' writes the five arguments into the SELECT text in positional order. It sends that text as a
' single request through GetDataSet, then hands every row of the first result table to
' GetGetOpenOrdersOutput, which reads the columns by name.
Imports System.Text
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS.Common

Namespace DatabaseInfo.Functions.TableValued
Public Class GetOpenOrders
    ''' <summary>
    ''' Serves both as the FROM target of the statement and as the name given to the SimpleRequest.
    ''' </summary>
    Private Const CFunctionName As String = "dbo.udf_GetOpenOrders"

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Returns an empty list, never Nothing, when the data set is missing, has no tables or its
    ''' first table has no rows; any tables after the first are ignored.
    ''' </summary>
    Public Shared Function GetData(
				context As BusinessContext,
				IpOldaddressid As Int64,
				IpMasterCustomerId As String,
				IpSubcustomerId As Int32,
				IpOrganizationId As String,
				IpOrganizationUnitId As String) As List(Of GetOpenOrdersOutput)

			_logger.Debug(context, $"Executing dbo.udf_GetOpenOrders.GetData")

        Dim resultDataSet As DataSet = Nothing
        Dim sqlStatement As New StringBuilder
        Dim result As New List(Of GetOpenOrdersOutput)

        ' The arguments are written into the text instead of being sent as parameters (the request
        ' gets Nothing for them), so their order here must match the function's parameter order.
        ' For example, IpOldaddressid 42 and IpSubcustomerId 0 appear as 42 and 0 with no quotes,
        ' while the three string keys go through QuoteString.
        sqlStatement.AppendLine($"SELECT * FROM {CFunctionName} ")

        sqlStatement.AppendLine("(")

        sqlStatement.Append(IpOldaddressid)
        sqlStatement.Append(",")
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
            ' Rows are mapped one to one, in the order the first table returns them.
            result.AddRange(From dr As DataRow In resultDataSet.Tables(0).Rows Select GetGetOpenOrdersOutput(dr))
        End If

        Return result

    End Function

    Private Shared Function GetGetOpenOrdersOutput(dr As DataRow) As GetOpenOrdersOutput
        Dim result As New GetOpenOrdersOutput

        ' Each column is looked up by name, so a column the function does not return makes
        ' DataRow.Item throw. The value and its target type go to HandleNull before the cast,
        ' which leaves the handling of database nulls to HandleNull.
        result.OrderNumber = CType(HandleNull(GetType(String), dr.Item("ORDER_NO")), String)
        ' Read as Decimal, the same type GetPaymentInformation.GetData takes for its line number
        ' argument.
        result.OrderLineNumber = CType(HandleNull(GetType(Decimal), dr.Item("ORDER_LINE_NO")), Decimal)
        result.InvoiceNumber = CType(HandleNull(GetType(String), dr.Item("INVOICE_NO")), String)
        result.LineShipMasterCustomerId = CType(HandleNull(GetType(String), dr.Item("LINE_SHIP_MASTER_CUSTOMER_ID")), String)
        result.LineShipSubcustomerId = CType(HandleNull(GetType(Int32), dr.Item("LINE_SHIP_SUB_CUSTOMER_ID")), Int32)
        result.ShipMasterCustomerId = CType(HandleNull(GetType(String), dr.Item("SHIP_MASTER_CUSTOMER_ID")), String)
        result.ShipSubcustomerId = CType(HandleNull(GetType(Int32), dr.Item("SHIP_SUB_CUSTOMER_ID")), Int32)
        result.BillMasterCustomerId = CType(HandleNull(GetType(String), dr.Item("BILL_MASTER_CUSTOMER_ID")), String)
        result.BillSubcustomerId = CType(HandleNull(GetType(Int32), dr.Item("BILL_SUB_CUSTOMER_ID")), Int32)
        result.LastFirstName = CType(HandleNull(GetType(String), dr.Item("LAST_FIRST_NAME")), String)
        result.LineLevelShipAddressId = CType(HandleNull(GetType(Int64), dr.Item("LINE_LEVEL_SHIP_ADDRESS_ID")), Int64)
        result.BillAddressId = CType(HandleNull(GetType(Int64), dr.Item("BILL_ADDRESS_ID")), Int64)
        result.Description = CType(HandleNull(GetType(String), dr.Item("DESCRIPTION")), String)
        result.ShipAddressId = CType(HandleNull(GetType(Int64), dr.Item("SHIP_ADDRESS_ID")), Int64)
        result.Subsystem = CType(HandleNull(GetType(String), dr.Item("SUBSYSTEM")), String)
        result.LineStatusCode = CType(HandleNull(GetType(String), dr.Item("LINE_STATUS_CODE")), String)
        result.OrderStatusCode = CType(HandleNull(GetType(String), dr.Item("ORDER_STATUS_CODE")), String)
        result.OrderDate = CType(HandleNull(GetType(Date), dr.Item("ORDER_DATE")), Date)
        result.OrganizationId = CType(HandleNull(GetType(String), dr.Item("ORG_ID")), String)
        result.OrganizationUnitId = CType(HandleNull(GetType(String), dr.Item("ORG_UNIT_ID")), String)
        result.FulfillStatusCode = CType(HandleNull(GetType(String), dr.Item("FULFILL_STATUS_CODE")), String)

        Return result

    End Function

End Class
End Namespace
