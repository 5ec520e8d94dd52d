Imports System.Configuration
Imports Milerel.API.Core
Imports Milerel.Contract
Imports TIMSS.Enumerations

<TestClass>
Public Class MilerelTests

    ''' <summary>
    ''' Name and ColumnName are set alike so the filter text shows the column name.
    ''' </summary>
    Private Shared Function StringProperty(ByVal ColumnName As String) As StringValuePropertyInfo
        Return New StringValuePropertyInfo With {.Name = ColumnName, .ColumnName = ColumnName}
    End Function

    ' An object on a new row of one column, with the _GUID column that its issues read.
    Private Shared Function ObjectOnRow(ByVal ColumnName As String, ByVal ColumnType As Type) As BusinessObject
        ' The row is created but never added to table.Rows, so it stays detached.
        Dim table As New DataTable()
        table.Columns.Add(ColumnName, ColumnType)
        ' DefaultValue "" makes _GUID read as an empty string, not DBNull, on the new row.
        table.Columns.Add("_GUID", GetType(String)).DefaultValue = ""
        Return New BusinessObject With {.SourceRow = table.NewRow()}
    End Function

    <TestMethod>
    Public Sub FilterWhereClauseQuotesValuesAndJoinsConditions()
        Dim oFilter As New Filter()
        oFilter.Add(New FilterItem(StringProperty("LAST_NAME"), QueryOperatorEnum.Equal, "O'Brien"))
        oFilter.Add(New FilterItem(StringProperty("FIRST_NAME"), QueryOperatorEnum.BeginLike, "Jo"))

        ' The expected text shows an apostrophe doubled inside quotes, BeginLike appending % to
        ' the value, and conditions joined by a lowercase " and " in the order they were added.
        Assert.AreEqual("LAST_NAME='O''Brien' and FIRST_NAME Like 'Jo%'", oFilter.WhereClause())
    End Sub

    <TestMethod>
    Public Sub FilterOnAFlagGivenAsTrueMatchesTheStoredY()
        Dim oFilter As New Filter()
        oFilter.Add(New FilterItem(New BooleanValuePropertyInfo With {.Name = "ACTIVE_FLAG", .ColumnName = "ACTIVE_FLAG"}, QueryOperatorEnum.Equal, "true"))

        ' A Boolean property given "true" is written as the stored flag value 'Y', not as true or
        ' 1.
        Assert.AreEqual("ACTIVE_FLAG='Y'", oFilter.WhereClause())
    End Sub

    <TestMethod>
    Public Sub PluginExecutorRunsThePluginConfiguredForTheName()
        Dim executor As New Milerel.PluginManager.PluginExecutor()

        ' A configured plugin and activity return True; an unknown plugin name or an activity not
        ' configured under a known plugin both raise ConfigurationErrorsException.
        Assert.AreEqual(True, executor.Execute(New ProcessContext With {.PluginName = "SamplePlugin", .ActivityName = "SampleClass", .Parameter = "yes"}))
        Assert.ThrowsException(Of ConfigurationErrorsException)(Function() executor.Execute(New ProcessContext With {.PluginName = "NoSuchPlugin"}))
        Assert.ThrowsException(Of ConfigurationErrorsException)(Function() executor.Execute(New ProcessContext With {.PluginName = "SamplePlugin", .ActivityName = "Other"}))
    End Sub

    <TestMethod>
    Public Sub HandleNullGivesTypedDefaultsAndReadsFlags()
        ' "y" reads as True; DBNull for a Date gives Date.MinValue rather than Nothing; text that
        ' is no integer gives Nothing rather than 0 or an exception.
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
        ' de-DE writes decimals with a comma, so this shows the output ignores the thread culture;
        ' Finally restores the culture even when the assert fails, so later tests on this thread
        ' keep their own.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.AreEqual("1234.5", SoapSchemaDatatypeEncoding.ConvertTypeValueIntoSoapFormat(GetType(Decimal), 1234.5D))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <TestMethod>
    Public Sub FilterComparingTwoPropertiesUsesTheOtherColumn()
        Dim oSchema As New Schema With {.TableName = "CUSTOMER"}
        oSchema.AddNewStringValueProperty("FirstName", "First Name", "FIRST_NAME", 20)
        oSchema.AddNewStringValueProperty("LastName", "Last Name", "LAST_NAME", 30)
        ' ValueType PROPERTY makes Value a second property path, so LastName is mapped through the
        ' schema to LAST_NAME instead of being quoted as text.
        Dim filters As New Dictionary(Of String, String) From {{"SameName", "[{""Path"":""FirstName"",""Operator"":""EQ"",""Value"":""LastName"",""ValueType"":""PROPERTY""}]"}}

        ' The expected string, trailing spaces included, must match exactly.
        Assert.AreEqual("(FIRST_NAME = LAST_NAME  )", FilterHelper.GetFilters(oSchema, Nothing, filters, New Dictionary(Of String, String)))
    End Sub

    <TestMethod>
    Public Sub SearchParameterIsFoundByKeyAfterAnEarlierOneIsRemoved()
        Dim parameters As New SearchPropertyCollection()
        parameters.Add("FirstName", "Jo")
        parameters.Add("LastName", "Smith")
        ' Removing the first parameter shifts the ones after it, and LastName must still be found
        ' by its key.
        parameters.Remove(parameters("FirstName"))

        Assert.AreEqual("Smith", parameters("LastName").Value)
    End Sub

    <TestMethod>
    Public Sub SortingPutsItemsWithoutAValueFirst()
        Dim names As New List(Of SearchProperty) From {New SearchProperty("LastName", "Smith"), New SearchProperty("FirstName", Nothing), New SearchProperty("City", "Adams")}
        ' Sorting by the Value property ascending puts the Nothing value before any string, then
        ' Adams before Smith.
        names.Sort(New PropertyComparer(Of SearchProperty)(System.ComponentModel.TypeDescriptor.GetProperties(GetType(SearchProperty))("Value"), System.ComponentModel.ListSortDirection.Ascending))

        Assert.AreEqual("FirstName City LastName", String.Join(" ", names.Select(Function(p) p.PropertyName)))
    End Sub

    <TestMethod>
    Public Sub NonNumericIntegerValueRaisesItsIssue()
        Dim quantity As New IntegerValuePropertyInfo With {.Name = "Quantity", .ColumnName = "QUANTITY"}
        Dim obj As BusinessObject = ObjectOnRow("QUANTITY", GetType(Integer))
        ' "abc" cannot go into an Integer column; one validation issue must be recorded on the
        ' object instead of an exception.
        quantity.SetColumnValue(obj, obj.SourceRow, "abc")

        Assert.AreEqual(1, obj.ValidationIssues.Count)
    End Sub

    <TestMethod>
    Public Sub ClearingAStringWithAValidationExpressionWritesNull()
        Dim email As StringValuePropertyInfo = StringProperty("EMAIL")
        ' "^$|@" accepts an empty value or any value containing @; clearing must write DBNull
        ' rather than an empty string.
        email.ValidationExpression = "^$|@"
        Dim obj As BusinessObject = ObjectOnRow("EMAIL", GetType(String))
        obj.SourceRow("EMAIL") = "jo@example.org"
        email.SetColumnValue(obj, obj.SourceRow, DBNull.Value)

        Assert.IsTrue(obj.SourceRow.IsNull("EMAIL"))
    End Sub

    <TestMethod>
    Public Sub DecimalSqlValueUsesAPointUnderACommaCulture()
        Dim price As New DecimalValuePropertyInfo With {.Name = "Price", .ColumnName = "PRICE"}
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.AreEqual("12.5", price.SQLValue(12.5D))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <TestMethod>
    Public Sub CacheAddingAKeyAgainStoresTheNewValue()
        Dim cache As New Milerel.CacheStore.MemoryCacheProvider()
        Dim expiry As New Milerel.CacheStore.CachePolicyExpirationInfo()
        ' Both AddItem calls share this one expiry, set up before either policy is built.
        expiry.Initialize()
        cache.AddItem("MilerelTests.Currencies", "USD", New Milerel.CacheStore.CachePolicy(expiry))
        ' Adding the same key a second time must replace the stored value, not keep the first or
        ' throw.
        cache.AddItem("MilerelTests.Currencies", "USD,EUR", New Milerel.CacheStore.CachePolicy(expiry))

        Assert.AreEqual("USD,EUR", cache.GetItem(Of String)("MilerelTests.Currencies"))
    End Sub
End Class
