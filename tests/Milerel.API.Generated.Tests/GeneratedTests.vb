Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Milerel.API.Core
Imports Milerel.API.Generated.InventoriedProductInfo
Imports Milerel.DataAccess
Imports TIMSS.Enumerations
Imports TIMSS.Security.Network

''' <summary>
''' The generated business objects on the core of Milerel. Their table layouts are read from the
''' database that db/pg.sh starts, through the delivery strategy that the configuration names.
''' </summary>
<TestClass>
Public Class GeneratedTests

    ''' <summary>
    ''' Hands the remoting context factory a fixed seat, the admin login on the milerel database,
    ''' when the class starts up.
    ''' </summary>
    Private Class SeatInformationProvider
        Implements ISeatInformationProvider

        Public Function GetSeatInformation() As SeatInformation Implements ISeatInformationProvider.GetSeatInformation
            Return New SeatInformation With {.Login = "admin", .DatabaseName = "milerel"}
        End Function
    End Class

    ''' <summary>
    ''' All tests share this context. User ADMIN, with organization and unit both MILEREL, the same
    ''' org and unit values the shipping schedule test writes into its seed row and passes to the
    ''' cache calls.
    ''' </summary>
    Private Shared ReadOnly Context As New BusinessContext("ADMIN", "MILEREL", "MILEREL")

    ''' <summary>
    ''' Runs once, before any test in the class.
    ''' </summary>
    <ClassInitialize>
    Public Shared Sub StartUp(ByVal testContext As TestContext)
        ' Sets the shared base remoting context on Milerel.Global, so it is already in place when
        ' a test starts.
        Milerel.Global.BaseRemotingContext = New MilerelClientRemotingContextFactory().ConstructClientRemotingContext(
            TIMSS.Messaging.Delivery.GlobalMessageDeliveryStrategyContainer.MessageProcessor, New TIMSS.DataSet_Installation(),
            New SeatInformationProvider(), ApplicationName.Milerel)
    End Sub

    ''' <summary>
    ''' Gives each test a new, empty collection, so rows added in one test never appear in another.
    ''' The user, organization and unit come from the shared context.
    ''' </summary>
    Private Shared Function NewDetails() As InventoryProductDetails
        Return New InventoryProductDetails(Context.UserId, Context.OrgId, Context.OrgUnitId)
    End Function

    ''' <summary>
    ''' The primary key holds three properties and AreEquivalent ignores their order. PrioritySeq
    ''' must map to the PRIORITY_SEQ column, and Add must return the concrete row type.
    ''' </summary>
    <TestMethod>
    Public Sub CollectionIsBuiltFromItsSchema()
        Dim details As InventoryProductDetails = NewDetails()
        Dim schema As Schema = details.Schema

        Assert.AreEqual("INV_PRODUCT_DETAIL", schema.TableName)
        CollectionAssert.AreEquivalent({"ProductId", "WarehouseId", "BinLocation"}, schema.PrimaryKey.Cast(Of PropertyInfo).Select(Function(p) p.Name).ToArray())
        Assert.AreEqual("PRIORITY_SEQ", CType(schema("PrioritySeq"), ValuePropertyInfo).ColumnName)
        Assert.AreEqual(GetType(ProductInfo.ProductWarehouses), CType(schema.Relationships("WarehouseInfo"), ListPropertyInfo).Relationship.TargetCollectionInterface)
        Assert.IsInstanceOfType(details.Add(), GetType(InventoryProductDetail))
    End Sub

    <TestMethod>
    Public Sub EftInfoIsKeyedByOrganizationUnitCompanyAndProfile()
        Dim schema As Schema = Milerel.Global.GetCollection(Context, NamespaceEnum.ApplicationInfo, "ApplicationEftInfoList").Schema

        ' AreEqual compares in order. Sorting by KeyPosition first means this checks each key's
        ' position, not just which properties make up the key.
        CollectionAssert.AreEqual({"OrganizationId", "OrganizationUnitId", "CompanyNumber", "ProfileCode"},
            schema.PrimaryKey.Cast(Of ValuePropertyInfo).OrderBy(Function(p) p.KeyPosition).Select(Function(p) p.Name).ToArray())
    End Sub

    <TestMethod>
    Public Sub ThirdSearchTermTypeIsLookedUpUnderItsOwnType()
        Dim schema As Schema = Milerel.Global.GetCollection(Context, NamespaceEnum.ApplicationInfo, "ApplicationSearchDirectories").Schema
        ' The code property's parameter named Type holds the code type to look up.
        Dim parameters = CType(schema("SearchTerm3TypeCode"), CodePropertyInfo).Parameters.Cast(Of ICodeParameter)()

        ' With ?. a missing Type parameter gives Nothing, so the assert fails instead of throwing
        ' a NullReferenceException.
        Assert.AreEqual("SEARCH_TERM3_TYPE", parameters.FirstOrDefault(Function(p) p.Name = "Type")?.Value)
    End Sub

    <TestMethod>
    Public Sub PackingSlipGroupingIsLookedUpUnderItsOwnType()
        Dim schema As Schema = Milerel.Global.GetCollection(Context, NamespaceEnum.GeneralLedgerInfo, "GLShippingAccounts").Schema
        Dim parameters = CType(schema("PackingSlipGroupByCode"), CodePropertyInfo).Parameters.Cast(Of ICodeParameter)()

        Assert.AreEqual("PACKING_SLIP_GROUP_BY", parameters.FirstOrDefault(Function(p) p.Name = "Type")?.Value)
    End Sub

    <TestMethod>
    Public Sub VolunteerServiceTypeIsLookedUpUnderVolunteerTypes()
        Dim schema As Schema = Milerel.Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "CustomerVolunteerServiceHistories").Schema
        Dim parameters = CType(schema("VolunteerTypeCode"), CodePropertyInfo).Parameters.Cast(Of ICodeParameter)()

        Assert.AreEqual("VOLUNTEER_TYPE", parameters.FirstOrDefault(Function(p) p.Name = "Type")?.Value)
    End Sub

    <TestMethod>
    Public Sub CustomersAreFoundUnderAnyNameOfTheirNamespace()
        Dim customers As BusinessObjectCollection = Milerel.Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "Customers")
        ' The customer id is given as twelve digits with leading zeros. The test depends on the
        ' seed holding that customer with this label name.
        customers.Filter.Add("MasterCustomerId", "000000000078")
        customers.Fill()

        Assert.AreEqual("Robert J Smith", CType(customers(0), CustomerInfo.Customer).LabelName)
    End Sub

    <TestMethod>
    Public Sub ValueOutOfRangeRaisesItsIssue()
        Dim details As InventoryProductDetails = NewDetails()
        ' Setting 1000 is expected to break the property's allowed range. The test wants no
        ' exception, but exactly one issue of type InvalidPropertyValue on the collection.
        details.Add().PrioritySeq = 1000

        Assert.AreEqual(1, details.ValidationIssues.Count)
        Assert.IsInstanceOfType(details.ValidationIssues(0), GetType(Validation.InvalidPropertyValue))
    End Sub

    <TestMethod>
    Public Sub BroadcastDetailsAreFilteredOnTheCustomerIdAsGiven()
        Dim details As BusinessObjectCollection = Milerel.Global.GetCollection(Context, NamespaceEnum.ApplicationInfo, "ApplicationBroadcastCommunicationDetails")
        details.Filter.Add("MasterCustomerId", "000000000078")

        ' The filter value must keep the leading zeros it was given.
        Assert.AreEqual("000000000078", details.Filter(0).Value)
    End Sub

    <TestMethod>
    Public Sub AscendingSortPutsTheLowestPriorityFirst()
        Dim details As InventoryProductDetails = NewDetails()
        ' Rows go in as 2 then 1, so an ascending sort has to reorder them. Afterwards row 0 must
        ' hold 1.
        details.Add().PrioritySeq = 2
        details.Add().PrioritySeq = 1
        details.SortProperties.Add("PrioritySeq", SortDirection.Ascending)
        details.Sort()

        Assert.AreEqual(1, details(0).PrioritySeq)
    End Sub

    <TestMethod>
    Public Sub ResettingOneCustomerKeepsTheOthersLoaded()
        Dim customers As BusinessObjectCollection = Milerel.Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "Customers")
        customers.Fill()
        Dim count As Integer = customers.Count

        ' The count must stay the same and no filter may be left behind. Checking count > 1 makes
        ' sure there were other customers that had to stay loaded.
        customers.ResetCollection(New ObjectKey(customers(0).UniqueKey))

        Assert.IsTrue(count > 1)
        Assert.AreEqual(count, customers.Count)
        Assert.AreEqual(0, customers.Filter.Count)
    End Sub

    <TestMethod>
    Public Sub TransientPropertyIsCarriedThroughSerialization()
        Dim details As InventoryProductDetails = NewDetails()
        ' The flag is set on a row, and the whole collection is serialized, to show the row's
        ' value survives the round trip.
        details.Add().CanSkipUpdateCheck = True
        Dim formatter As New BinaryFormatter()
        Dim stream As New MemoryStream()
        formatter.Serialize(stream, details)
        ' The stream is rewound to the start; otherwise Deserialize would start reading at the end
        ' of what was just written.
        stream.Position = 0

        Assert.IsTrue(CType(formatter.Deserialize(stream), InventoryProductDetails)(0).CanSkipUpdateCheck)
    End Sub

    <TestMethod>
    Public Sub RefreshingAShippingScheduleReplacesItsCachedRow()
        ' Inserts a schedule row with ship-via code SCHEDULE, effective 2030-01-01, with a low
        ' limit of 5.00. These match the date and amount passed to RefreshCachedData below.
        Milerel.Global.Execute(Context, New SimpleRequest("Schedule", "INSERT INTO ORD_SHIPPING_SCHEDULE (ACTIVE_FLAG, ADDOPER, ADDDATE, AMOUNT_OR_PERCENT, BASE_ORDER_SHIP_AMOUNT, CONCURRENCY_ID, COUNTRY_CODE, EFFECTIVE_BEGIN_DATE, FIXED_PERCENT_CODE, HIGH_LIMIT, LOW_LIMIT, ORG_ID, ORG_UNIT_ID, SHIP_VIA_CODE)" &
            " VALUES ('Y', 'ADMIN', now(), 7.50, 0, 0, 'USA', '2030-01-01', 'FIXED', 100.00, 5.00, 'MILEREL', 'MILEREL', 'SCHEDULE')"))
        Try
            ' This first read loads the row into the cache, so the refresh has a cached row to
            ' replace. A count of 1 afterwards shows the row was replaced, not added twice.
            GlobalDataCacheInfo.CachedOrderShippingSchedule.GetCachedData(Context, "SCHEDULE", "USA", "MILEREL", "MILEREL")

            GlobalDataCacheInfo.CachedOrderShippingSchedule.RefreshCachedData(Context, "SCHEDULE", "USA", "MILEREL", "MILEREL", New Date(2030, 1, 1), 5D)

            Assert.AreEqual(1, GlobalDataCacheInfo.CachedOrderShippingSchedule.GetCachedData(Context, "SCHEDULE", "USA", "MILEREL", "MILEREL").Count)
        Finally
            ' The cache entry is cleared and then the row deleted, even when the asserts fail, so
            ' a rerun starts without a leftover row.
            GlobalDataCacheInfo.CachedOrderShippingSchedule.ClearCachedData(Context, "SCHEDULE", "USA", "MILEREL", "MILEREL")
            Milerel.Global.Execute(Context, New SimpleRequest("NoSchedule", "DELETE FROM ORD_SHIPPING_SCHEDULE WHERE SHIP_VIA_CODE = 'SCHEDULE'"))
        End Try
    End Sub

    <TestMethod>
    Public Sub QualifyingDiscountsAreReadUnderACommaDecimalCulture()
        ' The thread's culture is saved first and put back in Finally, so later tests on this
        ' thread see the culture they started with.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE writes decimals with a comma, so 12.5 and 0.25 would come out as 12,5 and 0,25
        ' wherever the conversion follows the current culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim discounts = DatabaseInfo.Functions.TableValued.GetQualifyingDiscountsForOrderLine.GetData(Context, "MILEREL", "MILEREL",
                1, "DUES", "DUES", "MBR", "", "", "", "000000000078", 0, "", 0, "", "", "", "", 12.5D, 0.25D, 0D, 0D, 1, "", "", Date.Today, Date.Today)

            ' The seed holds no product discount, so the list comes back empty.
            Assert.AreEqual(0, discounts.Count)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
