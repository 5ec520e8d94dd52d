' Reads interface parameters that are scoped by interface name and extension. A type resolved by
' name through [Global].GetAPIType supplies shared GetCachedData overloads, which are called by
' reflection. A missing context becomes a new "ADMIN"/"STARTUP"/"STARTUP" BusinessContext. If the
' type cannot be resolved, callers get an empty string or an empty table. Any failure is logged
' and rethrown wrapped in a new Exception.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CacheStore.Proxy
<Serializable()>
Public Class CachedApplicationInterfaceParameterDetail
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Calls the seven-argument overload and returns the ParameterValue of the single object it
    ''' gives back, or an empty string if that is Nothing.
    ''' </summary>
    Public Shared Function GetParameterValue(InterfaceName As String, InterfaceExtension As String, ParameterName As String, Context As BusinessContext) As String
        Dim strUC As String = String.Empty
        If Context Is Nothing Then
            Context = New BusinessContext("ADMIN", "STARTUP", "STARTUP")
        End If
        _logger.Debug(Context, String.Format("Executing GetParameterValue for params : InterfaceName {0}, InterfaceExtension {1} and ParameterName {2}", InterfaceName, InterfaceExtension, ParameterName))
        Try
            'load the method of the 'factory'
            Dim tp As Type = [Global].GetAPIType("GlobalDataCacheInfo.CachedApplicationInterfaceParameterDetail")
            If tp IsNot Nothing Then
                Dim myParam(6) As Object
                myParam(0) = Context
                myParam(1) = Context.OrgId
                myParam(2) = Context.OrgUnitId
                myParam(3) = InterfaceName
                ' A fixed "M" is always passed between the interface name and the extension, so
                ' callers cannot choose this argument.
                myParam(4) = "M"
                myParam(5) = InterfaceExtension
                myParam(6) = ParameterName
                ' Argument order matters: GetMethod matches only the exact parameter type list,
                ' and the values in myParam are bound by position.
                Dim obj As Object = tp.GetMethod("GetCachedData", New Type() {GetType(BusinessContext), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String)}).Invoke(Nothing, myParam)
                If obj IsNot Nothing Then
                    strUC = obj.ParameterValue
                End If
            End If
        Catch ex As Exception
            _logger.Error(Context, String.Format("Exception occured while loading CachedApplicationInterfaceParameterDetail : {0}", Environment.NewLine), ex)
            Throw New Exception("Exception occured while loading CachedApplicationInterfaceParameterDetail", ex)
        End Try
        Return strUC
    End Function

    ''' <summary>
    ''' Loads all rows through the context-only overload and keeps those matching the context's
    ''' organization and unit, the interface name and the extension. The result maps ParameterName
    ''' to ParameterValue.
    ''' </summary>
    Public Shared Function GetParameterValues(InterfaceName As String, InterfaceExtension As String, Context As BusinessContext) As Hashtable
        Dim hashtable As New Hashtable
        If Context Is Nothing Then
            Context = New BusinessContext("ADMIN", "STARTUP", "STARTUP")
        End If
        _logger.Debug(Context, String.Format("Executing GetParameterValues for params : InterfaceName {0} and InterfaceExtension {1}", InterfaceName, InterfaceExtension))
        Try
            'load the method of the 'factory'
            Dim tp As Type = [Global].GetAPIType("GlobalDataCacheInfo.CachedApplicationInterfaceParameterDetail")
            If tp IsNot Nothing Then
                Dim myParam(0) As Object
                myParam(0) = Context
                Dim obj As Object = tp.GetMethod("GetCachedData", New Type() {GetType(BusinessContext)}).Invoke(Nothing, myParam)
                If obj IsNot Nothing Then
                    For Each val As Object In obj
                        If val.OrganizationId = Context.OrgId AndAlso val.OrganizationUnitId = Context.OrgUnitId AndAlso val.InterfaceName = InterfaceName AndAlso val.InterfaceExt = InterfaceExtension Then
                            ' All four fields must match; a row for the same interface under
                            ' another extension is left out.
                            hashtable.Add(val.ParameterName, val.ParameterValue)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            _logger.Error(Context, String.Format("Exception occured while loading CachedApplicationInterfaceParameterDetail : {0}", Environment.NewLine), ex)
            Throw New Exception("Exception occured while loading CachedApplicationInterfaceParameterDetail", ex)
        End Try
        Return hashtable
    End Function
End Class
End Namespace
