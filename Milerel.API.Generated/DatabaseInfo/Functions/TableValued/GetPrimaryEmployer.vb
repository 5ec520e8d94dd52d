' Calls the dbo.udf_GetPrimaryEmployer table-valued function for a customer id, sub-customer
' number and record type, and returns one GetPrimaryEmployerOutput per row of the first result
' table. GetData builds the SQL text and sends it as the only request in a RequestSet through
' [Global].GetDataSet. GetGetPrimaryEmployerOutput then maps each row's three columns by name.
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

    <Global.System.Serializable()>
    Public Class GetPrimaryEmployerOutput

        Public Property MasterCustomerId As String
        Public Property SubcustomerId As Integer
        Public Property EmployerLabelName As String

    End Class

    Public Class GetPrimaryEmployer

        Private Const CFunctionName As String = "dbo.udf_GetPrimaryEmployer"
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <remarks>
        ''' SQL: SELECT * FROM dbo.udf_GetPrimaryEmployer('IpMasterCustomerId','IpSubcustomerId','IpRecordType') 
        ''' </remarks>
        Public Shared Function GetData(ByVal context As BusinessContext, ByVal IpMasterCustomerId As String, ByVal IpSubcustomerId As Integer, ByVal IpRecordType As String) As List(Of GetPrimaryEmployerOutput)

            _logger.Debug(context, $"Executing dbo.udf_GetPrimaryEmployer.GetData")
            Dim ds As DataSet = Nothing
            Dim sb As New StringBuilder()

            Dim results As New List(Of GetPrimaryEmployerOutput)()

            sb.AppendLine($"SELECT * FROM {CFunctionName} ")
            sb.AppendLine("(")
            sb.Append(QuoteString(IpMasterCustomerId))
            sb.Append(",")
            ' Only the sub-customer number is appended unquoted, as digits. A call with 0 puts
            ' ",0," between the quoted customer id and the quoted record type.
            sb.Append(IpSubcustomerId)
            sb.Append(",")
            sb.Append(QuoteString(IpRecordType))
            sb.AppendLine(")")


            Dim request As New SimpleRequest(CFunctionName, sb.ToString(), Nothing)
            Dim reqset As New RequestSet()
            reqset.Add(request)
            ds = [Global].GetDataSet(context, reqset)
            ' Returns an empty list, never Nothing, when the DataSet is missing, has no tables or
            ' has no rows; any tables after the first are ignored.
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                results.AddRange((From dr As DataRow In ds.Tables(0).Rows Select GetGetPrimaryEmployerOutput(dr)))
            End If

            Return results
        End Function
        Private Shared Function GetGetPrimaryEmployerOutput(dr As DataRow) As GetPrimaryEmployerOutput

            Dim objectGetPrimaryEmployerOutput As New GetPrimaryEmployerOutput()
            ' Column names here are upper-case with underscores. A renamed or missing column makes
            ' the DataRow indexer throw instead of yielding a default.
            objectGetPrimaryEmployerOutput.MasterCustomerId = HandleNull(GetType(String), dr("MASTER_CUSTOMER_ID"))
            objectGetPrimaryEmployerOutput.SubcustomerId = HandleNull(GetType(Integer), dr("SUB_CUSTOMER_ID"))
            objectGetPrimaryEmployerOutput.EmployerLabelName = HandleNull(GetType(String), dr("EMPLOYER_LABEL_NAME"))

            Return objectGetPrimaryEmployerOutput
        End Function

    End Class

End Namespace
