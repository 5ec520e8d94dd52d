' Builds a SELECT over the dbo.udf_getPayMethodInfo table-valued function from a customer id,
' sub-customer number, organization and organization unit, runs it through the shared data layer,
' and turns each row of the first result table into a GetPayMethodInfoOutput. GetData assembles
' the SQL text, wraps it as the single request in a RequestSet and passes it to
' [Global].GetDataSet. GetGetPayMethodInfoOutput then copies each row's columns by name into the
' output type.
#Region "Usings"
Imports Milerel.Logging
Imports System.Data
Imports System.Text
Imports Milerel.API.Core
Imports Milerel.DataAccess
Imports TIMSS.Common
Imports System.Linq
Imports Milerel.Common.Core
#End Region

Namespace DatabaseInfo.Functions.TableValued

    ''' <summary>
    ''' Serializable row shape for the function's result; GetGetPayMethodInfoOutput fills each
    ''' property from one result column.
    ''' </summary>
    <Global.System.Serializable()>
    Public Class GetPayMethodInfoOutput

        Public Property Autopaymethodcode As String
        Public Property Ccddinformation As String
        Public Property Paymenttypeid As Long
        Public Property Recipttypecode As String
        Public Property Routingnumber As String
        Public Property Bankname As String
        Public Property Bankaccountnumber As String
        Public Property BeginDate As DateTime
        Public Property EndDate As DateTime
        ''' <summary>
        ''' Filled from the USR_Y_AO_RECEIPT column, so the property name does not match its source
        ''' column.
        ''' </summary>
        Public Property DRATATIXAoReceipt As Boolean

    End Class

    Public Class GetPayMethodInfo

        Private Const CFunctionName As String = "dbo.udf_getPayMethodInfo"
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <remarks>
        ''' SQL: SELECT * FROM dbo.udf_getPayMethodInfo('MASTER_CUSTOMER_ID','SUB_CUSTOMER_ID','ORG','ORG_UNIT') 
        ''' </remarks>
        Public Shared Function GetData(ByVal context As BusinessContext, ByVal IpMasterCustomerId As String, ByVal IpSubcustomerId As Integer, ByVal OrganizationId As String, ByVal OrganizationUnitId As String) As List(Of GetPayMethodInfoOutput)

            _logger.Debug(context, $"Executing dbo.udf_getPayMethodInfo.GetData")
            Dim ds As DataSet = Nothing
            Dim sb As New StringBuilder()

            Dim results As New List(Of GetPayMethodInfoOutput)()

            ' The text spans several lines. For example, a sub-customer of 2 gives a line with the
            ' function name, a "(" line, then the quoted customer id, ",2,", the quoted
            ' organization, ",", the quoted unit and ")".
            sb.AppendLine($"SELECT * FROM {CFunctionName} ")
            sb.AppendLine("(")
            sb.Append(QuoteString(IpMasterCustomerId))
            sb.Append(",")
            ' The integer is appended as bare digits, while the three string arguments go through
            ' QuoteString.
            sb.Append(IpSubcustomerId)
            sb.Append(",")
            sb.Append(QuoteString(OrganizationId))
            sb.Append(",")
            sb.Append(QuoteString(OrganizationUnitId))
            sb.AppendLine(")")


            Dim request As New SimpleRequest(CFunctionName, sb.ToString(), Nothing)
            Dim reqset As New RequestSet()
            reqset.Add(request)
            ds = [Global].GetDataSet(context, reqset)
            ' Only the first table is read. A null DataSet, no tables or no rows all leave the
            ' list empty, so callers get an empty list rather than Nothing.
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                results.AddRange((From dr As DataRow In ds.Tables(0).Rows Select GetGetPayMethodInfoOutput(dr)))
            End If

            Return results
        End Function
        Private Shared Function GetGetPayMethodInfoOutput(dr As DataRow) As GetPayMethodInfoOutput

            Dim objectGetPayMethodInfoOutput As New GetPayMethodInfoOutput()
            ' Columns are looked up by exact name, so if the function stops returning one of these
            ' columns the DataRow indexer throws.
            objectGetPayMethodInfoOutput.Autopaymethodcode = HandleNull(GetType(String), dr("AutoPayMethodCode"))
            objectGetPayMethodInfoOutput.Ccddinformation = HandleNull(GetType(String), dr("CCDDInformation"))
            objectGetPayMethodInfoOutput.Paymenttypeid = HandleNull(GetType(Long), dr("PaymentTypeId"))
            objectGetPayMethodInfoOutput.Recipttypecode = HandleNull(GetType(String), dr("ReciptTypeCode"))
            objectGetPayMethodInfoOutput.Routingnumber = HandleNull(GetType(String), dr("RoutingNumber"))
            objectGetPayMethodInfoOutput.Bankname = HandleNull(GetType(String), dr("BankName"))
            objectGetPayMethodInfoOutput.Bankaccountnumber = HandleNull(GetType(String), dr("BankAccountNumber"))
            objectGetPayMethodInfoOutput.BeginDate = HandleNull(GetType(Date), dr("BEGIN_DATE"))
            objectGetPayMethodInfoOutput.EndDate = HandleNull(GetType(Date), dr("END_DATE"))
            objectGetPayMethodInfoOutput.DRATATIXAoReceipt = HandleNull(GetType(Boolean), dr("USR_Y_AO_RECEIPT"))

            Return objectGetPayMethodInfoOutput
        End Function

    End Class

End Namespace
