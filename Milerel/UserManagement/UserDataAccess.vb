' Reads and writes the user account records behind login. GetUserContext runs the private request
' builders in two round trips: first the user row, then the org-unit rows together with the
' password row, which is skipped for network accounts. CreateLoginHistory inserts one row per
' attempt and returns its id, and IsUserLocked, UpdateLoginStatistics and UpdateLogoutStatistics
' use that id to find or exclude that row. Password changes and resets hash the new password with
' the lowercased user id, check it against recent history, and then write the password, history
' and encrypted-copy rows. All state lives in the database, the shared logger and cached
' application parameters.
Imports TIMSS.SqlObjects
Imports TIMSS.Common
Imports TIMSS.Interfaces
Imports System.Text
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Net
Imports Milerel.API.Core
Imports SimpleRequest = Milerel.DataAccess.SimpleRequest
Imports TIMSS.Security
Imports Milerel.Logging

Namespace UserManagement

    Public Class UserDataAccess

        ''' <summary>
        ''' Shared by every method. Most failures are logged here with details before being rethrown
        ''' as generic login or authentication exceptions.
        ''' </summary>
        Private Shared _logger As Logger = LogManager.GetLogger("Milerel.UserManagement.UserDataAccess")
        ''' ----------------------------------------------------------------------------
        ''' <summary>
        ''' Sets up standard user profile for AppSession creation
        ''' </summary>
        ''' ----------------------------------------------------------------------------
        Public Shared Function GetUserContext(ByVal UserId As String) As UserContext

            ' Any failure is logged and replaced by a single "Authentication Failed"
            ' InvalidLoginException, including the specific exceptions thrown inside this block,
            ' so callers cannot tell the causes apart.
            Dim oRequests As IQueryRequestCollection = New QueryRequestCollection
            Dim oResults As QueryResultCollection
            Dim oContext As BusinessContext = New BusinessContext

            Dim oResult As IQueryResult
            Dim isNetwork As Boolean
            Dim oRow As DataRow
            Dim oUser As UserContext

            Try
                oResult = App.Execute(oContext, GetUserRequest(UserId))

                ' Each guard covers a different kind of empty result. A missing table or zero rows
                ' both mean that no account matches the id.
                If oResult Is Nothing OrElse oResult.DataSet Is Nothing OrElse oResult.DataSet.Tables.Count < 1 OrElse oResult.DataSet.Tables(0).Rows.Count = 0 Then
                    Throw New InvalidLoginException("User account does not exist")

                End If

                ' The flag is upper-cased before the comparison, so "y" and "Y" both mark a
                ' network account. A null value becomes an empty string and counts as not network.
                isNetwork = (oResult.DataSet.Tables(0).Rows(0).Item("NETWORK_ACCOUNT_FLAG").ToString().ToUpper() = "Y")

                ' For network accounts, the stored USER_ID replaces the passed id when the two
                ' differ by more than case. The org-unit and password queries below then use the
                ' stored spelling.
                If isNetwork AndAlso (UserId.ToLower <> oResult.DataSet.Tables(0).Rows(0).Item("USER_ID").ToString().ToLower()) Then
                    UserId = oResult.DataSet.Tables(0).Rows(0).Item("USER_ID")
                End If

                ' The org-unit request is added first, so it is always Item(0) of the batch, and
                ' the password request, when present, is Item(1). The reads below depend on this
                ' order.
                oRequests.Add(GetOrgUnitRequest(UserId))

                If Not isNetwork Then
                    oRequests.Add(GetPasswordRequest(UserId))
                End If

                oResults = App.Execute(oContext, oRequests)

                ' An account whose user row exists but has no org-unit membership rows is still
                ' rejected.
                If oResults.Item(0).DataSet.Tables(0).Rows.Count = 0 Then
                    Throw New InvalidLoginException("Default OrgId / OrgUnitId not assigned for this account")
                End If

                ' Profile fields come from the first query's row. The org-unit and password
                ' results are read separately below.
                oRow = oResult.DataSet.Tables(0).Rows(0)

                oUser = New UserContext(oRow!USER_ID)

                ' The first org-unit row is taken as the default. It depends on the DEFAULT_FLAG
                ' ordering that GetOrgUnitRequest applies.
                oUser.DefaultOrgId = oResults.Item(0).DataSet.Tables(0).Rows(0).Item("ORG_ID")
                oUser.DefaultOrgUnitId = oResults.Item(0).DataSet.Tables(0).Rows(0).Item("ORG_UNIT_ID")
                oUser.UserName = oRow("USER_NAME").ToString()
                oUser.EmailId = oRow("EMAIL_ADDRESS").ToString()
                oUser.Language = oRow("LANGUAGE_CODE").ToString
                ' ToDate turns a null date into Date.MinValue. ToBoolean treats every value except
                ' null and "n"/"N" as true.
                oUser.AccountExpirationDate = ToDate(oRow!ACCOUNT_EXPIRATION_DATE)
                oUser.IsSuperUser = ToBoolean(oRow!SUPER_USER_FLAG)
                oUser.IsNetworkUser = ToBoolean(oRow!NETWORK_ACCOUNT_FLAG)
                oUser.IsPasswordChangeRequired = ToBoolean(oRow!PASSWORD_CHANGE_REQ_FLAG)
                oUser.IsActive = ToBoolean(oRow!ACTIVE_FLAG)
                oUser.IsAccountLocked = ToBoolean(oRow!LOCKED_FLAG)
                oUser.LastPasswordChangeDate = ToDate(oRow!LAST_PASSWORD_CHANGE_DATE)
                ' A null last-change date becomes Date.MinValue, which gives a large negative day
                ' count whenever an expiration period is configured.
                oUser.DaysLeftToChangePassword = GetDaysLeftToChangePassword(oUser.LastPasswordChangeDate)
                oUser.NetworkId = oRow!NETWORK_ID.ToString()
                oUser.AutoCreateBatchFlag = ToBoolean(oRow!AUTO_CREATE_BATCH_FLAG)

                ' oRow is reused as the loop variable below, so it is cleared once the user fields
                ' have been copied.
                oRow = Nothing

                If Not isNetwork Then
                    ' Only non-network accounts reach this, because only they had the password
                    ' request added. A null PASSWORD leaves Password unset. If no password row
                    ' exists at all, Rows(0) throws and the catch reports Authentication Failed.
                    If Not oResults.Item(1).DataSet.Tables(0).Rows(0).Item("PASSWORD") Is System.DBNull.Value Then
                        ' The stored hash is kept as uppercase hex text. ChangePasswordCore
                        ' compares a freshly computed hash in the same format against this value.
                        oUser.Password = ToHexString(CType(oResults.Item(1).DataSet.Tables(0).Rows(0).Item("PASSWORD"), Byte()))
                    End If
                End If

                ' Every org-unit row, the default included, is added as "ORG_ID|ORG_UNIT_ID". For
                ' example, org "A" with unit "B" gives "A|B".
                For Each oRow In oResults.Item(0).DataSet.Tables(0).Rows
                    oUser.AuthorizedOrganizations.Add(oRow("ORG_ID") & "|" & oRow("ORG_UNIT_ID"))
                Next
                Return oUser
            Catch ex As Exception

                _logger.Error("Exception occured while authenticating User : " & UserId, ex)
                Throw New InvalidLoginException("Authentication Failed")

            End Try

        End Function

        ''' <summary>
        ''' Returns the USER_ID of the first row whose NETWORK_ID matches. It returns an empty
        ''' string when there is no result, when the result does not contain exactly one table, or
        ''' when no row matches.
        ''' </summary>
        Public Shared Function GetMilerelUserId(ByVal NetworkId As String) As String
            Dim oResults As IQueryResult = App.Execute(New BusinessContext, GetMilerelUserIdRequest(NetworkId))
            If Not oResults Is Nothing _
                AndAlso Not oResults.DataSet Is Nothing _
                AndAlso oResults.DataSet.Tables.Count = 1 _
                AndAlso oResults.DataSet.Tables(0).Rows.Count > 0 Then

                Return oResults.DataSet.Tables(0).Rows(0)!USER_ID.ToString

            End If

            Return String.Empty
        End Function

        ''' <summary>
        ''' Selects every org/unit membership of the user, ordered by DEFAULT_FLAG. GetUserContext
        ''' takes the first row as the default and adds all rows as authorized organizations.
        ''' </summary>
        Private Shared Function GetOrgUnitRequest(ByVal UserId As String) As QueryRequest

            Dim oRequest As ISelectRequest = New SelectRequest("OrgContext")
            Dim oTable As ISelectTable = New SelectTable("PSM_ORGUNIT_MEMBER")

            oRequest.Tables.Add(oTable)
            oTable.ResultColumns.Add("ORG_ID")
            oTable.ResultColumns.Add("ORG_UNIT_ID")

            oRequest.Parameters.Add("PSM_ORGUNIT_MEMBER", "USER_ID", "pUserId", UserId)

            oRequest.OrderByColumns.Add("PSM_ORGUNIT_MEMBER", "DEFAULT_FLAG", False)

            Return New QueryRequest(oRequest)

        End Function

        ''' <summary>
        ''' Selects the profile columns that GetUserContext reads by name. A column removed here
        ''' makes the matching read there fail.
        ''' </summary>
        Private Shared Function GetUserRequest(ByVal UserId As String) As QueryRequest

            Dim oRequest As ISelectRequest = New SelectRequest("UserContext")
            Dim oTable As ISelectTable = New SelectTable("PSM_USER")

            oRequest.Tables.Add(oTable)
            With oTable.ResultColumns
                .Add("USER_ID")
                .Add("USER_NAME")
                .Add("EMAIL_ADDRESS")
                .Add("LANGUAGE_CODE")
                .Add("ACCOUNT_EXPIRATION_DATE")
                .Add("SUPER_USER_FLAG")
                .Add("PASSWORD_CHANGE_REQ_FLAG")
                .Add("NETWORK_ACCOUNT_FLAG")
                .Add("ACTIVE_FLAG")
                .Add("LOCKED_FLAG")
                .Add("LAST_PASSWORD_CHANGE_DATE")
                .Add("NETWORK_ID")
                .Add("AUTO_CREATE_BATCH_FLAG")
            End With

            oRequest.Parameters.Add("PSM_USER", "USER_ID", "pUserId", UserId)

            Return New QueryRequest(oRequest)

        End Function

        ''' <summary>
        ''' Selects the stored password hash. GetUserContext reads its first row as a byte array.
        ''' </summary>
        Private Shared Function GetPasswordRequest(ByVal UserId As String) As QueryRequest

            Dim oRequest As ISelectRequest = New SelectRequest("UserPassword")
            Dim oTable As ISelectTable = New SelectTable("PSM_USER_PASSWORD")

            oRequest.Tables.Add(oTable)
            With oTable.ResultColumns
                .Add("PASSWORD")
            End With

            oRequest.Parameters.Add("PSM_USER_PASSWORD", "USER_ID", "pUserId", UserId)

            Return New QueryRequest(oRequest)

        End Function

        ''' <summary>
        ''' Filters PSM_USER on NETWORK_ID and returns only USER_ID. GetMilerelUserId takes the
        ''' first matching row.
        ''' </summary>
        Public Shared Function GetMilerelUserIdRequest(ByVal NetworkId As String) As QueryRequest

            Dim oRequest As ISelectRequest = New SelectRequest("MilerelUserId")
            Dim oTable As ISelectTable = New SelectTable("PSM_USER")

            oRequest.Tables.Add(oTable)
            With oTable.ResultColumns
                .Add("USER_ID")
            End With

            oRequest.Parameters.Add("PSM_USER", "NETWORK_ID", "pUserId", NetworkId)
            Return New QueryRequest(oRequest)

        End Function

        ''' <summary>
        ''' Trims surrounding whitespace and keeps at most 19 characters. For example, "
        ''' abcdefghijklmnopqrstu " becomes "abcdefghijklmnopqrs". A Nothing argument throws.
        ''' </summary>
        Friend Shared Function LimitUserId(ByVal LoginId As String) As String

            LoginId = LoginId.Trim

            If (LoginId.Trim.Length > 19) Then
                LoginId = LoginId.Substring(0, 19)
            End If

            Return LoginId
        End Function

        ''' <summary>
        ''' Inserts one login-attempt row and returns its new id. That id is the key
        ''' UpdateLoginStatistics and UpdateLogoutStatistics use to update the row, and the value
        ''' IsUserLocked and DeleteHistory use to exclude it.
        ''' </summary>
        Friend Shared Function CreateLoginHistory(ByVal UserID As String, ByVal ClientIPAddress As String, _
                                                    ByVal IsSuccess As Boolean) As Long
            Dim iLoginHistoryID As Long = 0
            Dim successfulFlag As String = "N"

            _logger.Debug(String.Format("Executing CreateLoginHistory for UserID {0} and ClientIPAddress {1}", UserID, ClientIPAddress))

            Try

                If IsSuccess Then
                    successfulFlag = "Y"
                End If
                ' The key comes from NextNumber before the insert is built, so the id is known
                ' even if the insert later fails and gets logged.
                iLoginHistoryID = NextNumber(New BusinessContext, "PSM_USER_LOGIN_HISTORY", "PSM_USER_LOGIN_HISTORY_ID")

                Dim oInsertRequest As IInsertRequest
                Dim oInsertResponse As IQueryResult = Nothing
                oInsertRequest = New InsertRequest("PSM_USER_LOGIN_HISTORY")
                With oInsertRequest.Parameters
                    .Add("PSM_USER_LOGIN_HISTORY", "PSM_USER_LOGIN_HISTORY_ID", "pPSM_USER_LOGIN_HISTORY_ID", iLoginHistoryID)
                    .Add("PSM_USER_LOGIN_HISTORY", "USER_ID", "pUSER_ID", UserID)
                    .Add("PSM_USER_LOGIN_HISTORY", "WORK_STATION_IP_ADDRESS", "pWORK_STATION_IP_ADDRESS", ClientIPAddress)
                    ' Sent as local time text with milliseconds. GetFailureAttempts compares this
                    ' column with the database server's GETDATE() and with
                    ' PSM_USER.LOCKEDOUT_TIME.
                    .Add("PSM_USER_LOGIN_HISTORY", "LOGIN_TIMESTAMP", "pLOGIN_TIMESTAMP", DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss.fff"))
                    .Add("PSM_USER_LOGIN_HISTORY", "SUCCESSFUL_FLAG", "pSUCCESSFUL_FLAG", successfulFlag)
                    .Add("PSM_USER_LOGIN_HISTORY", "ADDOPER", "pADDOPER", UserID)
                    .Add("PSM_USER_LOGIN_HISTORY", "ADDDATE", "pADDDATE", DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss.fff"))
                    .Add("PSM_USER_LOGIN_HISTORY", "CONCURRENCY_ID", "pCONCURRENCY_ID", 0)
                End With
                'Execute the builder
                oInsertResponse = App.Execute(New BusinessContext, oInsertRequest)

                ' A call that reports success but affected no rows is treated as a failure. The
                ' throw is caught below, logged and rethrown with the same message.
                If oInsertResponse.Success AndAlso oInsertResponse.RowsAffected = 0 Then
                    _logger.Debug(String.Format("Unable to create User's Login History Record. User ID:{0} - User Login History ID:{1}", UserID, iLoginHistoryID))
                    Throw New InvalidLoginException("Unable to create User's Login History Record.")
                End If
                Return iLoginHistoryID

            Catch ex As Exception
                _logger.Error(String.Format("Unable to create User's Login History Record. User ID:{0} - User Login History ID:{1}", UserID, iLoginHistoryID), ex)
                Throw New InvalidLoginException("Unable to create User's Login History Record.")
            End Try
        End Function

        ''' <summary>
        ''' Counts recent failed attempts, but returns 0 unless every counted row is a failure. The
        ''' inner query takes up to 6 of the user's rows that are newer than the last lockout (or
        ''' 1900 if never locked) and newer than 30 minutes ago, excluding the current attempt. The
        ''' outer query counts them and takes MAX of the flags. Because "Y" sorts above "N", five
        ''' "N" rows give 5, while four "N" rows and one "Y" give 0.
        ''' </summary>
        Private Shared Function GetFailureAttempts(ByVal UserID As String, ByVal CurrentLoginHistoryID As Long) As Integer

            Try
                Dim oQuery As New StringBuilder

                With oQuery
                    .Append(" SELECT COUNT(*) AS ATTEMPTS, MAX(A.SUCCESSFUL_FLAG) AS SUCCESSFUL_FLAG FROM ( ")
                    .Append(String.Format(" SELECT TOP {0} ISNULL(SUCCESSFUL_FLAG, 'N') AS SUCCESSFUL_FLAG ", 6))
                    .Append(" FROM PSM_USER_LOGIN_HISTORY(NOLOCK) LH, PSM_USER(NOLOCK) PU WHERE LH.USER_ID=PU.USER_ID AND LH.USER_ID= ")
                    ' The user id goes through QuoteString into the SQL text. The history id is a
                    ' Long and is appended as a number.
                    .Append(QuoteString(UserID))
                    .Append(" AND LH.LOGIN_TIMESTAMP > ISNULL(PU.LOCKEDOUT_TIME, '1900-01-01T00:00:00') AND LH.PSM_USER_LOGIN_HISTORY_ID != ")
                    .Append(CurrentLoginHistoryID.ToString())
                    .Append(String.Format(" AND LH.LOGIN_TIMESTAMP > DATEADD(MINUTE, - {0}, GETDATE()) ORDER BY LOGIN_TIMESTAMP DESC ) A", 30))
                End With

                Dim oReq As New SimpleRequest("FailureAttempts", oQuery.ToString)
                Dim resultSet As IResultSet = App.GetData(New BusinessContext, oReq)
                Dim ds As DataSet = resultSet.Unpack()

                ' With no matching rows, COUNT is 0 and MAX is null, which reads here as an empty
                ' string, so the result is 0. A null SUCCESSFUL_FLAG counts as "N" through ISNULL
                ' in the query.
                If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count = 1 Then
                    If (ds.Tables(0).Rows(0)("SUCCESSFUL_FLAG").ToString() = "N") Then

                        Return CType(ds.Tables(0).Rows(0)("ATTEMPTS"), Integer)

                    End If
                End If
                Return 0
            Catch ex As Exception
                _logger.Error(String.Format("Error occured in GetFailureAttempts function for User ID:{0}", UserID), ex)
                ' Every failure in the count surfaces to callers as an InvalidLoginException.
                Throw New InvalidLoginException("Unable to create User's Login History Record.")
            End Try
        End Function

        ''' <summary>
        ''' Locking sets LOCKED_FLAG to "Y" and stamps LOCKEDOUT_TIME with local time. IsUserLocked
        ''' uses that time to expire the lock, and GetFailureAttempts ignores attempts made before
        ''' it. Unlocking only clears the flag and leaves LOCKEDOUT_TIME as it was. After a lock,
        ''' DeleteHistory prunes old history but keeps the given row.
        ''' </summary>
        Friend Shared Sub LockUnlockUser(ByVal LoginHistoryID As Long, ByVal UserID As String, ByVal Lock As Boolean)
            Dim oRequest As UpdateRequest = New UpdateRequest("PSM_USER")
            With oRequest.UpdateParameters
                If Lock Then
                    .Add("PSM_USER", "LOCKED_FLAG", "pLOCKED_FLAG", "Y")
                    .Add("PSM_USER", "LOCKEDOUT_TIME", "pLOCKEDOUT_TIME", Date.Now.ToString("yyyy-MM-ddTHH:mm:ss.fff"))
                Else
                    .Add("PSM_USER", "LOCKED_FLAG", "pLOCKED_FLAG", "N")
                End If
            End With
            ' The USER_ID filter is added only for a non-empty id. A Nothing id throws on Length.
            If UserID.Length > 0 Then
                oRequest.QueryParameters.Add("PSM_USER", "user_id", "puser_id", UserID)
            End If
            App.Execute(New BusinessContext, oRequest)
            _logger.Debug(String.Format("The user {0} account locked flag is set to {1}", UserID, Lock.ToString()))
            If Lock Then
                DeleteHistory(LoginHistoryID, UserID)
            End If
        End Sub

        ''' <summary>
        ''' Returns True when the login should be refused. When LOCKED_FLAG is "Y", the lock holds
        ''' for 30 minutes after LOCKEDOUT_TIME: locked at 10:00 and checked at 10:20 gives 20 &lt;
        ''' 30, so True, while a check at 10:31 gives False. The flag itself stays "Y" in that case.
        ''' Otherwise, 6 or more counted failures lock the account now and return True. A missing
        ''' user row returns False.
        ''' </summary>
        Friend Shared Function IsUserLocked(ByVal UserID As String, ByVal CurrentLoginHistoryID As Long) As Boolean
            Dim iFailureAttempts As Integer
            _logger.Debug(String.Format("Executing IsUserLocked for UserID {0} and CurrentLoginHistoryID {1}", UserID, CurrentLoginHistoryID))

            Dim oQuery As New StringBuilder

            With oQuery
                ' A null LOCKEDOUT_TIME becomes one day before now. A "Y" flag with no time
                ' therefore shows about 1440 minutes elapsed and counts as expired.
                .Append(" SELECT ISNULL(LOCKED_FLAG, 'N') AS LOCKED_FLAG, ISNULL(LOCKEDOUT_TIME, GETDATE()-1) AS LOCKEDOUT_TIME FROM PSM_USER WHERE USER_ID= ")
                .Append(QuoteString(UserID))
            End With

            Dim oReq As New SimpleRequest("FailureAttempts", oQuery.ToString)
            Dim resultSet As IResultSet = App.GetData(New BusinessContext, oReq)
            Dim ds As DataSet = resultSet.Unpack()
            ' Both variables are declared as Object, so Subtract and TotalMinutes are resolved by
            ' late binding on DateTime and TimeSpan at run time.
            Dim currentTime As Object
            Dim timeDifference As Object
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                If (ds.Tables(0).Rows(0)("LOCKED_FLAG").ToString() = "Y") Then
                    _logger.Debug(String.Format("User {0} is locked!", UserID))
                    currentTime = DateTime.Now
                    timeDifference = currentTime.Subtract(ds.Tables(0).Rows(0)("LOCKEDOUT_TIME"))
                    Return timeDifference.TotalMinutes < 30
                Else
                    ' Passing the current history id keeps the attempt being processed out of the
                    ' count.
                    iFailureAttempts = GetFailureAttempts(UserID, CurrentLoginHistoryID)
                    _logger.Debug(String.Format("Number of failure attempts for User {0} is {1}!", UserID, iFailureAttempts))
                    If iFailureAttempts >= 6 Then
                        _logger.Debug(String.Format("Locking the user {0} as number of failure attempts is >= {1}!", UserID, 6))
                        ' Locking here also triggers the history pruning in LockUnlockUser, which
                        ' keeps CurrentLoginHistoryID.
                        LockUnlockUser(CurrentLoginHistoryID, UserID, True)
                        Return True
                    End If
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Deletes the user's history rows whose LOGIN_TIMESTAMP is more than 8 days before now,
        ''' except the row with the given id. Recent rows within the failure window are left intact.
        ''' </summary>
        Private Shared Sub DeleteHistory(ByVal LoginHistoryID As Long, ByVal UserID As String)
            Dim oRequest As IDeleteRequest = New DeleteRequest("PSM_USER_LOGIN_HISTORY")

            oRequest.Parameters.Add("PSM_USER_LOGIN_HISTORY", "USER_ID", "P_USER_ID", UserID)
            oRequest.Parameters.Add("PSM_USER_LOGIN_HISTORY", "LOGIN_TIMESTAMP", "P_LOGIN_TIMESTAMP", DateTime.Now.AddDays(-8), ParameterDirection.Input, QueryOperatorType.LessThan)
            oRequest.Parameters.Add("PSM_USER_LOGIN_HISTORY", "PSM_USER_LOGIN_HISTORY_ID", "P_PSM_USER_LOGIN_HISTORY_ID", LoginHistoryID, ParameterDirection.Input, QueryOperatorType.NotEquals)

            App.Execute(New BusinessContext, oRequest)
            _logger.Debug(String.Format("The user {0} history are deleted", UserID))
        End Sub

        ''' <summary>
        ''' Rewrites SUCCESSFUL_FLAG on a single history row found by id. GetFailureAttempts treats
        ''' a null flag as "N" and relies on "Y" sorting above "N".
        ''' </summary>
        Friend Shared Sub UpdateLoginStatistics(ByVal LoginHistoryID As Long, ByVal SuccessfulFlag As String)
            Dim oRequest As UpdateRequest = New UpdateRequest("PSM_USER_LOGIN_HISTORY")
            With oRequest.UpdateParameters
                .Add("PSM_USER_LOGIN_HISTORY", "SUCCESSFUL_FLAG", "pSUCCESSFUL_FLAG", SuccessfulFlag)
            End With
            oRequest.QueryParameters.Add("PSM_USER_LOGIN_HISTORY", "PSM_USER_LOGIN_HISTORY_ID", "pPSM_USER_LOGIN_HISTORY_ID", LoginHistoryID)
            App.Execute(New BusinessContext, oRequest)
        End Sub

        ''' <summary>
        ''' Stamps the logout time on the attempt's row, then prunes the user's older history the
        ''' same way a lock does.
        ''' </summary>
        Friend Shared Sub UpdateLogoutStatistics(ByVal LoginHistoryID As Long, ByVal UserID As String)
            Dim oRequest As UpdateRequest = New UpdateRequest("PSM_USER_LOGIN_HISTORY")

            With oRequest.UpdateParameters
                .Add("PSM_USER_LOGIN_HISTORY", "LOGOUT_TIMESTAMP", "pLOGOUT_TIMESTAMP", Date.Now.ToString("yyyy-MM-ddTHH:mm:ss.fff"))
            End With

            oRequest.QueryParameters.Add("PSM_USER_LOGIN_HISTORY", "PSM_USER_LOGIN_HISTORY_ID", "pPSM_USER_LOGIN_HISTORY_ID", LoginHistoryID)
            App.Execute(New BusinessContext, oRequest)

            DeleteHistory(LoginHistoryID, UserID)

        End Sub

        ''' <summary>
        ''' Walks the addresses returned for this machine's name and stops at the first one without
        ''' a colon, which is the IPv4 text form. If every address has a colon, indexing past the
        ''' end throws and the last address tried is returned. If the lookup itself fails, the
        ''' result is an empty string.
        ''' </summary>
        Friend Shared Function GetComputerIPAddress() As String
            Dim ipaddress As String = String.Empty

            Try
                Dim i As Integer = 0
                Do
                    ipaddress = Dns.GetHostAddresses(My.Computer.Name)(i).ToString
                    If ipaddress.IndexOf(":") < 0 Then Exit Do
                    i += 1
                Loop
            Catch ex As Exception
                'do nothing
            End Try
            Return ipaddress
        End Function

        ''' <summary>
        ''' Gets the count defined by association security policy, which should not accept same password within previous passwords used according to this count.
        ''' </summary>
        Private Shared ReadOnly Property PasswordRepeatLimit As Integer
            Get
                ' Read from cached application parameters on each access. The validation messages
                ' and FetchPreviousPasswords each read it separately.
                Return CacheStore.Proxy.CachedApplicationParameter.GetParameterValue(Of Integer)("APP", "PASSWORD_REPEAT_LIMIT")
            End Get
        End Property

        ''' <summary>
        ''' Rules run in order and the first one that fails throws: any blank field, a confirmation
        ''' mismatch, new equal to current, then the optional regex mask. In VB a Nothing string
        ''' equals "", so a Nothing field also counts as blank.
        ''' </summary>
        Private Shared Sub ValidatePasswordInputFields(currentPassword As String,
                                               newPassword As String,
                                               reConfirmPassword As String)

            If (currentPassword = "" OrElse newPassword = "") OrElse reConfirmPassword = "" Then
                Throw New UserAuthenticationException("The password fields must not be blank.", UserAuthenticationExceptionType.InvalidPassword)
            End If

            If (newPassword <> reConfirmPassword) Then
                Throw New UserAuthenticationException("The new password that you have entered does not match the password that you have confirmed.", UserAuthenticationExceptionType.ChangePasswordNewPasswordConfirmationMismatch)
            End If

            If (currentPassword = newPassword) Then
                Throw New UserAuthenticationException(String.Format("Association's security policy does not allow users to have the new password same as the previous {0} passwords", PasswordRepeatLimit), UserAuthenticationExceptionType.ChangePasswordHistoryRepeatMismatch)
            End If

            Dim strRegExpMask As String = CacheStore.Proxy.CachedApplicationParameter.GetParameterValue(Of String)("APP", "PASSWORD_VALIDATION_MASK")
            ' An empty or missing mask skips this check. IsMatch succeeds on a match anywhere in
            ' the text unless the mask itself is anchored.
            If Not String.IsNullOrEmpty(strRegExpMask) AndAlso Not Regex.IsMatch(newPassword, strRegExpMask) Then
                Throw New UserAuthenticationException("The new password that you have entered does not pass your Organization's security standards.", UserAuthenticationExceptionType.ChangePasswordPasswordNotSecure)
            End If
        End Sub

        ''' <summary>
        ''' Hashes the candidate with the lowercased user id and compares the hex text with the
        ''' stored hex. The comparison is ordinal, which works because ToHexString always emits
        ''' uppercase digits. A Nothing stored value never matches.
        ''' </summary>
        Private Shared Function IsEnteredPasswordEqualWithDatabasePassword(strUserId As String, databasePassword As String, newPassword As String) As Boolean
            Dim newPasswordHashSum As Byte() = PasswordHashsumCalculationHelper.CalculatePasswordDatabaseHashsum(Nothing, strUserId.ToLower(), newPassword)

            Return (String.Equals(databasePassword, UserDataAccess.ToHexString(newPasswordHashSum)))
        End Function

        ''' <summary>
        ''' Compares the new password's hash with each of the most recent stored hashes and throws
        ''' on the first match. An empty history passes.
        ''' </summary>
        Private Shared Sub ValidatePreviousPasswords(strUserId As String, newPasssword As String)

            Dim previousPasswords As List(Of String) = FetchPreviousPasswords(strUserId)

            If previousPasswords.Any(Function(pwd) IsEnteredPasswordEqualWithDatabasePassword(strUserId, pwd, newPasssword)) Then
                Throw New UserAuthenticationException(String.Format("New Password cannot be same as previous {0} Passwords.", PasswordRepeatLimit), UserAuthenticationExceptionType.ChangePasswordHistoryRepeatMismatch)
            End If
        End Sub

        Private Shared Function FetchPreviousPasswords(strUserId As String) As List(Of String)
            Dim oPreviousPasswords As New List(Of String)()
            Try
                Dim oQuery As New StringBuilder

                With oQuery
                    ' TOP uses the current repeat limit, and the descending history id keeps only
                    ' the newest entries. Callers reach this only when the limit is above 0.
                    .Append(String.Format("SELECT TOP {0} Password ", PasswordRepeatLimit))
                    .Append(" FROM PSM_USER_PASSWORD_HISTORY WHERE USER_ID= ")
                    .Append(QuoteString(strUserId))
                    .Append(" ORDER BY PSM_USER_PASSWORD_HISTORY_ID DESC ")
                End With

                Dim oReq As SimpleRequest = New SimpleRequest("PreviousPasswords", oQuery.ToString)
                Dim resultSet As IResultSet = App.GetData(New BusinessContext, oReq)
                Dim ds As DataSet = resultSet.Unpack()
                If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                    ' Each stored hash becomes hex text so it can be compared with
                    ' IsEnteredPasswordEqualWithDatabasePassword. A null Password cell fails the
                    ' DirectCast and lands in the catch below.
                    oPreviousPasswords.AddRange(ds.Tables(0).Rows.Cast(Of DataRow)().[Select](Function(row) UserDataAccess.ToHexString(DirectCast(row.Item("Password"), Byte()))))
                End If
            Catch ex As Exception
                _logger.Error(String.Format("Error occured in FetchPreviousPasswords function for User ID:{0}", strUserId), ex)
                Throw New UserAuthenticationException(String.Format("Unable to fetch User's previous password History Record"), UserAuthenticationExceptionType.InvalidPassword)
            End Try

            Return oPreviousPasswords
        End Function

        ''' <summary>
        ''' Appends a history row holding the same hash just written to PSM_USER_PASSWORD.
        ''' FetchPreviousPasswords reads these rows back later.
        ''' </summary>
        Private Shared Sub CreatePasswordHistory(UserID As String, pwd As Byte())
            Try
                Dim oInsertRequest As IInsertRequest
                Dim oInsertResponse As IQueryResult = Nothing

                oInsertRequest = New InsertRequest("PSM_USER_PASSWORD_HISTORY")
                With oInsertRequest.Parameters
                    .Add("PSM_USER_PASSWORD_HISTORY", "USER_ID", "pUSER_ID", UserID)
                    .Add("PSM_USER_PASSWORD_HISTORY", "PASSWORD", "pPASSWORD", pwd)
                    .Add("PSM_USER_PASSWORD_HISTORY", "ADDOPER", "pADDOPER", UserID)
                    .Add("PSM_USER_PASSWORD_HISTORY", "ADDDATE", "pADDDATE", DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss.fff"))
                    .Add("PSM_USER_PASSWORD_HISTORY", "CONCURRENCY_ID", "pCONCURRENCY_ID", 0)
                End With
                'Execute the builder
                oInsertResponse = App.Execute(New BusinessContext, oInsertRequest)
                ' Uses the same rule as CreateLoginHistory: a reported success that affected zero
                ' rows counts as a failure.
                If oInsertResponse.Success AndAlso oInsertResponse.RowsAffected = 0 Then
                    _logger.Warn(String.Format("Unable to create User's password History Record. User ID:{0}", UserID))
                    Throw New UserAuthenticationException("Unable to create User's Password History Record.", UserAuthenticationExceptionType.InvalidPassword)
                End If
            Catch ex As Exception
                _logger.Error(String.Format("Unable to create User's Password History Record. User ID:{0}", UserID), ex)
                Throw New UserAuthenticationException("Unable to create User's Password History Record.", UserAuthenticationExceptionType.InvalidPassword)
            End Try
        End Sub

        ''' <summary>
        ''' Overwrites the hash on the user's existing password row. Nothing is inserted when no row
        ''' exists; the reset path instead deletes the row and inserts through
        ''' CreateDefaultPasswordCore.
        ''' </summary>
        Private Shared Sub UpdatePassword(strUserId As String, pwd As Byte())
            Dim oRequest As UpdateRequest = New UpdateRequest("PSM_USER_PASSWORD")
            With oRequest.UpdateParameters
                .Add("PSM_USER_PASSWORD", "PASSWORD", "pPASSWORD", pwd)
            End With
            oRequest.QueryParameters.Add("PSM_USER_PASSWORD", "USER_ID", "pUSER_ID", strUserId)
            App.Execute(New BusinessContext, oRequest)
        End Sub

        ''' <summary>
        ''' Creates the user's password row from a hash. It treats a zero-row result as a failure,
        ''' the same way CreatePasswordHistory does.
        ''' </summary>
        Private Shared Sub InsertPassword(UserID As String, pwd As Byte())
            Try
                Dim oInsertRequest As IInsertRequest
                Dim oInsertResponse As IQueryResult = Nothing

                oInsertRequest = New InsertRequest("PSM_USER_PASSWORD")
                With oInsertRequest.Parameters
                    .Add("PSM_USER_PASSWORD_HISTORY", "USER_ID", "pUSER_ID", UserID)
                    .Add("PSM_USER_PASSWORD_HISTORY", "PASSWORD", "pPASSWORD", pwd)
                    .Add("PSM_USER_PASSWORD_HISTORY", "ADDOPER", "pADDOPER", UserID)
                    .Add("PSM_USER_PASSWORD_HISTORY", "ADDDATE", "pADDDATE", DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss.fff"))
                    .Add("PSM_USER_PASSWORD_HISTORY", "CONCURRENCY_ID", "pCONCURRENCY_ID", 0)
                End With
                'Execute the builder
                oInsertResponse = App.Execute(New BusinessContext, oInsertRequest)
                If oInsertResponse.Success AndAlso oInsertResponse.RowsAffected = 0 Then
                    _logger.Warn(String.Format("Unable to create User's password Record. User ID:{0}", UserID))
                    Throw New UserAuthenticationException("Unable to create User's Password Record.", UserAuthenticationExceptionType.InvalidPassword)
                End If
            Catch ex As Exception
                _logger.Error(String.Format("Unable to create User's Password Record. User ID:{0}", UserID), ex)
                Throw New UserAuthenticationException("Unable to create User's Password Record.", UserAuthenticationExceptionType.InvalidPassword)
            End Try
        End Sub

        ''' <summary>
        ''' Steps run in this order: lowercase the id, validate the fields, load the cached context,
        ''' verify the current password, check history, write the hash, add a history row, update
        ''' the encrypted copy, set the change date, and evict the context. The context needs
        ''' Password filled, which only happens for non-network accounts, for the current-password
        ''' check to pass. UserAuthenticationException is rethrown unchanged; other errors are
        ''' wrapped with type InvalidPassword.
        ''' </summary>
        Friend Shared Function ChangePasswordCore(ByVal strUserId As String,
                                    currentPassword As String,
                                    newPassword As String,
                                    reConfirmPassword As String) As Boolean

            Dim passwordByteArray As Byte()
            Dim oUserContext As UserContext

            _logger.Debug(String.Format("Executing ChangePasswordCore for UserID {0}", strUserId))
            Try
                strUserId = strUserId.ToLower()

                ValidatePasswordInputFields(currentPassword, newPassword, reConfirmPassword)

                ' Looked up by the lowercased id. A user missing from UserDictionary is reported
                ' as an incorrect user name.
                oUserContext = UserDictionary.GetUser(strUserId)

                If (oUserContext Is Nothing) Then
                    _logger.Error(String.Format("UserName appears to be incorrect. UserID {0}", strUserId))
                    Throw New UserAuthenticationException("UserName appears to be incorrect.", UserAuthenticationExceptionType.ChangePasswordInvalidUserName)
                End If
                If Not IsEnteredPasswordEqualWithDatabasePassword(strUserId, oUserContext.Password, currentPassword) Then
                    _logger.Error(String.Format("Current Password appears to be incorrect. UserID {0}", strUserId))
                    Throw New UserAuthenticationException("Current Password appears to be incorrect.", UserAuthenticationExceptionType.ChangePasswordInvalidPassword)
                End If

                If (PasswordRepeatLimit > 0) Then
                    ValidatePreviousPasswords(strUserId, newPassword)
                End If

                ' Uses the same hash call as the comparisons, so the stored password, history
                ' entries and later checks all stay comparable.
                passwordByteArray = PasswordHashsumCalculationHelper.CalculatePasswordDatabaseHashsum(Nothing, strUserId.ToLower(), newPassword)

                UpdatePassword(strUserId, passwordByteArray)
                CreatePasswordHistory(strUserId, passwordByteArray)

                ' Super users get the encrypted copy set to null; everyone else gets the new
                ' password encrypted.
                If oUserContext.IsSuperUser Then
                    UpdateEncryptedPassword(oUserContext.UserId, String.Empty)
                Else
                    UpdateEncryptedPassword(oUserContext.UserId, newPassword)
                End If

                UpdatePasswordChangeDate(oUserContext.UserId)
                ' The context is updated and then removed from UserDictionary, so that entry with
                ' the old hash is no longer held there.
                oUserContext.LastPasswordChangeDate = App.ServerDateTime
                UserDictionary.RemoveUser(oUserContext.UserId)
                Return True
            Catch ex As UserAuthenticationException
                _logger.Error(String.Format("User authentication exception occurred. Error: {0}", Environment.NewLine), ex)
                Throw
            Catch ex As Exception
                _logger.Error(String.Format("User authentication exception occurred. Error: {0}", Environment.NewLine), ex)
                Throw New UserAuthenticationException(String.Format("Error: {0}", ex.Message), UserAuthenticationExceptionType.InvalidPassword)
            End Try
        End Function

        ''' <summary>
        ''' Skips the current-password check that ChangePasswordCore performs. The history check
        ''' runs before the delete, so a rejected password leaves the old row in place. The id is
        ''' used as passed for lookups and the delete, while the hash uses its lowercased form.
        ''' </summary>
        Friend Shared Function ResetPasswordCore(strUserId As String, newPassword As String) As Boolean

            If (PasswordRepeatLimit > 0) Then
                ValidatePreviousPasswords(strUserId, newPassword)
            End If

            ' deleting user password
            Dim oRequest As IDeleteRequest = New DeleteRequest("PSM_USER_PASSWORD")
            oRequest.Parameters.Add("PSM_USER_PASSWORD", "USER_ID", "pUSER_ID", strUserId)

            ' The result is not inspected. If CreateDefaultPasswordCore then throws, the deleted
            ' row is not restored here.
            Dim oResult As IQueryResult = App.Execute(New BusinessContext, oRequest)

            'insert current password
            CreateDefaultPasswordCore(strUserId, newPassword)

            Return True
        End Function

        ''' <summary>
        ''' Inserts the password row, a history row and the encrypted copy for a user found in
        ''' UserDictionary. It leaves LAST_PASSWORD_CHANGE_DATE and the change-required flag
        ''' untouched.
        ''' </summary>
        Private Shared Function CreateDefaultPasswordCore(strUserId As String, newPassword As String) As Boolean

            Try
                Dim oUserContext As UserContext = UserDictionary.GetUser(strUserId)

                If (oUserContext Is Nothing) Then
                    Throw New UserAuthenticationException("UserName appears to be incorrect.", UserAuthenticationExceptionType.InvalidPassword)
                End If
                If (PasswordRepeatLimit > 0) Then
                    ValidatePreviousPasswords(strUserId, newPassword)
                End If

                Dim passwordByteArray As Byte() = PasswordHashsumCalculationHelper.CalculatePasswordDatabaseHashsum(Nothing, strUserId.ToLower(), newPassword)

                InsertPassword(strUserId, passwordByteArray)
                CreatePasswordHistory(strUserId, passwordByteArray)

                If oUserContext.IsSuperUser Then
                    UpdateEncryptedPassword(oUserContext.UserId, String.Empty)
                Else
                    UpdateEncryptedPassword(oUserContext.UserId, newPassword)
                End If

                Return True
            Catch ex As UserAuthenticationException
                Throw
            Catch ex As Exception
                Throw New UserAuthenticationException(String.Format("Error: {0}", ex.Message), UserAuthenticationExceptionType.InvalidPassword)
            End Try
        End Function

        ''' <summary>
        ''' Encrypt runs even on empty input, but a null or empty password stores DBNull instead of
        ''' the encrypted text.
        ''' </summary>
        Private Shared Sub UpdateEncryptedPassword(strUserId As String,
                                        password As String)

            Dim strEncryptedPassword As String = TIMSS.Common.Encryption.Encrypt(password)
            Dim oRequest As IUpdateRequest = New UpdateRequest("PSM_USER_PASSWORD")

            If String.IsNullOrEmpty(password) Then
                oRequest.UpdateParameters.Add("PSM_USER_PASSWORD", "ENCRYPTED_PASSWORD", "P_ENCRYPTED_PASSWORD", DBNull.Value)
            Else
                oRequest.UpdateParameters.Add("PSM_USER_PASSWORD", "ENCRYPTED_PASSWORD", "P_ENCRYPTED_PASSWORD", strEncryptedPassword)
            End If

            oRequest.Parameters.Add("PSM_USER_PASSWORD", "USER_ID", "pUSER_ID", strUserId)
            Dim oResult As IQueryResult = App.Execute(New BusinessContext, oRequest)
        End Sub

        ''' <summary>
        ''' Uses App.ServerDateTime, matching the date GetDaysLeftToChangePassword measures against.
        ''' Clearing PASSWORD_CHANGE_REQ_FLAG makes the next profile load report that no change is
        ''' required.
        ''' </summary>
        Private Shared Sub UpdatePasswordChangeDate(UserId As String)
            Dim oRequest As UpdateRequest = New UpdateRequest("PSM_USER")
            With oRequest.UpdateParameters
                .Add("PSM_USER", "LAST_PASSWORD_CHANGE_DATE", "pLAST_PASSWORD_CHANGE_DATE", App.ServerDateTime)
                .Add("PSM_USER", "PASSWORD_CHANGE_REQ_FLAG", "pPASSWORD_CHANGE_REQ_FLAG", "N")
            End With
            oRequest.QueryParameters.Add("PSM_USER", "USER_ID", "pUSER_ID", UserId)
            App.Execute(New BusinessContext, oRequest)
        End Sub

        ''' <summary>
        ''' Null and "n" in either case give False; every other value, including "" or "0", gives
        ''' True. A Nothing reference (as opposed to DBNull) throws on ToString.
        ''' </summary>
        Private Shared Function ToBoolean(ByVal val As Object) As Boolean
            If val Is System.DBNull.Value OrElse val.ToString.ToLower = "n" Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' A null value maps to Date.MinValue. Any other value goes through CDate, which throws on
        ''' text it cannot convert.
        ''' </summary>
        Private Shared Function ToDate(ByVal val As Object) As Date
            If val Is System.DBNull.Value Then
                Return Date.MinValue
            End If
            Return CDate(val)
        End Function

        ''' <summary>
        ''' Formats exactly the first 20 bytes as two uppercase hex digits each, giving 40
        ''' characters; for example, bytes 0A and FF start the text with "0AFF". Bytes after the
        ''' 20th are ignored, and a shorter array throws IndexOutOfRangeException.
        ''' </summary>
        Public Shared Function ToHexString(ByVal bytes As Byte()) As String

            If Convert.IsDBNull(bytes) Then
                Return Nothing
            End If

            Dim builder As StringBuilder = New StringBuilder()
            For i As Integer = 0 To 19
                builder.Append(bytes(i).ToString("X2", CultureInfo.CurrentCulture))
            Next
            Return builder.ToString()
        End Function

        ''' <summary>
        ''' Returns 999 when the configured period is 0 or less. Otherwise it returns the whole days
        ''' from today's server date to the last change plus the period. For example, a period of 90
        ''' with the last change 80 days ago gives 10. An overdue password gives a negative count.
        ''' </summary>
        Private Shared Function GetDaysLeftToChangePassword(LastPasswordChangeDate As DateTime) As Integer
            Dim iDaysLeft As Integer = 999
            Dim iPasswordExpirationPeriod As Integer
            Dim dtExpirationDate As Date
            iPasswordExpirationPeriod = CacheStore.Proxy.CachedApplicationParameter.GetParameterValue(Of Integer)("APP", "PASSWORD_EXPIRATION_PERIOD")
            If iPasswordExpirationPeriod > 0 Then
                dtExpirationDate = LastPasswordChangeDate.AddDays(iPasswordExpirationPeriod)
                iDaysLeft = dtExpirationDate.Subtract(App.ServerDateTime.Date).Days
            End If
            Return iDaysLeft
        End Function

    End Class

End Namespace
