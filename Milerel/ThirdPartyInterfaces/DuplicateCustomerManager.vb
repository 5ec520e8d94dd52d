' Runs a duplicate-customer check through the plugin framework. DuplicateCheck logs the call, then
' packs the local business context, the activity name, a fixed plugin name and the customer input
' into one process context. It hands that context to a new plugin executor and returns whatever
' the executor yields.
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.PluginManager
Imports Milerel.Contract
Imports Milerel.Common.Core


Namespace ThirdPartyInterfaces
''' <summary>
''' Class to handle plug in for checking duplicate customer
''' </summary>
''' <remarks></remarks>
Public Class DuplicateCustomerManager
    ''' <summary>
    ''' Fixed plugin name sent in each process context, so every check goes to the same plugin.
    ''' </summary>
    Private Const PluginName As String = "DuplicateCustomerCheck"
#Region "methods"
    Private Shared _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Plugin Manager"

    ''' <summary>
    ''' Plugin to handle Add Activity
    ''' </summary>
    ''' <param name="businessContext"></param>
    ''' <param name="ActivityName"></param>
    ''' <param name="CustomerInput"></param>
    ''' <param name="LocalContext">Local Context</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DuplicateCheck(ByVal businessContext As Milerel.API.Core.BusinessContext _
                             , ByVal ActivityName As String _
                             , ByVal CustomerInput As Milerel.Contract.CustomerInput _
                             , ByVal LocalContext As Milerel.Contract.BusinessContext) As Object
        _logger.Debug(businessContext, "Executing DuplicateCheck")
        ' The API-side businessContext serves only for logging; the Contract-side LocalContext is
        ' what reaches the plugin.
        Dim ps As New Milerel.Contract.ProcessContext With {.BusinessContext = LocalContext _
                                          , .ActivityName = ActivityName _
                                          , .PluginName = PluginName _
                                          , .Parameter = CustomerInput}
        Dim pr As New Milerel.PluginManager.PluginExecutor()
        ' The executor's result is passed back as Object unchanged, with no conversion or check
        ' here.
        Return pr.Execute(ps)
    End Function
#End Region
#End Region
End Class
End Namespace
