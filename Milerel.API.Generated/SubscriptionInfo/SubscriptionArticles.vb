Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports TIMSS.Enumerations

Namespace SubscriptionInfo

    ''' <summary>
    ''' Typed collection of subscription article records stored in the SUB_ARTICLE table. It hides
    ''' the untyped base members with overloads that take and return SubscriptionArticle, and it
    ''' builds the table schema that the base class uses for queries.
    ''' </summary>
    <Serializable>
    <Description("SubscriptionArticles")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class SubscriptionArticles
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' Shared by every instance, so all SubscriptionArticles collections write to the same
        ''' class logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' Parameterless form; Name may still be empty here, which is why InitializeClass supplies
        ''' a default name.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the signature the runtime calls when it deserializes a type that implements
        ''' ISerializable. It hands everything to the base, and nothing of this class is restored
        ''' here.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#Region " METHODS "

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name passed to the named constructor is kept. Only an empty name is replaced with
            ' the class default.
            If Name.Length = 0 Then
                Name = "SubscriptionArticles"
            End If
            MilerelNamespace = NamespaceEnum.SubscriptionInfo
            ' InitializeSchema falls back to _List.FullName for the schema name, so it relies on
            ' _List being set here. The declared list and item types are kept next to whatever
            ' App.GetAPITypeForInterface maps them to, so the two pairs can differ.
            _List = GetType(SubscriptionArticles)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(SubscriptionArticle)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region " COLLECTION METHODS AND PROPERTIES "

        ''' <summary>
        ''' Returns the item at the requested index from the executed query results.
        ''' </summary>
        ''' <param name="nIndex">The index within the collection of executed query results.</param>
        ''' <value>Data structure holding the data from the record.</value>
        ''' <remarks>
        ''' You should always execute the query before using this property.
        ''' Indexes begin at 0 and extend through MyCollection.Count - 1.
        ''' </remarks>
        ''' <example>The following code example declares a <b>SubArticles</b> collection object,
        ''' loads it with the results of a query, and displays the results of the query.
        ''' <code lang="VB.NET">
        ''' Dim coll As New <see href="SubscriptionInfo.SubscriptionArticles.html">SubscriptionInfo.SubArticles</see>(UserId, OrgId)
        ''' coll.Filter.[Add]("FirstName", ComparisonOperator.Equals, "Bob")
        ''' coll.Execute()
        ''' 
        ''' Console.WriteLine("Record Count: " &amp; CStr(coll.Count))
        ''' For i As Integer = 0 To coll.Count - 1
        '''     Console.WriteLine(
        '''          coll(i).CustProfileIds.UserId &amp; " " &amp; 
        '''          coll(i).CustProfileIds.OrgId)
        ''' Next i
        ''' </code>
        ''' </example>
        Public Default ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionArticle
            Get
                ' An index outside 0 to Count - 1, for example -1 or Count, returns Nothing
                ' instead of throwing. Callers must check the result for Nothing. And evaluates
                ' both comparisons, which is harmless because neither has side effects.
                If ((nIndex >= 0) And (nIndex < Me.Count)) Then
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Finds the first item in the collection matching the specified predicate rules and returns that particular object.
        ''' </summary>
        ''' <param name="Match">The predicate indicating what to match items in the collection against.</param>
        ''' <returns>The object of the specified type that matched the predicate.</returns>
        ''' <remarks>
        ''' You should execute the query before using this method, or the method will try 
        ''' to execute the query for you.
        ''' </remarks>
        ''' <example>The following code example declares a <see href="System.Predicate.html">Predicate</see> method
        ''' that indicates that a match occurs when the ProductId = 0. It executes the collection
        ''' with this Predicate method and outputs the ProductId of the matching object if one exist.
        ''' <code lang="VB.NET">
        ''' Dim coll As New <see href="SubscriptionInfo.SubscriptionArticles.html">SubscriptionInfo.SubArticles</see>(UserId, OrgId)
        ''' 
        ''' Private Shared Function PredicateMethod(p As <see href="SubscriptionInfo.SubscriptionArticle.html">SubscriptionInfo.SubArticle</see>) As Boolean
        '''     Return (p.CustProfileIds.UserId = "Bob")
        ''' End Function
        ''' 
        '''     Dim firstMatchingObj As <see href="SubscriptionInfo.SubscriptionArticle.html">SubscriptionInfo.SubArticle</see> = coll.Find(AddressOf PredicateMethod)
        ''' If Not firstMatchingObj Is Nothing Then
        '''     Console.WriteLine(firstMatchingObj.ProductId)
        ''' End If
        ''' </code>
        ''' </example>
        Public Overloads Function Find(ByVal Match As System.Predicate(Of SubscriptionArticle)) As SubscriptionArticle
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionArticle))")
            ' The argument is checked before Expand runs, so a null predicate never triggers a
            ' query.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection that Expand returns, not only over items already
            ' held in this instance.
            Dim objCol As SubscriptionArticles = Me.Expand
            ' DirectCast throws InvalidCastException for any element that is not a
            ' SubscriptionArticle. FirstOrDefault stops at the first match, so the predicate is
            ' not called for later items. It returns Nothing when nothing matches or the expanded
            ' collection is empty.
            Return objCol.Select(Function(obj) DirectCast(obj, SubscriptionArticle)) _
                         .Where(Function(obj)
                                    Return Match(obj)
                                End Function).FirstOrDefault
        End Function

        ''' <summary>
        ''' Finds with a LINQ expression the all item(s) in the collection matching the specified predicate rules and returns those particular objects.
        ''' </summary>
        ''' <param name="Match">The predicate indicating what to match items in the collection against.</param>
        ''' <returns>List of objects of the specified type that match the predicate.</returns>
        ''' <remarks>
        ''' You should execute the query before using this method, or the method will try 
        ''' to execute the query for you.
        ''' </remarks>
        ''' <example>The following code example declares a <see href="System.Predicate.html">Predicate</see> method
        ''' that indicates that a match occurs when the ProductId equals 0. It executes the collection
        ''' with this Predicate method and outputs the ProductId of the matching object if one exist.
        ''' <code lang="VB.NET">
        ''' Dim coll As New <see href="SubscriptionInfo.SubscriptionArticles.html">SubscriptionInfo.SubArticles</see>(UserId, OrgId)
        ''' 
        ''' Private Shared Function PredicateMethod(p As <see href="SubscriptionInfo.SubscriptionArticle.html">SubscriptionInfo.SubArticle</see>) As Boolean
        '''     Return (p.CustProfileIds.UserId = "Bob")
        ''' End Function
        ''' 
        '''     Dim matchingObjs As List(Of <see href="SubscriptionInfo.SubscriptionArticle.html">SubscriptionInfo.SubArticle</see>) = coll.FindAll(AddressOf PredicateMethod)
        ''' For Each matchingObj As <see href="SubscriptionInfo.SubscriptionArticle.html">SubscriptionInfo.SubArticle</see> In matchingObjs
        '''     Console.WriteLine(matchingObj.ProductId)
        ''' Next matchingObj
        ''' </code>
        ''' </example>
        Public Function FindAll(ByVal Match As System.Predicate(Of SubscriptionArticle)) As List(Of SubscriptionArticle)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionArticle))")
            ' As in Find, the argument is validated before any expansion takes place.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim objCol As SubscriptionArticles = Me.Expand
            ' ToList runs the predicate over every expanded item. When nothing matches, the result
            ' is an empty list, never Nothing.
            Return objCol.Select(Function(obj) DirectCast(obj, SubscriptionArticle)) _
                         .Where(Function(obj)
                                    Return Match(obj)
                                End Function).ToList
        End Function

        ''' <summary>
        ''' Expand the current collection without adding new filters.
        ''' </summary>
        ''' <returns>A new SubArticles containing all items in the collection with the current filters applied.</returns>
        ''' <remarks>
        ''' Any expandable properties referenced in the current filter will be fully populated.
        ''' 
        ''' To use a new filter to expand the collection instead, see the <see cref="SubArticles.Expand(Filter)">other SubArticles.Expand() overload</see>.
        ''' </remarks>
        ''' <example>
        ''' Example with methods that support expanding.
        ''' <code lang="VB.NET">
        ''' Dim orList As CustomerInfo.Orders
        ''' orList = order.Customer.LatestOrders.Expand()
        ''' 
        ''' Console.WriteLine("Customer: {0}", order.Customer.CustomerName)
        ''' Console.WriteLine("Latest Orders:")
        ''' For i As Integer = 0 To orList.Count - 1
        '''     Console.Write("    Order #: {0}", orList.Item(i).OrderNumber)
        ''' Next i
        ''' Console.WriteLine()
        ''' </code>
        ''' </example>
        Public Shadows Function Expand() As SubscriptionArticles
            'Call base method
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' Shadows hides the base Expand only when the call is made through a
            ' SubscriptionArticles reference. A call through a base-typed reference reaches the
            ' base method directly and skips this logging.
            Return MyBase.Expand()
        End Function
        ''' <summary>
        '''     Expand the current collection with an existing filter.
        ''' </summary>
        ''' <param name="newFilter">The new Filter to replace the current filter with during the expand.</param>
        ''' <returns>A new SubArticles containing the items retrieved by using the new filter on the collection's parent object.</returns>
        ''' <remarks>
        '''     This method will replace any existing filters on the collection with the new filter provided. If you want to introduce your own filters,
        '''     you can use <see cref="SubscriptionArticles.Filter">the collection's Filter property</see>, then call <see cref="SubscriptionArticles.Expand()">Expand()</see> instead.
        ''' </remarks>
        ''' <example>
        '''     Example with methods that support expanding.
        '''     <code lang="VB.NET">
        '''         Dim orList As CustomerInfo.Orders
        '''         
        '''         Dim expandFilter As Filter
        '''         expandFilter = order.Customer.LatestOrders.Filter
        '''         expandFilter.Add("OrderNumber", ComparisonOperator.Equals, orderNumberTextBox.Text)
        '''         orList = order.Customer.LatestOrders.Expand(expandFilter)
        '''     </code>
        ''' </example>
        Public Shadows Function Expand(ByVal newFilter As Filter) As SubscriptionArticles
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Per the base contract documented above, the supplied filter replaces the current
            ' filter for this expansion.
            Return MyBase.Expand(newFilter)
        End Function
        ''' <summary>
        ''' Expand the current collection with an existing filter and appends the result to the collection.
        ''' </summary>
        ''' <param name="newFilter">The Filter to replace the current filter with during the expand.</param>
        ''' <param name="append">A boolean to indicate that if the new expand should be appended to the existing collection.</param>
        ''' <returns>A collection of cross-referenced objects retrieved by using the filter on the collection's parent object.</returns>
        ''' <remarks></remarks>
        ''' <example> This example uses the <b>ReferenceNumber</b> property of the <b>order</b> object
        ''' to expand the customer <b>SubArticles</b> collection with
        ''' the specified <see href="TIMSS.Filter.html">Filter</see>. Then it displays the last names of the first
        ''' three customers in the expanded collection.
        ''' <code lang="VB.NET">
        ''' Dim expandFilter As Filter = coll.Filter
        ''' expandFilter.Add("LastName", ComparisonOperator.Greater_Than, "J")
        ''' coll = coll.Expand(expandFilter)
        ''' 
        ''' Console.WriteLine("Customers with LastName starting with 'K' or higher:")
        ''' For Each cust As <see href="SubscriptionInfo.SubscriptionArticle.html">SubscriptionInfo.SubArticle</see> In coll
        '''     Console.WriteLine("    Article Title: {0}", cust.Title)
        ''' Next
        ''' Console.WriteLine()
        ''' </code>
        ''' </example>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionArticles
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' When append is True, the expanded items are meant to be added to this collection
            ' rather than returned as a separate set.
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' Fills the collection with records, using the indicated query parameters.
        ''' </summary>
        ''' <param name="SubArticleId">The ID of the SubArticles record we want to load.</param>
        ''' <remarks>
        ''' Any filters and sorts in effect when this method is run are cleared and replaced
        ''' with the parameters added by this method.
        ''' </remarks>
        ''' <example>The following example demonstrates how to use <b>Fill</b> to load all records
        ''' from the <b>SubArticles</b> table:
        ''' <code lang="VB.NET">
        ''' Dim coll As <see href="SubscriptionInfo.SubscriptionArticles.html">SubscriptionInfo.SubArticles</see>
        ''' coll.Fill()
        ''' Console.WriteLine(coll(0).StatusDate)
        ''' </code>
        ''' </example>
        Public Overridable Overloads Sub Fill(ByVal SubArticleId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal SubArticleId As Long)")
            ' The filter must be reset before the id is added, because a reset afterwards would
            ' remove the id condition as well. Any earlier filters and sorts therefore have no
            ' effect on this fill.
            Filter.Reset()
            ' The id is passed as text, for example 42 becomes "42". SubArticleId is the single
            ' key column defined in InitializeSchema.
            Filter.Add("SubArticleId", CType(SubArticleId, String))

            ' The parameterless Fill runs the query using the filter that was just built.
            Fill()
        End Sub

        ''' <summary>
        ''' Adds an item to the collection.
        ''' </summary>
        ''' <param name="Item">The <see cref="TIMSS.SubArticles">SubArticles</see> object to add to the collection.
        ''' </param>
        ''' <returns>The position into which the new element was inserted.
        ''' </returns>
        ''' <remarks>
        ''' This method adds a new object to the collection
        ''' </remarks>
        ''' <example>
        ''' The following example adds a new <see cref="TIMSS.SubArticles">SubArticles</see>
        ''' to the <b>SubArticles</b> collection:
        ''' <code>
        ''' Public Sub AddOneCustomers()
        '''     Dim coll As New <see href="SubscriptionInfo.SubscriptionArticles.html">SubscriptionInfo.SubArticles</see>()
        '''     Dim newCustomer As New <see href="SubscriptionInfo.SubscriptionArticle.html">SubscriptionInfo.SubArticle</see>()
        '''     newCustomer.LastName = "myLastName"
        '''     coll.Add(newCustomer)
        ''' End Sub
        ''' </code>
        ''' </example>
        Public Overridable Shadows Function Add(ByVal Item As SubscriptionArticle) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionArticle)")
            ' The returned position is Count - 1 after the add. It matches the new item's index
            ' only while the base Add appends at the end.
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Adds a new item to the collection.
        ''' </summary>
        ''' <returns>The new item.
        ''' </returns>
        ''' <remarks></remarks>
        Public Overridable Shadows Function Add() As SubscriptionArticle
            _logger.Debug(BusinessContext, "Executing Add()")
            ' Shadows replaces the base parameterless Add so that the new item comes back typed as
            ' SubscriptionArticle.
            Return MyBase.Add()
        End Function

        ''' <summary>
        ''' Removes the specified <b>SubArticles</b> object from the collection.
        ''' </summary>
        ''' <param name="Item">The <b>SubArticles</b> object to remove.</param>
        ''' <remarks>
        ''' Use this method to remove an <b>SubArticles</b> from the collection.
        ''' You can use it in conjunction
        ''' with the <see href="SubscriptionInfo.SubscriptionArticles.Add.html">Add</see> method to replace an
        ''' existing <b>SubArticles</b> with another.
        ''' </remarks>
        ''' <example>
        ''' This example removes a customer from the collection's LatestOrders subcollection:
        ''' <code lang="VB.NET">
        ''' Private Sub RemoveOneCustomer()
        '''     Dim coll As New <see href="SubscriptionInfo.SubscriptionArticles.html">SubscriptionInfo.SubArticles</see>()
        '''     Dim oldCustomer As <see href="SubscriptionInfo.SubscriptionArticle.html">SubscriptionInfo.SubArticle</see> = coll.LatestOrders(1)
        '''     coll.LatestOrders.Remove(oldCustomer)
        ''' End Sub
        ''' </code></example>
        Public Overridable Sub Remove(ByVal Item As SubscriptionArticle)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionArticle)")
            MyBase.Remove(Item)
        End Sub

