' Connects the application context lookup to the execution environment. The setup strategy's SetUp
' installs a fetching strategy on ApplicationContextProvider, and that strategy answers every call
' with [Global].App.Context.
Imports TIMSS.Common

Namespace API.Core
    <Serializable()> _
    Public Class ApplicationContextFetchingStrategy : Implements IApplicationContextFetchingStrategy
        Public Function GetApplicationContext() As TIMSS.Common.ApplicationContext Implements TIMSS.Common.IApplicationContextFetchingStrategy.GetApplicationContext
            Return [Global].App.Context
        End Function
    End Class

    <Serializable()> _
    Public Class ApplicationContextFetchingStrategySetupStrategy : Implements TIMSS.ExecutionEnvironment.IEnvironmentSetupStrategy
        Public Sub SetUp() Implements TIMSS.ExecutionEnvironment.IEnvironmentSetupStrategy.SetUp
            ' Until SetUp runs, ApplicationContextProvider has no fetching strategy from this
            ' code.
            ApplicationContextProvider.ApplicationContextFetchingStrategy = New ApplicationContextFetchingStrategy()
        End Sub
    End Class
End Namespace
