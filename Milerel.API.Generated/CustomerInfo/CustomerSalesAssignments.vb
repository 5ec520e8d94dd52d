' Provides a typed collection of CustomerSalesAssignment items on top of the shared
' business-object collection base, along with the schema that maps each item property to a column
' of the CUS_SALES_ASSIGNMENT table. InitializeClass records the declared list and item types and
' resolves the types actually used through [Global].App. InitializeSchema builds one Schema with a
' property descriptor per column and registers it in Schemas; it reads _List, so InitializeClass
' must run first. Item, Expand, Fill, Add and Remove delegate to the base class and cast its
' results back to this collection or its item type. Find and FindAll search the collection that
' Expand() returns.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo
    ''' <summary>
    ''' The Serializable attribute works with the SerializationInfo constructor below. Bindable and
    ''' ListBindable expose the collection to component-model data binding.
    ''' </summary>
    <Serializable(), Description("CustomerSalesAssignments"), Bindable(True), ListBindable(True)>
    Public Class CustomerSalesAssignments
        Inherits Milerel.API.Core.BusinessObjectCollection

#Region "Constructors"
        ''' <summary>
        ''' One logger is shared by all instances. Most members use it to trace their entry at Debug
        ''' level; the constructors, Item and PropertyDescriptors do not log.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Parameterless constructor; any setup happens in the base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Hands the user, organization and organization-unit identifiers unchanged to the base
        ''' constructor, which decides how they are used.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds a collection under the given name with a parent object. Both values go unchanged
        ''' to the base constructor.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor in the standard .NET ISerializable shape. The base class
        ''' restores the state from info and context.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region " InitializeClass "
        ''' <summary>
        ''' Initialize the class properties.
        ''' </summary>
        ''' <remarks>
        ''' This sub is generated and DO NOT place custom code in this sub.
        ''' </remarks>               
        Protected Overrides Sub InitializeClass()
            ' Sets the identity of the collection: its name, its namespace, and the declared and
            ' resolved list and item types.
            _logger.Debug("Entering InitializeClass()")

            ' Name is replaced only when it is empty, so a name that is already set is kept and
            ' the type name serves only as the fallback.
            If Name.Length = 0 Then
                Name = "CustomerSalesAssignments"
            End If
            ' Tags the collection as belonging to the CustomerInfo namespace of the enumeration.
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo

            ' _List keeps the declared type, and _ListType keeps the type that
            ' [Global].App.GetAPITypeForInterface returns for it, so the two can differ.
            ' InitializeSchema reads _List.FullName as its default schema name, so this assignment
            ' must happen before the schema is built.
            _List = GetType(CustomerSalesAssignments)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            ' Uses the same declared/resolved pairing for the item type. PropertyDescriptors
            ' resolves the item type in the same way on its own, without reading these fields.
            _Item = GetType(CustomerSalesAssignment)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region

#Region " Dynamic Properties and Methods "

#Region " Item(s) "
        '''-------------------------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets a specific item from the Collection by index.
        ''' </summary>
        ''' <param name="nIndex"> The index of the item to retrieve. </param>
        '''-------------------------------------------------------------------------------------------------
        Public Default ReadOnly Property Item(ByVal nIndex As Integer) As CustomerSalesAssignment
            Get
                ' An out-of-range index gives Nothing instead of throwing, so callers must check
                ' for Nothing. For example, with Count = 3, indexes 0 to 2 return items, while -1
                ' or 3 return Nothing. And evaluates both comparisons, which is harmless here.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' CType throws InvalidCastException if the base holds an element that is not a
                    ' CustomerSalesAssignment.
                    Return CType(MyBase.Item(nIndex), CustomerSalesAssignment)
                End If
                Return Nothing
            End Get
        End Property

#End Region

