' Runs the SQL table-valued function dbo.UDF_SEARCH_PRODUCT_INFO with fourteen filter and paging
' arguments and turns every returned row into a SearchProductInfoOutput. GetData writes the
' arguments into a SELECT * FROM statement in the function's parameter order and sends it as one
' request through [Global].GetDataSet. Each row of the first table is then mapped through
' GetSearchProductInfoOutput. The mapper reads columns by name, so the function's result columns
' and the property list here must stay in step.
Imports System.Text
Imports System.Data
Imports Milerel.Logging
Imports Milerel.DataAccess
Imports Milerel.API.Core
Imports TIMSS.Common.Functions


Namespace DatabaseInfo.Functions.TableValued
Public Class SearchProductInfo


	''' <summary>
	''' String arguments and the order date are passed through QuoteString, while IpProductId,
	''' IpPageSize and IpPageNumber are written unquoted. Because those three and IpOrderDate are
	''' value types, a caller cannot pass Nothing for them.
	''' </summary>
	Public Shared Function GetData(ByVal context As BusinessContext, _
																			ByVal IpOrganizationId As String, 
																			ByVal IpOrganizationUnitId As String, 
																			ByVal IpProductId As Long, 
																			ByVal IpParentProduct As String, 
																			ByVal IpProductCode As String, 
																			ByVal IpSubsystem As String, 
																			ByVal IpProductName As String, 
																			ByVal IpProductClass As String, 
																			ByVal IpProductTypeCode As String, 
																			ByVal IpOrderDate As DateTime, 
																			ByVal IpIsPackageProduct As String, 
																			ByVal IpIsSubProduct As String, 
																			ByVal IpPageSize As Integer, 
																			ByVal IpPageNumber As Integer) As List(Of SearchProductInfoOutput)

		_logger.Debug( context, "Executing dbo.UDF_SEARCH_PRODUCT_INFO.GetData" )

		Dim ds As DataSet = Nothing
		Dim oSQL As StringBuilder = New StringBuilder()
		' The list is created before the query runs, so a missing, table-less or empty dataset
		' yields an empty list rather than Nothing.
		Dim result As List(Of SearchProductInfoOutput) = New List(Of SearchProductInfoOutput)()

		oSQL.AppendLine(String.format("SELECT * FROM {0} ", CFunctionName))
		oSQL.AppendLine("(")
		' Arguments are positional: inserting, removing or reordering an Append pair shifts every
		' later value into the wrong parameter of the SQL function.
		oSQL.Append(QuoteString(IpOrganizationId))
		oSQL.Append(",")
		oSQL.Append(QuoteString(IpOrganizationUnitId))
		oSQL.Append(",")
		oSQL.Append(IpProductId)
		oSQL.Append(",")
		oSQL.Append(QuoteString(IpParentProduct))
		oSQL.Append(",")
		oSQL.Append(QuoteString(IpProductCode))
		oSQL.Append(",")
		oSQL.Append(QuoteString(IpSubsystem))
		oSQL.Append(",")
		oSQL.Append(QuoteString(IpProductName))
		oSQL.Append(",")
		oSQL.Append(QuoteString(IpProductClass))
		oSQL.Append(",")
		oSQL.Append(QuoteString(IpProductTypeCode))
		oSQL.Append(",")
		' The order date is first turned into text by InvariantDateFormat and then passed through
		' QuoteString like the string arguments.
		oSQL.Append(QuoteString(InvariantDateFormat(IpOrderDate )))
		oSQL.Append(",")
		oSQL.Append(QuoteString(IpIsPackageProduct))
		oSQL.Append(",")
		oSQL.Append(QuoteString(IpIsSubProduct))
		oSQL.Append(",")
		' Page size and page number close the argument list. For example, size 20 and page 3 end
		' the statement with 20,3 and the closing parenthesis, and the function decides which rows
		' that page covers.
		oSQL.Append(IpPageSize)
		oSQL.Append(",")
		oSQL.Append(IpPageNumber)
		oSQL.AppendLine(")")
		Dim request As SimpleRequest = New SimpleRequest(CFunctionName, oSQL.ToString, Nothing )
		Dim requestSet As RequestSet = New RequestSet
		requestSet.Add(request)
		' GetDataSet runs the one-request set, and only its first table is read below.
		ds = [Global].GetDataSet(context, requestSet)
		
		If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
			' DataRowCollection is not generic, so each item is cast to DataRow before being
			' projected through GetSearchProductInfoOutput. AddRange keeps the table's row order.
			result.AddRange( (From dr in ds.Tables(0).Rows
																		Select CType(dr, DataRow)).Select(Function(dr As DataRow) GetSearchProductInfoOutput(dr)))
		End If

		Return result

	End Function

	''' <summary>
	''' Builds one output object from a row by reading each column by name and converting it with
	''' the typed HandleNull overload that matches the property. If a column name is missing from
	''' the row, the DataRow indexer throws ArgumentException, which ends the whole GetData call.
	''' </summary>
	Private Shared Function GetSearchProductInfoOutput(ByVal dr As DataRow) As SearchProductInfoOutput

		 dim result As SearchProductInfoOutput = New SearchProductInfoOutput

			' TOTAL_REC_COUNT is read on every row rather than once, so each item carries whatever
			' count the function placed in that row.
			result.TotalRecCount = Milerel.API.Core.Functions.HandleNull(GetType(System.Int64), dr("TOTAL_REC_COUNT"))
			result.ProductId = Milerel.API.Core.Functions.HandleNull(GetType(System.Int64), dr("PRODUCT_ID"))
			result.ParentProduct = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("PARENT_PRODUCT"))
			result.ProductCode = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("PRODUCT_CODE"))
			result.Subsystem = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("SUBSYSTEM"))
			result.ShortName = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("SHORT_NAME"))
			result.ProductTypeCode = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("PRODUCT_TYPE_CODE"))
			result.ProductClassCode = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("PRODUCT_CLASS_CODE"))
			' Quantities and ids use Int64, capacity, registration and renewal-window counts use
			' Decimal, and the two transcript limits use Int32. Changing a property's type means
			' changing the GetType argument on its line to match.
			result.ProductQuantity = Milerel.API.Core.Functions.HandleNull(GetType(System.Int64), dr("PRODUCT_QTY"))
			result.MembersOnlyFlag = Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr("MEMBERS_ONLY_FLAG"))
			result.ReturnableFlag = Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr("RETURNABLE_FLAG"))
			result.LongName = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("LONG_NAME"))
			' Date columns use GetType(System.DateTime), and what a null date becomes is decided
			' inside HandleNull, not here.
			result.AvailableDate = Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr("AVAILABLE_DATE"))
			result.ExpirationDate = Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr("EXPIRATION_DATE"))
			result.ZeropriceFlag = Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr("ZEROPRICE_FLAG"))
			result.MeetingCapacity = Milerel.API.Core.Functions.HandleNull(GetType(System.Decimal), dr("MTG_CAPACITY"))
			result.MeetingWaitListCapacity = Milerel.API.Core.Functions.HandleNull(GetType(System.Decimal), dr("MTG_WAIT_LIST_CAPACITY"))
			result.MeetingLastRegistrationDate = Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr("MTG_LAST_REGISTRATION_DATE"))
			result.MeetingStartDate = Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr("MTG_START_DATE"))
			result.MeetingEndDate = Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr("MTG_END_DATE"))
			result.MeetingLocation = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("MTG_LOCATION"))
			result.MembershipDefaultStartMask = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("MBR_DEFAULT_START_MASK"))
			result.MembershipDefaultEndMask = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("MBR_DEFAULT_END_MASK"))
			result.MembershipLevel1 = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("MBR_LEVEL1"))
			result.MembershipRecordTypeCode = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("MBR_RECORD_TYPE_CODE"))
			result.RenewableFlag = Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr("RENEWABLE_FLAG"))
			result.UnitOfMeasureCode = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("UNIT_OF_MEASURE_CODE"))
			result.EligibleForFreeShippingFlag = Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr("ELIGIBLE_FOR_FREE_SHIPPING_FLAG"))
			result.SubscriptionFulfillmentTypeCode = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("SUB_FULFILLMENT_TYPE_CODE"))
			result.SubscriptionRenewalWindowCode = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("SUB_RENEW_WINDOW_CODE"))
			result.SubscriptionRenewalWindowNumber = Milerel.API.Core.Functions.HandleNull(GetType(System.Decimal), dr("SUB_RENEW_WINDOW_NUMBER"))
			result.SubscriptionStartIssueCode = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("SUB_START_ISSUE_CODE"))
			result.SubscriptionFrequencyCode = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("SUB_FREQUENCY_CODE"))
			result.MeetingWaitListRegistrations = Milerel.API.Core.Functions.HandleNull(GetType(System.Decimal), dr("MTG_WAIT_LIST_REGISTRATIONS"))
			result.MeetingRegistrations = Milerel.API.Core.Functions.HandleNull(GetType(System.Decimal), dr("MTG_REGISTRATIONS"))
			result.MeetingWaitListAvailable = Milerel.API.Core.Functions.HandleNull(GetType(System.Decimal), dr("MTG_WAIT_LIST_AVAILABLE"))
			result.MeetingRegistartionAvailable = Milerel.API.Core.Functions.HandleNull(GetType(System.Decimal), dr("MTG_REGISTARTION_AVAILABLE"))
			result.TranscriptOfficialTranscriptLimit = Milerel.API.Core.Functions.HandleNull(GetType(System.Int32), dr("TRN_OFFICIAL_TRANSCRIPT_LIMIT"))
			result.TranscriptTimeLimitOnService = Milerel.API.Core.Functions.HandleNull(GetType(System.Int32), dr("TRN_TIME_LIMIT_ON_SERVICE"))
			result.DirectPriceUpdateFlag = Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr("DIRECT_PRICE_UPDATE_FLAG"))
			result.FundRaisingFund = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("FND_FUND"))
			result.FundRaisingCampaign = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("FND_CAMPAIGN"))
			result.FundRaisingAppeal = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("FND_APPEAL"))
			result.FundRaisingMatchingGift = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("FND_MATCHING_GIFT"))
			result.FundRaisingFundExclusiveFlag = Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr("FND_FUND_EXCLUSIVE_FLAG"))
			result.FundRaisingCampaignExclusiveFlag = Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr("FND_CAMPAIGN_EXCLUSIVE_FLAG"))
			result.FundRaisingAppealExclusiveFlag = Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr("FND_APPEAL_EXCLUSIVE_FLAG"))
			result.CertificationCustomerTypeCode = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("CRT_CUSTOMER_TYPE_CODE"))
			result.CertificationCredential = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("CRT_CREDENTIAL"))
			result.CertificationStartDate = Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr("CRT_START_DATE"))
			result.EcdPreorderAvailableDate = Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr("ECD_PREORDER_AVAILABLE_DATE"))
			result.EcdISBN = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("ECD_ISBN"))
			result.EcdNumberOfFiles = Milerel.API.Core.Functions.HandleNull(GetType(System.Decimal), dr("ECD_NO_OF_FILES"))
			' The mapping ends with the ECD columns, so a new column returned by the function is
			' ignored until a matching line is added here.
			result.EcdFilesTitle = Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr("ECD_FILES_TITLE"))
			
		Return result 
	End Function

#Region " Private Members "
		
	''' <summary>
	''' The name is used both in the SQL text and as the first SimpleRequest argument, so changing
	''' it changes both.
	''' </summary>
	Private Const CFunctionName As String = "dbo.UDF_SEARCH_PRODUCT_INFO"
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#End Region

End Class
End Namespace
