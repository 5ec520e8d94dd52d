' Builds a call to the table-valued function dbo.DRATATIX_UDF_SEARCH_PRODUCT_INFO as SQL text and
' maps the rows it returns into typed output objects. The short GetData overload fills in the
' optional criteria with defaults and delegates to the full overload. The full overload writes
' every argument into one SELECT statement in the function's parameter order and sends it as a
' single request. It then passes each row of the first result table to
' GetDRATATIXSearchProductInfoOutput. The only shared state is the function-name constant and the
' class logger.
Imports Milerel.DataAccess
Imports System.Text
Imports TIMSS.Interfaces
Imports Milerel.API.Core

Namespace DatabaseInfo.Functions.TableValued

''' <summary>
''' Runs the table-valued function dbo.DRATATIX_UDF_SEARCH_PRODUCT_INFO and turns each row of its first
''' result table into one DRATATIXSearchProductInfoOutput.
''' </summary>
Public Class DRATATIXSearchProductInfo
#Region "dbo.DRATATIX_UDF_SEARCH_PRODUCT_INFO"
    ''' <summary>
    ''' Used both as the FROM target of the generated SQL and as the name of the request, so
    ''' changing it affects both.
    ''' </summary>
    Private Const CFunctionName As String = "dbo.DRATATIX_UDF_SEARCH_PRODUCT_INFO"
    ''' <summary>
    ''' Shared by all calls; GetData writes one debug entry per call through it.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

	''' <summary>
	''' The parameters are sent positionally, so their order here must match the function's
	''' parameter list exactly. Adding, removing or reordering one shifts every later value into the
	''' wrong slot. This may not raise an error when the types still convert.
	''' </summary>
	''' <summary>The search by product alone: no branch, description, schedule or participant criteria.</summary>
	Public Shared Function GetData(context As BusinessContext, ByVal IpOrganizationId As String, ByVal IpOrganizationUnitId As String,
            ByVal IpProductId As Int64, ByVal IpParentProduct As String, ByVal IpProductCode As String, ByVal IpSubsystem As String,
            ByVal IpProductName As String, ByVal IpProductClass As String, ByVal IpProductTypeCode As String, ByVal IpOrderDate As DateTime,
            ByVal IpIsPackageProduct As String, ByVal IpIsSubProduct As String, ByVal IpPageSize As Int32, ByVal IpPageNumber As Int32) As List(Of DRATATIXSearchProductInfoOutput)
        ' Passes Nothing for the 13 string criteria from IpBranch through IpSchoolGrade, 0 for
        ' both age values, Date.MinValue for both program dates and Nothing for the two trailing
        ' flags. These default values still go through the same quoting and date formatting as
        ' supplied values.
        Return GetData(context, IpOrganizationId, IpOrganizationUnitId, IpProductId, IpParentProduct, IpProductCode, IpSubsystem, IpProductName,
            IpProductClass, IpProductTypeCode, IpOrderDate, IpIsPackageProduct, IpIsSubProduct, IpPageSize, IpPageNumber,
            Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, 0, Date.MinValue, Date.MinValue, Nothing, Nothing)
    End Function

	''' <summary>
	''' Builds one statement of the form SELECT * FROM function(arg1, ..., arg33), runs it, and
	''' returns one output item per row of the first result table. The order of the Append calls
	''' below is the argument order, so it must follow the parameter list of the database function.
	''' </summary>
	Public Shared Function GetData(
            context As BusinessContext, 
            ByVal IpOrganizationId As String, 
            ByVal IpOrganizationUnitId As String, 
            ByVal IpProductId As Int64, 
            ByVal IpParentProduct As String, 
            ByVal IpProductCode As String, 
            ByVal IpSubsystem As String, 
            ByVal IpProductName As String, 
            ByVal IpProductClass As String, 
            ByVal IpProductTypeCode As String, 
            ByVal IpOrderDate As DateTime, 
            ByVal IpIsPackageProduct As String, 
            ByVal IpIsSubProduct As String, 
            ByVal IpPageSize As Int32, 
            ByVal IpPageNumber As Int32, 
            ByVal IpBranch As String, 
            ByVal IpDescription As String, 
            ByVal IpProductSubClass As String, 
            ByVal IpChildcareFlag As String, 
            ByVal IpMonFlag As String, 
            ByVal IpTueFlag As String, 
            ByVal IpWedFlag As String, 
            ByVal IpThuFlag As String, 
            ByVal IpFriFlag As String, 
            ByVal IpSatFlag As String, 
            ByVal IpSunFlag As String, 
            ByVal IpGender As String, 
            ByVal IpSchoolGrade As String, 
            ByVal IpAgeYrs As Int32, 
            ByVal IpAgeMonths As Int32, 
            ByVal IpPrgStartDate As DateTime, 
            ByVal IpPrgEndDate As DateTime, 
            ByVal IpShowOthSessionFlag As String, 
            ByVal IpShowPrgWithSpaceFlag As String) As List(Of DRATATIXSearchProductInfoOutput)

        ' The context is cast to the interface type the logger's Debug overload takes.
        _logger.Debug(CType(context, Common.Core.IBusinessContext), "Executing dbo.DRATATIX_UDF_SEARCH_PRODUCT_INFO.GetData")

        ' ds stays Nothing if GetDataSet returns nothing, and the guard below handles that case.
        Dim ds As DataSet = Nothing
        Dim sqlStatement As New StringBuilder
        ' Created up front so the caller gets an empty list, never Nothing, when no rows come
        ' back.
        Dim result As New List(Of DRATATIXSearchProductInfoOutput)
		
        ' AppendLine adds only line breaks, which the SQL text tolerates between the function name
        ' and its argument list.
        sqlStatement.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
        sqlStatement.AppendLine("(")
		' String arguments go through QuoteString before they are appended, so each one becomes a
		' quoted SQL literal.
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationId))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpOrganizationUnitId))
		sqlStatement.Append(",")
		' Numeric arguments are appended bare, without quoting; for example, a product id of 1001
		' adds the text 1001 to the argument list.
		sqlStatement.Append(IpProductId)
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpParentProduct))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpProductCode))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpSubsystem))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpProductName))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpProductClass))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpProductTypeCode))
		sqlStatement.Append(",")
		' The date is first turned into text by InvariantDateFormat and then quoted like any other
		' string argument.
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(IpOrderDate)))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpIsPackageProduct))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpIsSubProduct))
		sqlStatement.Append(",")
		' Page size comes before page number. With a page size of 20 and a page number of 3, this
		' step and the next add ,20,3, to the SQL text.
		sqlStatement.Append(IpPageSize)
		sqlStatement.Append(",")
		sqlStatement.Append(IpPageNumber)
		sqlStatement.Append(",")
		' From here on come the criteria that the short overload fills with defaults.
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpBranch))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpDescription))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpProductSubClass))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpChildcareFlag))
		sqlStatement.Append(",")
		' The seven day flags run from Monday to Sunday, and that order has to match the
		' function's parameters.
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpMonFlag))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpTueFlag))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpWedFlag))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpThuFlag))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpFriFlag))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpSatFlag))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpSunFlag))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpGender))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpSchoolGrade))
		sqlStatement.Append(",")
		' Both age values are appended unquoted; the short overload sends 0 for each.
		sqlStatement.Append(IpAgeYrs)
		sqlStatement.Append(",")
		sqlStatement.Append(IpAgeMonths)
		sqlStatement.Append(",")
		' The program start and end dates use the same format-then-quote path as the order date.
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(IpPrgStartDate)))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(IpPrgEndDate)))
		sqlStatement.Append(",")
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpShowOthSessionFlag))
		sqlStatement.Append(",")
		' This is the last argument, so no comma follows it before the closing parenthesis.
		sqlStatement.Append(TIMSS.Common.Functions.QuoteString(IpShowPrgWithSpaceFlag))
		
        sqlStatement.AppendLine(")")

        ' The statement travels as a one-item request set named after the function, and GetDataSet
        ' returns the results as a DataSet.
        Dim Request As IRequest = New SimpleRequest(CFunctionName, sqlStatement.ToString(), Nothing)
        Dim requests As IRequestSet = New RequestSet()
        requests.Add(Request)
        ds = GetDataSet(context, requests)

        ' A missing DataSet, a DataSet with no tables, or an empty first table all leave result
        ' empty. Any tables after the first are ignored.
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' DataRowCollection is not generic, so the rows are cast to Object and then to DataRow
            ' before mapping. Row order is kept in the list.
            result.AddRange(ds.Tables(0).Rows.Cast(Of Object)().[Select](Function(dr) CType(dr, DataRow)).Select(Function(dr) GetDRATATIXSearchProductInfoOutput(dr)))
        End If

        Return result
    End Function

    ''' <summary>
    ''' Reads each column by name, so a column the function no longer returns makes the DataRow
    ''' indexer throw. Each value is passed through HandleNull with the target type and then
    ''' converted with CType. Changing a property's type means changing both the GetType argument
    ''' and the CType target on that line.
    ''' </summary>
    Private Shared Function GetDRATATIXSearchProductInfoOutput(ByVal dr As DataRow) As DRATATIXSearchProductInfoOutput
        Dim output As New DRATATIXSearchProductInfoOutput

		' This column is copied from its row onto each output item.
		output.TotalRecCount =  CType(HandleNull(GetType(Int64), dr("TOTAL_REC_COUNT")), Int64)
		output.ProductId =  CType(HandleNull(GetType(Int64), dr("PRODUCT_ID")), Int64)
		output.ParentProduct =  CType(HandleNull(GetType(String), dr("PARENT_PRODUCT")), String)
		output.ProductCode =  CType(HandleNull(GetType(String), dr("PRODUCT_CODE")), String)
		output.Subsystem =  CType(HandleNull(GetType(String), dr("SUBSYSTEM")), String)
		output.ShortName =  CType(HandleNull(GetType(String), dr("SHORT_NAME")), String)
		output.ProductTypeCode =  CType(HandleNull(GetType(String), dr("PRODUCT_TYPE_CODE")), String)
		output.ProductClassCode =  CType(HandleNull(GetType(String), dr("PRODUCT_CLASS_CODE")), String)
		' The numeric target types differ from column to column: this quantity uses Int64, the
		' meeting capacities use Decimal, and the availability counts use Int32.
		output.ProductQuantity =  CType(HandleNull(GetType(Int64), dr("PRODUCT_QTY")), Int64)
		' Flag columns go through HandleNull with the Boolean type before CType converts them to
		' Boolean.
		output.MembersOnlyFlag =  CType(HandleNull(GetType(Boolean), dr("MEMBERS_ONLY_FLAG")), Boolean)
		output.ReturnableFlag =  CType(HandleNull(GetType(Boolean), dr("RETURNABLE_FLAG")), Boolean)
		output.LongName =  CType(HandleNull(GetType(String), dr("LONG_NAME")), String)
		output.AvailableDate =  CType(HandleNull(GetType(DateTime), dr("AVAILABLE_DATE")), DateTime)
		output.ExpirationDate =  CType(HandleNull(GetType(DateTime), dr("EXPIRATION_DATE")), DateTime)
		output.ZeropriceFlag =  CType(HandleNull(GetType(Boolean), dr("ZEROPRICE_FLAG")), Boolean)
		output.MeetingCapacity =  CType(HandleNull(GetType(Decimal), dr("MTG_CAPACITY")), Decimal)
		output.MeetingWaitListCapacity =  CType(HandleNull(GetType(Decimal), dr("MTG_WAIT_LIST_CAPACITY")), Decimal)
		output.MeetingLastRegistrationDate =  CType(HandleNull(GetType(DateTime), dr("MTG_LAST_REGISTRATION_DATE")), DateTime)
		output.MeetingStartDate =  CType(HandleNull(GetType(DateTime), dr("MTG_START_DATE")), DateTime)
		output.MeetingEndDate =  CType(HandleNull(GetType(DateTime), dr("MTG_END_DATE")), DateTime)
		output.MeetingLocation =  CType(HandleNull(GetType(String), dr("MTG_LOCATION")), String)
		output.MembershipDefaultStartMask =  CType(HandleNull(GetType(String), dr("MBR_DEFAULT_START_MASK")), String)
		output.MembershipDefaultEndMask =  CType(HandleNull(GetType(String), dr("MBR_DEFAULT_END_MASK")), String)
		output.MembershipLevel1 =  CType(HandleNull(GetType(String), dr("MBR_LEVEL1")), String)
		output.MembershipRecordTypeCode =  CType(HandleNull(GetType(String), dr("MBR_RECORD_TYPE_CODE")), String)
		output.RenewableFlag =  CType(HandleNull(GetType(Boolean), dr("RENEWABLE_FLAG")), Boolean)
		output.UnitOfMeasureCode =  CType(HandleNull(GetType(String), dr("UNIT_OF_MEASURE_CODE")), String)
		output.EligibleForFreeShippingFlag =  CType(HandleNull(GetType(Boolean), dr("ELIGIBLE_FOR_FREE_SHIPPING_FLAG")), Boolean)
		output.SubFulfillmentTypeCode =  CType(HandleNull(GetType(String), dr("SUB_FULFILLMENT_TYPE_CODE")), String)
		output.SubRenewalWindowCode =  CType(HandleNull(GetType(String), dr("SUB_RENEW_WINDOW_CODE")), String)
		output.SubRenewalWindowNumber =  CType(HandleNull(GetType(Decimal), dr("SUB_RENEW_WINDOW_NUMBER")), Decimal)
		output.SubStartIssueCode =  CType(HandleNull(GetType(String), dr("SUB_START_ISSUE_CODE")), String)
		output.SubFrequencyCode =  CType(HandleNull(GetType(String), dr("SUB_FREQUENCY_CODE")), String)
		output.Branch =  CType(HandleNull(GetType(String), dr("BRANCH")), String)
		output.Description =  CType(HandleNull(GetType(String), dr("DESCRIPTION")), String)
		output.AgeRange =  CType(HandleNull(GetType(String), dr("AGE_RANGE")), String)
		output.GradeRange =  CType(HandleNull(GetType(String), dr("GRADE_RANGE")), String)
		' Both availability counts are read as Int32, unlike the Decimal meeting capacities above.
		output.CapAvailable =  CType(HandleNull(GetType(Int32), dr("CAPACITY_AVAILABLE")), Int32)
		output.WaitListAvailable =  CType(HandleNull(GetType(Int32), dr("WAIT_LIST_AVAILABLE")), Int32)
		output.Gender =  CType(HandleNull(GetType(String), dr("GENDER")), String)
		output.ProgramDays =  CType(HandleNull(GetType(String), dr("PROGRAM_DAYS")), String)
		output.MembershipGroup =  CType(HandleNull(GetType(String), dr("MBR_GROUP")), String)
		' The four USR_Y_ columns feed properties whose names differ from the column names, so
		' these lines are the only link between them.
		output.DRATATIXMinYrs =  CType(HandleNull(GetType(Int32), dr("USR_Y_MIN_YRS")), Int32)
		output.DRATATIXMaxYrs =  CType(HandleNull(GetType(Int32), dr("USR_Y_MAX_YRS")), Int32)
		output.DRATATIXMinMon =  CType(HandleNull(GetType(Int32), dr("USR_Y_MIN_MON")), Int32)
		output.DRATATIXMaxMon =  CType(HandleNull(GetType(Int32), dr("USR_Y_MAX_MON")), Int32)
		output.ChildcareFlag =  CType(HandleNull(GetType(Boolean), dr("CHILDCARE_FLAG")), Boolean)
		' The parent product appears twice: PARENT_PRODUCT is read as a String earlier, and this
		' column is read as an Int64 id.
		output.ParentProductId =  CType(HandleNull(GetType(Int64), dr("PARENT_PRODUCT_ID")), Int64)
		output.LastRefundDate =  CType(HandleNull(GetType(DateTime), dr("LAST_REFUND_DATE")), DateTime)
		output.TimeZone =  CType(HandleNull(GetType(String), dr("TIME_ZONE")), String)
		output.TranscriptOfficialTranscriptLimit =  CType(HandleNull(GetType(Int32), dr("TRN_OFFICIAL_TRANSCRIPT_LIMIT")), Int32)
		output.TranscriptTimeLimitOnService =  CType(HandleNull(GetType(Int32), dr("TRN_TIME_LIMIT_ON_SERVICE")), Int32)
		output.FundRaisingFund =  CType(HandleNull(GetType(String), dr("FND_FUND")), String)
		output.FundRaisingCampaign =  CType(HandleNull(GetType(String), dr("FND_CAMPAIGN")), String)
		output.FundRaisingAppeal =  CType(HandleNull(GetType(String), dr("FND_APPEAL")), String)
		output.FundRaisingMatchingGift =  CType(HandleNull(GetType(String), dr("FND_MATCHING_GIFT")), String)
		output.FundRaisingFundExclusiveFlag =  CType(HandleNull(GetType(Boolean), dr("FND_FUND_EXCLUSIVE_FLAG")), Boolean)
		output.FundRaisingCampaignExclusiveFlag =  CType(HandleNull(GetType(Boolean), dr("FND_CAMPAIGN_EXCLUSIVE_FLAG")), Boolean)
		output.FundRaisingAppealExclusiveFlag =  CType(HandleNull(GetType(Boolean), dr("FND_APPEAL_EXCLUSIVE_FLAG")), Boolean)
		output.CertificationCustomerTypeCode =  CType(HandleNull(GetType(String), dr("CRT_CUSTOMER_TYPE_CODE")), String)
		output.CertificationCredential =  CType(HandleNull(GetType(String), dr("CRT_CREDENTIAL")), String)
		output.CertificationStartDate =  CType(HandleNull(GetType(DateTime), dr("CRT_START_DATE")), DateTime)
		output.EcdPreorderAvailableDate =  CType(HandleNull(GetType(DateTime), dr("ECD_PREORDER_AVAILABLE_DATE")), DateTime)
		output.EcdISBN =  CType(HandleNull(GetType(String), dr("ECD_ISBN")), String)
		output.EcdNumberOfFiles =  CType(HandleNull(GetType(Decimal), dr("ECD_NO_OF_FILES")), Decimal)
		output.EcdFilesTitle =  CType(HandleNull(GetType(String), dr("ECD_FILES_TITLE")), String)
		output.DirectPriceUpdateFlag =  CType(HandleNull(GetType(Boolean), dr("DIRECT_PRICE_UPDATE_FLAG")), Boolean)

        ' Each row produces a new output instance, and no instance is shared between rows.
        Return output
    End Function

#End Region

End Class

End Namespace
