Imports System.Configuration
Imports System.Reflection
Imports Milerel.Contract

Namespace PluginManager
    ''' <summary>
    ''' Runs a plug-in: the appSettings entry whose key is the plug-in name names the plug-in's
    ''' assembly, and the activity name names the class in it (implementing IPluginContract) that
    ''' does the work.
    ''' </summary>
    Public Class PluginExecutor
        Private Shared _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Creates the plug-in named in the context and returns what its DoProcess returns.
        ''' </summary>
        Public Function Execute(ByVal context As ProcessContext) As Object
            Dim assemblyName As String = ConfigurationManager.AppSettings(context.PluginName)
            If String.IsNullOrEmpty(assemblyName) Then
                Throw New ConfigurationErrorsException(String.Format("No plug-in is configured for {0}.", context.PluginName))
            End If

            Dim pluginType As Type = (From t In Assembly.Load(assemblyName).GetTypes()
                                      Where t.Name = context.ActivityName AndAlso Not t.IsAbstract AndAlso GetType(IPluginContract).IsAssignableFrom(t)).FirstOrDefault()
            If pluginType Is Nothing Then
                Throw New ConfigurationErrorsException(String.Format("Plug-in {0} ({1}) has no activity {2}.", context.PluginName, assemblyName, context.ActivityName))
            End If

            _logger.Debug(String.Format("Executing plug-in {0} ({1}) for {2}", context.PluginName, pluginType.FullName, context.ActivityName))
            Dim plugin As IPluginContract = CType(Activator.CreateInstance(pluginType, True), IPluginContract)
            Return plugin.DoProcess(context)
        End Function
    End Class
End Namespace
