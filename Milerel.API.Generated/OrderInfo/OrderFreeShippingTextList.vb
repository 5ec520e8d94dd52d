' Provides a typed collection of OrderFreeShippingText business objects backed by the
' ORD_FREE_SHIPPING_TEXT table, built on BusinessObjectCollection. InitializeClass records the
' list and item types, and InitializeSchema reads that list type to name the schema it builds, so
' the class setup must have run before the schema setup. Callers load rows with Fill, which turns
' a three-part key into filter conditions, or with the Expand overloads. Find and FindAll run
' predicates over the result of Expand(). The typed indexer and the Add, Remove and Expand members
' cast to and from the base BusinessObject types, and PropertyDescriptors exposes the item's
' bindable properties by reflection.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Runtime.Serialization

Imports TIMSS.Enumerations

Namespace OrderInfo

    '''<Summary>
    ''' OrderFreeShippingTextList generated business object List.  Do not modify this class!  
    ''' Create a new partial OrderFreeShippingTextList to extend this object.
    '''</Summary>
    <Serializable(), System.ComponentModel.Description("OrderFreeShippingTextList"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
    Public Class OrderFreeShippingTextList
        Inherits BusinessObjectCollection

        
        ''' <summary>
        ''' One logger is shared by every instance; the methods below log entry and exit at debug
        ''' level through it, most passing the BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


        '''<Summary>
        ''' Default constructor 
        '''</Summary>
        Public Sub New()
            ' Parameterless form; leaves all initialization to the base collection.
            MyBase.New()
        End Sub

        '''<Summary>
        ''' OrderFreeShippingTextList constructor
        '''</Summary>
        '''<param name="UserId">User Id</param>
        '''<param name="OrgId">Org Id</param>
        '''<param name="OrgUnitId">Org Unit Id</param>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' Passes the user, organization and organization unit identifiers straight to the base
            ' collection, which owns them from then on.
            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub

        '''<Summary>
        ''' OrderFreeShippingTextList constructor
        '''</Summary>
        '''<param name="Name">OrderFreeShippingTextList Name</param>
        '''<param name="ParentObject">Root Object</param>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' Creates the list under a name and a parent object; InitializeClass only replaces the
            ' name when it is empty.
            MyBase.New(Name, ParentObject)
        
        End Sub

        '''<Summary>
        ''' OrderFreeShippingTextList constructor
        '''</Summary>
        '''<param name="info">Serialization Info</param>
        '''<param name="context">Serialization Context</param>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Deserialization constructor used with the Serializable attribute; the base class
            ' restores the state from info.
            MyBase.New(info, context)

        End Sub


        '''<Summary>
        ''' Initialize the class
        '''</Summary>
        Protected Overrides Sub InitializeClass()
            ' Sets the persistence name, the namespace and the list and item type pairs that the
            ' rest of this class and the base collection rely on.
            _logger.Debug("Entering InitializeClass()")

            'Set persistence name
            If(Me.Name.Length = 0) Then
               ' Only a zero-length name is replaced, so a name given to the (Name, ParentObject)
               ' constructor survives. Me.Name must not be Nothing here, because .Length would
               ' throw.
               Me.Name = "OrderFreeShippingTextList"
            End If
                   
               
            'Set default namespace
            Me.MilerelNamespace = NamespaceEnum.OrderInfo
            
            '-------------------------------------------------------------------------------
            'Note:  Do not modify the setting of _List or _ListType here.  If your subclass
            '       requires an different List type than this class, modify the subclass after
            '       calling OrderFreeShippingTextList.InitializeClass() such that _List and _ListType
            '       are properly set to your modified types.
            '-------------------------------------------------------------------------------
            _List = GetType(OrderFreeShippingTextList)
            ' _List holds the concrete list type, and _ListType holds whatever
            ' GetAPITypeForInterface maps it to. InitializeSchema later uses _List.FullName as the
            ' default schema name.
            _ListType = GetAPITypeForInterface(_List)

            '-------------------------------------------------------------------------------
            ' Note:  Do not modify the setting of _item or _itemtype here.  
            '-------------------------------------------------------------------------------
            _Item = GetType(OrderFreeShippingText)
            ' The item type pair mirrors the list pair; PropertyDescriptors makes the same
            ' GetAPITypeForInterface lookup for the item type on its own.
            _ItemType = GetAPITypeForInterface(_Item)


            _logger.Debug("Exiting InitializeClass()")
        End Sub

        '''<Summary>
        ''' OrderFreeShippingText indexer
        '''</Summary>
        Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As OrderFreeShippingText
            Get
                ' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes
                ' 0 to 2 return items, while 3 or -1 return Nothing. And is not short-circuiting,
                ' so both bounds are always evaluated.
                If(nIndex >= 0 And nIndex < Count) Then
                    ' Delegates to the base indexer and casts; an element that is not an
                    ' OrderFreeShippingText would make CType throw InvalidCastException.
                    Return CType(MyBase.Item(nIndex), OrderFreeShippingText)
                End If

            ' Reached only for an index outside 0..Count-1.
            Return Nothing

            End Get
        End Property

        '''<Summary>
        ''' Finds the first object in the list that matches the given expression
        '''</Summary>
        ''' <param name="Match">Predicate</param>
        ''' <returns>OrderFreeShippingText object</returns>
        Public Function Find(ByVal Match As Predicate(Of OrderFreeShippingText)) As OrderFreeShippingText
            ' Returns the first item of the expanded list that satisfies Match, or Nothing when
            ' none does.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderFreeShippingText))")

            ' A null predicate is rejected before Expand runs, so no expansion work is done for a
            ' bad call.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the list returned by Expand() with the current filter, not by
            ' iterating Me directly.
            dim expanded as OrderFreeShippingTextList = Me.Expand()

            ' Each element is cast to OrderFreeShippingText before Match is called. FirstOrDefault
            ' stops at the first hit and yields Nothing for an empty or non-matching list.
            Return expanded.Select(Function(obj As BusinessObject) CType(obj, OrderFreeShippingText)).Where(function(obj) Match(obj)).FirstOrDefault()
        End Function

        '''<Summary>
        ''' Finds all objects in the list that matches the given expression
        '''</Summary>
        ''' <param name="Match">Predicate</param>
        ''' <returns>List of OrderFreeShippingText objects</returns>
        Public Function FindAll(ByVal Match As Predicate(Of OrderFreeShippingText)) As List(Of OrderFreeShippingText)
            ' Same flow as Find, but it collects every match instead of stopping at the first.
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderFreeShippingText))")

            ' Rejects a null predicate before expanding, as Find does.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' As in Find, matching is done over the list returned by Expand(), using the current
            ' filter.
            dim expanded as OrderFreeShippingTextList = Me.Expand()
            ' ToList materializes the matches into a new List, so the result is empty rather than
            ' Nothing when nothing matches.
            Return expanded.Select(Function(obj As BusinessObject) CType(obj, OrderFreeShippingText)).Where(function(obj) Match(obj)).ToList()
        End Function

        '''<Summary>
        ''' Expands the current list using the existing filter
        '''</Summary>
        ''' <returns>OrderFreeShippingTextList object</returns>
        Public shadows Function Expand() As OrderFreeShippingTextList
            ' Hides the base Expand so that callers, including Find and FindAll, get the typed
            ' list back.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")

            ' The cast requires the base Expand to return an OrderFreeShippingTextList instance;
            ' any other runtime type would make CType throw.
            Return CType(MyBase.Expand(), OrderFreeShippingTextList)
        End Function

        '''<Summary>
        ''' Expands the current list using a new filter. Returns a new list of OrderFreeShippingText objects 
        ''' which match the filter
        '''</Summary>
        ''' <param name="newFilter">new Filter</param>
        ''' <returns>OrderFreeShippingTextList object</returns>
        Public Shadows Function Expand(ByVal newFilter As Filter) As OrderFreeShippingTextList
            ' Typed wrapper over the base Expand that takes a replacement filter; the result type
            ' is this list.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            ' Casts the base result the same way as the parameterless Expand.
            Return CType(MyBase.Expand(newFilter), OrderFreeShippingTextList)
        End Function

        '''<Summary>
        ''' Expands the current list using a new filter. Returns a new list of OrderFreeShippingText objects
        ''' which match the filter
        '''</Summary>
        ''' <param name="newFilter">new Filter</param>
        ''' <returns>OrderFreeShippingTextList object</returns>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderFreeShippingTextList
            ' The append flag is passed through unchanged; how it combines the new filter with
            ' existing data is decided by the base Expand.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            ' Same cast requirement on the base result as the other Expand overloads.
            Return CType(MyBase.Expand(newFilter, append),OrderFreeShippingTextList) 
        End Function


        '''<Summary>
        ''' Fill OrderFreeShippingTextList from the database
        '''</Summary>
        Public Overridable Sub Fill(ByVal FreeShippingTextId As Long, ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
            ' Loads the rows identified by the three columns that InitializeSchema marks as key
            ' positions 1 to 3.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal FreeShippingTextId As Long,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")

            ' load based on args
            Me.Filter.Reset()
            ' The filter is reset before the three key conditions are added, so this load is
            ' driven by these arguments. Values go in as strings: a FreeShippingTextId of 42
            ' becomes "42".
            Me.Filter.Add("FreeShippingTextId", CStr(FreeShippingTextId))
            ' CStr on a value that is already a String has no effect; a Nothing argument is passed
            ' on as Nothing.
            Me.Filter.Add("OrganizationId", CStr(OrganizationId))
            ' OrganizationUnitId is the third key column, after FreeShippingTextId and
            ' OrganizationId.
            Me.Filter.Add("OrganizationUnitId", CStr(OrganizationUnitId))
            ' The base Fill runs the query with the filter just built.
            MyBase.Fill()
        End Sub

        '''<Summary>
        ''' Add a new OrderFreeShippingText to the OrderFreeShippingTextList
        '''</Summary>
        ''' <param name="Item">The OrderFreeShippingText to be added to this OrderFreeShippingTextList </param>
        ''' <returns>The index of the newly added OrderFreeShippingText</returns>
        Public Overridable Shadows Function Add(ByVal Item As OrderFreeShippingText) As Integer
            ' Appends an existing item and returns its index.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderFreeShippingText)")

            ' Upcasts to BusinessObject so that the base Add overload taking an object is the one
            ' called.
            MyBase.Add(CType(Item, BusinessObject))
            ' The index is derived from the count after adding, which assumes the base Add places
            ' the item last. For a list of 2, Count becomes 3 and 2 is returned.
            return Me.Count - 1
        End Function

        '''<Summary>
        ''' Add a new OrderFreeShippingText to the OrderFreeShippingTextList
        '''</Summary>
        Public Overridable Shadows Function Add() As OrderFreeShippingText
            ' Asks the base collection to create and add a new item, then returns it typed.
            _logger.Debug(Me.BusinessContext, "Executing Add()")

           ' The cast relies on the base Add creating an instance of the item type that
           ' InitializeClass registered.
           Return CType(MyBase.Add(), OrderFreeShippingText)

        End Function

        '''<Summary>
        ''' Removes a OrderFreeShippingText from the OrderFreeShippingTextList
        '''</Summary>
        Public Overridable Sub Remove(ByVal Item As OrderFreeShippingText)
            ' Typed wrapper; removal itself is done by the base collection.
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderFreeShippingText)")

            ' Upcasts so that the base Remove for BusinessObject is chosen.
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub


        '''<Summary>
        ''' Creates a new Schema object and adds it to the Schemas collection
        '''</Summary>
        '''<param name="strFullName">Optional Full Schema name</param>
        '''<param name="strItemCaption">Optional caption for child objects in the list.</param>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds one Schema describing the table, its columns and key, and registers it in
            ' Me.Schemas.
            _logger.Debug("Entering InitializeSchema")

            ' The schema is configured in full before it is added at the end of this method.
            Dim objSchema As New Schema()
            
            'set Schema.Name
            If Not (String.IsNullOrEmpty(strFullName)) Then
                ' A caller-supplied name wins; otherwise the name falls back to the list type
                ' recorded by InitializeClass.
                objSchema.Name = strFullName
            Else
                ' With no name given, the schema is named after the namespace-qualified type in
                ' _List, which is Nothing until InitializeClass has set it.
                objSchema.Name = _List.FullName
            End If
            
            'Set Schema.ItemCaption
            If Not (String.IsNullOrEmpty(strItemCaption)) Then
                ' A caller-supplied caption wins over the default, the same way the name does.
                objSchema.ItemCaption = strItemCaption
            Else
                ' Default caption used when none is passed in.
                objSchema.ItemCaption = "Order Free Shipping Text"
            End If
            ' Physical table that every column below maps to.
            objSchema.TableName = "ORD_FREE_SHIPPING_TEXT"
            ' Sets UsePrimarySearchGroup on the schema; its effect is decided by the Schema class.
            objSchema.UsePrimarySearchGroup = True
            ' Marks the database object as a table; the other schema settings describe the same
            ' object.
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


        ' Each block below fills one property-info object and then adds it to objSchema through
        ' the enclosing With.
        With objSchema
               
            
            ' Boolean flag column whose TypeRef is YES_NO.
            Dim oPropertyInfoActiveFlag as New BooleanValuePropertyInfo()
            With oPropertyInfoActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' The YES_NO TypeRef is applied as given; no default value is set for this flag.
                .TypeRef = "YES_NO"
                
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(oPropertyInfoActiveFlag)
               
            
            ' Required audit column holding a user id, limited to 20 characters.
            Dim oPropertyInfoAddedBy as New StringValuePropertyInfo()
            With oPropertyInfoAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                ' Marked required, unlike ChangedBy further down.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The 20-character limit matches ChangedBy, which shares the USER_ID TypeRef.
                .MaxLength = 20
            End With
            .Add(oPropertyInfoAddedBy)
               
            
            ' Required audit timestamp; ChangedOn, by contrast, is optional.
            Dim oPropertyInfoAddedOn as New DateValuePropertyInfo()
            With oPropertyInfoAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' The lowercase datetime TypeRef is shared by all four date columns in this
                ' schema.
                .TypeRef = "datetime"
                
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(oPropertyInfoAddedOn)
               
            
            ' Optional audit column, with the same 20-character USER_ID limit as AddedBy.
            Dim oPropertyInfoChangedBy as New StringValuePropertyInfo()
            With oPropertyInfoChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            .Add(oPropertyInfoChangedBy)
               
            
            ' Optional modification timestamp; no default is set here.
            Dim oPropertyInfoChangedOn as New DateValuePropertyInfo()
            With oPropertyInfoChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(oPropertyInfoChangedOn)
               
            
            ' Required Long column that starts at 0 through DefaultValue.
            Dim oPropertyInfoConcurrencyId as New LongValuePropertyInfo()
            With oPropertyInfoConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                
                .AccessModifier = AccessModifiers.Public
                ' Default of 0 for the concurrency counter.
                .DefaultValue = 0
            End With
            .Add(oPropertyInfoConcurrencyId)
               
            
            ' First part of the composite key, auto-numbered, with its number generated up front,
            ' which no other column in this schema sets.
            Dim oPropertyInfoFreeShippingTextId as New LongValuePropertyInfo()
            With oPropertyInfoFreeShippingTextId
                .Name = "FreeShippingTextId"
                .ColumnName = "FREE_SHIPPING_TEXT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Free Shipping Text Id"
                ' IsAutoNumbered set with IsNumberGeneratedUpfront = True below.
                .IsAutoNumbered = true
                .IsValueType = True
                .IsRequired = True
                ' Read-only on update, as are the other two key columns.
                .IsReadOnly.OnUpdate = True
                ' KeyPosition 1; OrganizationId and OrganizationUnitId take positions 2 and 3,
                ' matching the filter order used by Fill.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(oPropertyInfoFreeShippingTextId)
               
            
            ' Text column limited to 500 characters; the other three line-text columns have the
            ' same TypeRef and limit.
            Dim oPropertyInfoMobileLine1Text as New StringValuePropertyInfo()
            With oPropertyInfoMobileLine1Text
                .Name = "MobileLine1Text"
                .ColumnName = "MOBILE_LINE_1_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Mobile Line 1 Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500
            End With
            .Add(oPropertyInfoMobileLine1Text)
               
            
            ' Second mobile text line, with the same 500-character limit as the first.
            Dim oPropertyInfoMobileLine2Text as New StringValuePropertyInfo()
            With oPropertyInfoMobileLine2Text
                .Name = "MobileLine2Text"
                .ColumnName = "MOBILE_LINE_2_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Mobile Line 2 Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500
            End With
            .Add(oPropertyInfoMobileLine2Text)
               
            
            ' URL column capped at 150 characters, like WebShippingDetailUrl.
            Dim oPropertyInfoMobileShippingDetailUrl as New StringValuePropertyInfo()
            With oPropertyInfoMobileShippingDetailUrl
                .Name = "MobileShippingDetailUrl"
                .ColumnName = "MOBILE_SHIPPING_DETAIL_URL"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Mobile Shipping Detail URL"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "URL"
                
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 150
            End With
            .Add(oPropertyInfoMobileShippingDetailUrl)
               
            
            ' Second key column, required, read-only on update and capped at 8 characters.
            Dim oPropertyInfoOrganizationId as New StringValuePropertyInfo()
            With oPropertyInfoOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' Key position 2 of 3.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            .Add(oPropertyInfoOrganizationId)
               
            
            ' Third key column; it shares the ORG TypeRef and 8-character cap with OrganizationId.
            Dim oPropertyInfoOrganizationUnitId as New StringValuePropertyInfo()
            With oPropertyInfoOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' Key position 3, the last part of the composite key.
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            .Add(oPropertyInfoOrganizationUnitId)
               
            
            ' Required begin date that defaults to a server date.
            Dim oPropertyInfoWebDisplayBeginDate as New DateValuePropertyInfo()
            With oPropertyInfoWebDisplayBeginDate
                .Name = "WebDisplayBeginDate"
                .ColumnName = "WEB_DISPLAY_BEGIN_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Web Display Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                
                .AccessModifier = AccessModifiers.Public
                ' .Date keeps only the date part of ServerDateTime. The default is read once, when
                ' this schema is built, not each time a row is created.
                .DefaultValue = ServerDateTime.Date
            End With
            .Add(oPropertyInfoWebDisplayBeginDate)
               
            
            ' End date is optional and has no default, unlike the begin date.
            Dim oPropertyInfoWebDisplayEndDate as New DateValuePropertyInfo()
            With oPropertyInfoWebDisplayEndDate
                .Name = "WebDisplayEndDate"
                .ColumnName = "WEB_DISPLAY_END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Web Display End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                
                .AccessModifier = AccessModifiers.Public
            End With
            .Add(oPropertyInfoWebDisplayEndDate)
               
            
            ' Web text line, with the same limits as the mobile lines.
            Dim oPropertyInfoWebLine1Text as New StringValuePropertyInfo()
            With oPropertyInfoWebLine1Text
                .Name = "WebLine1Text"
                .ColumnName = "WEB_LINE_1_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Web Line 1 Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500
            End With
            .Add(oPropertyInfoWebLine1Text)
               
            
            ' Second web text line, limited to 500 characters.
            Dim oPropertyInfoWebLine2Text as New StringValuePropertyInfo()
            With oPropertyInfoWebLine2Text
                .Name = "WebLine2Text"
                .ColumnName = "WEB_LINE_2_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Web Line 2 Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500
            End With
            .Add(oPropertyInfoWebLine2Text)
               
            
            ' Web counterpart of MobileShippingDetailUrl, with the same 150-character limit.
            Dim oPropertyInfoWebShippingDetailUrl as New StringValuePropertyInfo()
            With oPropertyInfoWebShippingDetailUrl
                .Name = "WebShippingDetailUrl"
                .ColumnName = "WEB_SHIPPING_DETAIL_URL"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Web Shipping Detail URL"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "URL"
                
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 150
            End With
            .Add(oPropertyInfoWebShippingDetailUrl)
               End With
            
            ' Registers the finished schema only after all column infos have been added.
            Me.Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns the bindable property descriptors of the item type, whether or not that type
        ''' defines its own static PropertyDescriptors method.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Resolves the item type through the same mapping that InitializeClass uses for
            ' _ItemType.
            Dim ot = GetAPITypeForInterface(GetType(OrderFreeShippingText))
            ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class
            ' of the item type be found too.
            Dim m = ot.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
  
            ' Without such a method, the descriptors come from standard TypeDescriptor reflection
            ' over the item type.
            If m Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(ot)
            Else
                ' The method is static and takes no arguments, so it is invoked with Nothing for
                ' both the target and the parameters; its result is cast to
                ' PropertyDescriptorCollection.
                Return CType(m.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If

        End Function

    End Class

End Namespace
