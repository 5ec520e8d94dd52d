' Runs the table valued function dbo.DRATATIX_UDF_GET_CHILDCARE_PARTICIPATION_INFO for one order
' line and turns each returned row into a CMTGetChildcareParticipationInfoOutput. GetData builds
' the SELECT text from its two arguments, wraps it in a SimpleRequest inside a RequestSet, and
' runs it through [Global].GetDataSet. It then hands each row of the first table to the private
' mapper. The mapper reads columns by name and converts each one through HandleNull and a VB cast,
' so the row shape and the property types must stay in step with the function's output.
Imports Milerel.DataAccess
Imports Milerel.API.Core

Namespace DatabaseInfo.Functions.TableValued
Public Class CMTGetChildcareParticipationInfo

    ''' <summary>
    ''' Used both in the FROM clause and as the first argument of the SimpleRequest, so changing it
    ''' changes both.
    ''' </summary>
    Const CFunctionName As String = "dbo.DRATATIX_UDF_GET_CHILDCARE_PARTICIPATION_INFO"
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Fetches data from dbo.DRATATIX_UDF_GET_CHILDCARE_PARTICIPATION_INFO table valued function
    ''' </summary>
    Public Shared Function GetData(ByVal context As BusinessContext, ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal) As List(Of CMTGetChildcareParticipationInfoOutput)

        ' Logs through the shared class logger, with the caller's context, before any SQL is
        ' built.
        _logger.Debug(context, "Executing dbo.DRATATIX_UDF_GET_CHILDCARE_PARTICIPATION_INFO.GetData")

        Dim ds As DataSet = Nothing
        Dim sql As New System.Text.StringBuilder
        Dim Response As New List(Of CMTGetChildcareParticipationInfoOutput)

        sql.AppendLine(String.Format("SELECT * FROM {0} ", CFunctionName))
        sql.AppendLine("(")

        ' The string argument goes through QuoteString while the numeric one is appended as is,
        ' and the argument order must match the function's parameter order.
        sql.Append(TIMSS.Common.Functions.QuoteString(OrderNumber))
        sql.Append(",")
        sql.Append(OrderLineNumber)

        sql.AppendLine(")")

        Dim s As New SimpleRequest(CFunctionName, sql.ToString, Nothing)

        Dim rs As New RequestSet
        rs.Add(s)
        ' The returned DataSet may be Nothing, have no tables or hold no rows. The guard below
        ' turns each of these into an empty list, so callers get an empty list rather than
        ' Nothing.
        ds = [Global].GetDataSet(context, rs)

        'Map values from returned data row to the entity
        If (Not ds Is Nothing) AndAlso (ds.Tables.Count > 0) AndAlso (ds.Tables(0).Rows.Count > 0) Then
            ' Only the first table is read. AddRange enumerates the query at once, so every row is
            ' mapped here, in the order the rows came back.
            Response.AddRange((From dr As DataRow In ds.Tables(0).Rows Select GetCMTGetChildcareParticipationInfoOutput(dr)))
        End If

        Return Response
    End Function

    ''' <summary>
    ''' Builds one output object from one row. DataRow.Item throws if a named column is absent, so
    ''' every column listed here must be in the function's result.
    ''' </summary>
    Private Shared Function GetCMTGetChildcareParticipationInfoOutput(ByVal dr As DataRow) As CMTGetChildcareParticipationInfoOutput
        Dim CMTGetChildcareParticipationInfoOutputResponse As New CMTGetChildcareParticipationInfoOutput

        ' Property names do not follow column names (CmtGrade comes from USR_GRADE,
        ' DrataTixMinSessions from USR_Y_MIN_SESSIONS), so renaming a column means editing the
        ' string here, not the property.
        CMTGetChildcareParticipationInfoOutputResponse.Description = CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("DESCRIPTION")))
        CMTGetChildcareParticipationInfoOutputResponse.LabelName = CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("LABEL_NAME")))
        CMTGetChildcareParticipationInfoOutputResponse.ShipMasterCustomerId = CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("SHIP_MASTER_CUSTOMER_ID")))
        CMTGetChildcareParticipationInfoOutputResponse.CmtGrade = CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("USR_GRADE")))
        ' DrataTixMinSessions is read as Decimal, while RateCodeMinSessions below is read as
        ' String. Each cast must suit whatever HandleNull returns for its column.
        CMTGetChildcareParticipationInfoOutputResponse.DrataTixMinSessions = CDec(Milerel.API.Core.Functions.HandleNull(GetType(System.Decimal), dr.Item("USR_Y_MIN_SESSIONS")))
        CMTGetChildcareParticipationInfoOutputResponse.CmtBillingCycle = CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("USR_BILLING_CYCLE")))
        CMTGetChildcareParticipationInfoOutputResponse.RateCode = CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("RATE_CODE")))
        CMTGetChildcareParticipationInfoOutputResponse.CmtDraftDisplayDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr.Item("USR_DRAFT_DISPLAY_DATE")))
        CMTGetChildcareParticipationInfoOutputResponse.CmtNumberOfPayments = CInt(Milerel.API.Core.Functions.HandleNull(GetType(System.Int32), dr.Item("USR_NUMBER_OF_PAYMENTS")))
        CMTGetChildcareParticipationInfoOutputResponse.RateCodeMinSessions = CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("RATE_CODE_MIN_SESSIONS")))
        CMTGetChildcareParticipationInfoOutputResponse.CmtGradeDescription = CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("USR_GRADE_DESCR")))
        CMTGetChildcareParticipationInfoOutputResponse.CmtBillingCycleDescription = CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("USR_BILLING_CYCLE_DESCR")))
        CMTGetChildcareParticipationInfoOutputResponse.CmtRateCodeDescription = CStr(Milerel.API.Core.Functions.HandleNull(GetType(System.String), dr.Item("USR_RATE_CODE_DESC")))
        CMTGetChildcareParticipationInfoOutputResponse.DrataTixInitialPaymentDueDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr.Item("USR_Y_INITIAL_PAYMENT_DUE_DATE")))
        CMTGetChildcareParticipationInfoOutputResponse.DrataTixLastPaymentDueDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr.Item("USR_Y_LAST_PAYMENT_DUE_DATE")))
        CMTGetChildcareParticipationInfoOutputResponse.DrataTixMon = CBool(Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr.Item("USR_Y_MON")))
        CMTGetChildcareParticipationInfoOutputResponse.DrataTixTue = CBool(Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr.Item("USR_Y_TUE")))
        CMTGetChildcareParticipationInfoOutputResponse.DrataTixWed = CBool(Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr.Item("USR_Y_WED")))
        CMTGetChildcareParticipationInfoOutputResponse.DrataTixThu = CBool(Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr.Item("USR_Y_THU")))
        CMTGetChildcareParticipationInfoOutputResponse.DrataTixFri = CBool(Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr.Item("USR_Y_FRI")))
        CMTGetChildcareParticipationInfoOutputResponse.DrataTixSat = CBool(Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr.Item("USR_Y_SAT")))
        CMTGetChildcareParticipationInfoOutputResponse.DrataTixSun = CBool(Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr.Item("USR_Y_SUN")))
        ' Read as Int64, the same width as DRATATIXParticipantId in
        ' DRATATIXGetChildCareParticipationDetailInfoOutput.
        CMTGetChildcareParticipationInfoOutputResponse.CmtParticipantId = CLng(Milerel.API.Core.Functions.HandleNull(GetType(System.Int64), dr.Item("USR_PARTICIPANT_ID")))
        CMTGetChildcareParticipationInfoOutputResponse.DrataTixVariablePartScheduleFlag = CBool(Milerel.API.Core.Functions.HandleNull(GetType(System.Boolean), dr.Item("USR_Y_VARIABLE_PART_SCHEDULE_FLAG")))
        CMTGetChildcareParticipationInfoOutputResponse.CycleBeginDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr.Item("CYCLE_BEGIN_DATE")))
        CMTGetChildcareParticipationInfoOutputResponse.CycleEndDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr.Item("CYCLE_END_DATE")))
        CMTGetChildcareParticipationInfoOutputResponse.OrderDate = CDate(Milerel.API.Core.Functions.HandleNull(GetType(System.DateTime), dr.Item("ORDER_DATE")))
        Return CMTGetChildcareParticipationInfoOutputResponse

    End Function
End Class
End Namespace
