' Calls the SQL scalar function dbo.udf_GetPrimarySearchGroupForCustomer for one master customer
' id and sub-customer number and returns its String result. GetData writes both arguments into a
' SELECT statement and runs it as a single request through [Global].GetDataSet. It then reads the
' first cell of the first row.
Imports System.Text
Imports System.Data
Imports Milerel.Logging
Imports Milerel.DataAccess
Imports Milerel.API.Core
Imports TIMSS.Common.Functions


Namespace DatabaseInfo.Functions.ScalarValued
Public Class GetPrimarySearchGroupForCustomer
	Public Shared Function GetData(ByVal context As BusinessContext, _
																			ByVal IpMasterCustomerId As String, 
																			ByVal IpSubCustomerId As Integer) As String

		_logger.Debug( context, "Executing dbo.udf_GetPrimarySearchGroupForCustomer.GetData" )

		Dim ds As DataSet = Nothing
		Dim oSQL As StringBuilder = New StringBuilder()
		Dim result As String

		oSQL.AppendLine(String.format("SELECT {0} ", CFunctionName))
		oSQL.AppendLine("(")
		oSQL.Append(QuoteString(IpMasterCustomerId))
		oSQL.Append(",")
		oSQL.Append(IpSubCustomerId)
		oSQL.AppendLine(")")
		Dim request As SimpleRequest = New SimpleRequest(CFunctionName, oSQL.ToString, Nothing )
		Dim requestSet As RequestSet = New RequestSet
		requestSet.Add(request)
		ds = [Global].GetDataSet(context, requestSet)

		' When the dataset is Nothing, has no tables or has an empty first table, result is never
		' assigned and is still Nothing when it reaches the typed HandleNull call.
		If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
			result = Milerel.API.Core.Functions.HandleNull(ds.Tables(0).Rows(0)(0))
		End If

		Return Milerel.API.Core.Functions.HandleNull(GetType(System.String), result)
	End Function

#Region " Private Members "
		
	Private Const CFunctionName As String = "dbo.udf_GetPrimarySearchGroupForCustomer"
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#End Region

End Class
End Namespace
