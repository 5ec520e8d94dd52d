' Holds a typed collection of ApplicationEventDetail items on top of the base
' BusinessObjectCollection, and describes the APP_EVENT_DETAIL table those items map to.
' InitializeClass records the list and item types, and InitializeSchema reads the list type
' recorded there, builds one Schema of property-to-column mappings and registers it in Schemas.
' The public collection members log, cast to ApplicationEventDetail where needed and pass the call
' to the base class. Find and FindAll call Expand first and then search what it returns, and
' Fill(Long) rewrites the shared Filter before loading. The Shared PropertyDescriptors function
' resolves the concrete item type at run time for data binding.
Imports System
Imports System.Linq
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports System.ComponentModel

Namespace ApplicationInfo

''' <summary>
''' Serializable, together with the SerializationInfo constructor below, lets instances go through
''' .NET serialization, and Bindable and ListBindable mark the type for designer data binding. The
''' class itself declares only a shared logger. Name, Filter, Schemas, Count and the loaded items
''' are inherited from the base BusinessObjectCollection, and the item and list types are set
''' through the fields written in InitializeClass.
''' </summary>
<Serializable(),
 DescriptionAttribute("ApplicationEventDetails"),
 Bindable(true),
 ListBindable(True)>
Public Class ApplicationEventDetails
    Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' Because the field is Shared, one logger serves every instance. The collection methods pass
    ''' BusinessContext with each message, while InitializeClass and InitializeSchema log without
    ''' it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    #Region " Constructors"

    ''' <summary>
    ''' Each constructor only forwards its arguments to the matching base constructor. Set-up
    ''' specific to this collection, such as the item types and the schema, lives in the
    ''' InitializeClass and InitializeSchema overrides, not in the constructors.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Takes the user, organization and organization unit identifiers as given and hands them to
    ''' the base. No check for Nothing or empty strings is made at this level.
    ''' </summary>
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    
    ''' <summary>
    ''' Creates the collection as a named member of ParentObject. InitializeClass replaces Name only
    ''' when its length is zero, so a name already set on the collection is kept.
    ''' </summary>
    Public Sub New(Name as String, ParentObject as Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor used by .NET serialization for Serializable types. Restoring the
    ''' state from info is left entirely to the base class.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub
    
    #End Region
 
    #Region " Initialization"
    ''' <summary>
    ''' Points the base collection at its list and item types. _List and _Item hold the types named
    ''' in this code, and _ListType and _ItemType hold whatever Global.App.GetAPITypeForInterface
    ''' returns for each of them, so the types used at run time can differ from the ones named here.
    ''' InitializeSchema reads _List.FullName when no full name is passed, so this method has to
    ''' have run before that call.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
       _logger.Debug("Entering InitializeClass()")
      ' The test is on length zero, so only an empty name is replaced by the default; any
      ' non-empty name stays as it is.
      If Name.Length = 0 Then Name = "ApplicationEventDetails"
      ' Tags the collection with the ApplicationInfo member of NamespaceEnum, which matches the VB
      ' Namespace this class is declared in.
      MilerelNamespace = NamespaceEnum.ApplicationInfo
      _List = GetType(ApplicationEventDetails)
      ' The run-time type is resolved once here and stored, unlike PropertyDescriptors below,
      ' which repeats the same lookup for the item type on each call because it is Shared and
      ' cannot read these instance fields.
      _ListType = [Global].App.GetAPITypeForInterface(_List)
      _Item = GetType(ApplicationEventDetail)
      ' The item type goes through the same Global.App lookup as the list type, so _ItemType is
      ' what the base works with for items, while _Item keeps the ApplicationEventDetail type
      ' named in this code.
      _ItemType = [Global].App.GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
    End Sub
    #End Region 

    #Region " Properties"
   
       ''' <summary>
       ''' Gets the ApplicationEventDetail at the specified index.
       ''' </summary>
       Default Public Shadows ReadOnly Property Item(nIndex As Integer) As ApplicationEventDetail
            Get
                ' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes
                ' 0 to 2 return items, while 3 or -1 return Nothing, so callers must test the
                ' result. And evaluates both comparisons, which does no harm here because neither
                ' has side effects. The property Shadows the base one, so code that holds the
                ' collection through a base-class reference reaches the base Item and gets neither
                ' this range check nor the cast.
                If (nIndex >= 0 And nIndex < Count) Then
                    ' CType throws InvalidCastException if the stored item is not an
                    ' ApplicationEventDetail or a type derived from it.
                    Return CType(MyBase.Item(nIndex), ApplicationEventDetail)
                Else
                    Return Nothing
                End If
            End Get
       End Property
   
   #End Region

   #Region " Collection Methods"


           ''' <summary>
           ''' Returns first ApplicationEventDetail object of the collection based on lambda expression
           ''' </summary>
           Public Function Find(Match as Predicate(Of ApplicationEventDetail)) As ApplicationEventDetail
           ' Find does not search only the items already in memory. It first calls Expand, which
           ' logs and delegates to the base Expand, and then looks through the collection that
           ' call returns.
           _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationEventDetail))")
           ' The predicate is checked before Expand, so a Nothing predicate fails at once with
           ' ArgumentNullException and no load takes place.
           If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            Dim Results = Expand()
            ' Select and Where are lazy, and FirstOrDefault stops at the first match, so items
            ' after it are neither cast nor tested. For example, with items A, B and C and a
            ' predicate true only for B, C is never touched. When nothing matches, or the
            ' collection is empty, the result is Nothing. An item met before the match that is not
            ' an ApplicationEventDetail makes CType throw InvalidCastException.
            Return Results.Select(Function(obj) CType(obj, ApplicationEventDetail)).Where(Function(obj) Match(obj)).FirstOrDefault()               
            End Function

           ''' <summary>
           ''' Returns all ApplicationEventDetail objects of the collection based on lambda expression
           ''' </summary>
           Public Function FindAll(Match as Predicate(Of ApplicationEventDetail)) As List(Of ApplicationEventDetail)
           ' FindAll takes the same path as Find, calling Expand first, but it walks the whole
           ' collection that Expand returns.
           _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationEventDetail))")
            ' As in Find, the null check comes before the load, so a missing predicate never
            ' triggers Expand.
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            Dim Results = Expand()
            ' ToList runs the whole query at once and returns a new List, which is empty when
            ' nothing matches. Adding or removing entries in that list leaves this collection
            ' unchanged, but its entries are the same object references the collection holds.
            ' Every item is cast, so a single item of another type makes the whole call throw.
            Return Results.Select(Function(obj) CType(obj, ApplicationEventDetail)).Where(Function(obj) Match(obj)).ToList()                
            End Function

          ''' <summary>
          ''' Execute the <a href="Filter.Parameters.html">Filter</a> object set on this list to populate the list with items.
          ''' </summary>
          ''' <example>
          ''' <code lang="VB">
          ''' Dim applicationeventdetails as New ApplicationEventDetails(userid, orgid, orgunitid)
          ''' applicationeventdetails.Filter.Add("myfield", mycriteria)
          ''' applicationeventdetails.Expand()
          ''' For applicationeventdetail As ApplicationEventDetail in ApplicationEventDetails
          '''   System.Console.WriteLine(applicationeventdetail.SomeProperty)
          ''' Next
          ''' </code>
          ''' </example>
          Public Shadows Function Expand() As ApplicationEventDetails
              ' Shadows hides the base Expand overloads so that callers get a result typed as
              ' ApplicationEventDetails. The body only logs and delegates, so the base decides how
              ' the Filter is applied and whether existing items are cleared.
              _logger.Debug(BusinessContext, "Executing Expand()")
              Return MyBase.Expand()
          End Function

          ''' <summary>
          ''' Execute the <a href="Filter.Parameters.html">Filter</a> object set on this list to populate the list with items.
          ''' </summary>
          ''' <param name="newFilter">The <see cref="Filter" /> object that you wish to use to select items</param>
          ''' <example>
          ''' <code lang="VB">
          ''' Dim applicationeventdetails as New ApplicationEventDetails(userid, orgid, orgunitid)
          ''' dim filter as New Filter()
          ''' filter.Add("myfield", mycriteria)
          ''' applicationeventdetails.Expand(filter)
          ''' For applicationeventdetail As ApplicationEventDetail in ApplicationEventDetails
          '''   System.Console.WriteLine(applicationeventdetail.SomeProperty)
          ''' Next
          ''' </code>
          ''' </example>
          Public Shadows Function Expand(newFilter As Filter) As ApplicationEventDetails
              ' Same path as Expand() but with the Filter passed in. Whether newFilter replaces
              ' the collection's own Filter or serves only this call is handled by the base
              ' Expand(Filter).
              _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
              Return MyBase.Expand(newFilter)
          End Function

          ''' <summary>
          ''' Execute the <a href="Filter.Parameters.html">Filter</a> object set on this list to add items to the list with items.
          ''' </summary>
          ''' <param name="newFilter">The <see cref="Filter" /> object that you wish to use to select items</param>
          ''' <param name="append">Whether to clear the collection before populating with this request.</param>
          ''' <example>
          ''' <code lang="VB">
          ''' Dim requesteventbal as New ApplicationEventDetails(userid, orgid, orgunitid)
          ''' dim filter as New Filter()
          ''' filter.Add("myfield", mycriteria)
          ''' applicationeventdetails.Expand(filter, false)
          ''' For requesteventbal As ApplicationEventDetail in ApplicationEventDetails
          '''   System.Console.WriteLine(applicationeventdetail.SomeProperty)
          ''' Next
          ''' </code>
          ''' </example>
          Public Shadows Function Expand(newFilter As Filter, append As Boolean) As ApplicationEventDetails
              ' append is passed through unchanged. Its effect on items already in the collection
              ' is decided by the base Expand(Filter, Boolean), not here.
              _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
              Return MyBase.Expand(newFilter, append)
          End Function

        ''' <summary>
        ''' Loads the collection for one ApplicationEventDetailId, which is the property given
        ''' KeyPosition 1 in the schema below. It does this by rewriting the collection's own Filter
        ''' and then calling the parameterless Fill. Expand() without arguments is documented to
        ''' work from that same Filter, so the Filter is left holding the id criterion set here
        ''' after the call.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ApplicationEventDetailId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ApplicationEventDetailId As Long)")
            ' Reset runs before the criterion is added, so whatever the Filter held from earlier
            ' calls is reset rather than combined with the id.
            Filter.Reset()
            ' CStr turns the Long into its decimal text, so an id of 42 is added as "42". The key
            ' used is the schema property Name, ApplicationEventDetailId, not its column
            ' APP_EVENT_DETAIL_ID.
            Filter.Add("ApplicationEventDetailId", CStr(ApplicationEventDetailId))
            ' This class declares no parameterless Fill, so the call reaches the inherited one.
            ' Because of the Overloads keyword, this Fill(Long) sits beside the inherited Fill
            ' overloads instead of hiding them.
            Fill()
        End Sub
    
      ''' <summary>
      ''' Adds an ApplicationEventDetail object to the collection and performs the semantics of the collection (i.e. it adds the object to the collection, 
      ''' and also sets the ParentObjectPath appropriately in the item.)  This is the preferred way of adding items to the collection.
      ''' </summary>
      ''' <param name="Item"><see cref="ApplicationInfo.ApplicationEventDetail" /> to add to the collection</param>
      '''<returns>The index of the item that was added.</returns>
      Public Overridable Overloads Function Add(Item as ApplicationEventDetail) As Integer
          ' Only logging happens before the base Add. Nothing at this level checks for Nothing or
          ' for an item already in the collection; that handling, if any, is in the base.
          _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationEventDetail)")
          MyBase.Add(Item)
          ' The index is computed from Count after the add rather than returned by the base. With
          ' 3 items before the call, Count becomes 4 and 3 is returned, which is the new item's
          ' position when the base appends at the end.
          Return Count - 1
      End Function

      ''' <summary>
      ''' Add or populate a new ApplicationEventDetail object to the current collection.
      ''' </summary>
      ''' <returns>The newly added <see cref="ApplicationInfo.ApplicationEventDetail" /></returns>
      ''' <example>
      ''' <code lang="VB">
      ''' dim newapplicationeventdetail as ApplicationEventDetail = applicationeventdetails.Add()
      ''' </code>
      ''' </example>
      Public Overridable Overloads Function Add() As ApplicationEventDetail
          _logger.Debug(BusinessContext, "Executing Add()")
          ' The base creates the new item, and its result is returned as ApplicationEventDetail.
          ' The base therefore has to produce that type or a derived one for the conversion to
          ' succeed.
          Return MyBase.Add()
      End Function

      ''' <summary>
      ''' Removes the item from the colleciton if fount.
      ''' </summary>
      ''' <param name="Item"><see cref="ApplicationInfo.ApplicationEventDetail" /> to remove from the collection</param>
      ''' <example>
      ''' <code lang="VB">
      ''' applicationeventdetails.Remove(applicationeventdetail)
      ''' </code>
      ''' </example>
      Public Overridable Overloads Sub Remove(Item as ApplicationEventDetail)
          _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationEventDetail)")
          ' Removal is fully delegated to the base. What happens when the item is not in the
          ' collection is decided by the base Remove.
          MyBase.Remove(Item)
      End Sub

    #End Region


    #Region "Initialize Schema"
    ''' <summary>
    ''' Used if the framework fails to to build the schema for the collection.
    ''' </summary>
    ''' <remarks>Generally, this function is not used and only provided for
    ''' a hook for any special logic needed at design time.  Explicitly initialize the schema
    ''' for the collection by overriding this function and providing the appropriate code
    ''' to build the schema collection.</remarks>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", _
                                             Optional ByVal strItemCaption As String = "")
       ' Builds one Schema that maps ApplicationEventDetail properties to APP_EVENT_DETAIL columns
       ' and registers it in Schemas only at the very end. If building fails partway, for example
       ' in the customer-id length lookup, Schemas is left without it. Each property info sets the
       ' property Name, the ColumnName, the .NET Type, a Caption and a TypeRef, plus length, range
       ' or required limits where the column has them.
       _logger.Debug("Entering InitializeSchema")
        Dim Schema As New Milerel.API.Core.Schema()

        ' A non-empty optional argument wins over the default. IsNullOrEmpty treats Nothing and ""
        ' alike, so passing "" gives the same result as leaving the argument out.
        If Not String.IsNullOrEmpty(strFullName) Then
            Schema.Name = strFullName
        Else
            ' The default name is the full name of the list type stored in InitializeClass. If
            ' _List were still Nothing, reading FullName here would throw NullReferenceException,
            ' so InitializeClass must run first.
            Schema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            Schema.ItemCaption = strItemCaption
        Else
            ' The default caption for a single item, used when strItemCaption is Nothing or empty.
            Schema.ItemCaption = "Application Event Detail"
        End If
		
        ' Every ColumnName set below refers to this table, and DatabaseObjectType records that the
        ' object is a table.
        Schema.TableName = "APP_EVENT_DETAIL"		
		' UsePrimarySearchGroup is switched on for this schema; how it is acted on is left to the
		' base framework.
		Schema.UsePrimarySearchGroup = True			        		
        Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

          '  Initialize the property objects 
        Dim propActivityCreatedFlag As New Milerel.API.Core.BooleanValuePropertyInfo() With {.Name = "ActivityCreatedFlag",
                                                                                                .ColumnName = "ACTIVITY_CREATED_FLAG",
                                                                                                .Type = GetType(Boolean),
                                                                                                .PropertyType = PropertyTypeEnum.Value,
                                                                                                .Caption = "Activity Created",
                                                                                                .IsValueType = True,
                                                                                                .IsNumberGeneratedUpfront = False,
                                                                                                .Unicode = False,
                                                                                                .TypeRef = "YES_NO",                                                                                                
                                                                                                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        ' ActivityCreatedFlag maps a Boolean onto ACTIVITY_CREATED_FLAG with TypeRef YES_NO, the
        ' same pattern used for EmailCreatedFlag and ProcessedFlag. Every property added with
        ' PropertyTypeEnum.Value in this method sets IsValueType True, IsNumberGeneratedUpfront
        ' False and Unicode False, and each is public. From one to the next, only the name,
        ' column, type, caption, TypeRef and limits change.
        Schema.Add(propActivityCreatedFlag)

        ' AddedBy and ChangedBy both map text of up to 20 characters with TypeRef USER_ID, but
        ' only AddedBy is marked IsRequired.
        Dim propAddedBy As New Milerel.API.Core.StringValuePropertyInfo() With {.Name = "AddedBy",
                                                                                  .ColumnName = "ADDOPER",
                                                                                  .Type = GetType(String),
                                                                                  .PropertyType = PropertyTypeEnum.Value,
                                                                                  .Caption = "Added by",
                                                                                  .IsValueType = True,
                                                                                  .IsNumberGeneratedUpfront = False,
                                                                                  .Unicode = False,
                                                                                  .TypeRef = "USER_ID",
                                                                                  .IsRequired = True,
                                                                                  .MaxLength = 20,
                                                                                  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propAddedBy)

        ' AddedOn, ChangedOn and RegistrationDate are the DateTime columns. Each uses TypeRef
        ' datetime, and none of them sets a range or IsRequired here.
        Dim propAddedOn As New Milerel.API.Core.DateValuePropertyInfo() With {.Name = "AddedOn",
                                                                                .ColumnName = "ADDDATE",
                                                                                .Type = GetType(DateTime),
                                                                                .PropertyType = PropertyTypeEnum.Value,
                                                                                .Caption = "Added on",
                                                                                .IsValueType = True,
                                                                                .IsNumberGeneratedUpfront = False,
                                                                                .Unicode = False,
                                                                                .TypeRef = "datetime",                                                                                
                                                                                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propAddedOn)

        ' ApplicationEventDetailId is the only property given a KeyPosition, and it is also the
        ' property that Fill(Long) filters on by name. It is required and limited to 0 through
        ' 999999999999, so it has at most twelve digits and cannot be negative.
        Dim propApplicationEventDetailId As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "ApplicationEventDetailId",
                                                                                                 .ColumnName = "APP_EVENT_DETAIL_ID",
                                                                                                 .Type = GetType(Long),
                                                                                                 .PropertyType = PropertyTypeEnum.Value,
                                                                                                 .Caption = "Event Detail ID",
                                                                                                 .IsValueType = True,
                                                                                                 .KeyPosition = 1,
                                                                                                 .IsNumberGeneratedUpfront = False,
                                                                                                 .Unicode = False,
                                                                                                 .TypeRef = "NUMERIC_ID",
                                                                                                 .IsRequired = True,
                                                                                                 .MinValue = 0,
                                                                                                 .MaxValue = 999999999999,
                                                                                                 .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propApplicationEventDetailId)

        ' ARTransactionNumber accepts negative values down to -999999999999, unlike the zero-based
        ' id columns. CreditCardReqAnswerId, TranscriptCustomerTranscriptId and VoucherNumber use
        ' the same signed range, so a value such as -5 fits those four but not ProductId or
        ' ApplicationEventDetailId.
        Dim propARTransactionNumber As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "ARTransactionNumber",
                                                                                            .ColumnName = "FAR_TXN_NO",
                                                                                            .Type = GetType(Long),
                                                                                            .PropertyType = PropertyTypeEnum.Value,
                                                                                            .Caption = "AR Txn Number",
                                                                                            .IsValueType = True,
                                                                                            .IsNumberGeneratedUpfront = False,
                                                                                            .Unicode = False,
                                                                                            .TypeRef = "NUMERIC_ID",                                                                                            
                                                                                            .MinValue = -999999999999,
                                                                                            .MaxValue = 999999999999,
                                                                                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propARTransactionNumber)

        ' ChangedBy copies AddedBy's 20-character limit and TypeRef but leaves IsRequired unset,
        ' so only the adding user is demanded by the schema.
        Dim propChangedBy As New Milerel.API.Core.StringValuePropertyInfo() With {.Name = "ChangedBy",
                                                                                    .ColumnName = "MODOPER",
                                                                                    .Type = GetType(String),
                                                                                    .PropertyType = PropertyTypeEnum.Value,
                                                                                    .Caption = "Modified by",
                                                                                    .IsValueType = True,
                                                                                    .IsNumberGeneratedUpfront = False,
                                                                                    .Unicode = False,
                                                                                    .TypeRef = "USER_ID",                                                                                    
                                                                                    .MaxLength = 20,
                                                                                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propChangedBy)

        Dim propChangedOn As New Milerel.API.Core.DateValuePropertyInfo() With {.Name = "ChangedOn",
                                                                                  .ColumnName = "MODDATE",
                                                                                  .Type = GetType(DateTime),
                                                                                  .PropertyType = PropertyTypeEnum.Value,
                                                                                  .Caption = "Modified on",
                                                                                  .IsValueType = True,
                                                                                  .IsNumberGeneratedUpfront = False,
                                                                                  .Unicode = False,
                                                                                  .TypeRef = "datetime",                                                                                  
                                                                                  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propChangedOn)

        ' ConcurrencyId is mapped as an ordinary Long value from 0 to 999999999999 with its own
        ' TypeRef, CONCURRENCY_ID. Nothing in this class reads or changes it.
        Dim propConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "ConcurrencyId",
                                                                                      .ColumnName = "CONCURRENCY_ID",
                                                                                      .Type = GetType(Long),
                                                                                      .PropertyType = PropertyTypeEnum.Value,
                                                                                      .Caption = "Concurrency ID",
                                                                                      .IsValueType = True,
                                                                                      .IsNumberGeneratedUpfront = False,
                                                                                      .Unicode = False,
                                                                                      .TypeRef = "CONCURRENCY_ID",                                                                                      
                                                                                      .MinValue = 0,
                                                                                      .MaxValue = 999999999999,
                                                                                      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propConcurrencyId)

        ' Same signed range as ARTransactionNumber, from -999999999999 to 999999999999.
        Dim propCreditCardReqAnswerId As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "CreditCardReqAnswerId",
                                                                                              .ColumnName = "CCP_REQ_ANS_ID",
                                                                                              .Type = GetType(Long),
                                                                                              .PropertyType = PropertyTypeEnum.Value,
                                                                                              .Caption = "Credit Card Req Answer ID",
                                                                                              .IsValueType = True,
                                                                                              .IsNumberGeneratedUpfront = False,
                                                                                              .Unicode = False,
                                                                                              .TypeRef = "NUMERIC_ID",                                                                                              
                                                                                              .MinValue = -999999999999,
                                                                                              .MaxValue = 999999999999,
                                                                                              .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propCreditCardReqAnswerId)

        ' CustomerAddressHistoryId, CustomerCommHistoryId, ExhibitionBoothRequestId and
        ' MarketingMailDetailId are NUMERIC_ID columns limited to 0 through 999999999999, and none
        ' of them is marked required.
        Dim propCustomerAddressHistoryId As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "CustomerAddressHistoryId",
                                                                                                .ColumnName = "CUS_ADDRESS_HISTORY_ID",
                                                                                                .Type = GetType(Long),
                                                                                                .PropertyType = PropertyTypeEnum.Value,
                                                                                                .Caption = "Address History ID",
                                                                                                .IsValueType = True,
                                                                                                .IsNumberGeneratedUpfront = False,
                                                                                                .Unicode = False,
                                                                                                .TypeRef = "NUMERIC_ID",                                                                                                
                                                                                                .MinValue = 0,
                                                                                                .MaxValue = 999999999999,
                                                                                                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propCustomerAddressHistoryId)

        Dim propCustomerCommHistoryId As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "CustomerCommHistoryId",
                                                                                             .ColumnName = "CUS_COMM_HISTORY_ID",
                                                                                             .Type = GetType(Long),
                                                                                             .PropertyType = PropertyTypeEnum.Value,
                                                                                             .Caption = "Communication History",
                                                                                             .IsValueType = True,
                                                                                             .IsNumberGeneratedUpfront = False,
                                                                                             .Unicode = False,
                                                                                             .TypeRef = "NUMERIC_ID",                                                                                             
                                                                                             .MinValue = 0,
                                                                                             .MaxValue = 999999999999,
                                                                                             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propCustomerCommHistoryId)

        ' Another YES_NO Boolean like ActivityCreatedFlag, shown with the caption "Email Sent"
        ' rather than its property name.
        Dim propEmailCreatedFlag As New Milerel.API.Core.BooleanValuePropertyInfo() With {.Name = "EmailCreatedFlag",
                                                                                            .ColumnName = "EMAIL_CREATED_FLAG",
                                                                                            .Type = GetType(Boolean),
                                                                                            .PropertyType = PropertyTypeEnum.Value,
                                                                                            .Caption = "Email Sent",
                                                                                            .IsValueType = True,
                                                                                            .IsNumberGeneratedUpfront = False,
                                                                                            .Unicode = False,
                                                                                            .TypeRef = "YES_NO",                                                                                            
                                                                                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propEmailCreatedFlag)

        Dim propExhibitionBoothRequestId As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "ExhibitionBoothRequestId",
                                                                                                 .ColumnName = "XBT_BOOTH_REQUEST_ID",
                                                                                                 .Type = GetType(Long),
                                                                                                 .PropertyType = PropertyTypeEnum.Value,
                                                                                                 .Caption = "Booth Request ID",
                                                                                                 .IsValueType = True,
                                                                                                 .IsNumberGeneratedUpfront = False,
                                                                                                 .Unicode = False,
                                                                                                 .TypeRef = "NUMERIC_ID",                                                                                                 
                                                                                                 .MinValue = 0,
                                                                                                 .MaxValue = 999999999999,
                                                                                                 .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propExhibitionBoothRequestId)

        Dim propMarketingMailDetailId As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "MarketingMailDetailId",
                                                                                             .ColumnName = "MKT_MAIL_DETAIL_ID",
                                                                                             .Type = GetType(Long),
                                                                                             .PropertyType = PropertyTypeEnum.Value,
                                                                                             .Caption = "Marketing Mail Detail ID",
                                                                                             .IsValueType = True,
                                                                                             .IsNumberGeneratedUpfront = False,
                                                                                             .Unicode = False,
                                                                                             .TypeRef = "NUMERIC_ID",                                                                                             
                                                                                             .MinValue = 0,
                                                                                             .MaxValue = 999999999999,
                                                                                             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propMarketingMailDetailId)

        ' MasterCustomerId is the only property whose limit is read at run time. MaxLength comes
        ' from the CUS / CUSTOMER_ID_LENGTH application parameter, fetched through GetCachedData
        ' with a newly constructed BusinessContext each time the schema is built. CInt converts
        ' ParameterValue, so a value of "12" gives a 12-character limit, while text that cannot
        ' convert throws InvalidCastException and stops InitializeSchema before Schemas.Add.
        Dim propMasterCustomerId As New Milerel.API.Core.StringValuePropertyInfo() With {.Name = "MasterCustomerId",
                                                                                           .ColumnName = "MASTER_CUSTOMER_ID",
                                                                                           .Type = GetType(String),
                                                                                           .PropertyType = PropertyTypeEnum.Value,
                                                                                           .Caption = "Ship-To ID",
                                                                                           .IsValueType = True,
                                                                                           .IsNumberGeneratedUpfront = False,
                                                                                           .Unicode = False,
                                                                                           .TypeRef = "CUSTOMER_ID",                                                                                           
                                                                                           .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue),
                                                                                           .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propMasterCustomerId)

        ' OrderLineNumber and SubCustomerId are Integer columns that share TypeRef SUB_SEQUENCE.
        ' OrderLineNumber accepts -999 to 999, while SubCustomerId accepts only 0 to 999, so -1
        ' fits the first range but not the second.
        Dim propOrderLineNumber As New Milerel.API.Core.IntegerValuePropertyInfo() With {.Name = "OrderLineNumber",
                                                                                          .ColumnName = "ORDER_LINE_NO",
                                                                                          .Type = GetType(Integer),
                                                                                          .PropertyType = PropertyTypeEnum.Value,
                                                                                          .Caption = "Line",
                                                                                          .IsValueType = True,
                                                                                          .IsNumberGeneratedUpfront = False,
                                                                                          .Unicode = False,
                                                                                          .TypeRef = "SUB_SEQUENCE",                                                                                          
                                                                                          .MinValue = -999,
                                                                                          .MaxValue = 999,
                                                                                          .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propOrderLineNumber)
        
        ' OrderNumber is text limited to 10 characters with TypeRef ORDER_NO, and it is not marked
        ' required.
        Dim propOrderNumber As New Milerel.API.Core.StringValuePropertyInfo() With {.Name = "OrderNumber",
                                                                                    .ColumnName = "ORDER_NO",
                                                                                    .Type = GetType(String),
                                                                                    .PropertyType = PropertyTypeEnum.Value,
                                                                                    .Caption = "Order Number",
                                                                                    .IsValueType = True,
                                                                                    .IsNumberGeneratedUpfront = False,
                                                                                    .Unicode = False,
                                                                                    .TypeRef = "ORDER_NO",                                                                                    
                                                                                    .MaxLength = 10,
                                                                                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propOrderNumber)

        ' OrganizationId and OrganizationUnitId are both required, both limited to 8 characters
        ' and both use TypeRef ORG.
        Dim propOrganizationId As New Milerel.API.Core.StringValuePropertyInfo() With {.Name = "OrganizationId",
                                                                                    .ColumnName = "ORG_ID",
                                                                                    .Type = GetType(String),
                                                                                    .PropertyType = PropertyTypeEnum.Value,
                                                                                    .Caption = "Organization",
                                                                                    .IsValueType = True,
                                                                                    .IsNumberGeneratedUpfront = False,
                                                                                    .Unicode = False,
                                                                                    .TypeRef = "ORG",                                                                                    
                                                                                    .MaxLength = 8,
                                                                                    .IsRequired = True,
                                                                                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propOrganizationId)

        Dim propOrganizationUnitId As New Milerel.API.Core.StringValuePropertyInfo() With {.Name = "OrganizationUnitId",
                                                                                    .ColumnName = "ORG_UNIT_ID",
                                                                                    .Type = GetType(String),
                                                                                    .PropertyType = PropertyTypeEnum.Value,
                                                                                    .Caption = "Org Unit",
                                                                                    .IsValueType = True,
                                                                                    .IsNumberGeneratedUpfront = False,
                                                                                    .Unicode = False,
                                                                                    .TypeRef = "ORG",                                                                                    
                                                                                    .MaxLength = 8,
                                                                                    .IsRequired = True,
                                                                                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propOrganizationUnitId)

        ' ProcessedFlag is the third YES_NO Boolean, and none of the three is marked required.
        Dim propProcessedFlag As New Milerel.API.Core.BooleanValuePropertyInfo() With {.Name = "ProcessedFlag",
                                                                                            .ColumnName = "PROCESSED_FLAG",
                                                                                            .Type = GetType(Boolean),
                                                                                            .PropertyType = PropertyTypeEnum.Value,
                                                                                            .Caption = "Processed",
                                                                                            .IsValueType = True,
                                                                                            .IsNumberGeneratedUpfront = False,
                                                                                            .Unicode = False,
                                                                                            .TypeRef = "YES_NO",                                                                                            
                                                                                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propProcessedFlag)

        ' ProductId, ReportingJobId and SubIssueFulfillmentId use the zero-based NUMERIC_ID range,
        ' 0 to 999999999999, so a negative value such as -5 falls outside it.
        Dim propProductId As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "ProductId",
                                                                                 .ColumnName = "PRODUCT_ID",
                                                                                 .Type = GetType(Long),
                                                                                 .PropertyType = PropertyTypeEnum.Value,
                                                                                 .Caption = "Product ID",
                                                                                 .IsValueType = True,
                                                                                 .IsNumberGeneratedUpfront = False,
                                                                                 .Unicode = False,
                                                                                 .TypeRef = "NUMERIC_ID",                                                                                 
                                                                                 .MinValue = 0,
                                                                                 .MaxValue = 999999999999,
                                                                                 .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propProductId)

        Dim propRegistrationDate As New Milerel.API.Core.DateValuePropertyInfo() With {.Name = "RegistrationDate",
                                                                                        .ColumnName = "REGISTRATION_DATE",
                                                                                        .Type = GetType(DateTime),
                                                                                        .PropertyType = PropertyTypeEnum.Value,
                                                                                        .Caption = "Registration",
                                                                                        .IsValueType = True,
                                                                                        .IsNumberGeneratedUpfront = False,
                                                                                        .Unicode = False,
                                                                                        .TypeRef = "datetime",                                                                                        
                                                                                        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propRegistrationDate)

        Dim propReportingJobId As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "ReportingJobId",
                                                                                       .ColumnName = "TRS_JOB_ID",
                                                                                       .Type = GetType(Long),
                                                                                       .PropertyType = PropertyTypeEnum.Value,
                                                                                       .Caption = "Job",
                                                                                       .IsValueType = True,
                                                                                       .IsNumberGeneratedUpfront = False,
                                                                                       .Unicode = False,
                                                                                       .TypeRef = "NUMERIC_ID",                                                                                       
                                                                                       .MinValue = 0,
                                                                                       .MaxValue = 999999999999,
                                                                                       .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propReportingJobId)
        
        Dim propSubCustomerId As New Milerel.API.Core.IntegerValuePropertyInfo() With {.Name = "SubCustomerId",
                                                                                        .ColumnName = "SUB_CUSTOMER_ID",
                                                                                        .Type = GetType(Integer),
                                                                                        .PropertyType = PropertyTypeEnum.Value,
                                                                                        .Caption = "Sub ID",
                                                                                        .IsValueType = True,
                                                                                        .IsNumberGeneratedUpfront = False,
                                                                                        .Unicode = False,
                                                                                        .TypeRef = "SUB_SEQUENCE",                                                                                        
                                                                                        .MinValue = 0,
                                                                                        .MaxValue = 999,
                                                                                        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propSubCustomerId)

        Dim propSubIssueFulfillmentId As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "SubIssueFulfillmentId",
                                                                                             .ColumnName = "SUB_ISSUE_FULFILLMENT_ID",
                                                                                             .Type = GetType(Long),
                                                                                             .PropertyType = PropertyTypeEnum.Value,
                                                                                             .Caption = "Issue Fulfillment ID",
                                                                                             .IsValueType = True,
                                                                                             .IsNumberGeneratedUpfront = False,
                                                                                             .Unicode = False,
                                                                                             .TypeRef = "NUMERIC_ID",                                                                                             
                                                                                             .MinValue = 0,
                                                                                             .MaxValue = 999999999999,
                                                                                             .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propSubIssueFulfillmentId)

        ' Subsystem is required text of at most 4 characters with TypeRef SUBSYSTEM_CODE. It is a
        ' plain value column and is separate from the Subsystem parameters given to the code
        ' lookups further down, which are fixed to APP.
        Dim propSubsystem As New Milerel.API.Core.StringValuePropertyInfo() With {.Name = "Subsystem",
                                                                                    .ColumnName = "SUBSYSTEM",
                                                                                    .Type = GetType(String),
                                                                                    .PropertyType = PropertyTypeEnum.Value,
                                                                                    .Caption = "Subsystem",
                                                                                    .IsValueType = True,
                                                                                    .IsNumberGeneratedUpfront = False,
                                                                                    .Unicode = False,
                                                                                    .TypeRef = "SUBSYSTEM_CODE",                                                                                    
                                                                                    .MaxLength = 4,
                                                                                    .IsRequired = True,
                                                                                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propSubsystem)

        ' Signed range, as for ARTransactionNumber.
        Dim propTranscriptCustomerTranscriptId As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "TranscriptCustomerTranscriptId",
                                                                                                       .ColumnName = "TRN_CUS_TRANSCRIPT_ID",
                                                                                                       .Type = GetType(Long),
                                                                                                       .PropertyType = PropertyTypeEnum.Value,
                                                                                                       .Caption = "Transcript ID",
                                                                                                       .IsValueType = True,
                                                                                                       .IsNumberGeneratedUpfront = False,
                                                                                                       .Unicode = False,
                                                                                                       .TypeRef = "NUMERIC_ID",                                                                                                       
                                                                                                       .MinValue = -999999999999,
                                                                                                       .MaxValue = 999999999999,
                                                                                                       .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propTranscriptCustomerTranscriptId)

        Dim propVoucherNumber As New Milerel.API.Core.LongValuePropertyInfo() With {.Name = "VoucherNumber",
                                                                                    .ColumnName = "VOUCHER_NO",
                                                                                    .Type = GetType(Long),
                                                                                    .PropertyType = PropertyTypeEnum.Value,
                                                                                    .Caption = "Voucher Number",
                                                                                    .IsValueType = True,
                                                                                    .IsNumberGeneratedUpfront = False,
                                                                                    .Unicode = False,
                                                                                    .TypeRef = "NUMERIC_ID",                                                                                    
                                                                                    .MinValue = -999999999999,
                                                                                    .MaxValue = 999999999999,
                                                                                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        Schema.Add(propVoucherNumber)

        ' CertificationCode, EventCode and RequirementId are code properties rather than plain
        ' values. Each uses PropertyTypeEnum.Code, the AppCodeLookup lookup with
        ' LookupConfigType.ClassType, and TypeRef CODE_CODE, and none sets MaxLength, a range or
        ' IsNumberGeneratedUpfront. Each one gets its Subsystem and Type CodeParameter entries
        ' after the declaration and before Schema.Add, so the property is complete by the time it
        ' reaches the schema.
        Dim propCertificationCode As New Milerel.API.Core.CodePropertyInfo() With {.Name = "CertificationCode",
                                                                                        .LookupName = "AppCodeLookup",
                                                                                        .LookupType = LookupEnums.LookupConfigType.ClassType,
                                                                                        .ColumnName = "CERTIFICATION_CODE",
                                                                                        .Type = GetType(String),
                                                                                        .PropertyType = PropertyTypeEnum.Code,
                                                                                        .Caption = "Certification",
                                                                                        .IsValueType = True,
                                                                                        .Unicode = False,
                                                                                        .TypeRef = "CODE_CODE",                                                                                        
                                                                                        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public 
                                                                                        }
        ' Every code property here fixes Subsystem to APP, and only the Type value differs; it is
        ' CERTIFICATION for this one. The third CodeParameter argument is False for every
        ' parameter in this method.
        propCertificationCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "APP", False))
        propCertificationCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CERTIFICATION", False))
        Schema.Add(propCertificationCode)

        ' EventCode is the only code property marked IsRequired, and its Type parameter is EVENT.
        Dim propEventCode As New Milerel.API.Core.CodePropertyInfo() With {.Name = "EventCode",
                                                                                        .LookupName = "AppCodeLookup",
                                                                                        .LookupType = LookupEnums.LookupConfigType.ClassType,
                                                                                        .ColumnName = "EVENT_CODE",
                                                                                        .Type = GetType(String),
                                                                                        .PropertyType = PropertyTypeEnum.Code,
                                                                                        .Caption = "Event",
                                                                                        .IsValueType = True,
                                                                                        .Unicode = False,                                                                                        
                                                                                        .TypeRef = "CODE_CODE",                                                                                        
                                                                                        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                                                                                        .IsRequired = True
                                                                                        }
        propEventCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "APP", False))
        propEventCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "EVENT", False))
        Schema.Add(propEventCode)

        ' RequirementId is held as a String code despite the Id in its name, and it is looked up
        ' with the Type value REQUIREMENT_ID.
        Dim propRequirementId As New Milerel.API.Core.CodePropertyInfo() With {.Name = "RequirementId",
                                                                                        .LookupName = "AppCodeLookup",
                                                                                        .LookupType = LookupEnums.LookupConfigType.ClassType,
                                                                                        .ColumnName = "REQUIREMENT_ID",
                                                                                        .Type = GetType(String),
                                                                                        .PropertyType = PropertyTypeEnum.Code,
                                                                                        .Caption = "Requirement ID",
                                                                                        .IsValueType = True,
                                                                                        .Unicode = False,
                                                                                        .TypeRef = "CODE_CODE",                                                                                        
                                                                                        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public                                                                                        
                                                                                        }
        propRequirementId.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "APP", False))
        propRequirementId.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "REQUIREMENT_ID", False))
        Schema.Add(propRequirementId)

        
        ' Registers the finished schema on the collection's Schemas. Nothing is registered if any
        ' step above throws.
        Schemas.Add(Schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
    #End Region

    #Region " PropertyDescriptors"
    ''' <summary>
    ''' Returns a PropertyDescriptorCollection filled with PropertyDescriptor objects
    ''' generated on-the-fly based on the PropertyInfo objects in the item schema.  For
    ''' complex objects, the BusinessObjectPropertyDescriptor is used instead of the regular
    ''' PropertyDescriptor class.
    ''' </summary>
    ''' <remarks>This is used for binding.</remarks>
    Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' This method is Shared and cannot read _ItemType, so it repeats the Global.App lookup for
        ' the item type. If that type declares or inherits a public Shared PropertyDescriptors
        ' method, the result of that method is used; otherwise the standard TypeDescriptor
        ' properties of the type are returned.
        Dim objItemType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationEventDetail))
        ' FlattenHierarchy together with Static lets GetMethod find a public Shared
        ' PropertyDescriptors declared on a base class of the item type. If more than one public
        ' static overload with that name is visible, GetMethod throws AmbiguousMatchException.
        Dim objMethod As System.Reflection.MethodInfo = objItemType.GetMethod("PropertyDescriptors", _
                          Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy Or _
                          Reflection.BindingFlags.Static)
        If objMethod Is Nothing Then
            ' Fallback used when no such method exists: the property descriptors that
            ' TypeDescriptor reports for the resolved item type.
            Return (TypeDescriptor.GetProperties(objItemType))
        Else
            ' A Nothing target works because the method was found as Shared, and a Nothing
            ' argument array calls it with no parameters. If the method found requires parameters,
            ' Invoke throws TargetParameterCountException, and a result of another type makes the
            ' CType fail.
            Return CType(objMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function
    
    #End Region

    #Region " LinkedRecords"
    
    #End Region   
End Class
End Namespace
