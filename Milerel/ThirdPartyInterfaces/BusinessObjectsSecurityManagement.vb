' Pushes user and group security data from the application's own tables to an external service,
' and relays synchronous queries and updates to that service. Every request carries the parameter
' table built by BOParameters. Each request goes to the current delivery strategy, either
' synchronously with a typed response or asynchronously with AsynchronousResponseHandler as
' callback. The synchronize and change-password paths follow a fixed order: a Fill method clears
' the shared member table, runs one of the select requests through GetData and copies each result
' row into it; the caller then sends the table only if it holds rows. Because _dsGroupMember is a
' single Shared field, all callers reuse the same DataSet.
Imports Milerel.API.Core
Imports Milerel.CacheStore.Proxy
Imports TIMSS.Messaging
Imports TIMSS.Messaging.Asynchronous
Imports TIMSS.Server.Reporting.Messages
Imports TIMSS.SqlObjects

Namespace ThirdPartyInterfaces
    Public Class BusinessObjectsSecurityManagement
        ''' <summary>
        ''' Shared by every method and caller; created on first use by GroupMemberDataSet and
        ''' refilled from scratch by each Fill method, so its rows describe the latest fill.
        ''' </summary>
        Private Shared _dsGroupMember As DataSet

        ''' <summary>
        ''' Builds the parameter table attached to every outgoing request: the cached
        ''' BUSINESSOBJECTS interface parameters plus five context entries. ReportType lands under
        ''' TIMSSCONNECTION; every caller in this class leaves it at its default.
        ''' </summary>
        Public Shared ReadOnly Property BOParameters(ByVal BizContext As BusinessContext, Optional ByVal ReportType As String = "TR") As Hashtable
            Get
                Dim _boParm As New Hashtable
                ' Hashtable.Add throws ArgumentException on a duplicate key, so the cached
                ' parameters must not already contain any of the five keys added below.
                _boParm = CachedApplicationInterfaceParameter.GetParamValues("BUSINESSOBJECTS", Nothing)
                _boParm.Add("ORGID", BizContext.OrgId)
                _boParm.Add("ORGUNITID", BizContext.OrgUnitId)
                _boParm.Add("TIMSSUSER", BizContext.UserId)
                ' The user's DecryptedData, looked up by UserId, goes through
                ' TIMSS.Common.Encryption.Encrypt, so the PASSWORD entry carries the encrypted
                ' form.
                _boParm.Add("PASSWORD", TIMSS.Common.Encryption.Encrypt(UserManagement.UserDictionary.GetUser(BizContext.UserId).DecryptedData))
                _boParm.Add("TIMSSCONNECTION", ReportType)

                Return _boParm
            End Get
        End Property

        ''' <summary>
        ''' Lazily builds one DataSet holding a single table, sec_group_member, with eleven string
        ''' columns; every Fill method writes rows shaped to these column names.
        ''' </summary>
        Private Shared ReadOnly Property GroupMemberDataSet() As DataSet
            Get
                ' Created only on first access; later calls return the same instance with whatever
                ' rows the last fill left.
                If _dsGroupMember Is Nothing Then
                    _dsGroupMember = New DataSet
                    Dim dt As DataTable = New DataTable("sec_group_member")
                    With dt.Columns
                        .Add(New DataColumn("org_id", Type.GetType("System.String")))
                        .Add(New DataColumn("org_unit_id", Type.GetType("System.String")))
                        .Add(New DataColumn("user_id", Type.GetType("System.String")))
                        .Add(New DataColumn("user_password", Type.GetType("System.String")))
                        .Add(New DataColumn("orig_user_password", Type.GetType("System.String")))
                        .Add(New DataColumn("user_descr", Type.GetType("System.String")))
                        .Add(New DataColumn("email_address", Type.GetType("System.String")))
                        .Add(New DataColumn("active_flag", Type.GetType("System.String")))
                        .Add(New DataColumn("user_group", Type.GetType("System.String")))
                        .Add(New DataColumn("user_group_descr", Type.GetType("System.String")))
                        .Add(New DataColumn("super_user_flag", Type.GetType("System.String")))
                    End With

                    ' Fill methods and callers address this table as Tables(0), so it must stay
                    ' the only table in the set.
                    _dsGroupMember.Tables.Add(dt)
                End If

                Return _dsGroupMember
            End Get
        End Property

        ''' <summary>
        ''' Sends a folder DSN request synchronously and returns True once a reply is cast. Any
        ''' exception is caught, including an InvalidCastException when the reply is not a
        ''' SetFoldersDSNResponse; control then leaves without a Return, so Visual Basic returns the
        ''' default False.
        ''' </summary>
        Public Shared Function SetDSN(ByVal BizContext As BusinessContext) As Boolean
            Dim dsnRequest As New SetFoldersDSNRequest
            Dim dsnResponse As SetFoldersDSNResponse
            Try
                dsnRequest.BoParms = BOParameters(BizContext)
                ' The delivery strategy must implement ISynchronousMessageProcessor; otherwise the
                ' outer CType throws and the method returns False.
                dsnResponse = CType(CType([Global].App.CurrentDeliveryStrategy, ISynchronousMessageProcessor).ProcessSync(dsnRequest), SetFoldersDSNResponse)

                Return True
            Catch ex As Exception
            Finally
                dsnRequest = Nothing
                dsnResponse = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Queues a request to create an environment for the context's organization and unit. True
        ''' means only that the request was handed off without an exception, not that it completed;
        ''' on an exception the method returns False, as in SetDSN.
        ''' </summary>
        Public Shared Function CreateEnvironment(ByVal BizContext As BusinessContext) As Boolean
            Dim environmentRequest As New CreateNewEnvironmentRequest

            Try
                environmentRequest.BoParms = BOParameters(BizContext)
                environmentRequest.OrgId = BizContext.OrgId
                environmentRequest.OrgUnitId = BizContext.OrgUnitId

                ' ProcessAsync needs the strategy to implement IAsynchronousMessageProcessor; the
                ' wrapper routes the reply to AsynchronousResponseHandler.
                CType([Global].App.CurrentDeliveryStrategy, IAsynchronousMessageProcessor).ProcessAsync(environmentRequest, New TIMSS.Messaging.Asynchronous.TimssAsynchronousResponseHandlerWrapper(AddressOf AsynchronousResponseHandler))

                Return True
            Catch ex As Exception
            Finally
                environmentRequest = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Sends one user's group memberships asynchronously. User is late-bound, so a missing
        ''' member such as ActiveFlag or UserId raises at run time, is caught, and yields False.
        ''' </summary>
        Public Shared Function SynchronizeUser(ByVal BizContext As BusinessContext, ByVal User As Object) As Boolean
            Dim syncRequest As New SyncGroupUsersRequest
            Dim syncResponse As SyncGroupUsersResponse

            Try
                ' Example of the gate: an active non-super user passes; an active super user who
                ' is not an administrator returns True without sending; an inactive administrator
                ' still passes, because IsAdministrator alone satisfies the OrElse.
                If ((User.ActiveFlag <> False) AndAlso (User.SuperUserFlag <> True)) OrElse (User.IsAdministrator) Then
                    FillDataForRegularUser(User)
                Else
                    Return True
                End If

                ' The fill has already created the field through GroupMemberDataSet, so in
                ' practice these checks skip sending when the query returned no rows, e.g. a user
                ' with no qualifying group.
                If Not _dsGroupMember Is Nothing Then
                    If _dsGroupMember.Tables(0).Rows.Count > 0 Then
                        syncRequest.BoParms = BOParameters(BizContext)
                        syncRequest.dsGroupUsers = _dsGroupMember

                        CType([Global].App.CurrentDeliveryStrategy, IAsynchronousMessageProcessor).ProcessAsync(syncRequest, New TIMSS.Messaging.Asynchronous.TimssAsynchronousResponseHandlerWrapper(AddressOf AsynchronousResponseHandler))
                    End If
                End If

                Return True
            Catch ex As Exception
            Finally
                syncRequest = Nothing
                syncResponse = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Sends all qualifying members of one group with the same fill-then-send-if-nonempty
        ''' sequence as SynchronizeUser. A group whose ActiveFlag is False is skipped and still
        ''' reported as True.
        ''' </summary>
        Public Shared Function SynchronizeGroup(ByVal BizContext As BusinessContext, ByVal Group As Object) As Boolean
            Dim syncRequest As New SyncGroupUsersRequest
            Dim syncResponse As SyncGroupUsersResponse

            Try
                If Group.ActiveFlag = False Then
                    Return True
                End If

                ' Clears and refills the shared table before the row check below.
                FillDataForGroup(Group)

                If Not _dsGroupMember Is Nothing Then
                    If _dsGroupMember.Tables(0).Rows.Count > 0 Then
                        syncRequest.BoParms = BOParameters(BizContext)
                        syncRequest.dsGroupUsers = _dsGroupMember

                        CType([Global].App.CurrentDeliveryStrategy, IAsynchronousMessageProcessor).ProcessAsync(syncRequest, New TIMSS.Messaging.Asynchronous.TimssAsynchronousResponseHandlerWrapper(AddressOf AsynchronousResponseHandler))
                    End If
                End If

                Return True
            Catch ex As Exception
            Finally
                syncRequest = Nothing
                syncResponse = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Applies no caller-side filter. GetAllInfoSelectRequest chooses the users and groups,
        ''' optionally limited to the context's organization and unit, and they go out in one
        ''' request.
        ''' </summary>
        Public Shared Function SynchronizeAll(ByVal BizContext As BusinessContext) As Boolean
            Dim syncRequest As New SyncGroupUsersRequest
            Dim syncResponse As SyncGroupUsersResponse

            Try
                FillDataAll(BizContext)

                If Not _dsGroupMember Is Nothing Then
                    If _dsGroupMember.Tables(0).Rows.Count > 0 Then
                        syncRequest.BoParms = BOParameters(BizContext)
                        syncRequest.dsGroupUsers = _dsGroupMember

                        CType([Global].App.CurrentDeliveryStrategy, IAsynchronousMessageProcessor).ProcessAsync(syncRequest, New TIMSS.Messaging.Asynchronous.TimssAsynchronousResponseHandlerWrapper(AddressOf AsynchronousResponseHandler))
                    End If
                End If

                Return True
            Catch ex As Exception
            Finally
                syncRequest = Nothing
                syncResponse = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Uses the same user gate as SynchronizeUser, but fills with
        ''' FillDataForRegularUserChangePassword. That fill yields one row per org unit membership
        ''' with empty group columns instead of one row per group.
        ''' </summary>
        Public Shared Function ChangePassword(ByVal BizContext As BusinessContext, ByVal User As Object) As Boolean
            Dim syncRequest As New SyncGroupUsersRequest
            Dim syncResponse As SyncGroupUsersResponse

            Try
                If ((User.ActiveFlag <> False) AndAlso (User.SuperUserFlag <> True)) OrElse (User.IsAdministrator) Then
                    FillDataForRegularUserChangePassword(User)
                Else
                    Return True
                End If

                If Not _dsGroupMember Is Nothing Then
                    If _dsGroupMember.Tables(0).Rows.Count > 0 Then
                        syncRequest.BoParms = BOParameters(BizContext)
                        syncRequest.dsGroupUsers = _dsGroupMember

                        CType([Global].App.CurrentDeliveryStrategy, IAsynchronousMessageProcessor).ProcessAsync(syncRequest, New TIMSS.Messaging.Asynchronous.TimssAsynchronousResponseHandlerWrapper(AddressOf AsynchronousResponseHandler))
                    End If
                End If

                Return True
            Catch ex As Exception
            Finally
                syncRequest = Nothing
                syncResponse = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Unlike the synchronize methods, this and the three methods below have no Try block: a
        ''' failed call or cast propagates to the caller, and a completed call always returns True,
        ''' with the service's Status left in the ByRef argument.
        ''' </summary>
        Public Shared Function GetUniverseList(ByVal BizContext As BusinessContext, ByRef UniverseDataset As DataSet, ByRef Status As String) As Boolean
            Dim universeRequest As New GetUniverseListRequest
            Dim universeResponse As GetUniverseListResponse

            universeRequest.BoParms = BOParameters(BizContext)
            ' UNIVERSEFOLDER must be among the cached BUSINESSOBJECTS parameters; it is read back
            ' from the table just built rather than passed in.
            universeRequest.UniverseFolderName = CStr(universeRequest.BoParms.Item("UNIVERSEFOLDER"))

            universeResponse = CType(CType([Global].App.CurrentDeliveryStrategy, ISynchronousMessageProcessor).ProcessSync(universeRequest), GetUniverseListResponse)

            UniverseDataset = universeResponse.UniverseListing
            Status = universeResponse.Status
            Return True
        End Function

        Public Shared Function GetAllAvailableGroups(ByVal BizContext As BusinessContext, ByRef GroupsDataset As DataSet, ByRef Status As String) As Boolean
            Dim groupsRequest As New GetAllAvailableGroupsRequest
            Dim groupsResponse As GetAllAvailableGroupsResponse

            groupsRequest.BoParms = BOParameters(BizContext)

            groupsResponse = CType(CType([Global].App.CurrentDeliveryStrategy, ISynchronousMessageProcessor).ProcessSync(groupsRequest), GetAllAvailableGroupsResponse)

            GroupsDataset = groupsResponse.GroupsListing
            Status = groupsResponse.Status
            Return True
        End Function

        ''' <summary>
        ''' Kind is ByRef but only read here and copied onto the request; AssignedRolesDataset and
        ''' Status are written from the response.
        ''' </summary>
        Public Shared Function GetObjectGroupPrivilege(ByVal BizContext As BusinessContext, ByVal ObjectId As String, ByRef AssignedRolesDataset As DataSet, ByRef Kind As String, ByRef Status As String) As Boolean
            Dim privilegeRequest As New GetObjectGroupPrivilegeRequest
            Dim privilegeResponse As GetObjectGroupPrivilegeResponse

            privilegeRequest.BoParms = BOParameters(BizContext)
            privilegeRequest.ObjectId = ObjectId
            privilegeRequest.Kind = Kind

            privilegeResponse = CType(CType([Global].App.CurrentDeliveryStrategy, ISynchronousMessageProcessor).ProcessSync(privilegeRequest), GetObjectGroupPrivilegeResponse)

            AssignedRolesDataset = privilegeResponse.AssignedRoles
            Status = privilegeResponse.Status
            Return True
        End Function

        ''' <summary>
        ''' Sends the caller's role DataSet as the new assignment; only Status is copied back, and
        ''' Kind is again only read.
        ''' </summary>
        Public Shared Function SetObjectGroupPrivilege(ByVal BizContext As BusinessContext, ByVal AssignedRolesDataset As DataSet, ByRef Kind As String, ByRef Status As String) As Boolean
            Dim privilegeRequest As New SetObjectGroupPrivilegeRequest
            Dim privilegeResponse As SetObjectGroupPrivilegeResponse

            privilegeRequest.BoParms = BOParameters(BizContext)
            privilegeRequest.Roles = AssignedRolesDataset
            privilegeRequest.Kind = Kind

            privilegeResponse = CType(CType([Global].App.CurrentDeliveryStrategy, ISynchronousMessageProcessor).ProcessSync(privilegeRequest), SetObjectGroupPrivilegeResponse)

            Status = privilegeResponse.Status
            Return True
        End Function

        ''' <summary>
        ''' Rebuilds the shared table as one row per group returned by GetUserInfoSelectRequest for
        ''' this user, so a user in three qualifying groups yields three rows with the same identity
        ''' and password columns. Organization and group columns come from the query row; user
        ''' fields come from the late-bound User object.
        ''' </summary>
        Private Shared Sub FillDataForRegularUser(ByVal User As Object)
            Dim selectRequestDatSet As DataSet
            Dim dr As DataRow

            ' Clearing first keeps rows from a previous fill out of this request.
            GroupMemberDataSet.Tables(0).Rows.Clear()
            selectRequestDatSet = GetData(GetUserInfoSelectRequest(CStr(User.UserId)))

            ' A Nothing result leaves the table empty, so the caller sends nothing.
            If Not selectRequestDatSet Is Nothing Then
                For Each sourceRow As DataRow In selectRequestDatSet.Tables(0).Rows
                    dr = GroupMemberDataSet.Tables(0).NewRow

                    dr.Item("org_id") = sourceRow.Item("org_id")
                    dr.Item("org_unit_id") = sourceRow.Item("org_unit_id")
                    dr.Item("user_id") = User.UserId
                    dr.Item("user_password") = User.EncryptedPassword

                    ' Example: an empty or Nothing CurrentPassword makes orig_user_password equal
                    ' to the encrypted new password; a non-empty CurrentPassword is encrypted
                    ' separately, so the two columns differ.
                    If String.IsNullOrEmpty(CStr(User.CurrentPassword)) Then
                        dr.Item("orig_user_password") = dr.Item("user_password")
                    Else
                        dr.Item("orig_user_password") = TIMSS.Common.Encryption.Encrypt(User.CurrentPassword)
                    End If

                    dr.Item("user_descr") = User.UserName
                    dr.Item("email_address") = User.FaxEmailAddress
                    ' The flags are fixed at Y and N whatever the User object holds; the caller's
                    ' gate has already decided whether the user is sent, so an administrator whose
                    ' SuperUserFlag is True still goes out with N.
                    dr.Item("active_flag") = "Y"
                    dr.Item("super_user_flag") = "N"
                    dr.Item("user_group") = sourceRow.Item("group_id")
                    dr.Item("user_group_descr") = sourceRow.Item("group_name")

                    GroupMemberDataSet.Tables(0).Rows.Add(dr)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Same shape as FillDataForRegularUser, but driven by org unit membership: one row per
        ''' organization and unit the user belongs to.
        ''' </summary>
        Private Shared Sub FillDataForRegularUserChangePassword(ByVal User As Object)
            Dim selectRequestDatSet As DataSet
            Dim dr As DataRow

            GroupMemberDataSet.Tables(0).Rows.Clear()
            selectRequestDatSet = GetData(GetUserInfoSelectRequestForChangePassword(CStr(User.UserId)))

            If Not selectRequestDatSet Is Nothing Then
                For Each sourceRow As DataRow In selectRequestDatSet.Tables(0).Rows
                    dr = GroupMemberDataSet.Tables(0).NewRow

                    dr.Item("org_id") = sourceRow.Item("org_id")
                    dr.Item("org_unit_id") = sourceRow.Item("org_unit_id")
                    dr.Item("user_id") = User.UserId
                    dr.Item("user_password") = User.EncryptedPassword
                    ' Unlike FillDataForRegularUser, there is no fallback for an empty
                    ' CurrentPassword; whatever it holds is encrypted here.
                    dr.Item("orig_user_password") = TIMSS.Common.Encryption.Encrypt(User.CurrentPassword)
                    dr.Item("user_descr") = User.UserName
                    dr.Item("email_address") = User.FaxEmailAddress
                    dr.Item("active_flag") = "Y"
                    dr.Item("super_user_flag") = "N"
                    ' Empty strings, not DBNull, go into both group columns.
                    dr.Item("user_group") = ""
                    dr.Item("user_group_descr") = ""

                    GroupMemberDataSet.Tables(0).Rows.Add(dr)
                Next
            End If
        End Sub

        ''' <summary>
        ''' One row per member returned by GetGroupInfoSelectRequest. Organization, unit and group
        ''' columns come from the Group object, so every row names the same group; user columns come
        ''' from the query.
        ''' </summary>
        Private Shared Sub FillDataForGroup(ByVal Group As Object)
            Dim selectRequestDatSet As DataSet
            Dim dr As DataRow

            GroupMemberDataSet.Tables(0).Rows.Clear()
            selectRequestDatSet = GetData(GetGroupInfoSelectRequest(Group))

            If Not selectRequestDatSet Is Nothing Then
                For Each sourceRow As DataRow In selectRequestDatSet.Tables(0).Rows
                    dr = GroupMemberDataSet.Tables(0).NewRow

                    dr.Item("org_id") = Group.OrganizationId.Code
                    dr.Item("org_unit_id") = Group.OrganizationUnitId.Code
                    dr.Item("user_id") = sourceRow.Item("USER_ID")
                    dr.Item("user_password") = sourceRow.Item("ENCRYPTED_PASSWORD")
                    ' With no separate current password known here, orig_user_password repeats the
                    ' stored encrypted value.
                    dr.Item("orig_user_password") = dr.Item("user_password")
                    dr.Item("user_descr") = sourceRow.Item("USER_NAME")
                    dr.Item("email_address") = sourceRow.Item("EMAIL_ADDRESS")
                    dr.Item("active_flag") = "Y"
                    dr.Item("super_user_flag") = "N"
                    dr.Item("user_group") = Group.GroupId
                    dr.Item("user_group_descr") = Group.GroupName

                    GroupMemberDataSet.Tables(0).Rows.Add(dr)
                Next
            End If
        End Sub

        ''' <summary>
        ''' One row per user and group pair from GetAllInfoSelectRequest, so a user in two
        ''' qualifying groups appears twice, once under each group; every column except the two
        ''' flags comes from the query row.
        ''' </summary>
        Private Shared Sub FillDataAll(ByVal BizContext As BusinessContext)
            Dim selectRequestDatSet As DataSet
            Dim dr As DataRow

            GroupMemberDataSet.Tables(0).Rows.Clear()
            selectRequestDatSet = GetData(GetAllInfoSelectRequest(BizContext))

            If Not selectRequestDatSet Is Nothing Then
                For Each sourceRow As DataRow In selectRequestDatSet.Tables(0).Rows
                    dr = GroupMemberDataSet.Tables(0).NewRow

                    dr.Item("org_id") = sourceRow.Item("ORG_ID")
                    dr.Item("org_unit_id") = sourceRow.Item("ORG_UNIT_ID")
                    dr.Item("user_id") = sourceRow.Item("USER_ID")
                    dr.Item("user_password") = sourceRow.Item("ENCRYPTED_PASSWORD")
                    dr.Item("orig_user_password") = dr.Item("user_password")
                    dr.Item("user_descr") = sourceRow.Item("USER_NAME")
                    dr.Item("email_address") = sourceRow.Item("EMAIL_ADDRESS")
                    dr.Item("active_flag") = "Y"
                    dr.Item("super_user_flag") = "N"
                    dr.Item("user_group") = sourceRow.Item("GROUP_ID")
                    dr.Item("user_group_descr") = sourceRow.Item("GROUP_NAME")

                    GroupMemberDataSet.Tables(0).Rows.Add(dr)
                Next
            End If
        End Sub

        'Get user org_id, org_unit_id
        Private Shared Function GetUserInfoSelectRequestForChangePassword(ByVal UserId As String) As SelectRequest
            ' Filtered only by user id, with no permission or active checks, so every org unit
            ' membership of the user is returned, ordered by organization then unit.
            Dim request As ISelectRequest = New SelectRequest("OrgUnitMember")
            Dim userTable As ISelectTable = New SelectTable("PSM_ORGUNIT_MEMBER")
            request.Tables.Add(userTable)

            With userTable.ResultColumns
                .Add("ORG_ID")
                .Add("ORG_UNIT_ID")
            End With

            With request.Parameters
                .Add("PSM_ORGUNIT_MEMBER", "USER_ID", "pUserId", UserId)
            End With

            With request.OrderByColumns
                .Add("PSM_ORGUNIT_MEMBER", "ORG_ID", True)
                .Add("PSM_ORGUNIT_MEMBER", "ORG_UNIT_ID", True)
            End With

            Return request
        End Function


        ''' <summary>
        ''' Returns the groups of one user that are active and hold the VIEW permission for
        ''' application TRS301. Both joins match on the full organization, unit and group triple, so
        ''' a membership or permission in another unit with the same group id does not match.
        ''' </summary>
        Private Shared Function GetUserInfoSelectRequest(ByVal UserId As String) As SelectRequest
            Dim request As ISelectRequest = New SelectRequest("GroupPermission")
            Dim groupTable As ISelectTable = New SelectTable("PSM_GROUP")
            Dim groupMemberTable As ISelectTable = New SelectTable("PSM_GROUP_MEMBER")
            Dim appPermissionTable As ISelectTable = New SelectTable("PSM_APPLICATION_PERMISSION")

            With request.Tables
                .Add(groupTable)
                .Add(groupMemberTable)
                .Add(appPermissionTable)
            End With

            With groupTable.ResultColumns
                .Add("ORG_ID")
                .Add("ORG_UNIT_ID")
                .Add("GROUP_ID")
                .Add("GROUP_NAME")
            End With

            Dim groupMemberJoin As ITableJoin = New TableJoin("GroupMember_Group", "PSM_GROUP", "PSM_GROUP_MEMBER")
            With groupMemberJoin.ColumnJoins
                .Add("ORG_ID", "ORG_ID", QueryOperatorType.Equal)
                .Add("ORG_UNIT_ID", "ORG_UNIT_ID", QueryOperatorType.Equal)
                .Add("GROUP_ID", "GROUP_ID", QueryOperatorType.Equal)
            End With
            request.TableJoins.Add(groupMemberJoin)

            Dim appPermissionJoin As ITableJoin = New TableJoin("AppPermission_Group", "PSM_GROUP", "PSM_APPLICATION_PERMISSION")
            With appPermissionJoin.ColumnJoins
                .Add("ORG_ID", "ORG_ID", QueryOperatorType.Equal)
                .Add("ORG_UNIT_ID", "ORG_UNIT_ID", QueryOperatorType.Equal)
                .Add("GROUP_ID", "GROUP_ID", QueryOperatorType.Equal)
            End With
            request.TableJoins.Add(appPermissionJoin)

            With request.Parameters
                .Add("PSM_GROUP_MEMBER", "USER_ID", "pUserId", UserId)
                .Add("PSM_APPLICATION_PERMISSION", "APPLICATION", "pApplication", "TRS301")
                .Add("PSM_APPLICATION_PERMISSION", "PERMISSION_CODE", "pPermissionCode", "VIEW")
                .Add("PSM_GROUP", "ACTIVE_FLAG", "pActiveFlag", "Y")
            End With

            ' This order fixes the row order that FillDataForRegularUser copies.
            With request.OrderByColumns
                .Add("PSM_GROUP", "ORG_ID", True)
                .Add("PSM_GROUP", "ORG_UNIT_ID", True)
                .Add("PSM_GROUP", "GROUP_ID", True)
            End With

            Return request
        End Function

        ''' <summary>
        ''' Returns the active, non-super users of one group whose membership carries the VIEW
        ''' permission for TRS301. The group is matched on PSM_GROUP_MEMBER by organization, unit
        ''' and group id from the late-bound Group object; PSM_GROUP is not joined, so the group's
        ''' own active flag is checked only by SynchronizeGroup.
        ''' </summary>
        Private Shared Function GetGroupInfoSelectRequest(ByVal Group As Object) As SelectRequest
            Dim request As ISelectRequest = New SelectRequest("UserPermission")
            Dim userTable As ISelectTable = New SelectTable("PSM_USER")
            Dim UserPassTable As ISelectTable = New SelectTable("PSM_USER_PASSWORD")
            Dim groupMemeberTable As ISelectTable = New SelectTable("PSM_GROUP_MEMBER")
            Dim appPermissionTable As ISelectTable = New SelectTable("PSM_APPLICATION_PERMISSION")

            With request.Tables
                .Add(userTable)
                .Add(UserPassTable)
                .Add(groupMemeberTable)
                .Add(appPermissionTable)
            End With

            With userTable.ResultColumns
                .Add("USER_ID")
                .Add("USER_NAME")
                .Add("EMAIL_ADDRESS")
            End With
            ' ENCRYPTED_PASSWORD comes from PSM_USER_PASSWORD, joined to the user on USER_ID
            ' below.
            UserPassTable.ResultColumns.Add("ENCRYPTED_PASSWORD")

            Dim groupMemberJoin As ITableJoin = New TableJoin("GroupMember_User", "PSM_USER", "PSM_GROUP_MEMBER")
            groupMemberJoin.ColumnJoins.Add("USER_ID", "USER_ID", QueryOperatorType.Equal)
            request.TableJoins.Add(groupMemberJoin)

            Dim UserPaaswordJoin As ITableJoin = New TableJoin("UserPassword_User", "PSM_USER", "PSM_USER_PASSWORD")
            UserPaaswordJoin.ColumnJoins.Add("USER_ID", "USER_ID", QueryOperatorType.Equal)
            request.TableJoins.Add(UserPaaswordJoin)

            ' Permission rows are matched against the membership's organization, unit and group,
            ' so only memberships in a group holding the permission count.
            Dim appPermissionJoin As ITableJoin = New TableJoin("AppPermission_Group", "PSM_GROUP_MEMBER", "PSM_APPLICATION_PERMISSION")
            With appPermissionJoin.ColumnJoins
                .Add("ORG_ID", "ORG_ID", QueryOperatorType.Equal)
                .Add("ORG_UNIT_ID", "ORG_UNIT_ID", QueryOperatorType.Equal)
                .Add("GROUP_ID", "GROUP_ID", QueryOperatorType.Equal)
            End With
            request.TableJoins.Add(appPermissionJoin)

            With request.Parameters
                .Add("PSM_USER", "ACTIVE_FLAG", "pActiveFlag", "Y")
                .Add("PSM_USER", "SUPER_USER_FLAG", "pSuperUserFlag", "N")
                .Add("PSM_APPLICATION_PERMISSION", "APPLICATION", "pApplication", "TRS301")
                .Add("PSM_APPLICATION_PERMISSION", "PERMISSION_CODE", "pPermissionCode", "VIEW")
                .Add("PSM_GROUP_MEMBER", "ORG_ID", "pOrgId", Group.OrganizationId.Code)
                .Add("PSM_GROUP_MEMBER", "ORG_UNIT_ID", "pOrgUnitId", Group.OrganizationUnitId.Code)
                .Add("PSM_GROUP_MEMBER", "GROUP_ID", "pGroupId", Group.GroupId)
            End With

            Dim passwordColumn As SelectedColumn = New SelectedColumn("PSM_USER_PASSWORD", "ENCRYPTED_PASSWORD")
            ' Users with no stored password are dropped, so FillDataForGroup does not copy a null
            ' into user_password.
            request.WhereExpressions.Add(New SqlUnaryLogicalExpression(SqlUnaryLogicalOperators.IsNotNull, passwordColumn))

            With request.OrderByColumns
                .Add("PSM_USER", "USER_ID", True)
            End With

            Return request
        End Function

        ''' <summary>
        ''' Widest query: every qualifying user and group pair in the context's scope. It adds
        ''' PSM_GROUP so the group's name and active flag are available, which the other user query
        ''' does not need.
        ''' </summary>
        Private Shared Function GetAllInfoSelectRequest(ByVal BizContext As BusinessContext) As SelectRequest
            Dim request As ISelectRequest = New SelectRequest("UserPermission")
            Dim userTable As ISelectTable = New SelectTable("PSM_USER")
            Dim userPassTable As ISelectTable = New SelectTable("PSM_USER_PASSWORD")
            Dim groupMemeberTable As ISelectTable = New SelectTable("PSM_GROUP_MEMBER")
            Dim groupTable As ISelectTable = New SelectTable("PSM_GROUP")
            Dim appPermissionTable As ISelectTable = New SelectTable("PSM_APPLICATION_PERMISSION")

            With request.Tables
                .Add(userTable)
                .Add(userPassTable)
                .Add(groupTable)
                .Add(groupMemeberTable)
                .Add(appPermissionTable)
            End With

            With userTable.ResultColumns
                .Add("USER_ID")
                .Add("USER_NAME")
                .Add("EMAIL_ADDRESS")
            End With

            With groupTable.ResultColumns
                .Add("ORG_ID")
                .Add("ORG_UNIT_ID")
                .Add("GROUP_ID")
                .Add("GROUP_NAME")
            End With

            userPassTable.ResultColumns.Add("ENCRYPTED_PASSWORD")

            Dim groupMemberJoin As ITableJoin = New TableJoin("GroupMember_User", "PSM_USER", "PSM_GROUP_MEMBER")
            groupMemberJoin.ColumnJoins.Add("USER_ID", "USER_ID", QueryOperatorType.Equal)
            request.TableJoins.Add(groupMemberJoin)

            Dim UserPaaswordJoin As ITableJoin = New TableJoin("UserPassword_User", "PSM_USER", "PSM_USER_PASSWORD")
            UserPaaswordJoin.ColumnJoins.Add("USER_ID", "USER_ID", QueryOperatorType.Equal)
            request.TableJoins.Add(UserPaaswordJoin)

            Dim appPermissionJoin As ITableJoin = New TableJoin("AppPermission_Group", "PSM_GROUP_MEMBER", "PSM_APPLICATION_PERMISSION")
            With appPermissionJoin.ColumnJoins
                .Add("ORG_ID", "ORG_ID", QueryOperatorType.Equal)
                .Add("ORG_UNIT_ID", "ORG_UNIT_ID", QueryOperatorType.Equal)
                .Add("GROUP_ID", "GROUP_ID", QueryOperatorType.Equal)
            End With
            request.TableJoins.Add(appPermissionJoin)

            Dim GroupTableJoin As ITableJoin = New TableJoin("GroupMember_Group", "PSM_GROUP_MEMBER", "PSM_GROUP")
            With GroupTableJoin.ColumnJoins
                .Add("ORG_ID", "ORG_ID", QueryOperatorType.Equal)
                .Add("ORG_UNIT_ID", "ORG_UNIT_ID", QueryOperatorType.Equal)
                .Add("GROUP_ID", "GROUP_ID", QueryOperatorType.Equal)
            End With
            request.TableJoins.Add(GroupTableJoin)

            With request.Parameters
                .Add("PSM_USER", "ACTIVE_FLAG", "pActiveFlag", "Y")
                .Add("PSM_USER", "SUPER_USER_FLAG", "pSuperUserFlag", "N")
                .Add("PSM_APPLICATION_PERMISSION", "APPLICATION", "pApplication", "TRS301")
                .Add("PSM_APPLICATION_PERMISSION", "PERMISSION_CODE", "pPermissionCode", "VIEW")
                .Add("PSM_GROUP", "ACTIVE_FLAG", "pGroupActiveFlag", "Y")

                ' An empty OrgId or OrgUnitId adds no condition and widens the scope. Example:
                ' OrgId ABC with an empty OrgUnitId returns pairs from every unit of ABC.
                If BizContext.OrgId.Length > 0 Then
                    .Add("PSM_GROUP_MEMBER", "ORG_ID", "pOrgId", BizContext.OrgId)
                End If

                If BizContext.OrgUnitId.Length > 0 Then
                    .Add("PSM_GROUP_MEMBER", "ORG_UNIT_ID", "pOrgUnitId", BizContext.OrgUnitId)
                End If
            End With

            Dim passwordColumn As SelectedColumn = New SelectedColumn("PSM_USER_PASSWORD", "ENCRYPTED_PASSWORD")
            ' As in GetGroupInfoSelectRequest, users without a stored password are excluded.
            request.WhereExpressions.Add(New SqlUnaryLogicalExpression(SqlUnaryLogicalOperators.IsNotNull, passwordColumn))

            ' Sorted by group, then user, so each group's members sit together in the table that
            ' SynchronizeAll sends.
            With request.OrderByColumns
                .Add("PSM_GROUP", "ORG_ID", True)
                .Add("PSM_GROUP", "ORG_UNIT_ID", True)
                .Add("PSM_GROUP", "GROUP_ID", True)
                .Add("PSM_USER", "USER_ID", True)
            End With

            Return request
        End Function

        ''' <summary>
        ''' Runs the request under a freshly built BusinessContext and an empty argument array, not
        ''' the caller's context, and returns the result's DataSet for the Fill methods to copy.
        ''' </summary>
        Private Shared Function GetData(ByVal SelectReq As ISelectRequest) As DataSet
            Dim result As IQueryResult = [Global].App.Execute(New BusinessContext, SelectReq, New Object() {})
            Return result.DataSet
        End Function

        ''' <summary>
        ''' Passed as the callback for every asynchronous request in this class.
        ''' </summary>
        Private Shared Sub AsynchronousResponseHandler(ByVal message As IMessage, ByVal responseProvider As IMessageProvider)

        End Sub

    End Class
End Namespace
