' Authenticates users against either a stored password hash or an LDAP server, and offers small
' user, organization and password helpers over UserDictionary and UserDataAccess. Authenticate
' loads the cached UserContext and records a login history entry to get a LoginContextId. It then
' checks active status, account expiry and lock state before validating the password. Network
' users are checked by binding to the LDAP server that IsLDAPDomain finds for the domain in their
' network id, and other users by ValidatePassword. Every failure reaches the caller as a
' UserAuthenticationException whose type gives the reason.
Imports Milerel.Contract
Imports Milerel.CacheStore.Proxy
Imports TIMSS.ApplicationSettings
Imports System.Xml
Imports System.DirectoryServices.Protocols
Imports System.Net
Imports Milerel.Logging
Imports TIMSS.Client.Implementation.Security.Authentication
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports TIMSS.Security

Namespace UserManagement
    Public Class AuthenticationService

        Private _userDataAccess As UserDataAccess
        ''' <summary>
        ''' LDAP result code for invalid credentials; ValidateLDAPUser turns only this code into a
        ''' False result.
        ''' </summary>
        Private Const ldapErrorInvalidCredentials As Integer = 49

        Private Shared _logger As Logger = LogManager.GetLogger("Milerel.UserManagement.AuthenticationService")

        ''' <summary>
        ''' Super users pass for every org. Others need the key 'OrgId|OrgUnitId' in
        ''' AuthorizedOrganizations, so org 'A' with unit 'B' looks up 'A|B'.
        ''' </summary>
        Public Shared Function HasAccessToOrg(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String) As Boolean

            _logger.Debug("Executing HasAccessToOrg")

            Dim tmpUser As UserContext = UserDictionary.GetUser(UserId)

            Return tmpUser.IsSuperUser OrElse tmpUser.AuthorizedOrganizations.Contains(OrgId & "|" & OrgUnitId)

        End Function

        Public Shared Function GetDatabaseName() As String

            _logger.Debug("Executing GetDatabaseName")
            ' Database name from the seat information, returned upper-cased.
            Return GlobalSeatInformationProviderContainer.SeatInformationProvider.GetSeatInformation.DatabaseName.ToUpper

        End Function

        Public Shared Sub Logout(ByVal userContext As UserContext)

            _logger.Debug("Executing Logout : " & userContext.UserId)
            ' Logout statistics are written on a background task that is not awaited, so this
            ' returns before the update finishes and the caller never sees a failure inside it.
            Task.Run(
                Sub()
                    UserDataAccess.UpdateLogoutStatistics(userContext.LoginContextId, userContext.UserId)
                End Sub
                )

        End Sub

        ''' <summary>
        ''' Login history is created before any check, so the lock check and the statistics updates
        ''' below can refer to this attempt's LoginContextId.
        ''' </summary>
        Public Shared Function Authenticate(ByVal UserId As String, ByVal Password As String, Optional ByVal ClientIPAddress As String = "") As UserContext

            Try
                _logger.Debug("Executing Authenticate : " & UserId)

                Dim tmpUser As UserContext = UserDictionary.GetUser(UserId)

                If Not tmpUser Is Nothing Then
                    ' For a network user, the stored user id replaces the supplied one when the
                    ' two differ ignoring case, so the later history, lock and statistics calls
                    ' use the stored id.
                    If tmpUser.IsNetworkUser Then
                        If Not UserId.ToLower = tmpUser.UserId.ToLower Then
                            UserId = tmpUser.UserId
                        End If
                    End If
                End If

                Dim LoginContextId As Int64 = 0
                ' With no client address supplied, the address from GetComputerIPAddress is
                ' recorded instead.
                If String.IsNullOrEmpty(ClientIPAddress) Then
                    ClientIPAddress = UserDataAccess.GetComputerIPAddress()
                End If

                _logger.Debug("Creating user login history in Authenticate : " & UserId)
                LoginContextId = UserDataAccess.CreateLoginHistory(UserDataAccess.LimitUserId(UserId), ClientIPAddress, False)

                ' When GetUser returned Nothing, this access throws and the general Catch rethrows
                ' it as an Other-type UserAuthenticationException.
                If Not tmpUser.IsActive Then
                    _logger.Error("User account is not active : " & UserId)
                    Throw New UserAuthenticationException("User account has been inactivated. Please contact your administrator.", UserAuthenticationExceptionType.AccountInactive)
                End If

                ' MinValue and MaxValue both mean no expiry. The date is compared with today's
                ' server date, so an account whose expiration date is today can still log in and
                ' is refused from the next day on.
                If tmpUser.AccountExpirationDate > DateTime.MinValue AndAlso tmpUser.AccountExpirationDate < DateTime.MaxValue AndAlso _
                         tmpUser.AccountExpirationDate < [Global].ServerDateTime.Date Then
                    _logger.Error("User account is expired : " & UserId)
                    Throw New UserAuthenticationException("User account has been expired. Please contact your administrator.", UserAuthenticationExceptionType.AccountExpired)
                End If

                ' Checked before the password, so a locked account is refused without checking its
                ' credentials. The inactive, expired and locked refusals do not call
                ' UpdateLoginStatistics.
                If UserDataAccess.IsUserLocked(UserId, LoginContextId) Then
                    _logger.Error("User account is locked : " & UserId)
                    Throw New UserAuthenticationException("User account has been locked. Please contact your administrator.", UserAuthenticationExceptionType.AccountLocked)
                End If

                ' Reached only when the account is not locked, and called with False for this
                ' login context before the password is checked.
                UserDataAccess.LockUnlockUser(LoginContextId, UserId, False)

                Dim ud() As String

                Dim UserDomain As String = String.Empty
                Dim Username As String = String.Empty
                Dim LDAPServer As String = String.Empty
                Dim ServerPort As Int32
                Dim UseSecureLDAP As Boolean = False
                Dim LDAPVersion As Int32
                Dim UseBasicAuth As Boolean = False
                Dim IsActiveDirectory As Boolean = True

                ' To check if LDAP User is valid
                If tmpUser.IsNetworkUser Then
                    If tmpUser.NetworkId.Contains("\") Then
                        ud = tmpUser.NetworkId.Split("\"c)
                        UserDomain = ud(0)
                        Username = ud(1)

                        If Not IsLDAPDomain(UserDomain, LDAPServer, ServerPort, UseSecureLDAP, LDAPVersion, UseBasicAuth, IsActiveDirectory) Then
                            _logger.Error("LDAP Domain not found in config : " & UserId)
                            Throw New UserAuthenticationException("LDAP Domain not found in config.", UserAuthenticationExceptionType.Other)
                        End If
                    Else
                        _logger.Error("Domain not found in network id : " & UserId)
                        Throw New UserAuthenticationException("Domain not found in network id.", UserAuthenticationExceptionType.Other)
                    End If
                End If

                Dim IsValidPassword As Boolean

                ' Username, UserDomain and the LDAP settings are filled only on the network branch
                ' above, so the same test picks the validation path here.
                If tmpUser.IsNetworkUser Then
                    IsValidPassword = ValidateLDAPUser(Username, Password, UserDomain, LDAPServer, ServerPort, UseSecureLDAP, LDAPVersion, UseBasicAuth, IsActiveDirectory)
                Else
                    IsValidPassword = ValidatePassword(tmpUser, Password)
                End If

                ' Only a wrong password is recorded as 'N'; 'Y' is written further down, after the
                ' password-age checks pass.
                If Not IsValidPassword Then
                    _logger.Error("Password passed is incorrect : " & UserId)
                    UserDataAccess.UpdateLoginStatistics(LoginContextId, "N")
                    Throw New UserAuthenticationException("Password appears to be incorrect.", UserAuthenticationExceptionType.InvalidPassword)
                End If

                ' Set only after the password has been validated.
                tmpUser.DecryptedData = Password

                ' The password-change and expiry rules apply only to users who are not network
                ' users.
                If Not tmpUser.IsNetworkUser Then
                    If tmpUser.IsPasswordChangeRequired Then
                        _logger.Error("Password change is required : " & UserId)
                        Throw New UserAuthenticationException("As per the organization policy, you are required to change your password immediately.", UserAuthenticationExceptionType.PasswordChangeRequired)
                    End If

                    If (IsPasswordExpired(tmpUser.LastPasswordChangeDate)) Then
                        _logger.Error("Password is expired : " & UserId)
                        Throw New UserAuthenticationException("Password has been expired.", UserAuthenticationExceptionType.PasswordExpired)
                    End If
                End If

                ' Records 'Y' and stores the LoginContextId on the context, which Logout later
                ' passes to UpdateLogoutStatistics.
                UserDataAccess.UpdateLoginStatistics(LoginContextId, "Y")
                tmpUser.LoginContextId = LoginContextId
                Return tmpUser
            Catch ex As UserAuthenticationException
                _logger.Error("UserAuthenticationException " & ex.AuthenticationExceptionType.ToString & " : " & UserId, ex)
                Throw
            Catch ex As Exception
                _logger.Error("Exception occured while authenticating : " & UserId, ex)
                Throw New UserAuthenticationException(ex.Message, UserAuthenticationExceptionType.Other)
            End Try

        End Function

        ''' <summary>
        ''' Hashes the password together with the lower-cased user id, so the case of the id does
        ''' not change the hash. The hex string is then compared ordinally, case included, with the
        ''' stored uc.Password.
        ''' </summary>
        Private Shared Function ValidatePassword(ByVal uc As UserContext, ByVal Password As String) As Boolean

            _logger.Debug("Executing ValidatePassword : " & uc.UserId)
            Dim DBPasswordHash As Byte() = TIMSS.Security.PasswordHashsumCalculationHelper.CalculatePasswordDatabaseHashsum(Nothing, uc.UserId.ToLower, Password)
            Return String.Equals(uc.Password, UserDataAccess.ToHexString(DBPasswordHash))

        End Function

        Public Shared Function ChangeUserPassword(ByVal userId As String, ByVal currentPassword As String, ByVal newPassword As String, ByVal reConfirmPassword As String) As Boolean

            _logger.Debug("Executing ChangeUserPassword : " & userId)

            Return UserDataAccess.ChangePasswordCore(userId, currentPassword, newPassword, reConfirmPassword)

        End Function

        Public Shared Function ResetPassword(ByVal userId As String, ByVal newPassword As String) As Boolean

            _logger.Debug("Executing ResetPassword : " & userId)

            Return UserDataAccess.ResetPasswordCore(userId, newPassword)

        End Function

        Public Shared Function GetMilerelUserId(ByVal NetworkId As String) As String

            _logger.Debug("In AuthenticationService.GetMilerelUserId with network Id: " & NetworkId)
            Return UserDataAccess.GetMilerelUserId(NetworkId)

        End Function

        ''' <summary>
        ''' The period is in days, read from the APP parameter PASSWORD_EXPIRATION_PERIOD, and zero
        ''' or less turns expiry off. With 90, a password last changed 91 days before the current
        ''' server time has expired.
        ''' </summary>
        Private Shared Function IsPasswordExpired(ByVal LastPasswordChangeDate As DateTime) As Boolean

            Dim PasswordExpirationPeriod As Integer = CachedApplicationParameter.GetParameterValue(Of Int32)("APP", "PASSWORD_EXPIRATION_PERIOD")

            If PasswordExpirationPeriod > 0 AndAlso LastPasswordChangeDate.AddDays(PasswordExpirationPeriod) < [Global].App.ServerDateTime Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Scans the Server elements of the LDAPServers section and fills the ByRef settings from
        ''' the first one whose Domain matches UserDomain ignoring case, then returns True. When
        ''' none matches it returns False and leaves the outputs untouched. Optional attributes that
        ''' are left out keep the caller's values.
        ''' </summary>
        Private Shared Function IsLDAPDomain(ByVal UserDomain As String, ByRef Server As String, ByRef Port As Int32, ByRef UseSecureLDAP As Boolean, _
                                             ByRef LDAPVersion As Int32, ByRef UseBasicAuth As Boolean, ByRef IsActiveDirectory As Boolean) As Boolean

            Dim ConfigSettings As XmlNode = GlobalConfigurationSettingsContainer.ConfigurationSettings.GetSection("LDAPServers")
            For Each LDAPServerNode As XmlElement In ConfigSettings.SelectNodes("./Server")
                ' Every Server element visited before a match must have a Domain, or the
                ' configuration is reported invalid even if a later element would match.
                If Not LDAPServerNode.HasAttribute("Domain") Then
                    Throw New InvalidConfigurationException(String.Format("Domain not found for LDAP Server in configuration: {0}", LDAPServerNode.OuterXml))
                End If
                Dim DomainName As String = LDAPServerNode.Attributes("Domain").Value
                If DomainName.ToLower = UserDomain.ToLower Then
                    If Not LDAPServerNode.HasAttribute("ServerName") Then
                        Throw New InvalidConfigurationException(String.Format("Server Name not found for LDAP Server in configuration: {0}", LDAPServerNode.OuterXml))
                    End If
                    If Not LDAPServerNode.HasAttribute("Port") Then
                        Throw New InvalidConfigurationException(String.Format("Port not found for LDAP Server in configuration: {0}", LDAPServerNode.OuterXml))
                    End If
                    If Not LDAPServerNode.HasAttribute("UseSecureLDAP") Then
                        Throw New InvalidConfigurationException(String.Format("Use Secure LDAP not found for LDAP Server in configuration: {0}", LDAPServerNode.OuterXml))
                    End If
                    ' ServerName, Port and UseSecureLDAP are required on the matching element, and
                    ' Port must parse as an integer.
                    If Not Int32.TryParse(LDAPServerNode.Attributes("Port").Value, Port) Then
                        Throw New InvalidConfigurationException(String.Format("Invalid value for port found for LDAP Server in configuration: {0}", LDAPServerNode.OuterXml))
                    End If
                    Server = LDAPServerNode.Attributes("ServerName").Value
                    UseSecureLDAP = (LDAPServerNode.Attributes("UseSecureLDAP").Value.ToLower = "true")
                    If LDAPServerNode.HasAttribute("LDAPVersion") Then
                        ' A non-numeric LDAPVersion makes TryParse set the value to 0, which
                        ' ValidateLDAPUser treats as not set.
                        Int32.TryParse(LDAPServerNode.Attributes("LDAPVersion").Value, LDAPVersion)
                    End If
                    If LDAPServerNode.HasAttribute("UseBasicAuth") Then
                        UseBasicAuth = (LDAPServerNode.Attributes("UseBasicAuth").Value.ToLower = "true")
                    End If
                    ' Only the value 'false', in any case, turns Active Directory mode off; a
                    ' missing or different value keeps it True.
                    If LDAPServerNode.HasAttribute("IsActiveDirectory") Then
                        If (LDAPServerNode.Attributes("IsActiveDirectory").Value.ToLower = "false") Then
                            IsActiveDirectory = False
                        End If

                    End If

                    Return True
                End If
            Next

            Return False

        End Function

        ''' <summary>
        ''' Validate LDAP User
        ''' </summary>
        Private Shared Function ValidateLDAPUser(ByVal UserId As String, ByVal Password As String, ByVal Domain As String, ByVal Server As String, _
                                                 ByVal Port As Int32, ByVal UseSecureLDAP As Boolean, ByVal LDAPVersion As Int32, ByVal UseBasicAuth As Boolean, _
                                                 ByVal IsActiveDirectory As Boolean) As Boolean

            ' Returns True when Bind succeeds with the given credentials, and False for an empty
            ' password or an invalid-credentials result.
            Try

                ' Rejected before any connection is made, so an empty password can never lead to a
                ' successful bind.
                If String.IsNullOrEmpty(Password) Then
                    Return False
                End If

                Using LdapConn As New LdapConnection(New LdapDirectoryIdentifier(Server, Port))

                If UseSecureLDAP Then
                    LdapConn.SessionOptions.SecureSocketLayer = True
                End If

                If UseBasicAuth Then
                    LdapConn.AuthType = AuthType.Basic
                Else
                    LdapConn.AuthType = AuthType.Negotiate
                End If

                ' Zero keeps the connection's default protocol version.
                If LDAPVersion > 0 Then
                    LdapConn.SessionOptions.ProtocolVersion = LDAPVersion
                End If

                ' In Active Directory mode the domain goes into the credential; otherwise only the
                ' bare name and password are sent.
                If IsActiveDirectory Then
                    LdapConn.Credential = New NetworkCredential(UserId, Password, Domain)
                Else
                    LdapConn.Credential = New NetworkCredential(UserId, Password)
                End If

                ' Bind throws on rejected credentials. Only an invalid-credentials LdapException
                ' ends as False, and other exceptions propagate.
                LdapConn.Bind()

                Return True
                End Using
            Catch ex As LdapException
                ' Only code 49 gives False. Unreachable servers and other LDAP errors propagate,
                ' and Authenticate reports them as type Other.
                If ex.ErrorCode.Equals(ldapErrorInvalidCredentials) Then
                    Return False
                End If
                Throw
            Catch ex As Exception
                Throw ex
            End Try

        End Function

    End Class
End Namespace
