' Passes address validation to a plugin: it builds a ProcessContext with the fixed plugin name,
' the caller's activity, the address input and the contract-side BusinessContext, runs it through
' a new PluginExecutor and returns its result unchanged. The API.Core context is used only for the
' debug log line.
Imports Milerel.Common.Core

Namespace ThirdPartyInterfaces
    Public Class AddressValidationManager

        Private Const PluginName As String = "AddressValidator"
        Private Shared _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        Public Shared Function ValidateAddress(ByVal businessContext As Milerel.API.Core.BusinessContext, ByVal ActivityName As String, ByVal AddressInput As Milerel.Contract.AddressInput, ByVal LocalContext As Milerel.Contract.BusinessContext) As Object
            _logger.Debug(businessContext, String.Format("Executing ValidateAddress : {0}", ActivityName))
            Dim PluginContext As New Milerel.Contract.ProcessContext
            With PluginContext
                .BusinessContext = LocalContext
                .ActivityName = ActivityName
                .PluginName = PluginName
                .Parameter = AddressInput
            End With

            Dim aPluginExecutor As New Milerel.PluginManager.PluginExecutor
            Return aPluginExecutor.Execute(PluginContext)


        End Function

    End Class
End Namespace