#Region " Find & FindAll "
        '''-------------------------------------------------------------------------------------------------
        ''' <summary>
        '''     Finds an item in the Collection based on a set of conditions.
        ''' </summary>
        ''' <param name="Match"> The conditions by which to find a Collection item against. </param>
        ''' <example> Demonstrates how to find an item in a Collection.
        ''' <code>
        '''    class TestClass
        '''    {
        '''         TClass t1 = new Tclass();
        '''         TClass t2 = new Tclass();
        '''         TClass t3 = new Tclass();
        '''         TClassCollection tcc = new TclassCollection();
        '''         
        '''         tcc.Add(t1);
        '''         tcc.Add(t2);
        '''         tcc.Add(t3);
        '''         
        '''         TClass MyTClass = tcc.Find(delegate(TClass t) { return t.TProperty == MyValue; });
        '''    }
        ''' </code>
        ''' </example>
        '''-------------------------------------------------------------------------------------------------
        Public Function Find(ByVal Match As Predicate(Of CustomerSalesAssignment)) As CustomerSalesAssignment
            ' Returns the first element that satisfies Match, or Nothing if none does.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerSalesAssignment))")
            ' A null predicate is rejected before Expand is called, so no load or expansion
            ' happens for an invalid call.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over what Expand() returns with the default filter, not over Me as
            ' it stands. Whatever Expand loads or applies therefore decides which items are
            ' candidates.
            Dim objList As CustomerSalesAssignments = Me.Expand()

            ' Elements are cast and tested in collection order. Because LINQ evaluates lazily,
            ' Match stops being called after the first hit. An empty collection, or one with no
            ' match, yields Nothing.
            Return objList.Select(Function(obj) CType(obj, CustomerSalesAssignment)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()

        End Function

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>
        '''     Finds all items in the Collection based on a set of conditions.
        ''' </summary>
        ''' <param name="Match"> The conditions by which to find Collection items against. </param>
        ''' <example> Demonstrates how to find items in a Collection.
        ''' <code>
        '''    class TestClass
        '''    {
        '''         TClass t1 = new Tclass();
        '''         TClass t2 = new Tclass();
        '''         TClass t3 = new Tclass();
        '''         TClassCollection tcc = new TclassCollection();
        '''         
        '''         tcc.Add(t1);
        '''         tcc.Add(t2);
        '''         tcc.Add(t3);
        '''         
        '''         List(of TClass) MyTClassList = tcc.FindAll(delegate(TClass t) { return t.TProperty == MyValue; });
        '''    }
        ''' </code>
        ''' </example>
        '''-------------------------------------------------------------------------------------------------
        Public Function FindAll(ByVal Match As Predicate(Of CustomerSalesAssignment)) As List(Of CustomerSalesAssignment)
            ' Returns every element that satisfies Match, in collection order.
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerSalesAssignment))")
            ' As in Find, a missing predicate throws before any expansion takes place.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The candidates again come from Expand() with the default filter, so Find and FindAll
            ' always search the same set.
            Dim objList As CustomerSalesAssignments = Me.Expand()

            ' ToList builds a new List, so adding or removing entries in the result does not
            ' change this collection. When nothing matches, the result is an empty list, never
            ' Nothing.
            Return objList.Select(Function(obj) CType(obj, CustomerSalesAssignment)).Where(Function(obj) Match.Invoke(obj)).ToList()

        End Function
#End Region

#Region " Expand "

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>
        '''     Expand list with default filter.
        ''' </summary>
        ''' <example> Demonstrates how to expand a list.
        ''' <code>
        '''     class TestClass
        '''     {
        '''         CustomerSalesAssignments MyCustomerSalesAssignments = new CustomerSalesAssignments();
        '''         
        '''         MyCustomerSalesAssignments = MyCustomerSalesAssignments.Expand();
        '''     }
        ''' </code>
        ''' </example>
        '''-------------------------------------------------------------------------------------------------
        Public Shadows Function Expand() As CustomerSalesAssignments
            ' Shadows hides the base Expand by name, which lets this version return the typed
            ' collection. A call made through a base-typed reference still reaches the base method
            ' and gets its untyped result.
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' The cast assumes the base returns an instance of this collection type; any other
            ' type raises InvalidCastException.
            Return CType(MyBase.Expand, CustomerSalesAssignments)
        End Function

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>
        '''     Expand list with supplied filter.
        ''' </summary>
        ''' <example> Demonstrates how to expand a list.
        ''' <code>
        '''     class TestClass
        '''     {
        '''         CustomerSalesAssignments MyCustomerSalesAssignments = new CustomerSalesAssignments();
        '''         
        '''         MyCustomerSalesAssignments = MyCustomerSalesAssignments.Expand(MyFilter);
        '''     }
        ''' </code>
        ''' </example>
        ''' <param name="newFilter"> The filter condition by which to include/exclude entities in the expansion. </param>
        '''-------------------------------------------------------------------------------------------------
        Public Shadows Function Expand(newFilter As Milerel.API.Core.Filter) As CustomerSalesAssignments
            ' Same typed wrapper, passing the caller's filter straight to the base. The filter
            ' itself is not checked here.
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CustomerSalesAssignments)
        End Function

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>
        '''     Expand list with supplied filter, and append to existing results.
        ''' </summary>
        ''' <example> Demonstrates how to expand a list and append to an existing result.
        ''' <code>
        '''     class TestClass
        '''     {
        '''         CustomerSalesAssignments MyCustomerSalesAssignments = new CustomerSalesAssignments();
        '''         Filter MyFilter = new Filter();
        '''         
        '''         MyCustomerSalesAssignments.Expand(MyFilter);
        '''         MyFilter.Clear();
        '''         MyFilter.Add("FindMe");
        '''         MyCustomerSalesAssignments.Expand(MyFilter, true);
        '''     }
        ''' </code>
        ''' </example>
        ''' <param name="newFilter"> The filter condition by which to include/exclude entities in the expansion. </param>
        ''' <param name="append"> Whether or not to append the the existing entities to the expanded entities, or just replace them. </param>
        '''-------------------------------------------------------------------------------------------------
        Public Shadows Function Expand(newFilter As Milerel.API.Core.Filter, append As Boolean) As CustomerSalesAssignments
            ' The append flag is passed through unchanged. Whether existing entities are kept or
            ' replaced is decided entirely by the base Expand.
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), CustomerSalesAssignments)
        End Function

