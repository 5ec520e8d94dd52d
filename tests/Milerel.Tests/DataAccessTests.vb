Imports Milerel.API.Core
Imports Milerel.DataAccess
Imports TIMSS.Security.Network

''' <summary>
''' Runs [Global]'s data requests against the database that db/pg.sh starts, through the delivery
''' strategy that the configuration names.
''' </summary>
<TestClass>
Public Class DataAccessTests

    Private Class SeatInformationProvider
        Implements ISeatInformationProvider

        ''' <summary>
        ''' The same instance is returned on every call, so all requests report one login and
        ''' database name.
        ''' </summary>
        Private ReadOnly _Seat As New SeatInformation With {.Login = "admin", .DatabaseName = "milerel"}

        Public Function GetSeatInformation() As SeatInformation Implements ISeatInformationProvider.GetSeatInformation
            Return _Seat
        End Function
    End Class

    ''' <summary>
    ''' Shared by every test in the class; each [Global] call below passes it, so all requests run
    ''' under the same business context.
    ''' </summary>
    Private Shared ReadOnly Context As New BusinessContext("ADMIN", "MILEREL", "MILEREL")
    ''' <summary>
    ''' One shared Random gives each inserting test a message id in [1000000, Integer.MaxValue),
    ''' which keeps repeated runs from reusing an id; collisions are not checked.
    ''' </summary>
    Private Shared ReadOnly Ids As New Random()

    <ClassInitialize>
    Public Shared Sub StartUp(ByVal testContext As TestContext)
        ' ClassInitialize runs once before any test here, and every [Global] call in the tests
        ' depends on BaseRemotingContext being set first.
        [Global].BaseRemotingContext = New MilerelClientRemotingContextFactory().ConstructClientRemotingContext(
            TIMSS.Messaging.Delivery.GlobalMessageDeliveryStrategyContainer.MessageProcessor, New TIMSS.DataSet_Installation(),
            New SeatInformationProvider(), TIMSS.Enumerations.ApplicationName.Milerel)
    End Sub

    ''' <summary>
    ''' Builds the APP_MESSAGE row shared by the two save tests; the third argument True is given on
    ''' the text columns and left off MESSAGE_ID, whose integer is passed as its string form.
    ''' </summary>
    Private Shared Function MessageInsert(ByVal MessageId As Integer, ByVal Text As String) As InsertRequest
        Dim insert As New InsertRequest("APP_MESSAGE")
        insert.AddColumn("SUBSYSTEM", "APP", True)
        insert.AddColumn("LANGUAGE", "ENG", True)
        insert.AddColumn("MESSAGE_ID", MessageId.ToString())
        insert.AddColumn("LONG_MESSAGE_TEXT", Text, True)
        insert.AddColumn("MESSAGE_TITLE", "Test", True)
        Return insert
    End Function

    <TestMethod>
    Public Sub FillReadsTheSeededConstituent()
        ' The row is picked by a raw where clause, so this depends on the seeded customer row
        ' being present with exactly this label name.
        Assert.AreEqual("Robert J Smith", [Global].GetColumnValue(Context, "CUSTOMER", "LABEL_NAME", "MASTER_CUSTOMER_ID = '000000000078' AND SUB_CUSTOMER_ID = 0"))
    End Sub

    <TestMethod>
    Public Sub ExecuteBindsNamedParameters()
        Dim request As New SimpleRequest("Customer", "select FIRST_NAME from CUSTOMER where MASTER_CUSTOMER_ID = @id and SUB_CUSTOMER_ID = @sub")
        ' Parameters follow the request as alternating name and value arguments: "id" binds @id
        ' and "sub" binds @sub, named without the @.
        Dim result As TIMSS.SqlObjects.IQueryResult = [Global].Execute(Context, request, "id", "000000000078", "sub", 0)

        ' The result table is keyed by the name given to the request ("Customer"), not by the
        ' database table name.
        Assert.AreEqual("Robert", result.DataSet.Tables("Customer").Rows(0)("FIRST_NAME"))
    End Sub

    <TestMethod>
    Public Sub SelectWithGroupByAndOrderByRuns()
        Dim request As New SelectRequest("Languages")
        request.AddColumn("LANGUAGE")
        request.AddTable("APP_LANGUAGE")
        request.AddGroupBy("LANGUAGE")
        request.AddOrderBy("LANGUAGE")
        Dim result As TIMSS.SqlObjects.IQueryResult = [Global].Execute(Context, request)

        ' Success is checked first so a failed query reports result.Message instead of an index
        ' error on an empty table.
        Assert.IsTrue(result.Success, result.Message)
        ' Ordering by LANGUAGE makes row 0 the lowest code, so ENG must sort first among the
        ' seeded languages.
        Assert.AreEqual("ENG", result.DataSet.Tables("Languages").Rows(0)("LANGUAGE"))
    End Sub

    <TestMethod>
    Public Sub ColumnValueOfAMissingColumnFailsInsteadOfReadingFalse()
        ' A column the table lacks must raise TimssException rather than come back as a False or
        ' empty value.
        Assert.ThrowsException(Of TIMSS.Exceptions.TimssException)(Function() [Global].GetColumnValue(Context, "CUSTOMER", "NO_SUCH_COLUMN", "MASTER_CUSTOMER_ID = '000000000078' AND SUB_CUSTOMER_ID = 0"))
    End Sub

    <TestMethod>
    Public Sub SchemaIsReadFromTheTableWithItsKey()
        Dim schema As New Schema With {.TableName = "CUS_ADDRESS", .PrefetchSchemas = "CUS_ADDRESS_DETAIL"}
        ' Key position 1 makes CUS_ADDRESS_ID the only primary key column; the asserts check it
        ' comes back typed Long and that POSTAL_CODE, not declared in the schema, is still read
        ' from the table.
        schema.AddNewLongValueProperty("CusAddressId", "Address", "CUS_ADDRESS_ID", True).KeyPosition = 1

        Dim table As DataTable = [Global].App.SchemaCache.GetSchema(schema)

        Assert.AreEqual(GetType(Long), table.PrimaryKey.Single().DataType)
        Assert.IsTrue(table.Columns.Contains("POSTAL_CODE"))
    End Sub

    <TestMethod>
    Public Sub SaveInsertsAndUpdatesInOneTransaction()
        Dim messageId As Integer = Ids.Next(1000000, Integer.MaxValue)
        Dim update As New UpdateRequest("APP_MESSAGE")
        update.AddColumn("LONG_MESSAGE_TEXT", "Updated", True)
        ' messageId is an Integer, so the concatenated condition holds only digits after
        ' MESSAGE_ID =.
        update.AddCondition("SUBSYSTEM = 'APP' AND MESSAGE_ID = " & messageId)
        Dim requests As New RequestSet
        requests.Add(MessageInsert(messageId, "Inserted"))
        requests.Add(update)

        ' The update can only match the new row if it runs after the insert within the same save,
        ' in the order the requests were added.
        [Global].SaveData(Context, requests)

        ' The helper's list holds the message text then the title, so "Updated" shows the update
        ' ran and "Test" shows the insert's title survived.
        CollectionAssert.AreEqual(New Object() {"Updated", "Test"}, AppMessages.GetAppMessageAndTitleFromAppMessage("APP", messageId).ToArray())
    End Sub

    <TestMethod>
    Public Sub StaleConcurrencyIdFailsTheWholeSave()
        Dim messageId As Integer = Ids.Next(1000000, Integer.MaxValue)
        Dim update As New UpdateRequest("PSM_USER")
        update.AddColumn("USER_NAME", "Changed", True)
        update.AddCondition("USER_ID = 'ADMIN'")
        ' No row has CONCURRENCY_ID -1, so the update matches nothing and SaveData raises
        ' ConcurrencyException.
        update.AddCondition("CONCURRENCY_ID = -1")
        Dim requests As New RequestSet
        requests.Add(MessageInsert(messageId, "Inserted"))
        requests.Add(update)

        Assert.ThrowsException(Of TIMSS.DataAccess.ConcurrencyException)(Function() [Global].SaveData(Context, requests))
        ' A count of 0 shows the insert queued before the failing update was undone as well.
        Assert.AreEqual(0, AppMessages.GetAppMessageAndTitleFromAppMessage("APP", messageId).Count)
    End Sub

    <TestMethod>
    Public Sub NextNumberCountsOnFromTheSeededCounter()
        Dim first As Long = [Global].NextNumber(Context, "CUS_ADDRESS", "CUS_ADDRESS_ID")

        Assert.IsTrue(first >= 2)
        ' Two calls in a row must return consecutive numbers; a draw from another connection
        ' between them would break this.
        Assert.AreEqual(first + 1, [Global].NextNumber(Context, "CUS_ADDRESS", "CUS_ADDRESS_ID"))
    End Sub

    <TestMethod>
    Public Sub SendWritesTheMailToThePickupFolder()
        Dim folder As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "mail")
        ' Files already in the folder are remembered so only the new mail is read; the folder may
        ' not exist before the first send.
        Dim before As String() = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder), New String() {})
        Dim mail As New EmailManager With {.FromEmail = "staff@milerel.example", .To = "robert.smith@example.org", .Subject = "Renewal", .Body = "Your membership is due."}

        Assert.IsTrue(mail.Send())

        ' Single() fails unless Send left exactly one new file in the folder.
        Dim written As String = IO.File.ReadAllText(IO.Directory.GetFiles(folder).Except(before).Single())
        StringAssert.Contains(written, "Subject: Renewal")
        StringAssert.Contains(written, "<robert.smith@example.org>")
    End Sub
End Class
