' Calls the table valued function dbo.DRATATIX_UDF_GET_AssociateMemberCount for one order line and
' associate status code, and returns its rows as DRATATIXGetAssociateMemberCountOutput objects
' holding two integer counts. GetData builds the SELECT text, runs it as a single SimpleRequest
' through [Global].GetDataSet, and maps each row of the first table with the private mapper.
Imports Milerel.DataAccess
Imports Milerel.API.Core

Namespace DatabaseInfo.Functions.TableValued
	<Serializable()> 
	Public Class DRATATIXGetAssociateMemberCountOutput
		Public Property AssociateMemberCount() As Int32

		Public Property AllowedMembershipassociatesCount() As Int32

	End Class

Public Class DRATATIXGetAssociateMemberCount

	Const CFunctionName As String = "dbo.DRATATIX_UDF_GET_AssociateMemberCount"
	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

	''' <summary>
	''' Fetches data from dbo.DRATATIX_UDF_GET_AssociateMemberCount table valued function
	''' </summary>
	Public Shared Function GetData(ByVal context As BusinessContext,ByVal IpOrderNumber as String,ByVal IpOrderLineNumber as Integer,ByVal IpAssociateStatusCode as String) As List(Of DRATATIXGetAssociateMemberCountOutput)

		_logger.Debug(context, "Executing dbo.DRATATIX_UDF_GET_AssociateMemberCount.GetData")

		Dim ds As DataSet = Nothing
		Dim sql As New System.Text.StringBuilder
		Dim response As New List(Of DRATATIXGetAssociateMemberCountOutput)

		sql.AppendLine(string.Format("SELECT * FROM {0} ", CFunctionName))
		sql.AppendLine("(")
		
		sql.Append(TIMSS.Common.Functions.QuoteString(IpOrderNumber))
		sql.Append(",")
		
		sql.Append(IpOrderLineNumber)
		sql.Append(",")
		
		
		sql.Append(TIMSS.Common.Functions.QuoteString(IpAssociateStatusCode))
		sql.AppendLine(")")

		Dim s As New SimpleRequest(CFunctionName, sql.ToString, Nothing)

		Dim rs As New RequestSet
		rs.Add(s)
		ds = [Global].GetDataSet(context, rs)

		'Map values from returned data row to the entity
		If (Not ds Is Nothing) AndAlso (ds.Tables.Count > 0) AndAlso (ds.TABLES(0).Rows.Count > 0) Then
			response.AddRange((From dr As DataRow In ds.Tables(0).Rows Select GetDRATATIXGetAssociateMemberCountOutput(dr)))
		End If

 		Return response
	End Function

	Private Shared Function GetDRATATIXGetAssociateMemberCountOutput(ByVal dr As DataRow) As DRATATIXGetAssociateMemberCountOutput
		Dim DRATATIXGetAssociateMemberCountOutputResponse As New DRATATIXGetAssociateMemberCountOutput
		' Both counts are cast with CInt after HandleNull, and a missing column makes DataRow.Item
		' throw.
		DRATATIXGetAssociateMemberCountOutputResponse.AssociateMemberCount =CInt(Milerel.API.Core.Functions.HandleNull(GetType(System.Int32), dr.Item("ASSOCIATE_MEMBER_COUNT")))
		DRATATIXGetAssociateMemberCountOutputResponse.AllowedMembershipassociatesCount =CInt(Milerel.API.Core.Functions.HandleNull(GetType(System.Int32), dr.Item("ALLOWED_MEMBERSHIPASSOCIATES_COUNT")))

		Return DRATATIXGetAssociateMemberCountOutputResponse
    End Function
End Class
End Namespace
