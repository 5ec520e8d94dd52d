' Returns a single application parameter converted to the caller's type. The value is found
' through a type resolved by name with [Global].GetAPIType, and its GetCachedData is called by
' reflection. A fixed "ADMIN"/"STARTUP"/"STARTUP" context is always used, so there is no
' per-caller context.
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CacheStore.Proxy
<Serializable()>
Public Class CachedApplicationParameter
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Returns Nothing for T, such as 0 or False, when the type is not resolved or no row comes
    ''' back. Conversion errors are wrapped and rethrown.
    ''' </summary>
    Public Shared Function GetParameterValue(Of T)(subsystem As String, parametername As String) As T
        Dim resultval As T = Nothing
        _logger.Debug(String.Format("Executing GetParameterValue for params : subsystem {0} and parametername {1}", subsystem, parametername))
        Try
            'load the method of the 'factory'
            Dim tp As Type = [Global].GetAPIType("GlobalDataCacheInfo.CachedApplicationParameter")
            If tp IsNot Nothing Then
                Dim myParam(2) As Object
                myParam(0) = New BusinessContext("ADMIN", "STARTUP", "STARTUP")
                myParam(1) = subsystem
                myParam(2) = parametername
                Dim obj As Object = tp.GetMethod("GetCachedData", New Type() {GetType(BusinessContext), GetType(String), GetType(String)}).Invoke(Nothing, myParam)
                If obj IsNot Nothing Then
                    Dim paramValue As String = obj.ParameterValue
                    ' For Boolean, "Y", "YES", "T" and "True" (any case) become True and every
                    ' other value becomes False, so "yes" gives True and "N" or an empty value
                    ' gives False.
                    If GetType(T).Name = "Boolean" Then
                        If (String.Equals(paramValue, "Y", StringComparison.InvariantCultureIgnoreCase) OrElse String.Equals(paramValue, "YES", StringComparison.InvariantCultureIgnoreCase) OrElse String.Equals(paramValue, "T", StringComparison.InvariantCultureIgnoreCase)) OrElse String.Equals(paramValue, "True", StringComparison.InvariantCultureIgnoreCase) Then
                            paramValue = "True"
                        Else
                            paramValue = "False"
                        End If
                    End If
                    ' For other types, Convert.ChangeType parses the string: "42" with T Integer
                    ' gives 42. Text that cannot be parsed throws, and the exception is wrapped.
                    resultval = CType(Convert.ChangeType(paramValue, GetType(T)), T)
                End If
            End If
        Catch ex As Exception
            _logger.Error(String.Format("Exception occured while loading CachedApplicationParameter : subsystem {0} and parametername {1} : Exception Details : {2}", subsystem, parametername, Environment.NewLine), ex)
            Throw New Exception("Exception occured while loading CachedApplicationParameter", ex)
        End Try
        Return resultval
    End Function

End Class
End Namespace
