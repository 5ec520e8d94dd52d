' Queries the database table-valued function dbo.UDF_SearchAddlConstituentInfo and turns each
' returned row into a typed result object. GetData builds the SELECT text from three string
' arguments and wraps it in a SimpleRequest inside a RequestSet. It passes that set with the
' business context to GetDataSet, then hands each row of the first returned table to
' GetSearchAddlConstituentInfoOutput. The only shared state is the constant function name and a
' class-level logger.
Imports DataProvider_exAcumat_Data
Imports Microsoft.VisualBasic
Imports Newtonsoft.Json
Imports Milerel.API.Core
Imports Milerel.DataAccess
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Dynamic
Imports System.Linq
Imports System.Text
Imports TIMSS
Imports TIMSS.Enums
Imports TIMSS.Extensions
Imports TIMSS.Interfaces


Namespace DatabaseInfo.Functions.TableValued

	''' <summary>
	''' Holds one result row; the mapper below fills every property from a column of the same
	''' meaning.
	''' </summary>
	<Serializable()>
	Public Class SearchAddlConstituentInfoOutput
		Public Property MasterCustomerId As String
		Public Property SubCustomerId As Integer
		Public Property RecordTypeCode As String
		Public Property Membership As String
		Public Property BeginDate As DateTime
		Public Property CycleEndDate As DateTime
		Public Property GraceDate As DateTime
		Public Property StatusDescription As String
		Public Property FulfillStatusCode As String
		Public Property PrimaryMasterCustomerId As String
		Public Property PrimarySubCustomerId As Integer
		Public Property PrimaryEmployerLabelName As String
	End Class

	Public Class SearchAddlConstituentInfo
		''' <summary>
		''' Serves both as the function name inside the SQL text and as the name given to the
		''' SimpleRequest.
		''' </summary>
		Private Const CFunctionName As String = "dbo.UDF_SearchAddlConstituentInfo"
		Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()
		Public Shared Function GetData(context as API.Core.BusinessContext,IpOrganizationId As String,IpOrganizationUnitId As String,IpCustomerids As String) As List(Of SearchAddlConstituentInfoOutput)
			_logger.Debug(context,"Executing dbo.UDF_SearchAddlConstituentInfo.GetData")

			Dim results As DataSet = Nothing
			Dim sqlTxt As New StringBuilder
			Dim sqlOutput As New List(Of SearchAddlConstituentInfoOutput)
			' Each argument goes through QuoteString before being joined with commas, so the
			' finished text reads as SELECT * FROM dbo.UDF_SearchAddlConstituentInfo, then ( on
			' its own line, then the three quoted values and a closing parenthesis.
			sqlTxt.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
			sqlTxt.AppendLine("(")
			sqlTxt.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationId)) 'IpOrganizationId
			sqlTxt.Append(",")
			sqlTxt.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationUnitId)) 'IpOrganizationUnitId
			sqlTxt.Append(",")
			sqlTxt.Append(TIMSS.Common.Functions.QuoteString(IpCustomerids)) 'IpCustomerids
			sqlTxt.AppendLine(")")

			' The request carries its name and SQL text, with Nothing for its third argument.
			Dim request As New SimpleRequest(CFunctionName, sqlTxt.ToString, Nothing)
			Dim requestSet As New RequestSet()
			requestSet.Add(request)
			results = GetDataSet(context, requestSet)
			' If there is no DataSet, no table or no row, the caller gets an empty list rather
			' than Nothing; only the first table is ever read.
			If results IsNot Nothing AndAlso results.Tables.Count > 0 AndAlso results.Tables(0).Rows.Count > 0 Then
				' AddRange runs the query here, mapping rows in their returned order.
				sqlOutput.AddRange(From dr As DataRow In results.Tables(0).Rows Select GetSearchAddlConstituentInfoOutput(dr))
			End If
			Return sqlOutput
		End Function
		''' <summary>
		''' Every column named below must exist in the row, or the DataRow indexer throws an
		''' ArgumentException.
		''' </summary>
		Private Shared Function GetSearchAddlConstituentInfoOutput(dr As DataRow) As SearchAddlConstituentInfoOutput
			Dim output As New SearchAddlConstituentInfoOutput
			' The target type is passed to HandleNull together with the raw column value, and
			' CType then converts what it returns.
			output.MasterCustomerId = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("MASTER_CUSTOMER_ID")), String)
			output.SubCustomerId = CType(Milerel.API.Core.Functions.HandleNull(GetType(Integer), dr("SUB_CUSTOMER_ID")), Integer)
			output.RecordTypeCode = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("RECORD_TYPE_CODE")), String)
			output.Membership = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("MEMBERSHIP")), String)
			output.BeginDate = CType(Milerel.API.Core.Functions.HandleNull(GetType(DateTime), dr("BEGIN_DATE")), DateTime)
			output.CycleEndDate = CType(Milerel.API.Core.Functions.HandleNull(GetType(DateTime), dr("CYCLE_END_DATE")), DateTime)
			output.GraceDate = CType(Milerel.API.Core.Functions.HandleNull(GetType(DateTime), dr("GRACE_DATE")), DateTime)
			' The column is STATUS_DESCR, not a name matching the property.
			output.StatusDescription = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("STATUS_DESCR")), String)
			output.FulfillStatusCode = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("FULFILL_STATUS_CODE")), String)
			output.PrimaryMasterCustomerId = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("PRIMARY_MASTER_CUSTOMER_ID")), String)
			output.PrimarySubCustomerId = CType(Milerel.API.Core.Functions.HandleNull(GetType(Integer), dr("PRIMARY_SUB_CUSTOMER_ID")), Integer)
			output.PrimaryEmployerLabelName = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr("PRIMARY_EMPLOYER_LABEL_NAME")), String)

			Return output
		End Function
	End Class
End Namespace
