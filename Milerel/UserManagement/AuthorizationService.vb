' Answers permission questions for the user named in a BusinessContext. Both methods refuse a
' missing context, deny unknown users and allow super users at once. For anyone else they find a
' cache view type by name through [Global].GetAPIType and call its static GetCachedData by
' reflection. Any non-Nothing result counts as permission granted. Failures during that lookup are
' logged and rethrown wrapped in a general Exception.
Imports Milerel.Logging
Imports Milerel.API.Core
Namespace UserManagement
    Public Class AuthorizationService

        Private Shared _logger As Logger = LogManager.GetLogger("Milerel.UserManagement.AuthorizationService")

        ''' <summary>
        ''' Checks one permission on one application of the given type, within the context's org and
        ''' org unit, and returns False when the cache view type cannot be found.
        ''' </summary>
        Public Shared Function HasApplicationPermission(ByVal Context As BusinessContext, ByVal ApplicationType As String, ByVal Application As String, ByVal Permission As String) As Boolean

            If Context Is Nothing Then
                _logger.Error("BusinessContext is required")
                Throw New Exception("BusinessContext is required")
            End If

            Dim uc As UserContext = UserDictionary.GetUser(Context.UserId)

            If uc Is Nothing Then Return False
            If uc.IsSuperUser Then Return True

            Dim tmpType As Type
            ' Seven slots, indexes 0 to 6, filled in the order of the requested GetCachedData
            ' signature: context, org, org unit, application type, user id, application,
            ' permission.
            Dim params(6) As Object
            Dim readData As Object

            Try
                _logger.Debug(Context, "Executing Milerel.UserManagement.AuthorizationService.HasApplicationPermission : " & ApplicationType & "|" & Application & "|" & Permission)
                tmpType = [Global].GetAPIType("GlobalDataCacheInfo.CachedPersonaSecurityAssignedUserApplicationView")
                If Not tmpType Is Nothing Then

                    params(0) = Context
                    params(1) = Context.OrgId
                    params(2) = Context.OrgUnitId
                    params(3) = ApplicationType
                    params(4) = Context.UserId
                    params(5) = Application
                    params(6) = Permission

                    ' cache may or may not have the data requested. Try cache first. If cache fails, go to db
                    readData = tmpType.GetMethod("GetCachedData", New Type() {GetType(BusinessContext), GetType(String), _
                                                                              GetType(String), GetType(String), _
                                                                              GetType(String), GetType(String), _
                                                                              GetType(String)}).Invoke(Nothing, params)

                    ' Access depends only on whether data came back; the returned data itself is
                    ' not inspected.
                    Return Not (readData Is Nothing)

                End If

            Catch ex As Exception
                ' Reflection wraps exceptions thrown inside GetCachedData, and a missing overload
                ' makes the Invoke call fail, so both end here and are rethrown with the original
                ' kept as the inner exception.
                _logger.Error("Exception occured while loading CachedPersonaSecurityAssignedUserApplicationView: " & Environment.NewLine, ex)
                Throw New Exception("Exception occured while loading CachedPersonaSecurityAssignedUserApplicationView", ex)
            End Try

            Return False

        End Function

        ''' <summary>
        ''' Follows the same steps as HasApplicationPermission for a single access point.
        ''' </summary>
        Public Shared Function HasAccesspointPermission(ByVal Context As BusinessContext, ByVal Accesspoint As String) As Boolean

            If Context Is Nothing Then
                _logger.Error("BusinessContext is required : " & Accesspoint)
                Throw New Exception("BusinessContext is required")
            End If

            Dim uc As UserContext = UserDictionary.GetUser(Context.UserId)

            If uc Is Nothing Then Return False
            If uc.IsSuperUser Then Return True

            Dim tmpType As Type
            ' Five slots in signature order: context, org, org unit, user id, access point.
            Dim params(4) As Object
            Dim readData As Object

            Try
                _logger.Debug(Context, "Executing Milerel.UserManagement.AuthorizationService.HasApplicationPermission : " & Accesspoint)
                tmpType = [Global].GetAPIType("GlobalDataCacheInfo.CachedPersonaSecurityAssignedUserAccesspointView")
                If Not tmpType Is Nothing Then

                    params(0) = Context
                    params(1) = Context.OrgId
                    params(2) = Context.OrgUnitId
                    params(3) = Context.UserId
                    params(4) = Accesspoint

                    ' cache may or may not have the data requested. Try cache first. If cache fails, go to db
                    readData = tmpType.GetMethod("GetCachedData", New Type() {GetType(BusinessContext), GetType(String), _
                                                                              GetType(String), GetType(String), GetType(String)}).Invoke(Nothing, params)

                    ' As for applications, any returned data grants the access point.
                    Return Not (readData Is Nothing)

                End If

            Catch ex As Exception
                _logger.Error(Context, "Exception occured while loading CachedPersonaSecurityAssignedUserAccesspointView: " & Environment.NewLine, ex)
                Throw New Exception("Exception occured while loading CachedPersonaSecurityAssignedUserAccesspointView", ex)
            End Try

            Return False

        End Function

    End Class
End Namespace
