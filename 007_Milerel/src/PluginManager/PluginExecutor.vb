Imports System.Configuration
Imports Milerel.Contract

Namespace PluginManager
    ''' <summary>
    ''' Runs the plug-in that configuration maps to a plug-in name: the appSettings entry whose key
    ''' is the plug-in name gives the assembly-qualified type of a class implementing IPluginContract.
    ''' </summary>
    Public Class PluginExecutor
        Private Shared _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Creates the plug-in named in the context and returns what its DoProcess returns.
        ''' </summary>
        Public Function Execute(ByVal context As ProcessContext) As Object
            Dim typeName As String = ConfigurationManager.AppSettings(context.PluginName)
            If String.IsNullOrEmpty(typeName) Then
                Throw New ConfigurationErrorsException(String.Format("No plug-in is configured for {0}.", context.PluginName))
            End If

            _logger.Debug(String.Format("Executing plug-in {0} ({1}) for {2}", context.PluginName, typeName, context.ActivityName))
            Dim plugin As IPluginContract = CType(Activator.CreateInstance(Type.GetType(typeName, True)), IPluginContract)
            Return plugin.DoProcess(context)
        End Function
    End Class
End Namespace
