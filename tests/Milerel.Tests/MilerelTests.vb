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
    Public Sub FilterOnAFlagGivenAsTrueMatchesTheStoredY()
        Dim oFilter As New Filter()
        oFilter.Add(New FilterItem(New BooleanValuePropertyInfo With {.Name = "ACTIVE_FLAG", .ColumnName = "ACTIVE_FLAG"}, QueryOperatorEnum.Equal, "true"))

        Assert.AreEqual("ACTIVE_FLAG='Y'", oFilter.WhereClause())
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

    <TestMethod>
    Public Sub SoapDecimalIsWrittenWithAPointWhateverTheCulture()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.AreEqual("1234.5", SoapSchemaDatatypeEncoding.ConvertTypeValueIntoSoapFormat(GetType(Decimal), 1234.5D))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <TestMethod>
    Public Sub CacheAddingAKeyAgainStoresTheNewValue()
        Dim cache As New Milerel.CacheStore.MemoryCacheProvider()
        Dim expiry As New Milerel.CacheStore.CachePolicyExpirationInfo()
        expiry.Initialize()
        cache.AddItem("MilerelTests.Currencies", "USD", New Milerel.CacheStore.CachePolicy(expiry))
        cache.AddItem("MilerelTests.Currencies", "USD,EUR", New Milerel.CacheStore.CachePolicy(expiry))

        Assert.AreEqual("USD,EUR", cache.GetItem(Of String)("MilerelTests.Currencies"))
    End Sub
End Class