#End Region

#Region " Fill "

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>
        '''     Fill a list with the specified keys.
        ''' </summary>
        '''-------------------------------------------------------------------------------------------------
        Public Overridable Overloads Sub Fill(ByVal CustomerSalesAssignmentId As Long)
            ' Loads the collection by its key column, CustomerSalesAssignmentId, which is declared
            ' with KeyPosition 1 in the schema.
            _logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerSalesAssignmentId As Long)")
            ' The filter is reset before the key condition is added, so conditions left from an
            ' earlier call do not carry into this load.
            Filter.Reset()
            ' The key is added as text: an id of 42 becomes "42", and -7 becomes "-7".
            Filter.Add("CustomerSalesAssignmentId", CStr(CustomerSalesAssignmentId))
            ' The parameterless base Fill then runs with the filter just prepared.
            Fill()
        End Sub

#End Region

#Region " Add "
        '''-------------------------------------------------------------------------------------------------
        ''' <summary>
        '''     Append an item to the list.
        ''' </summary>
        ''' <param name="Item"> The item to add to the list.  </param>
        ''' <example> Demonstrates how to append a list.
        ''' <code>
        '''     class TestClass
        '''     {
        '''         CustomerSalesAssignments MyCustomerSalesAssignments = new CustomerSalesAssignments();
        '''         CustomerSalesAssignment NewCustomerSalesAssignment = new CustomerSalesAssignment();
        '''         
        '''         MyCustomerSalesAssignments.Fill();
        '''         MyCustomerSalesAssignments.Add(NewCustomerSalesAssignment);
        '''         
        '''         MyCustomerSalesAssignments.Save();
        '''     }
        ''' </code>
        ''' </example>
        ''' <returns> The index of the added item. </returns>
        '''-------------------------------------------------------------------------------------------------
        Public Overridable Overloads Function Add(Item As CustomerSalesAssignment) As Integer
            ' Returns Count - 1 as the new index, which assumes the base Add appends at the end.
            ' For example, 3 items before the call give Count = 4 after it, so the method returns
            ' 3.
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerSalesAssignment)")
            MyBase.Add(Item)
            Return Count - 1
        End Function

        '''-------------------------------------------------------------------------------------------------
        ''' <summary>
        '''     Append and return a new item to the list.
        ''' </summary>
        ''' <example> Demonstrates how to return a new item in a list during an add.
        ''' <code>
        '''     class TestClass
        '''     {
        '''         CustomerSalesAssignments MyCustomerSalesAssignments = new CustomerSalesAssignments();
        '''         
        '''         MyCustomerSalesAssignments.Fill();
        '''         CustomerSalesAssignment MyNewCustomerSalesAssignment = MyCustomerSalesAssignments.Add()    
        '''         MyCustomerSalesAssignments.Save();
        '''     }
        ''' </code>
        ''' </example>
        ''' <returns> A reference to the added item. </returns> 
        '''-------------------------------------------------------------------------------------------------
        Public Overridable Overloads Function Add() As CustomerSalesAssignment
            ' The base creates and appends a new element; the cast returns it as a typed item, so
            ' the caller can set its fields before saving.
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), CustomerSalesAssignment)
        End Function

