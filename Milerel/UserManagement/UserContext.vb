' Holds one user's account and session data: identity, default organization settings, account
' flags, password state and the organizations the user is authorized for. The user id is fixed at
' construction, and everything else is set afterwards through public properties. The database name
' is looked up from the global seat information provider on first read, uppercased and cached.
Imports Milerel.Logging
Imports TIMSS.Client.Implementation.Security.Authentication

Namespace UserManagement
    Public Class UserContext

        Private Shared _logger As Logger = LogManager.GetLogger("Milerel.UserManagement.UserContext")

        Private _UserId As String

        Public Sub New(UserId As String)
            _UserId = UserId
            ' Starting with an empty list lets callers add organizations without a null check,
            ' unless the setter later replaces it with Nothing.
            AuthorizedOrganizations = New List(Of String)
        End Sub

        Public ReadOnly Property UserId As String
            Get
                Return _UserId
            End Get
        End Property

        Public Property DefaultOrgId As String
        Public Property DefaultOrgUnitId As String
        Public Property Password As String
        Public Property UserName As String
        Public Property EmailId As String
        Public Property Language As String
        Public Property AccountExpirationDate As DateTime
        Public Property IsSuperUser As Boolean
        Public Property IsNetworkUser As Boolean
        Public Property IsAccountLocked As Boolean
        Public Property IsActive As Boolean
        Public Property IsPasswordChangeRequired As Boolean
        Public Property AuthorizedOrganizations As List(Of String)

        Public Property LoginContextId As Long

        ''' <summary>
        ''' An empty value means the name has not been loaded yet.
        ''' </summary>
        Private _databaseName As String = String.Empty
        Public ReadOnly Property DatabaseName As String
            Get
                ' If the provider returns an empty name, the cache stays empty and the next read
                ' asks the provider again.
                If String.IsNullOrEmpty(_databaseName) Then
                    ' For example, a provider value of "abc" is cached and returned as "ABC".
                    _databaseName = GlobalSeatInformationProviderContainer.SeatInformationProvider.GetSeatInformation().DatabaseName.ToUpper()
                End If
                Return _databaseName
            End Get
        End Property

        Public Property LastPasswordChangeDate As DateTime
        Public Property DaysLeftToChangePassword As Integer
        Public Property DecryptedData As String
        Public Property NetworkId As String
        Public Property AutoCreateBatchFlag As Boolean
    End Class
End Namespace
