' Calls the SQL scalar function dbo.udf_GetDefaultShipVia with organization, unit, address,
' product and rate values and returns its String result. GetData writes the six arguments into a
' SELECT statement and runs it as one request through [Global].GetDataSet. It then takes the first
' cell of the first row and passes it through HandleNull twice, first untyped and then typed as
' String.
Imports System.Text
Imports System.Data
Imports Milerel.Logging
Imports Milerel.DataAccess
Imports Milerel.API.Core
Imports TIMSS.Common.Functions


Namespace DatabaseInfo.Functions.ScalarValued
Public Class GetDefaultShipVia
	Public Shared Function GetData(ByVal context As BusinessContext, _
																			ByVal IpOrganizationId As String, 
																			ByVal IpOrganizationUnitId As String, 
																			ByVal IpAddressId As Long, 
																			ByVal IpProductId As Long, 
																			ByVal IpRateStructure As String, 
																			ByVal IpRateCode As String) As String

		_logger.Debug( context, "Executing dbo.udf_GetDefaultShipVia.GetData" )

		Dim ds As DataSet = Nothing
		Dim oSQL As StringBuilder = New StringBuilder()
		Dim result As String

		' For example, address 5 and product 9 produce SELECT dbo.udf_GetDefaultShipVia, a line
		' holding the opening parenthesis, then the quoted organization and unit, 5,9, the quoted
		' rate structure and rate code, and the closing parenthesis.
		oSQL.AppendLine(String.format("SELECT {0} ", CFunctionName))
		oSQL.AppendLine("(")
		oSQL.Append(QuoteString(IpOrganizationId))
		oSQL.Append(",")
		oSQL.Append(QuoteString(IpOrganizationUnitId))
		oSQL.Append(",")
		oSQL.Append(IpAddressId)
		oSQL.Append(",")
		oSQL.Append(IpProductId)
		oSQL.Append(",")
		oSQL.Append(QuoteString(IpRateStructure))
		oSQL.Append(",")
		oSQL.Append(QuoteString(IpRateCode))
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
		
	Private Const CFunctionName As String = "dbo.udf_GetDefaultShipVia"
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#End Region

End Class
End Namespace
