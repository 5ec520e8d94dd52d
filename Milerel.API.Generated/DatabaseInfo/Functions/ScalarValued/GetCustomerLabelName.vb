' Calls the SQL scalar function dbo.GetCustomerLabelName for one customer and returns its value as
' a String. GetData writes both arguments into a SELECT statement and sends it as a single request
' through [Global].GetDataSet. It then reads the first column of the first row. The shared logger
' and the function-name constant are the class's only state.
Imports System.Text
Imports System.Data
Imports Milerel.Logging
Imports Milerel.DataAccess
Imports Milerel.API.Core
Imports TIMSS.Common.Functions


Namespace DatabaseInfo.Functions.ScalarValued
Public Class GetCustomerLabelName
	Public Shared Function GetData(ByVal context As BusinessContext, _
																			ByVal PcustomerId As String, 
																			ByVal PsubCustomerId As Decimal) As String

		_logger.Debug( context, "Executing dbo.GetCustomerLabelName.GetData" )

		Dim ds As DataSet = Nothing
		Dim oSQL As StringBuilder = New StringBuilder()
		Dim result As String

		oSQL.AppendLine(String.format("SELECT {0} ", CFunctionName))
		oSQL.AppendLine("(")
		' Arguments are positional: the quoted customer id must come first and the unquoted
		' sub-customer number second, in the function's parameter order.
		oSQL.Append(QuoteString(PcustomerId))
		oSQL.Append(",")
		oSQL.Append(PsubCustomerId)
		oSQL.AppendLine(")")
		Dim request As SimpleRequest = New SimpleRequest(CFunctionName, oSQL.ToString, Nothing )
		Dim requestSet As RequestSet = New RequestSet
		requestSet.Add(request)
		ds = [Global].GetDataSet(context, requestSet)

		If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
			result = Milerel.API.Core.Functions.HandleNull(ds.Tables(0).Rows(0)(0))
		End If

		Return Milerel.API.Core.Functions.HandleNull(GetType(System.String), result)
	End Function

#Region " Private Members "
		
	Private Const CFunctionName As String = "dbo.GetCustomerLabelName"
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#End Region

End Class
End Namespace