#End Region

#Region " Remove "
        '''-------------------------------------------------------------------------------------------------
        ''' <summary>
        '''     Remove an item from the list.
        ''' </summary>
        ''' <param name="Item"> A reference to the item to remove from the list. </param>
        ''' <example> Demonstrates how to remove an item from a list.
        ''' <code>
        '''     class TestClass
        '''     {
        '''         CustomerSalesAssignments MyCustomerSalesAssignments = new CustomerSalesAssignments();
        '''         Filter MyFilter = new Filter();
        '''         
        '''         MyFilter.Add("FindMe");
        '''         MyCustomerSalesAssignments.Fill(MyFilter);
        '''         MyCustomerSalesAssignments.Remove(MyCustomerSalesAssignments[0]);
        '''         MyCustomerSalesAssignments.Save();
        '''     }
        ''' </code>
        ''' </example>
        '''-------------------------------------------------------------------------------------------------
        Public Overridable Overloads Sub Remove(Item As CustomerSalesAssignment)
            ' Removal is delegated to the base with the typed item; no check is made here that the
            ' item belongs to this collection.
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerSalesAssignment)")
            MyBase.Remove(Item)
        End Sub

#End Region

#End Region

#Region " InitializeSchema "
        ''' <summary>
        ''' Initialize the schema properties.
        ''' </summary>
        ''' <remarks>
        ''' This sub is generated and DO NOT place custom code in this sub.
        ''' </remarks>               
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds one Schema that maps each item property to a column and sets its type, limits
            ' and flags. It then registers the schema in Schemas.
            _logger.Debug("Entering InitializeSchema")
            Dim sm As New Schema()

            ' IsNullOrEmpty treats Nothing and "" alike, so either one falls back to the default.
            ' A non-empty argument overrides the default for this schema only.
            If Not String.IsNullOrEmpty(strFullName) Then
                sm.Name = strFullName
            Else
                ' The default name is _List.FullName, which InitializeClass must already have set.
                sm.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                sm.ItemCaption = strItemCaption
            Else
                sm.ItemCaption = "Customer Sales Assignment"
            End If
            ' Fixes the backing object as the CUS_SALES_ASSIGNMENT table and turns on the primary
            ' search group.
            sm.TableName = "CUS_SALES_ASSIGNMENT"
            sm.UsePrimarySearchGroup = True
            sm.DatabaseObjectType = DatabaseObjectTypeEnum.Table


#Region " CustomerSalesAssignmentId "
            ' Key property: auto-numbered, required, and read-only on update, with key position 1.
            ' Its range runs from -999999999999 to 999999999999, twelve digits on each side of
            ' zero.
            Dim _CustomerSalesAssignmentId As New LongValuePropertyInfo()

            With _CustomerSalesAssignmentId
                .Name = "CustomerSalesAssignmentId"
                .ColumnName = "CUS_SALES_ASSIGNMENT_ID"
                .Type = GetType(Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer Sales Assignment Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999

            End With

            sm.Add(_CustomerSalesAssignmentId)

#End Region

#Region " OrganizationId "
            ' OrganizationId and the OrganizationUnitId below are both required strings of at most
            ' 8 characters and share the ORG type reference.
            Dim _OrganizationId As New StringValuePropertyInfo()

            With _OrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8

            End With

            sm.Add(_OrganizationId)

#End Region

#Region " OrganizationUnitId "
            Dim _OrganizationUnitId As New StringValuePropertyInfo()

            With _OrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8

            End With

            sm.Add(_OrganizationUnitId)

#End Region

#Region " MasterCustomerId "
            ' Required customer id. Unlike the other strings, its maximum length is not fixed in
            ' code.
            Dim _MasterCustomerId As New StringValuePropertyInfo()

            With _MasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The maximum length is read from the cached application parameter CUS /
                ' CUSTOMER_ID_LENGTH, using a new BusinessContext, when the schema is built. CInt
                ' throws if the stored value is not numeric. A later change to the parameter does
                ' not reach a schema that was already built.
                .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)

            End With

            sm.Add(_MasterCustomerId)

#End Region

