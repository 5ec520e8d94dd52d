' Reads application interface parameters from a type resolved by name through [Global].GetAPIType.
' Its shared GetCachedData overloads are called by reflection, and the results are read
' late-bound. A missing context is replaced with a new "ADMIN"/"STARTUP"/"STARTUP"
' BusinessContext. If the type cannot be resolved, callers get an empty string or an empty table.
' Any failure is logged and rethrown wrapped in a new Exception.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CacheStore.Proxy
<Serializable()>
Public Class CachedApplicationInterfaceParameter
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Passes the context, its OrgId and OrgUnitId, the interface name and the parameter name to
    ''' the five-argument overload. It returns the ParameterValue of the object that comes back, or
    ''' an empty string when Nothing is returned.
    ''' </summary>
    Public Shared Function GetParamValue(InterfaceName As String, ParameterName As String, Optional Context As BusinessContext = Nothing) As String
        Dim srtUC As String = String.Empty
        If Context Is Nothing Then
            Context = New BusinessContext("ADMIN", "STARTUP", "STARTUP")
        End If
        _logger.Debug(Context, String.Format("Executing GetParamValue for params : InterfaceName {0} and ParameterName {1}", InterfaceName, ParameterName))
        Try
            'load the method of the 'factory'
            Dim tp As Type = [Global].GetAPIType("GlobalDataCacheInfo.CachedApplicationInterfaceParameter")
            If tp IsNot Nothing Then
                Dim myParam(4) As Object
                myParam(0) = Context
                myParam(1) = Context.OrgId
                myParam(2) = Context.OrgUnitId
                myParam(3) = InterfaceName
                myParam(4) = ParameterName
                ' GetMethod needs an overload with exactly these parameter types; Invoke with a
                ' Nothing target calls it as a shared method.
                Dim obj As Object = tp.GetMethod("GetCachedData", New Type() {GetType(BusinessContext), GetType(String), GetType(String), GetType(String), GetType(String)}).Invoke(Nothing, myParam)
                If obj IsNot Nothing Then
                    srtUC = obj.ParameterValue
                End If
            End If
        Catch ex As Exception
            _logger.Error(Context, String.Format("Exception occured while loading CachedApplicationInterfaceParameter : {0}", Environment.NewLine), ex)
            Throw New Exception("Exception occured while loading CachedApplicationInterfaceParameter", ex)
        End Try
        Return srtUC
    End Function


    ''' <summary>
    ''' Fetches every cached row through the context-only overload, then filters in memory on the
    ''' context's organization and unit and on the interface name. The table maps each ParameterName
    ''' to its ParameterValue.
    ''' </summary>
    Public Shared Function GetParamValues(InterfaceName As String, Context As BusinessContext) As Hashtable
        Dim hashtable As New Hashtable
        If Context Is Nothing Then
            Context = New BusinessContext("ADMIN", "STARTUP", "STARTUP")
        End If
        _logger.Debug(Context, String.Format("Executing GetParamValues for params : InterfaceName {0}", InterfaceName))
        Try
            'load the method of the 'factory'
            Dim tp As Type = [Global].GetAPIType("GlobalDataCacheInfo.CachedApplicationInterfaceParameter")
            If tp IsNot Nothing Then
                Dim myParam(0) As Object
                myParam(0) = Context
                Dim obj As Object = tp.GetMethod("GetCachedData", New Type() {GetType(BusinessContext)}).Invoke(Nothing, myParam)
                If obj IsNot Nothing Then
                    For Each val As Object In obj
                        If val.OrganizationId = Context.OrgId AndAlso val.OrganizationUnitId = Context.OrgUnitId AndAlso val.InterfaceName = InterfaceName Then
                            ' Hashtable.Add throws if two matching rows share a ParameterName;
                            ' that error surfaces as the wrapped load exception.
                            hashtable.Add(val.ParameterName, val.ParameterValue)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            _logger.Error(Context, String.Format("Exception occured while loading CachedApplicationInterfaceParameter : {0}", Environment.NewLine), ex)
            Throw New Exception("Exception occured while loading CachedApplicationInterfaceParameter", ex)
        End Try
        Return hashtable
    End Function


End Class
End Namespace
