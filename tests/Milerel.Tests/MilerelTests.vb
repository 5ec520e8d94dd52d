Imports System.Configuration
Imports Milerel.API.Core
Imports Milerel.Contract
Imports TIMSS.Enumerations

<TestClass>
Public Class MilerelTests

    Private Shared Function StringProperty(ByVal ColumnName As String) As StringValuePropertyInfo
        Return New StringValuePropertyInfo With {.Name = ColumnName, .ColumnName = ColumnName}
    End Function

    <TestMethod>
    Public Sub FilterWhereClauseQuotesValuesAndJoinsConditions()
        Dim oFilter As New Filter()
        oFilter.Add(New FilterItem(StringProperty("LAST_NAME"), QueryOperatorEnum.Equal, "O'Brien"))
        oFilter.Add(New FilterItem(StringProperty("FIRST_NAME"), QueryOperatorEnum.BeginLike, "Jo"))

        Assert.AreEqual("LAST_NAME='O''Brien' and FIRST_NAME Like 'Jo%'", oFilter.WhereClause())
    End Sub

    <TestMethod>
    Public Sub PluginExecutorRunsThePluginConfiguredForTheName()
        Dim executor As New Milerel.PluginManager.PluginExecutor()

        Assert.AreEqual(True, executor.Execute(New ProcessContext With {.PluginName = "SamplePlugin", .ActivityName = "SampleClass", .Parameter = "yes"}))
        Assert.ThrowsException(Of ConfigurationErrorsException)(Function() executor.Execute(New ProcessContext With {.PluginName = "NoSuchPlugin"}))
        Assert.ThrowsException(Of ConfigurationErrorsException)(Function() executor.Execute(New ProcessContext With {.PluginName = "SamplePlugin", .ActivityName = "Other"}))
    End Sub

    <TestMethod>
    Public Sub HandleNullGivesTypedDefaultsAndReadsFlags()
        Assert.AreEqual(True, Functions.HandleNull(GetType(Boolean), "y"))
        Assert.AreEqual(Date.MinValue, Functions.HandleNull(GetType(Date), DBNull.Value))
        Assert.IsNull(Functions.HandleNull(GetType(Integer), "abc"))
    End Sub

    <TestMethod>
    Public Sub GlobalPlaceholderHoldsThePaymentApplicationDefault()
        Assert.AreEqual("FAR002", [Global].GlobalPlaceholder.Fetch("PaymentApplication"))
    End Sub
End Class