#Region " SubCustomerId "
            ' A required integer limited to -999 through 999, unlike the Int64 id columns above.
            Dim _SubCustomerId As New IntegerValuePropertyInfo()

            With _SubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999

            End With

            sm.Add(_SubCustomerId)

#End Region

#Region " SalesTerritory "
            ' No IsRequired is set, so this property is optional; it holds up to 24 characters.
            Dim _SalesTerritory As New StringValuePropertyInfo()

            With _SalesTerritory
                .Name = "SalesTerritory"
                .ColumnName = "SALES_TERRITORY"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sales Territory"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24

            End With

            sm.Add(_SalesTerritory)

#End Region

#Region " Subsystem "
            ' An optional code of up to 4 characters.
            Dim _Subsystem As New StringValuePropertyInfo()

            With _Subsystem
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Subsystem"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 4

            End With

            sm.Add(_Subsystem)

#End Region

#Region " SalesForceAutomationSalesRepSubsystemID "
            ' This id and the two other Int64 ids below share a range of 0 to 999999999999. Unlike
            ' the key and ConcurrencyId, they reject negative values, and none of them is
            ' required.
            Dim _SalesForceAutomationSalesRepSubsystemID As New LongValuePropertyInfo()

            With _SalesForceAutomationSalesRepSubsystemID
                .Name = "SalesForceAutomationSalesRepSubsystemID"
                .ColumnName = "SFA_SALES_REP_SUBSYSTEM_ID"
                .Type = GetType(Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sales Force Automation Sales Rep Subsystem Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999

            End With

            sm.Add(_SalesForceAutomationSalesRepSubsystemID)

#End Region

#Region " SalesForceAutomationSalesTerritorySalesRepID "
            Dim _SalesForceAutomationSalesTerritorySalesRepID As New LongValuePropertyInfo()

            With _SalesForceAutomationSalesTerritorySalesRepID
                .Name = "SalesForceAutomationSalesTerritorySalesRepID"
                .ColumnName = "SFA_SALES_TERRITORY_SALES_REP_ID"
                .Type = GetType(Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sales Force Automation SalesTerritory Sales Rep Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999

            End With

            sm.Add(_SalesForceAutomationSalesTerritorySalesRepID)

#End Region

#Region " ActiveFlag "
            ' ActiveFlag has no DefaultValue, unlike the three Map flags below, which default to
            ' False.
            Dim _ActiveFlag As New BooleanValuePropertyInfo()

            With _ActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With

            sm.Add(_ActiveFlag)

#End Region

#Region " BeginDate "
            ' BeginDate is required, while EndDate below is optional.
            Dim _BeginDate As New DateValuePropertyInfo()

            With _BeginDate
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With

            sm.Add(_BeginDate)

#End Region

#Region " EndDate "
            Dim _EndDate As New DateValuePropertyInfo()

            With _EndDate
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With

            sm.Add(_EndDate)

#End Region

#Region " MapToAddressFlag "
            ' MapToAddressFlag and the two flags after it are optional booleans of type YES_NO
            ' that start as False.
            Dim _MapToAddressFlag As New BooleanValuePropertyInfo()

            With _MapToAddressFlag
                .Name = "MapToAddressFlag"
                .ColumnName = "MAP_TO_ADDRESS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Map To Address"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False

            End With

            sm.Add(_MapToAddressFlag)

#End Region

#Region " MapToCustomerClassFlag "
            Dim _MapToCustomerClassFlag As New BooleanValuePropertyInfo()

            With _MapToCustomerClassFlag
                .Name = "MapToCustomerClassFlag"
                .ColumnName = "MAP_TO_CUSTOMER_CLASS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Map To Customer Class"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False

            End With

            sm.Add(_MapToCustomerClassFlag)

#End Region

#Region " MapToCustomerDemographicFlag "
            Dim _MapToCustomerDemographicFlag As New BooleanValuePropertyInfo()

            With _MapToCustomerDemographicFlag
                .Name = "MapToCustomerDemographicFlag"
                .ColumnName = "MAP_TO_CUSTOMER_DEMOGRAPHIC_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Map To Customer Demographic"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False

            End With

            sm.Add(_MapToCustomerDemographicFlag)

#End Region

#Region " Comments "
            ' Free text of up to 2000 characters, of type COMMENTS_LONG.
            Dim _Comments As New StringValuePropertyInfo()

            With _Comments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000

            End With

            sm.Add(_Comments)

#End Region

#Region " SalesForceAutomationSalesTerritoryMappingId "
            ' An optional mapping id, with the same 0 to 999999999999 range as the other non-key
            ' Int64 ids.
            Dim _SalesForceAutomationSalesTerritoryMappingId As New LongValuePropertyInfo()

            With _SalesForceAutomationSalesTerritoryMappingId
                .Name = "SalesForceAutomationSalesTerritoryMappingId"
                .ColumnName = "SFA_SALES_TERRITORY_MAPPING_ID"
                .Type = GetType(Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sales Force Automation Sales Territory Mapping Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999

            End With

            sm.Add(_SalesForceAutomationSalesTerritoryMappingId)

#End Region

#Region " AddedBy "
            ' The audit columns ADDOPER and ADDDATE are required, while their MODOPER and MODDATE
            ' counterparts below are optional. The operator columns hold up to 20 characters each.
            Dim _AddedBy As New StringValuePropertyInfo()

            With _AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20

            End With

            sm.Add(_AddedBy)

#End Region

#Region " AddedOn "
            Dim _AddedOn As New DateValuePropertyInfo()

            With _AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With

            sm.Add(_AddedOn)

#End Region

#Region " ChangedBy "
            Dim _ChangedBy As New StringValuePropertyInfo()

            With _ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20

            End With

            sm.Add(_ChangedBy)

#End Region

#Region " ChangedOn "
            Dim _ChangedOn As New DateValuePropertyInfo()

            With _ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With

            sm.Add(_ChangedOn)

#End Region

#Region " ConcurrencyId "
            ' A required Int64 with the same signed twelve-digit range as the key.
            Dim _ConcurrencyId As New LongValuePropertyInfo()

            With _ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999

            End With

            sm.Add(_ConcurrencyId)

#End Region

#Region " SalesAssignmentTypeCode "
            ' Declared as a code property rather than a plain value. Its values come from
            ' AppCodeLookup, narrowed by the Type parameter SALES_ASSIGNMENT_TYPE, and it is
            ' required.
            Dim _SalesAssignmentTypeCode As New CodePropertyInfo()

            With _SalesAssignmentTypeCode
                .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "SalesAssignmentTypeCode"
                .ColumnName = "SALES_ASSIGNMENT_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Sales Assignment Type Code"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Type", "SALES_ASSIGNMENT_TYPE", False))

            End With

            sm.Add(_SalesAssignmentTypeCode)

#End Region

#Region " IsAddedFromValidationIssue "
            ' This property and IsAutoCreateSalesAssignUpdate below have no ColumnName or TypeRef,
            ' so this schema maps neither of them to a table column. Both default to False.
            Dim _IsAddedFromValidationIssue As New BooleanValuePropertyInfo()

            With _IsAddedFromValidationIssue
                .Name = "IsAddedFromValidationIssue"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Is Added From Validation Issue"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False

            End With

            sm.Add(_IsAddedFromValidationIssue)

#End Region

#Region " IsAutoCreateSalesAssignUpdate "
            Dim _IsAutoCreateSalesAssignUpdate As New BooleanValuePropertyInfo()

            With _IsAutoCreateSalesAssignUpdate
                .Name = "IsAutoCreateSalesAssignUpdate"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Is Auto Create Sales Assign Update"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False

            End With

            sm.Add(_IsAutoCreateSalesAssignUpdate)

#End Region

            ' The schema is registered only after every property has been added. Each call adds
            ' one more Schema to Schemas.
            Schemas.Add(sm)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

#Region " PropertyDescriptors "

        ''' <summary>
        ''' Shared helper that returns property descriptors for the item type that [Global].App
        ''' resolves, not for the declared CustomerSalesAssignment type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerSalesAssignment))
            ' FlattenHierarchy lets the lookup find a public static PropertyDescriptors method
            ' that is inherited from a base type. Because GetMethod is called by name alone, it
            ' throws AmbiguousMatchException if more than one overload matches.
            Dim MyPropertyInfo As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)

            ' When the resolved type has no such method, TypeDescriptor.GetProperties supplies the
            ' standard component-model descriptors.
            If MyPropertyInfo Is Nothing Then
                Return TypeDescriptor.GetProperties(t)
            Else
                ' The method is invoked as a static method with no arguments, and its result must
                ' be a PropertyDescriptorCollection or the cast throws.
                Return CType(MyPropertyInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class
End Namespace
