' Fetches a Business Objects Webi document listing and queries group and super-user data through
' the application's data layer. ExecuteGetWebiDocRequest sends its request synchronously through
' the application's current delivery strategy, but only when both environment checks pass.
' GetUserDataset returns an empty table shape for callers to fill. The GetSuperUserData overloads
' build SelectRequest objects and all pass them to ReturnDataTableQuery, which runs the query and
' turns any failure into a Nothing result. All members are Shared and write to one class-wide
' logger.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.DataAccess
Imports Milerel.Logging
Imports Milerel.Web.Common
Imports TIMSS.Client.Implementation
Imports TIMSS.Messaging
Imports TIMSS.Messaging.Asynchronous
Imports TIMSS.Server.Reporting.Messages

Namespace ThirdPartyInterfaces
Public Class BusinessObjectsHelper

    ''' <summary>
    ''' One shared logger, used by every method for debug and error entries.
    ''' </summary>
    Private Shared _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Returns Nothing without sending anything when either environment check fails. If the
    ''' delivery strategy does not implement ISynchronousMessageProcessor, DirectCast throws
    ''' InvalidCastException, which the catch below logs and rethrows.
    ''' </summary>
    Public Shared Function ExecuteGetWebiDocRequest(ByVal BizContext As Milerel.API.Core.BusinessContext) As System.Data.DataSet
        _logger.Debug(BizContext, "Executing ExecuteGetWebiDocRequest")

        Dim lGetWebiDocRequest As New GetListOfWebiDocumentsRequest
        Dim lGetWebiDocResponse As New GetListOfWebiDocumentsResponse
        Dim lEnvironment As New BusinessObjectsEnvironment(BizContext)
        Dim ds As System.Data.DataSet = Nothing

        Try
            ' AndAlso short-circuits, so the BO environment check runs only after the remoting
            ' check succeeds.
            If lEnvironment.IsValidRemotingEnvironment AndAlso lEnvironment.IsValidBOEnvironment Then
                ' The request carries the parameters taken from the environment object built above
                ' for this BusinessContext.
                lGetWebiDocRequest.BoParms = lEnvironment.Paramaters
                lGetWebiDocResponse = DirectCast([Global].App.CurrentDeliveryStrategy, ISynchronousMessageProcessor).ProcessSync(lGetWebiDocRequest)
                ds = lGetWebiDocResponse.DocumentListing
            End If

        Catch ex As Exception
            _logger.Error(BizContext, (String.Format("Synchronize SuperUser. {0}{1}", Environment.NewLine, ex.ToString())))
            ' The new exception keeps only the original message text, so the full stack trace
            ' survives only in the log entry written just before.
            Throw New Exception("Synchronize SuperUser." + ex.Message)
        Finally
            lEnvironment = Nothing
        End Try

        Return ds
    End Function

    Public Shared Sub HandleResponseVoid(ByVal message As IMessage, ByVal responseProvider As IMessageProvider)

    End Sub

    ''' <summary>
    ''' Returns a DataSet holding one table named sec_user with ten string columns and no rows. Code
    ''' that reads columns by position depends on the order they are added here.
    ''' </summary>
    Public Shared Function GetUserDataset() As System.Data.DataSet
        _logger.Debug("Executing GetUserDataset")


        Dim ds As New System.Data.DataSet
        Dim dt As New System.Data.DataTable("sec_user")

        With dt.Columns
            .Add(New DataColumn("org_id", GetType(System.String)))
            .Add(New DataColumn("org_unit_id", GetType(System.String)))
            .Add(New DataColumn("user_id", GetType(System.String)))
            .Add(New DataColumn("user_password", GetType(System.String)))
            .Add(New DataColumn("orig_user_password", GetType(System.String)))
            .Add(New DataColumn("user_descr", GetType(System.String)))
            .Add(New DataColumn("email_address", GetType(System.String)))
            .Add(New DataColumn("active_flag", GetType(System.String)))
            .Add(New DataColumn("user_group", GetType(System.String)))
            .Add(New DataColumn("user_group_descr", GetType(System.String)))
        End With

        ds.Tables.Add(dt)

        Return ds
    End Function

    ''' <summary>
    ''' Lists active groups from psm_group with no organization filter. Any query failure comes back
    ''' as Nothing from ReturnDataTableQuery.
    ''' </summary>
    Public Shared Function GetSuperUserData() As System.Data.DataSet
        _logger.Debug("Executing GetSuperUserData")

        Dim lSelectRequest As New SelectRequest

        With lSelectRequest
            .AddColumn("org_id")
            .AddColumn("org_unit_id")
            .AddColumn("group_id")
            .AddColumn("group_name")
            .AddTable("psm_group", "")
            .AddCondition("active_flag='Y'")
        End With
        
        Dim ds As System.Data.DataSet = Nothing
        ds = ReturnDataTableQuery(lSelectRequest)

        Return ds
    End Function

    ''' <summary>
    ''' Each table is added separately and linked by equality conditions, so a row appears only when
    ''' a group member has a matching group, user and password row. Results are limited to active
    ''' super users in the given organization and unit.
    ''' </summary>
    Public Shared Function GetSuperUserData(OrgId As String, OrgUnitId As String) As System.Data.DataSet
        _logger.Debug(String.Format("Executing GetSuperUserData params OrgId : {0} and OrgUnitId : {1}", OrgId, OrgUnitId))
        Dim lSelectRequest As New SelectRequest

        With lSelectRequest
            .AddColumn("psm_group_member.group_id")
            .AddColumn("psm_group.group_name")
            .AddColumn("psm_group_member.user_id")
            .AddColumn("psm_user.user_name")
            .AddColumn("psm_user_password.password")
            .AddColumn("psm_user.email_address")
            .AddTable("psm_group_member", "")
            .AddTable("psm_group", "")
            .AddTable("psm_user", "")
            .AddTable("psm_user_password", "")
            .AddCondition("psm_group_member.group_id=psm_group.group_id")
            .AddCondition("psm_group_member.user_id=psm_user.user_id")
            .AddCondition("psm_user.user_id=psm_user_password.user_id")
            .AddCondition("psm_user.active_flag='Y'")
            .AddCondition("psm_user.super_user_flag='Y'")
            ' Caller values go through QuoteValue before being placed inside the quoted literal.
            .AddCondition(String.Format("psm_group_member.org_id='{0}'", QuoteValue(OrgId)))
            .AddCondition(String.Format("psm_group_member.org_unit_id='{0}'", QuoteValue(OrgUnitId)))
        End With

        Dim ds As System.Data.DataSet = Nothing
        ds = ReturnDataTableQuery(lSelectRequest)

        Return ds
    End Function

    ''' <summary>
    ''' Same query as the two-argument overload, further limited to one group. group_id is left out
    ''' of the columns because every row would carry the same value.
    ''' </summary>
    Public Shared Function GetSuperUserData(OrgId As String, OrgUnitId As String, GroupId As String) As System.Data.DataSet
        _logger.Debug(String.Format("Executing GetSuperUserData params OrgId: {0}, OrgUnitId: {1} and GroupId: {2}", OrgId, OrgUnitId, GroupId))
        Dim lSelectRequest As New SelectRequest

        With lSelectRequest
            .AddColumn("psm_group.group_name")
            .AddColumn("psm_group_member.user_id")
            .AddColumn("psm_user.user_name")
            .AddColumn("psm_user_password.password")
            .AddColumn("psm_user.email_address")
            .AddTable("psm_group_member", "")
            .AddTable("psm_group", "")
            .AddTable("psm_user", "")
            .AddTable("psm_user_password", "")
            .AddCondition("psm_group_member.group_id=psm_group.group_id")
            .AddCondition("psm_group_member.user_id=psm_user.user_id")
            .AddCondition(String.Format("psm_group_member.group_id='{0}'", QuoteValue(GroupId)))
            .AddCondition("psm_user.user_id=psm_user_password.user_id")
            .AddCondition("psm_user.active_flag='Y'")
            .AddCondition("psm_user.super_user_flag='Y'")
            .AddCondition(String.Format("psm_group_member.org_id='{0}'", QuoteValue(OrgId)))
            .AddCondition(String.Format("psm_group_member.org_unit_id='{0}'", QuoteValue(OrgUnitId)))
        End With

        Dim ds As System.Data.DataSet = Nothing
        ds = ReturnDataTableQuery(lSelectRequest)

        Return ds
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value stays inside its '{0}' literal: O'Brien becomes O''Brien.
    ''' Nothing becomes an empty string, so the condition compares against '' instead of failing in
    ''' String.Format's caller.
    ''' </summary>
    Private Shared Function QuoteValue(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs the query under a new default BusinessContext, not the caller's. Any exception is
    ''' logged and swallowed, so callers receive Nothing on failure and must check for it.
    ''' </summary>
    Public Shared Function ReturnDataTableQuery(ByVal pSelectRequest As SelectRequest) As System.Data.DataSet

        Dim lRequestSet As RequestSet = Nothing
        Dim resultSet As TIMSS.Interfaces.IResultSet = Nothing
        Dim ds As System.Data.DataSet = Nothing

        Try
            lRequestSet = New RequestSet()
            resultSet = [Global].App.GetData(New Milerel.API.Core.BusinessContext(), pSelectRequest)
            ' If GetData returns Nothing, this call throws NullReferenceException, which the catch
            ' below logs, and the method returns Nothing.
            ds = resultSet.Unpack()
        Catch ex As Exception
            _logger.Error(New Milerel.API.Core.BusinessContext(), (String.Format("ReturnDataTableQuery. {0}{1}", Environment.NewLine, ex.ToString())))
        Finally
            If lRequestSet IsNot Nothing Then
                lRequestSet.Clear()
                lRequestSet = Nothing
            End If
        End Try
        Return ds
    End Function
End Class
End Namespace
