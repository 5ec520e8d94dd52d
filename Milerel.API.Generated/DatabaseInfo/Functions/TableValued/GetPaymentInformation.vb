' Fetches the payment rows for one order line from dbo.udf_GetPaymentInformation and returns them
' as GetPaymentInformationOutput objects. GetData writes the order number and line number into the
' SELECT text, runs it as one request through GetDataSet and maps each row of the first result
' table with GetGetPaymentInformationOutput.
Imports System.Text
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS.Common

Namespace DatabaseInfo.Functions.TableValued
<Serializable()>
Public Class GetPaymentInformationOutput

Public Property RowId As Int32

Public Property PayorMasterCustomerId As String

Public Property PayorSubCustomerId As Int32

Public Property PayorName As String

Public Property ReceiptTypeCode As String

''' <summary>
''' The mapper fills this property only from the Receip_Type_Descr key, so the key must keep exactly
''' that spelling to find its column.
''' </summary>
Public Property ReceipTypeDescription As String

Public Property TransactionTypeCode As String

Public Property TransactionTypeDescription As String

Public Property TransactionAmount As Decimal

Public Property TransactionDate As Date

End Class
End Namespace

Namespace DatabaseInfo.Functions.TableValued
Public Class GetPaymentInformation
    Private Const CFunctionName As String = "dbo.udf_GetPaymentInformation"

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Takes the order line as Decimal, the same type as GetOpenOrdersOutput.OrderLineNumber, so
    ''' values read from an open order can be passed straight in. Returns an empty list when the
    ''' call yields no rows.
    ''' </summary>
    Public Shared Function GetData(
				context As BusinessContext,
				IpOrderNumber As String,
				IpOrderLineNumber As Decimal) As List(Of GetPaymentInformationOutput)

			_logger.Debug(context, $"Executing dbo.udf_GetPaymentInformation.GetData")

        Dim resultDataSet As DataSet = Nothing
        Dim sqlStatement As New StringBuilder
        Dim result As New List(Of GetPaymentInformationOutput)

        sqlStatement.AppendLine($"SELECT * FROM {CFunctionName} ")

        sqlStatement.AppendLine("(")

        sqlStatement.Append(QuoteString(IpOrderNumber))
        sqlStatement.Append(",")
        sqlStatement.Append(IpOrderLineNumber)
        sqlStatement.AppendLine(")")


        Dim request As New DataAccess.SimpleRequest(CFunctionName, sqlStatement.ToString, Nothing)
        Dim requestSet As New DataAccess.RequestSet
        requestSet.Add(request)
        resultDataSet = GetDataSet(context, requestSet)

        If resultDataSet IsNot Nothing AndAlso resultDataSet.Tables.Count > 0 AndAlso resultDataSet.Tables(0).Rows.Count > 0 Then
            result.AddRange(From dr As DataRow In resultDataSet.Tables(0).Rows Select GetGetPaymentInformationOutput(dr))
        End If

        Return result

    End Function

    Private Shared Function GetGetPaymentInformationOutput(dr As DataRow) As GetPaymentInformationOutput
        Dim result As New GetPaymentInformationOutput

        ' Unlike the other mappers, these keys use mixed case. Each key must name a column of the
        ' first result table or DataRow.Item throws, and HandleNull gets the target type before
        ' the cast.
        result.RowId = CType(HandleNull(GetType(Int32), dr.Item("ROW_ID")), Int32)
        result.PayorMasterCustomerId = CType(HandleNull(GetType(String), dr.Item("Payor_Master_Customer_Id")), String)
        result.PayorSubCustomerId = CType(HandleNull(GetType(Int32), dr.Item("Payor_Sub_Customer_Id")), Int32)
        result.PayorName = CType(HandleNull(GetType(String), dr.Item("Payor_Name")), String)
        result.ReceiptTypeCode = CType(HandleNull(GetType(String), dr.Item("Receipt_Type_Code")), String)
        result.ReceipTypeDescription = CType(HandleNull(GetType(String), dr.Item("Receip_Type_Descr")), String)
        result.TransactionTypeCode = CType(HandleNull(GetType(String), dr.Item("Transaction_Type_Code")), String)
        result.TransactionTypeDescription = CType(HandleNull(GetType(String), dr.Item("Transaction_Type_Descr")), String)
        result.TransactionAmount = CType(HandleNull(GetType(Decimal), dr.Item("Transaction_Amount")), Decimal)
        result.TransactionDate = CType(HandleNull(GetType(Date), dr.Item("Transaction_Date")), Date)

        Return result

    End Function

End Class
End Namespace