#End Region

#Region " SCHEMA "

        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As Schema = New Schema
            'FullName is <Namespace>.<Class>Collection
            If Not String.IsNullOrEmpty(strFullName) Then
                ' A caller-supplied full name wins. Otherwise the declared list type's full name
                ' is used, which requires InitializeClass to have set _List.
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If

            'Can't determine a 'good' caption programatically, just use class name
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                ' Default caption used when the caller gives none.
                objSchema.ItemCaption = "Subscription Article"
            End If
            ' Every ColumnName below must exist in this table. The Name values are the property
            ' names that filters and Fill refer to, for example "SubArticleId".
            objSchema.TableName = "SUB_ARTICLE"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            'AddedOperator AddedBy
            Dim piAddedBy As New StringValuePropertyInfo
            With piAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is required, but ChangedBy is not, and neither date column is required.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                ' At most 20 characters, matching the USER_ID type reference that ChangedBy also
                ' uses.
                .MaxLength = 20
            End With
            objSchema.Add(piAddedBy)
            'AddedDateTime AddedOn
            Dim piAddedOn As New DateValuePropertyInfo
            With piAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(piAddedOn)
            'ChangedOperator ChangedBy
            Dim piChangedBy As New StringValuePropertyInfo
            With piChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(piChangedBy)
            'ChangedDateTime ChangedOn
            Dim piChangedOn As New DateValuePropertyInfo
            With piChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(piChangedOn)
            'ConcurrencyId ConcurrencyId
            Dim piConcurrencyId As New LongValuePropertyInfo
            With piConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' The upper bound of twelve nines is greater than Integer.MaxValue, so the literal
                ' is a Long. It fits the Long type declared here.
                .MaxValue = 999999999999
            End With
            objSchema.Add(piConcurrencyId)
            'SubArtDescription Description
            Dim piDescription As New StringValuePropertyInfo
            With piDescription
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                ' Description allows up to 255 characters and is the only text column offered for
                ' advanced search.
                .MaxLength = 255
            End With
            objSchema.Add(piDescription)
            'SubArtDetailIssueSeq IssueSeq
            Dim piIssueSeq As New LongValuePropertyInfo
            With piIssueSeq
                .Name = "IssueSeq"
                .ColumnName = "ISSUE_SEQ"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Issue Sequence"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                ' The issue and supplement sequences accept negative values down to -999999999999.
                ' ProductId, SubArticleId and ConcurrencyId start at 0.
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(piIssueSeq)
            'PageNumber PageNumber
            Dim piPageNumber As New IntegerValuePropertyInfo
            With piPageNumber
                .Name = "PageNumber"
                .ColumnName = "PAGE_NO"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Page Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' PageNumber is an Integer limited to five digits either way, -99999 to 99999,
                ' well inside the Integer range.
                .MinValue = -99999
                .MaxValue = 99999
            End With
            objSchema.Add(piPageNumber)
            'ProductId ProductId
            Dim piProductId As New LongValuePropertyInfo
            With piProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                ' ProductId is required and searchable, but it is not part of the key.
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(piProductId)
            'SubArticleId SubArticleId
            Dim piSubArticleId As New LongValuePropertyInfo
            With piSubArticleId
                .Name = "SubArticleId"
                .ColumnName = "SUB_ARTICLE_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Article ID"
                ' SubArticleId is the only column with a KeyPosition, so it alone forms the key.
                ' It is auto-numbered and not generated up front, so a new item has no final id
                ' before it is saved.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(piSubArticleId)
            'SubSuppSeq SupplementSeq
            Dim piSupplementSeq As New LongValuePropertyInfo
            With piSupplementSeq
                .Name = "SupplementSeq"
                .ColumnName = "SUPPLEMENT_SEQ"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Supp Sequence"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(piSupplementSeq)
            'SubArtTitle Title
            Dim piTitle As New StringValuePropertyInfo
            With piTitle
                .Name = "Title"
                .ColumnName = "TITLE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Article Title"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                ' Title is required and allows up to 500 characters, which is longer than
                ' Description.
                .MaxLength = 500
            End With
            objSchema.Add(piTitle)
            'SubArtType ArticleClassCode
            Dim piArticleClassCode As New CodePropertyInfo
            With piArticleClassCode
                ' This is the one code column. Its value is checked against the standard
                ' AppCodeLookup rather than stored as free text.
                .LookupType = LookupConfigType.Standard
                .LookupName = "AppCodeLookup"
                .Name = "ArticleClassCode"
                .ColumnName = "ARTICLE_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Article Class"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                'Codevaluelookup - class to user for retriving codes.
                .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New CodeParameter("Type", "ARTICLE_CLASS", False))
            End With
            objSchema.Add(piArticleClassCode)

            ' The schema is registered only after every property has been added, so it never holds
            ' a partial column set.
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region ' /SCHEMA 

#Region " FORM DESIGNER "

        ''' <summary>
        ''' Supplies designer property descriptors for the concrete item type that
        ''' App.GetAPITypeForInterface maps SubscriptionArticle to.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim t As Type = App.GetAPITypeForInterface(GetType(SubscriptionArticle))

            ' FlattenHierarchy lets a public static PropertyDescriptors method inherited from a
            ' base class be found as well as one declared on the type.
            Dim mi As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                ' When no such method exists, the descriptors come from reflection on the type
                ' through TypeDescriptor.
                Return TypeDescriptor.GetProperties(t)
            Else
                ' Invoke is called with no target and no arguments, so the method found must be
                ' static and take no parameters. Otherwise reflection throws, for example
                ' TargetParameterCountException when it expects arguments.
                Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

#End Region 'FORM DESIGNER

    End Class

End Namespace
