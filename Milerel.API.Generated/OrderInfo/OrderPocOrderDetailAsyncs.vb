' Defines a typed collection of OrderPocOrderDetailAsync business objects over the
' ORD_POC_ORDER_DETAIL_ASYNC table, built on Milerel.API.Core.BusinessObjectCollection.
' InitializeClass records the collection and item types, and InitializeSchema then reads the
' collection type's full name while it builds column metadata, so the first must run before the
' second. The schema's primary key is OrderMasterAsyncId at key position 1 and
' OnsiteOrderLineNumber at key position 2. The two-argument Fill loads rows through a filter on
' exactly those two columns. The Item, Add, Expand, Find and FindAll members wrap base-class calls
' and cast their results to the typed item or collection, and Find and FindAll expand the
' collection before matching in memory.
Imports System
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS.Enumerations

Imports Milerel.API.Core

Imports Milerel.Logging

Imports System.Linq
Imports [Global]

Namespace OrderInfo
'---------------------------------------------------------------------------------------
' A business object that provides insert,update, delete, fill by primary key, and fill expand capabilities.
'WARNING: Do not use the _List or _Item properties of this object. They are intended for internal framework use only.
'---------------------------------------------------------------------------------------
	<Serializable(),  _
	 System.ComponentModel.Description("OrderPocOrderDetailAsyncs"),  _
	 System.ComponentModel.Bindable(True),  _
	 System.ComponentModel.ListBindable(True)>  _
	Public Class OrderPocOrderDetailAsyncs
    Inherits Milerel.API.Core.BusinessObjectCollection 


        ''' <summary>
        ''' One logger is shared by every instance because the field is Shared. It is created once
        ''' for this class and written at Debug level on entry to nearly every member.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Parameterless constructor that leaves all setup to the base constructor. It is needed
		''' for callers and binding code that create the collection with no arguments.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub 
		''' <summary>
		''' Passes the user, organization and organization unit identifiers unchanged to the
		''' matching base constructor. This class does no checking of its own on any of the three.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
        ''' <summary>
        ''' Creates the collection under a given name, attached to a parent business object, by
        ''' delegating to the base constructor of the same shape. InitializeClass later keeps a name
        ''' that is already set and replaces it only when it is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' This is the constructor signature that binary deserialization calls for a Serializable
        ''' type that implements ISerializable. It hands the SerializationInfo and StreamingContext
        ''' to the base constructor unchanged.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Records the collection's name, namespace, and list and item types. InitializeSchema
        ''' relies on these values, above all on _List, which it reads when no schema name is passed
        ''' in.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' An existing non-empty Name is left alone. Only an empty Name falls back to the class
            ' name, so a name supplied earlier survives initialization.
            If Me.Name.Length = 0 Then
                Me.Name = "OrderPocOrderDetailAsyncs"
            End If 

            ' Places the collection in the OrderInfo namespace value of NamespaceEnum, which
            ' matches the VB namespace this class is declared in.
            Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.OrderInfo

            ' _List holds the declared collection type and _ListType holds whatever
            ' App.GetAPITypeForInterface returns for it. InitializeSchema uses _List.FullName as
            ' the default schema name, so if this line were removed, that default path would fail
            ' with a NullReferenceException.
            Me._List = GetType(OrderPocOrderDetailAsyncs)
            Me._ListType = App.GetAPITypeForInterface(Me._List)
            ' Records the item type in the same way as the list type: the declared
            ' OrderPocOrderDetailAsync type, and then the type App.GetAPITypeForInterface returns
            ' for it.
            Me._Item = GetType(OrderPocOrderDetailAsync)
            Me._ItemType = App.GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()") 
        End Sub
        ''' <summary>
        ''' Typed indexer that hides the base indexer with Shadows. A caller gets an
        ''' OrderPocOrderDetailAsync without casting, and an out-of-range index returns Nothing
        ''' instead of throwing. For example, with Count = 3, indexes 0 to 2 return items, while -1
        ''' and 3 both return Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderPocOrderDetailAsync
            Get
                ' Uses And, not AndAlso, so both comparisons are always evaluated. Both are plain
                ' integer comparisons, so the result is the same as with short-circuit evaluation.
                If (nIndex >= 0 And nIndex < MyBase.Count()) Then
                    ' CType to the item type throws InvalidCastException if the base list holds an
                    ' object that is not an OrderPocOrderDetailAsync. It passes Nothing through as
                    ' Nothing.
                    Return CType(MyBase.Item(nIndex), OrderPocOrderDetailAsync)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item accepted by Match, or Nothing when no item matches. The search
        ''' runs over the expanded collection, not only over the rows already loaded into this
        ''' instance.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of OrderPocOrderDetailAsync)) As OrderPocOrderDetailAsync
            Dim Results As OrderPocOrderDetailAsyncs
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderPocOrderDetailAsync))")
            ' The null check comes before Expand. A missing predicate therefore fails with
            ' ArgumentNullException naming "Match", and no expand work is done first.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Calls the Shadows Expand below, so Results is already typed as this collection
            ' class.
            Results = Me.Expand()
            ' Select casts each element to the item type, then Where applies Match lazily.
            ' FirstOrDefault stops at the first hit, so Match is not called on items after the
            ' first match.
            Return Results.Select(Function(obj) CType(obj, OrderPocOrderDetailAsync)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Same pipeline as Find, but it collects every match. When nothing matches, the result is
        ''' an empty List, not Nothing. The list is a new object, so adding to or removing from it
        ''' does not change this collection.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of OrderPocOrderDetailAsync)) As List(Of OrderPocOrderDetailAsync)
            Dim Results As OrderPocOrderDetailAsyncs
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderPocOrderDetailAsync))")
            ' Fails fast with ArgumentNullException before the collection is expanded, matching
            ' the behavior of Find.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Results = Me.Expand()
            Return Results.Select(Function(obj) CType(obj, OrderPocOrderDetailAsync)).Where(Function(obj) Match(obj)).ToList
        End Function

        ''' <summary>
        ''' Hides the base Expand so callers receive the typed collection. The CType throws
        ''' InvalidCastException if the base returns a collection of another class, and passes a
        ''' Nothing result through as Nothing.
        ''' </summary>
        Public Shadows Function Expand() As OrderPocOrderDetailAsyncs
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), OrderPocOrderDetailAsyncs)
        End Function

        ''' <summary>
        ''' Typed wrapper over the base Expand that takes a Filter. The filter is passed through
        ''' untouched, and the result is cast exactly as in the parameterless overload.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As OrderPocOrderDetailAsyncs
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderPocOrderDetailAsyncs)
        End Function
        ''' <summary>
        ''' Typed wrapper over the base Expand that takes a Filter and the append flag. Both
        ''' arguments go to the base call unchanged, and this class adds no logic for append itself.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderPocOrderDetailAsyncs
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderPocOrderDetailAsyncs)
        End Function
            
            
        ''' <summary>
        ''' Loads rows by the two schema key columns. OrderMasterAsyncId is key position 1 and
        ''' OnsiteOrderLineNumber is key position 2 in InitializeSchema, so the filter names here
        ''' must stay in step with those property Name values.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrderMasterAsyncId As String, ByVal OnsiteOrderLineNumber As Decimal) 
             _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderMasterAsyncId As String,ByVal OnsiteOrderLineNumber As Decimal)")
             ' Reset runs before the two Add calls, so the key conditions are added to a filter
             ' that has just been reset instead of being piled on top of earlier entries.
             Me.Filter.Reset()
             ' The filter is keyed by the property Name "OrderMasterAsyncId", not by its column
             ' name ORDER_MASTER_ASYNC_ID.
             Me.Filter.Add("OrderMasterAsyncId", OrderMasterAsyncId) 
             ' CStr turns the Decimal into text with the current culture. For example, 3D becomes
             ' "3", and 12.5D becomes "12.5" in a culture that uses a period as the decimal
             ' separator.
             Me.Filter.Add("OnsiteOrderLineNumber", CStr(OnsiteOrderLineNumber)) 
             ' The parameterless Fill is called only after both key conditions are in Filter.
             ' Calling it before them would run without the key restriction this overload exists
             ' to add.
             Fill()
         End Sub
        ''' <summary>
        ''' Adds an existing typed item and returns an index.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As OrderPocOrderDetailAsync) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderPocOrderDetailAsync)")
            ' The CType up-cast to BusinessObject is what sends this call to the base overload
            ' that takes a BusinessObject. Without it, overload resolution would pick this same
            ' method again and recurse until the stack overflows.
            Me.Add(CType(Item, Milerel.API.Core.BusinessObject))
            ' Returns Count - 1, the index of the last item. For example, with two items before
            ' the call and one item added, Count becomes 3 and the method returns 2.
            Return Me.Count - 1
        End Function
        ''' <summary>
        ''' Asks the base Add for a new item and casts it to the typed item. The cast throws
        ''' InvalidCastException if the base creates an object of another type.
        ''' </summary>
        Public Overridable Overloads Function Add() As OrderPocOrderDetailAsync
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), OrderPocOrderDetailAsync)
        End Function
        ''' <summary>
        ''' Typed wrapper that passes the item to the base Remove. This class adds no checks of its
        ''' own, for example for Nothing or for an item that is not in the collection.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As OrderPocOrderDetailAsync)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderPocOrderDetailAsync)") 
            MyBase.Remove(Item)
        End Sub


        ''' <summary>
        ''' Builds one Schema that maps each property Name to its table column, .NET type, caption,
        ''' requiredness, default and limits, and adds it to Schemas. Both optional arguments treat
        ''' Nothing and "" alike and fall back to built-in values.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName as String = "", Optional ByVal strItemCaption as String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim Schema As New Schema
            ' A non-empty strFullName wins. Otherwise the schema is named after the collection
            ' type, which InitializeClass must already have stored in _List.
            If Not (String.IsNullOrEmpty(strFullName)) then
                Schema.Name = strFullName
            Else
                Schema.Name = Me._List.FullName
            End If
            ' Same fallback rule as the name: an empty or Nothing caption gives the fixed caption
            ' "Order Poc Order Detail Async".
            If Not (String.IsNullOrEmpty(strItemCaption)) then
                Schema.ItemCaption = strItemCaption
            Else 
                Schema.ItemCaption ="Order Poc Order Detail Async" 
            End If 
            ' The table name and the DatabaseObjectType set just below both point this schema at a
            ' table, not at a view or another object type.
            Schema.TableName = "ORD_POC_ORDER_DETAIL_ASYNC"
            Schema.UsePrimarySearchGroup = true

			 Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table 
            
            
            ' Each property is built the same way: a typed PropertyInfo object is filled in with a
            ' With block and then added to Schema in the order written. String properties carry
            ' MinLength and MaxLength, Decimal properties carry MinValue and MaxValue, and Date
            ' properties set neither. AddedBy maps to the column ADDOPER, is required, and has a
            ' maximum length of 20.
            Dim tmpAddedBy As New StringValuePropertyInfo() 
            with tmpAddedBy 
                .Name = "AddedBy" 
                .ColumnName = "ADDOPER" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Added By" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 20 
            End with 
            Schema.Add(tmpAddedBy) 
            
            ' AddedOn is required and is the only Date property in this schema that gets a
            ' DefaultValue.
            Dim tmpAddedOn As New DateValuePropertyInfo() 
            with tmpAddedOn 
                .Name = "AddedOn" 
                .ColumnName = "ADDDATE" 
                .Type = GetType(Date) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Added On" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The default is computed when InitializeSchema runs, not when a row is created.
				' It holds the date of that run with its time at midnight, and .Date does not
				' change a value that Today already returns at midnight.
				.DefaultValue =  Date.Today.date
            End with 
            Schema.Add(tmpAddedOn) 
            
            ' Amount is declared as a String with TypeRef "AMOUNT", a DefaultValue of the text
            ' "0", and a MaxLength of 9 characters. Any numeric handling of it therefore starts
            ' from text.
            Dim tmpAmount_ As New StringValuePropertyInfo() 
            with tmpAmount_ 
                .Name = "Amount" 
                .ColumnName = "AMOUNT" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Amount" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "0" 
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpAmount_) 
            
            ' Flag properties with TypeRef YES_NO are single-character strings with MaxLength 1
            ' and DefaultValue "N". AnonymousFlag is one of them and is required.
            Dim tmpAnonymousFlag As New StringValuePropertyInfo() 
            with tmpAnonymousFlag 
                .Name = "AnonymousFlag" 
                .ColumnName = "ANONYMOUS_FLAG" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Anonymous" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "N" 
                .MinLength = 0 
                .MaxLength = 1 
            End with 
            Schema.Add(tmpAnonymousFlag) 
            
            ' IsRequired is not set for Appeal, so it keeps whatever default
            ' StringValuePropertyInfo gives. Optional code properties such as Appeal, Campaign and
            ' Fund allow up to 24 characters.
            Dim tmpAppeal As New StringValuePropertyInfo() 
            with tmpAppeal 
                .Name = "Appeal" 
                .ColumnName = "APPEAL" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Appeal" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "APPEAL_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpAppeal) 
            
            ' BidNumber uses the plain "varchar" TypeRef instead of a domain type, and its
            ' MaxLength is 12.
            Dim tmpBidNumber As New StringValuePropertyInfo() 
            with tmpBidNumber 
                .Name = "BidNumber" 
                .ColumnName = "BID_NUMBER" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Bid Number" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 12 
            End with 
            Schema.Add(tmpBidNumber) 
            
            Dim tmpCampaign As New StringValuePropertyInfo() 
            with tmpCampaign 
                .Name = "Campaign" 
                .ColumnName = "CAMPAIGN" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Campaign" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CAMPAIGN_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpCampaign) 
            
            ' ChangedBy maps to MODOPER with the same 20-character limit as AddedBy. Unlike
            ' AddedBy, it does not set IsRequired.
            Dim tmpChangedBy As New StringValuePropertyInfo() 
            with tmpChangedBy 
                .Name = "ChangedBy" 
                .ColumnName = "MODOPER" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Changed By" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 20 
            End with 
            Schema.Add(tmpChangedBy) 
            
            ' ChangedOn maps to MODDATE and, unlike AddedOn, is neither required nor given a
            ' default.
            Dim tmpChangedOn As New DateValuePropertyInfo() 
            with tmpChangedOn 
                .Name = "ChangedOn" 
                .ColumnName = "MODDATE" 
                .Type = GetType(Date) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Changed On" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End with 
            Schema.Add(tmpChangedOn) 
            
            Dim tmpComments As New StringValuePropertyInfo() 
            with tmpComments 
                .Name = "Comments" 
                .ColumnName = "COMMENTS" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Comments" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 255 
            End with 
            Schema.Add(tmpComments) 
            
            ' ConcurrencyId is a required String with a DefaultValue of "0" and a MaxLength of 9
            ' characters.
            Dim tmpConcurrencyId As New StringValuePropertyInfo() 
            with tmpConcurrencyId 
                .Name = "ConcurrencyId" 
                .ColumnName = "CONCURRENCY_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Concurrency Id" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "0" 
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpConcurrencyId) 
            
            ' Description allows up to 500 characters, more than any other property except the two
            ' 2000-character comment fields.
            Dim tmpDescription As New StringValuePropertyInfo() 
            with tmpDescription 
                .Name = "Description" 
                .ColumnName = "DESCRIPTION" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Description" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 500 
            End with 
            Schema.Add(tmpDescription) 
            
            ' ExchangeRate maps to XRATE. It is a required 9-character String with no
            ' DefaultValue, so nothing in this schema fills it in.
            Dim tmpExchangeRate As New StringValuePropertyInfo() 
            with tmpExchangeRate 
                .Name = "ExchangeRate" 
                .ColumnName = "XRATE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Exchange Rate" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "EXCHANGE_RATE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpExchangeRate) 
            
            ' ExchangeRateDate maps to XRATE_DATE. It is a required Date with no default, unlike
            ' AddedOn.
            Dim tmpExchangeRateDate As New DateValuePropertyInfo() 
            with tmpExchangeRateDate 
                .Name = "ExchangeRateDate" 
                .ColumnName = "XRATE_DATE" 
                .Type = GetType(Date) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Exchange Rate Date" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End with 
            Schema.Add(tmpExchangeRateDate) 
            
            ' ExistingPledgePaymentFlag is a required YES_NO flag that defaults to "N", like the
            ' other flags in this schema.
            Dim tmpExistingPledgePaymentFlag As New StringValuePropertyInfo() 
            with tmpExistingPledgePaymentFlag 
                .Name = "ExistingPledgePaymentFlag" 
                .ColumnName = "EXISTING_PLEDGE_PAYMENT_FLAG" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Existing Pledge Payment" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "N" 
                .MinLength = 0 
                .MaxLength = 1 
            End with 
            Schema.Add(tmpExistingPledgePaymentFlag) 
            
            ' FulfillStatusCode is a required 24-character CODE_CODE field with no DefaultValue,
            ' whereas ProcessingStatusCode defaults to "PENDING".
            Dim tmpFulfillStatusCode As New StringValuePropertyInfo() 
            with tmpFulfillStatusCode 
                .Name = "FulfillStatusCode" 
                .ColumnName = "FULFILL_STATUS_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Fulfill Status" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpFulfillStatusCode) 
            
            Dim tmpFund As New StringValuePropertyInfo() 
            with tmpFund 
                .Name = "Fund" 
                .ColumnName = "FUND" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Fund" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "FUND_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpFund) 
            
            ' Identifiers with TypeRef NUMERIC_ID are held as Strings with a MaxLength of 9
            ' characters, not as Decimals. FundEventTeamId is one of them and is optional.
            Dim tmpFundEventTeamId As New StringValuePropertyInfo() 
            with tmpFundEventTeamId 
                .Name = "FundEventTeamId" 
                .ColumnName = "FUND_EVENT_TEAM_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Fund Event Team Id" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpFundEventTeamId) 
            
            ' The property is named FundRaisingEventDetailId, but its column is the shorter
            ' FND_EVENT_DETAIL_ID. Filters use the property Name, as Fill does.
            Dim tmpFundRaisingEventDetailId As New StringValuePropertyInfo() 
            with tmpFundRaisingEventDetailId 
                .Name = "FundRaisingEventDetailId" 
                .ColumnName = "FND_EVENT_DETAIL_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Fund Raising Event Detail Id" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpFundRaisingEventDetailId) 
            
            ' FundRaisingEventId maps to the column FND_EVENT_ID. The property Name and the
            ' ColumnName differ here as well.
            Dim tmpFundRaisingEventId As New StringValuePropertyInfo() 
            with tmpFundRaisingEventId 
                .Name = "FundRaisingEventId" 
                .ColumnName = "FND_EVENT_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Fund Raising Event Id" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpFundRaisingEventId) 
            
            Dim tmpGiftFrequencyCode As New StringValuePropertyInfo() 
            with tmpGiftFrequencyCode 
                .Name = "GiftFrequencyCode" 
                .ColumnName = "GIFT_FREQUENCY_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Gift Frequency" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpGiftFrequencyCode) 
            
            ' ItemId is an optional NUMERIC_ID String with a MaxLength of 9 characters.
            Dim tmpItemId As New StringValuePropertyInfo() 
            with tmpItemId 
                .Name = "ItemId" 
                .ColumnName = "ITEM_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Item Id" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpItemId) 
            
            Dim tmpKeyCode As New StringValuePropertyInfo() 
            with tmpKeyCode 
                .Name = "KeyCode" 
                .ColumnName = "KEY_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Key" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpKeyCode) 
            
            ' LineStatusCode is required, has no DefaultValue, and allows up to 24 characters.
            Dim tmpLineStatusCode As New StringValuePropertyInfo() 
            with tmpLineStatusCode 
                .Name = "LineStatusCode" 
                .ColumnName = "LINE_STATUS_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Line Status" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpLineStatusCode) 
            
            Dim tmpListCode As New StringValuePropertyInfo() 
            with tmpListCode 
                .Name = "ListCode" 
                .ColumnName = "LIST_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "List" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpListCode) 
            
            ' ListDonorAs uses the FULL_NAME TypeRef and allows up to 80 characters.
            Dim tmpListDonorAs As New StringValuePropertyInfo() 
            with tmpListDonorAs 
                .Name = "ListDonorAs" 
                .ColumnName = "LIST_DONOR_AS" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "List Donor As" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 80 
            End with 
            Schema.Add(tmpListDonorAs) 
            
            ' LoadNumber maps to LOAD_NO. It is a required Decimal whose declared range is
            ' -999999999 to 999999999, the range of a nine-digit signed number.
            Dim tmpLoadNumber As New DecimalValuePropertyInfo() 
            with tmpLoadNumber 
                .Name = "LoadNumber" 
                .ColumnName = "LOAD_NO" 
                .Type = GetType(Decimal) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Load Number" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999 
                .MaxValue = 999999999 
            End with 
            Schema.Add(tmpLoadNumber) 
            
            ' MappedApproachFlag is another required YES_NO flag that defaults to "N".
            Dim tmpMappedApproachFlag As New StringValuePropertyInfo() 
            with tmpMappedApproachFlag 
                .Name = "MappedApproachFlag" 
                .ColumnName = "MAPPED_APPROACH_FLAG" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Mapped Approach" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "N" 
                .MinLength = 0 
                .MaxLength = 1 
            End with 
            Schema.Add(tmpMappedApproachFlag) 
            
            Dim tmpMarketCode As New StringValuePropertyInfo() 
            with tmpMarketCode 
                .Name = "MarketCode" 
                .ColumnName = "MARKET_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Market" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpMarketCode) 
            
            ' NextRecurringGiftDate is an optional Date with no default.
            Dim tmpNextRecurringGiftDate As New DateValuePropertyInfo() 
            with tmpNextRecurringGiftDate 
                .Name = "NextRecurringGiftDate" 
                .ColumnName = "NEXT_RECURRING_GIFT_DATE" 
                .Type = GetType(Date) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Next Recurring Gift Date" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End with 
            Schema.Add(tmpNextRecurringGiftDate) 
            
            ' OnsiteOrderLineNumber is the second key part, at KeyPosition 2. It is a required
            ' Decimal whose declared range is -999 to 999. The two-argument Fill passes it as
            ' text.
            Dim tmpOnsiteOrderLineNumber As New DecimalValuePropertyInfo() 
            with tmpOnsiteOrderLineNumber 
                .Name = "OnsiteOrderLineNumber" 
                .ColumnName = "ONSITE_ORDER_LINE_NO" 
                .Type = GetType(Decimal) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Onsite Order Line Number" 
                .IsValueType = True 
                .IsRequired = true
                .KeyPosition = 2 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999 
                .MaxValue = 999 
            End with 
            Schema.Add(tmpOnsiteOrderLineNumber) 
            
            ' OrderDate is required and, unlike AddedOn, has no DefaultValue.
            Dim tmpOrderDate As New DateValuePropertyInfo() 
            with tmpOrderDate 
                .Name = "OrderDate" 
                .ColumnName = "ORDER_DATE" 
                .Type = GetType(Date) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Order Date" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End with 
            Schema.Add(tmpOrderDate) 
            
            ' OrderFailedReason uses COMMENTS_LONG and allows up to 2000 characters, the same as
            ' ProcessingComments.
            Dim tmpOrderFailedReason As New StringValuePropertyInfo() 
            with tmpOrderFailedReason 
                .Name = "OrderFailedReason" 
                .ColumnName = "ORDER_FAILED_REASON" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Order Failed Reason" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 2000 
            End with 
            Schema.Add(tmpOrderFailedReason) 
            
            ' OrderLineNumber is a String NUMERIC_ID of up to 9 characters, whereas
            ' OnsiteOrderLineNumber is a Decimal limited to 999. The two line numbers are
            ' different types.
            Dim tmpOrderLineNumber As New StringValuePropertyInfo() 
            with tmpOrderLineNumber 
                .Name = "OrderLineNumber" 
                .ColumnName = "ORDER_LINE_NO" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Order Line Number" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpOrderLineNumber) 
            
            ' OrderMasterAsyncId is the first key part, at KeyPosition 1. It is a required String
            ' of up to 9 characters, and the two-argument Fill filters on it.
            Dim tmpOrderMasterAsyncId As New StringValuePropertyInfo() 
            with tmpOrderMasterAsyncId 
                .Name = "OrderMasterAsyncId" 
                .ColumnName = "ORDER_MASTER_ASYNC_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Order Master Async Id" 
                .IsValueType = True 
                .IsRequired = true
                .KeyPosition = 1 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpOrderMasterAsyncId) 
            
            ' OrderNumber maps to ORDER_NO with a MaxLength of 10 characters and is optional.
            Dim tmpOrderNumber As New StringValuePropertyInfo() 
            with tmpOrderNumber 
                .Name = "OrderNumber" 
                .ColumnName = "ORDER_NO" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Order Number" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "ORDER_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 10 
            End with 
            Schema.Add(tmpOrderNumber) 
            
            ' OrganizationId and OrganizationUnitId both use the ORG TypeRef, are required, and
            ' are capped at 8 characters.
            Dim tmpOrganizationId As New StringValuePropertyInfo() 
            with tmpOrganizationId 
                .Name = "OrganizationId" 
                .ColumnName = "ORG_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Organization Id" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 8 
            End with 
            Schema.Add(tmpOrganizationId) 
            
            Dim tmpOrganizationUnitId As New StringValuePropertyInfo() 
            with tmpOrganizationUnitId 
                .Name = "OrganizationUnitId" 
                .ColumnName = "ORG_UNIT_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Organization Unit Id" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 8 
            End with 
            Schema.Add(tmpOrganizationUnitId) 
            
            ' ParentProduct is required and uses the same PRODUCT_CODE TypeRef and 24-character
            ' limit as ProductCode.
            Dim tmpParentProduct As New StringValuePropertyInfo() 
            with tmpParentProduct 
                .Name = "ParentProduct" 
                .ColumnName = "PARENT_PRODUCT" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Parent Product" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpParentProduct) 
            
            ' PayPriority is a required Decimal whose declared range is -999999 to 999999.
            Dim tmpPayPriority As New DecimalValuePropertyInfo() 
            with tmpPayPriority 
                .Name = "PayPriority" 
                .ColumnName = "PAY_PRIORITY" 
                .Type = GetType(Decimal) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Pay Priority" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999 
                .MaxValue = 999999 
            End with 
            Schema.Add(tmpPayPriority) 
            
            ' PledgeEndDate and PledgeStartDate are optional Dates with no default, and nothing in
            ' this schema relates one to the other.
            Dim tmpPledgeEndDate As New DateValuePropertyInfo() 
            with tmpPledgeEndDate 
                .Name = "PledgeEndDate" 
                .ColumnName = "PLEDGE_END_DATE" 
                .Type = GetType(Date) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Pledge End Date" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End with 
            Schema.Add(tmpPledgeEndDate) 
            
            Dim tmpPledgePaymentFrequencyCode As New StringValuePropertyInfo() 
            with tmpPledgePaymentFrequencyCode 
                .Name = "PledgePaymentFrequencyCode" 
                .ColumnName = "PLEDGE_PAYMENT_FREQUENCY_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Pledge Payment Frequency" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpPledgePaymentFrequencyCode) 
            
            ' PledgePeriods is an optional Decimal whose declared range is -99 to 99.
            Dim tmpPledgePeriods As New DecimalValuePropertyInfo() 
            with tmpPledgePeriods 
                .Name = "PledgePeriods" 
                .ColumnName = "PLEDGE_PERIODS" 
                .Type = GetType(Decimal) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Pledge Periods" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -99 
                .MaxValue = 99 
            End with 
            Schema.Add(tmpPledgePeriods) 
            
            Dim tmpPledgeStartDate As New DateValuePropertyInfo() 
            with tmpPledgeStartDate 
                .Name = "PledgeStartDate" 
                .ColumnName = "PLEDGE_START_DATE" 
                .Type = GetType(Date) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Pledge Start Date" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End with 
            Schema.Add(tmpPledgeStartDate) 
            
            ' ProcessedToProductionDate is optional. It sits next to the required
            ' ProcessedToProductionFlag, which defaults to "N".
            Dim tmpProcessedToProductionDate As New DateValuePropertyInfo() 
            with tmpProcessedToProductionDate 
                .Name = "ProcessedToProductionDate" 
                .ColumnName = "PROCESSED_TO_PRODUCTION_DATE" 
                .Type = GetType(Date) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Processed To Production Date" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End with 
            Schema.Add(tmpProcessedToProductionDate) 
            
            Dim tmpProcessedToProductionFlag As New StringValuePropertyInfo() 
            with tmpProcessedToProductionFlag 
                .Name = "ProcessedToProductionFlag" 
                .ColumnName = "PROCESSED_TO_PRODUCTION_FLAG" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Processed To Production" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "N" 
                .MinLength = 0 
                .MaxLength = 1 
            End with 
            Schema.Add(tmpProcessedToProductionFlag) 
            
            Dim tmpProcessingComments As New StringValuePropertyInfo() 
            with tmpProcessingComments 
                .Name = "ProcessingComments" 
                .ColumnName = "PROCESSING_COMMENTS" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Processing Comments" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 2000 
            End with 
            Schema.Add(tmpProcessingComments) 
            
            ' ProcessingStatusCode is required and defaults to "PENDING". It is the only status
            ' code in this schema given a DefaultValue.
            Dim tmpProcessingStatusCode As New StringValuePropertyInfo() 
            with tmpProcessingStatusCode 
                .Name = "ProcessingStatusCode" 
                .ColumnName = "PROCESSING_STATUS_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Processing Status" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "PENDING" 
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpProcessingStatusCode) 
            
            ' ProductCode is required with no default. ProductId and ProductMapId below are
            ' optional 9-character NUMERIC_ID Strings.
            Dim tmpProductCode As New StringValuePropertyInfo() 
            with tmpProductCode 
                .Name = "ProductCode" 
                .ColumnName = "PRODUCT_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Product" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpProductCode) 
            
            Dim tmpProductId As New StringValuePropertyInfo() 
            with tmpProductId 
                .Name = "ProductId" 
                .ColumnName = "PRODUCT_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Product Id" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpProductId) 
            
            Dim tmpProductMapId As New StringValuePropertyInfo() 
            with tmpProductMapId 
                .Name = "ProductMapId" 
                .ColumnName = "PRODUCT_MAP_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Product Map Id" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpProductMapId) 
            
            ' ProductTypeCode is a required CODE_CODE field of up to 24 characters.
            Dim tmpProductTypeCode As New StringValuePropertyInfo() 
            with tmpProductTypeCode 
                .Name = "ProductTypeCode" 
                .ColumnName = "PRODUCT_TYPE_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Product Type" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpProductTypeCode) 
            
            ' ReceivedAtSiteFlag is a required YES_NO flag with a default of "N".
            Dim tmpReceivedAtSiteFlag As New StringValuePropertyInfo() 
            with tmpReceivedAtSiteFlag 
                .Name = "ReceivedAtSiteFlag" 
                .ColumnName = "RECEIVED_AT_SITE_FLAG" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Received At Site" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "N" 
                .MinLength = 0 
                .MaxLength = 1 
            End with 
            Schema.Add(tmpReceivedAtSiteFlag) 
            
            ' RecognitionStatusCode is required and has no default, unlike ProcessingStatusCode.
            Dim tmpRecognitionStatusCode As New StringValuePropertyInfo() 
            with tmpRecognitionStatusCode 
                .Name = "RecognitionStatusCode" 
                .ColumnName = "RECOGNITION_STATUS_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Recognition Status" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpRecognitionStatusCode) 
            
            ' RecurringGiftFlag is required and defaults to "N". RecurringGiftStatusCode, below
            ' it, is optional.
            Dim tmpRecurringGiftFlag As New StringValuePropertyInfo() 
            with tmpRecurringGiftFlag 
                .Name = "RecurringGiftFlag" 
                .ColumnName = "RECURRING_GIFT_FLAG" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Recurring Gift" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "N" 
                .MinLength = 0 
                .MaxLength = 1 
            End with 
            Schema.Add(tmpRecurringGiftFlag) 
            
            Dim tmpRecurringGiftStatusCode As New StringValuePropertyInfo() 
            with tmpRecurringGiftStatusCode 
                .Name = "RecurringGiftStatusCode" 
                .ColumnName = "RECURRING_GIFT_STATUS_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Recurring Gift Status" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpRecurringGiftStatusCode) 
            
            ' ReportingJobId maps to the column TRS_JOB_ID. Here the property Name and the
            ' ColumnName share no words.
            Dim tmpReportingJobId As New StringValuePropertyInfo() 
            with tmpReportingJobId 
                .Name = "ReportingJobId" 
                .ColumnName = "TRS_JOB_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Reporting Job Id" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpReportingJobId) 
            
            ' ShipAddressId and ShipAddressTypeCode are both required. The first is a 9-character
            ' numeric-id String and the second a 24-character code.
            Dim tmpShipAddressId As New StringValuePropertyInfo() 
            with tmpShipAddressId 
                .Name = "ShipAddressId" 
                .ColumnName = "SHIP_ADDRESS_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Ship Address Id" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpShipAddressId) 
            
            Dim tmpShipAddressTypeCode As New StringValuePropertyInfo() 
            with tmpShipAddressTypeCode 
                .Name = "ShipAddressTypeCode" 
                .ColumnName = "SHIP_ADDRESS_TYPE_CODE" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Ship Address Type" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 24 
            End with 
            Schema.Add(tmpShipAddressTypeCode) 
            
            ' The master customer id limits are read at run time, not fixed. ShipMasterCustomerId,
            ' SolicitorMasterCustomer and WalkerMasterCustomerId all take MaxLength from the same
            ' cached application parameter, so they always share one limit.
            Dim tmpShipMasterCustomerId As New StringValuePropertyInfo() 
            with tmpShipMasterCustomerId 
                .Name = "ShipMasterCustomerId" 
                .ColumnName = "SHIP_MASTER_CUSTOMER_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Ship Master Customer Id" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                ' Looks up the CUS/CUSTOMER_ID_LENGTH parameter with a new BusinessContext and
                ' converts it with CInt. A value that cannot convert to Integer throws and stops
                ' InitializeSchema at this property.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) 
            End with 
            Schema.Add(tmpShipMasterCustomerId) 
            
            ' Sub-customer ids use the SUB_SEQUENCE TypeRef with a MaxLength of 5. The Ship
            ' sub-customer id is required and has no default.
            Dim tmpShipSubCustomerId As New StringValuePropertyInfo() 
            with tmpShipSubCustomerId 
                .Name = "ShipSubCustomerId" 
                .ColumnName = "SHIP_SUB_CUSTOMER_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Ship Sub Customer Id" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 5 
            End with 
            Schema.Add(tmpShipSubCustomerId) 
            
            ' SolicitorMasterCustomer maps to the column SOLICITOR_MAST_CUST. It is optional and
            ' repeats the run-time length lookup.
            Dim tmpSolicitorMasterCustomer As New StringValuePropertyInfo() 
            with tmpSolicitorMasterCustomer 
                .Name = "SolicitorMasterCustomer" 
                .ColumnName = "SOLICITOR_MAST_CUST" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Solicitor Master Customer" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) 
            End with 
            Schema.Add(tmpSolicitorMasterCustomer) 
            
            ' SolicitorSubCustomer is optional and has no default, unlike WalkerSubCustomerId.
            Dim tmpSolicitorSubCustomer As New StringValuePropertyInfo() 
            with tmpSolicitorSubCustomer 
                .Name = "SolicitorSubCustomer" 
                .ColumnName = "SOLICITOR_SUB_CUST" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Solicitor Sub Customer" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 5 
            End with 
            Schema.Add(tmpSolicitorSubCustomer) 
            
            Dim tmpSubItemId As New StringValuePropertyInfo() 
            with tmpSubItemId 
                .Name = "SubItemId" 
                .ColumnName = "SUB_ITEM_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Sub Item Id" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpSubItemId) 
            
            ' Subsystem is required and is limited to 4 characters by the SUBSYSTEM_CODE TypeRef.
            Dim tmpSubsystem As New StringValuePropertyInfo() 
            with tmpSubsystem 
                .Name = "Subsystem" 
                .ColumnName = "SUBSYSTEM" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Subsystem" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = 4 
            End with 
            Schema.Add(tmpSubsystem) 
            
            ' TotalPledgeAmount follows the same pattern as Amount: a required String with TypeRef
            ' AMOUNT, a default of "0", and at most 9 characters.
            Dim tmpTotalPledgeAmount As New StringValuePropertyInfo() 
            with tmpTotalPledgeAmount 
                .Name = "TotalPledgeAmount" 
                .ColumnName = "TOTAL_PLEDGE_AMOUNT" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Total Pledge Amount" 
                .IsValueType = True 
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "0" 
                .MinLength = 0 
                .MaxLength = 9 
            End with 
            Schema.Add(tmpTotalPledgeAmount) 
            
            ' WalkerMasterCustomerId is optional and takes its MaxLength from the same
            ' CUSTOMER_ID_LENGTH parameter.
            Dim tmpWalkerMasterCustomerId As New StringValuePropertyInfo() 
            with tmpWalkerMasterCustomerId 
                .Name = "WalkerMasterCustomerId" 
                .ColumnName = "WALKER_MASTER_CUSTOMER_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Walker Master Customer Id" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0 
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) 
            End with 
            Schema.Add(tmpWalkerMasterCustomerId) 
            
            ' WalkerSubCustomerId defaults to "0" but is not required. Of the three sub-customer
            ' ids, only this one has a default.
            Dim tmpWalkerSubCustomerId As New StringValuePropertyInfo() 
            with tmpWalkerSubCustomerId 
                .Name = "WalkerSubCustomerId" 
                .ColumnName = "WALKER_SUB_CUSTOMER_ID" 
                .Type = GetType(String) 
                .PropertyType = PropertyTypeEnum.Value 
                .Caption = "Walker Sub Customer Id" 
                .IsValueType = True 
                .IsNumberGeneratedUpfront = False
                .Unicode = false
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "0" 
                .MinLength = 0 
                .MaxLength = 5 
            End with 
            Schema.Add(tmpWalkerSubCustomerId) 
              
            ' The finished Schema is added to Schemas only after every property has been added to
            ' it. Each run of InitializeSchema builds a new Schema and adds it to Schemas.
            Me.Schemas.Add(Schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <summary>
        ''' Returns the property descriptors for the item type without needing an instance. It
        ''' prefers a PropertyDescriptors method defined on the API item type and falls back to
        ''' TypeDescriptor otherwise.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Resolves the type App.GetAPITypeForInterface returns for the item, which is the type
            ' whose properties are described.
            Dim APIType As System.Type = App.GetAPITypeForInterface(GetType(OrderPocOrderDetailAsync))
            ' Looks only for a public Shared method. FlattenHierarchy lets a Shared method
            ' inherited from a base class of the API type be found too.
            Dim mi As System.Reflection.MethodInfo = APIType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)

            If (mi Is Nothing) Then
                ' With no such method, TypeDescriptor.GetProperties reflects over the API type
                ' directly.
                Return System.ComponentModel.TypeDescriptor.GetProperties(APIType)
            Else
                ' A null argument array is passed because the method found is expected to take no
                ' parameters, and Invoke is given Nothing as its target because the method is
                ' Shared.
                Dim args() As Object = Nothing
                Return CType(mi.Invoke(Nothing, args), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace
