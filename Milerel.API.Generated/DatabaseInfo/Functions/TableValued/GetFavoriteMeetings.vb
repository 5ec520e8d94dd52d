' Runs the table-valued function dbo.udf_GetFavoriteMeetings for a user, organization,
' organization unit and master-products argument, and turns each returned row into a typed
' GetFavoriteMeetingsOutput. GetData builds the SELECT text and sends it as a single request
' through the shared data access layer. It then passes every row of the first result table to
' GetGetFavoriteMeetingsOutput, which copies thirteen named columns onto the output properties.
Option Strict On
Imports Milerel.Logging
Imports Milerel.API.Core
Namespace DatabaseInfo.Functions.TableValued
#Region "Output class"
	''' <summary>
	''' Serializable lets instances go through .NET serialization; each property holds one column of
	''' a result row, filled by GetGetFavoriteMeetingsOutput.
	''' </summary>
	<Serializable()> _
    Public Class GetFavoriteMeetingsOutput
		Public Property ProductId As Long
		Public Property Location As String
		Public Property ShortName As String
		Public Property LongName As String
		Public Property ProductTypeCode As String
		Public Property StartDate As Date
		Public Property EndDate As Date
		Public Property MultiDayFlag As Boolean
		Public Property TimeZoneCode As String
		Public Property MembersOnlyFlag As Boolean
		Public Property MasterProductFlag As Boolean
		Public Property SortOrder As Integer
		''' <summary>
		''' Filled from the USR_Y_CCC_FLAG column, not from a column matching the property name.
		''' </summary>
		Public Property DRATATIXCccFlag As Boolean
	End Class
#End Region
#Region "GetData"
	Public Class GetFavoriteMeetings
		''' <summary>
		''' The schema-qualified function name is used both in the SELECT text and as the request's
		''' name.
		''' </summary>
		Const CFunctionName As String = "dbo." + "udf_GetFavoriteMeetings"
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
		''' <summary>
		''' All four arguments are strings and go into the SQL text in this order, which must match
		''' the function's parameter order; the result is an empty list, never Nothing, when no rows
		''' come back.
		''' </summary>
		Public Shared Function GetData(context As BusinessContext, Userid As String, Orgid As String, Orgunitid As String, Masterproductsonly As String) As List(Of GetFavoriteMeetingsOutput)
			_logger.Debug(context, "Executing dbo.udf_GetFavoriteMeetings.GetData")
			
			Dim dsResults As DataSet = Nothing
			Dim sbSQLCommand As New System.Text.StringBuilder
		
			Dim output As New List(Of GetFavoriteMeetingsOutput)
			
			' With arguments a, b, c and d the command has three lines: "SELECT * FROM
			' dbo.udf_GetFavoriteMeetings ", "(" and "a,b,c,d)", where each argument is first
			' passed through QuoteString.
			sbSQLCommand.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
			sbSQLCommand.AppendLine("(")
			sbSQLCommand.Append(TIMSS.Common.Functions.QuoteString(Userid))
			sbSQLCommand.Append(",")
			sbSQLCommand.Append(TIMSS.Common.Functions.QuoteString(Orgid))
			sbSQLCommand.Append(",")
			sbSQLCommand.Append(TIMSS.Common.Functions.QuoteString(Orgunitid))
			sbSQLCommand.Append(",")
			sbSQLCommand.Append(TIMSS.Common.Functions.QuoteString(Masterproductsonly))
			sbSQLCommand.AppendLine(")")

			Dim rSearch As New Milerel.DataAccess.SimpleRequest(CFunctionName, sbSQLCommand.ToString, Nothing)
			Dim rs As New Milerel.DataAccess.RequestSet
			rs.Add(rSearch)
			dsResults = [Global].GetDataSet(context, rs)
			
			' Guards against a Nothing data set or one with no tables; only the first table is
			' read, and any further tables are ignored.
			If dsResults Is Nothing = False AndAlso dsResults.Tables.Count > 0 Then
				If dsResults.Tables(0).Rows.Count > 0 Then
					' DataRowCollection is not generic, so Option Strict needs the DirectCast to a
					' DataRow; rows are added in the order the table holds them.
					output.AddRange(From dr In dsResults.Tables(0).Rows Let r As DataRow = DirectCast(dr, DataRow) Select GetGetFavoriteMeetingsOutput(r))
				End If
			End If
			
			Return output
			
		End Function
		
		Private Shared Function GetGetFavoriteMeetingsOutput(dr As DataRow) As GetFavoriteMeetingsOutput
			
			Dim ret As New GetFavoriteMeetingsOutput
			
			' Each column passes through HandleNull with its target type before the cast; if a
			' column name is absent from the row, DataRow.Item throws an ArgumentException.
			ret.ProductId = CType(Milerel.API.Core.Functions.HandleNull(GetType(Long), dr.Item("PRODUCT_ID")), Long)
			ret.Location = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr.Item("LOCATION")), String)
			ret.ShortName = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr.Item("SHORT_NAME")), String)
			ret.LongName = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr.Item("LONG_NAME")), String)
			ret.ProductTypeCode = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr.Item("PRODUCT_TYPE_CODE")), String)
			ret.StartDate = CType(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr.Item("START_DATE")), Date)
			ret.EndDate = CType(Milerel.API.Core.Functions.HandleNull(GetType(Date), dr.Item("END_DATE")), Date)
			ret.MultiDayFlag = CType(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("MULTI_DAY_FLAG")), Boolean)
			ret.TimeZoneCode = CType(Milerel.API.Core.Functions.HandleNull(GetType(String), dr.Item("TIME_ZONE_CODE")), String)
			ret.MembersOnlyFlag = CType(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("MEMBERS_ONLY_FLAG")), Boolean)
			ret.MasterProductFlag = CType(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("MASTER_PRODUCT_FLAG")), Boolean)
			ret.SortOrder = CType(Milerel.API.Core.Functions.HandleNull(GetType(Integer), dr.Item("SORT_ORDER")), Integer)
			ret.DRATATIXCccFlag = CType(Milerel.API.Core.Functions.HandleNull(GetType(Boolean), dr.Item("USR_Y_CCC_FLAG")), Boolean)

			Return ret
			
		End Function
		
	End Class
#End Region
End Namespace
