' Collects the connection parameters for the BUSINESSOBJECTS reporting interface and records
' whether that environment and remoting are usable. Both constructors set the report type before
' calling Initialize, which needs it for the TIMSSCONNECTION entry. Initialize loads the cached
' interface parameters, adds the caller's organisation, unit, user, password and report type, then
' runs the checks. The remoting check always runs; the reporting check runs only when a SERVER
' parameter exists, and otherwise IsValidBOEnvironment stays False.
Imports Milerel.CacheStore.Proxy
Imports System.Net.NetworkInformation

Namespace ThirdPartyInterfaces
    Public Class BusinessObjectsEnvironment

        Public Enum ReportTypeEnum
            TR ' The default environment.
            TA ' The temporary archival environment.
        End Enum

        Private _Paramaters As Collections.Hashtable
        Private _ReportType As ReportTypeEnum
        Private _IsValidBOEnvironment As Boolean 'Check All parameters except remoting condition
        Private _IsValidRemotingEnvironment As Boolean 'Check only remoting environment.
        Private _Server As String
        ''' <summary>
        ''' Holds the reason ValidateBOEnvironment failed; it is set only on failure and stays
        ''' Nothing otherwise.
        ''' </summary>
        Private _ConfigurationError As String

        Public Sub New(ByVal BizContext As Milerel.API.Core.BusinessContext)
            _ReportType = ReportTypeEnum.TR
            Initialize(BizContext)
        End Sub

        Public Sub New(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal ReportType As ReportTypeEnum)
            _ReportType = ReportType
            Initialize(BizContext)
        End Sub

        Public ReadOnly Property IsValidRemotingEnvironment() As Boolean
            Get
                Return _IsValidRemotingEnvironment
            End Get
        End Property

        Public ReadOnly Property IsValidBOEnvironment() As Boolean
            Get
                Return _IsValidBOEnvironment
            End Get
        End Property

        Public ReadOnly Property Server() As String
            Get
                Return _Server
            End Get
        End Property

        Public ReadOnly Property Paramaters() As Collections.Hashtable
            Get
                Return _Paramaters
            End Get
        End Property

        Public ReadOnly Property ReportType() As ReportTypeEnum
            Get
                Return _ReportType
            End Get
        End Property

        Private Sub Initialize(ByVal BizContext As Milerel.API.Core.BusinessContext)

            _Paramaters = CachedApplicationInterfaceParameter.GetParamValues("BUSINESSOBJECTS", BizContext)

            ' Hashtable.Add throws ArgumentException if the cached parameter set already holds one
            ' of these keys, so the interface configuration must not define them.
            _Paramaters.Add("ORGID", BizContext.OrgId)
            _Paramaters.Add("ORGUNITID", BizContext.OrgUnitId)
            _Paramaters.Add("TIMSSUSER", BizContext.UserId)
            ' The value read from UserDictionary for this user is passed through
            ' TIMSS.Common.Encryption.Encrypt, so the table holds the encrypted form.
            _Paramaters.Add("PASSWORD", TIMSS.Common.Encryption.Encrypt(Milerel.UserManagement.UserDictionary.GetUser(BizContext.UserId).DecryptedData))
            ' Stores the enum member name, TR or TA.
            _Paramaters.Add("TIMSSCONNECTION", Me.ReportType.ToString)

            _IsValidRemotingEnvironment = ValidateRemotingEnvironment()
            If _Paramaters.ContainsKey("SERVER") Then
                _Server = _Paramaters("SERVER")
                _IsValidBOEnvironment = ValidateBOEnvironment()
            End If

        End Sub


        ''' <summary>
        ''' Checks run in order and stop at the first failure, so the server is pinged only when the
        ''' reporting strategy is registered.
        ''' </summary>
        Private Function ValidateBOEnvironment() As Boolean

            'Check Reporting Layer is registred
            'Check If BO server is up
            If CheckReportStrategyRegistered() = False Then
                _ConfigurationError = "Reporting Strategy ( TIMSS.Server.Reporting.dll ) is not conifigured"
                Return False
            End If

            If CheckServer() = False Then
                _ConfigurationError = "Business Object Server " & Server & " is not reachable"
                Return False
            End If

            Return True

        End Function


        Private Function ValidateRemotingEnvironment() As Boolean
            'Validate App Config for remoting URL
            'Remoting URL or Channel 
            Return (TIMSS.Configuration.Settings.GetValue("Remoting.MessagingServiceUri", CType(0, TIMSS.Enumerations.Configuration.SettingsPropertyTypeEnum)).ToString.Length > 0)
        End Function

        Private Function CheckReportStrategyRegistered() As Boolean

            ' Scans the SetupStrategy children of the ExecutionEnvironment section and succeeds
            ' only when one entry has exactly this path and this name; matching on just one
            ' attribute is not enough.
            Dim aNode As Xml.XmlNode = TIMSS.ApplicationSettings.GlobalConfigurationSettingsContainer.ConfigurationSettings.GetSection("ExecutionEnvironment")
            Dim aSetupStratNode As Xml.XmlElement

            For Each aSetupStratNode In aNode.SelectNodes("./SetupStrategy")
                Dim path As String = aSetupStratNode.Attributes.Item("Path").Value
                Dim name As String = aSetupStratNode.Attributes.Item("Name").Value

                If path = "TIMSS.Server.Reporting.dll" AndAlso _
                    name = "TIMSS.Server.Reporting.SetupStrategy" Then
                    Return True
                End If

            Next aSetupStratNode

            Return False

        End Function


        Private Function CheckServer() As Boolean

            Try
                ' Any exception from the ping, such as a Nothing or unresolvable server name, is
                ' reported as unreachable rather than thrown.
                Return My.Computer.Network.Ping(Server)
            Catch ex As Exception
                Return False
            End Try

        End Function

    End Class
End Namespace
