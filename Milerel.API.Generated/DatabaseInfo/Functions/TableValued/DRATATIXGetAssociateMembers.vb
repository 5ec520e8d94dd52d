' Calls dbo.DRATATIX_UDF_GET_AssociateMembers for one order line and associate status code. It
' returns one DRATATIXGetAssociateMembersOutput per returned row, holding customer ids, a label
' name and a facility card number. GetData builds the SELECT text, runs it through
' [Global].GetDataSet as a one-request RequestSet, and passes each row of the first table to the
' private mapper.
Imports Milerel.DataAccess
Imports Milerel.API.Core

Namespace DatabaseInfo.Functions.TableValued
	<Serializable()> 
	Public Class DRATATIXGetAssociateMembersOutput
		Public Property MasterCustomerId() As String

		''' <summary>
		''' Integer, unlike the String MasterCustomerId; the mapper reads it with CInt from
		''' SUB_CUSTOMER_ID.
		''' </summary>
		Public Property SubCustomerId() As Int32

		Public Property LabelName() As String

		''' <summary>
		''' Read from the FACILITY_CARD_NO column, whose name differs from this property's.
		''' </summary>
		Public Property FacilityCardNumber() As String

	End Class

''' <summary>
''' This builds its request the same way as DRATATIXGetAssociateMemberCount and takes the same three
''' arguments, so both read the same order line and status filter.
''' </summary>
Public Class DRATATIXGetAssociateMembers

	Const CFunctionName As String = "dbo.DRATATIX_UDF_GET_AssociateMembers"
	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

	''' <summary>
	''' Fetches data from dbo.DRATATIX_UDF_GET_AssociateMembers table valued function
	''' </summary>
	Public Shared Function GetData(ByVal context As BusinessContext, ByVal IpOrderNumber as String,ByVal IpOrderLineNumber as Integer,ByVal IpAssociateStatusCode as String) As List(Of DRATATIXGetAssociateMembersOutput)

		_logger.Debug(context, "Executing dbo.DRATATIX_UDF_GET_AssociateMembers.GetData")

		Dim ds As DataSet = Nothing
		Dim sql As New System.Text.StringBuilder
		Dim response As New List(Of DRATATIXGetAssociateMembersOutput)

		sql.AppendLine(string.Format("SELECT * FROM {0} ", CFunctionName))
		sql.AppendLine("(")
		
		sql.Append(TIMSS.Common.Functions.QuoteString(IpOrderNumber))
		sql.Append(",")
		
		' The Integer line number is appended unquoted between the two QuoteString values.
		' Swapping the argument order would pass values to the wrong function parameters.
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
			response.AddRange((From dr As DataRow In ds.Tables(0).Rows Select GetDRATATIXGetAssociateMembersOutput(dr)))
		End If

 		Return response
	End Function

	Private Shared Function GetDRATATIXGetAssociateMembersOutput(ByVal dr As DataRow) As DRATATIXGetAssociateMembersOutput
		Dim DRATATIXGetAssociateMembersOutputResponse As New DRATATIXGetAssociateMembersOutput
		' Columns are read by name, so DataRow.Item throws if the function stops returning any of
		' these four.
		DRATATIXGetAssociateMembersOutputResponse.MasterCustomerId =CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("MASTER_CUSTOMER_ID")))
		DRATATIXGetAssociateMembersOutputResponse.SubCustomerId =CInt(Milerel.API.Core.Functions.HandleNull(GetType(System.Int32), dr.Item("SUB_CUSTOMER_ID")))
		DRATATIXGetAssociateMembersOutputResponse.LabelName =CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("LABEL_NAME")))
		DRATATIXGetAssociateMembersOutputResponse.FacilityCardNumber =CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("FACILITY_CARD_NO")))

		Return DRATATIXGetAssociateMembersOutputResponse
    End Function
End Class
End Namespace
