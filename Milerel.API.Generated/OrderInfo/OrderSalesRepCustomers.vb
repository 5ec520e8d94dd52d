Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.APIMGR
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.API.Core
' Namespaces.
Imports API = Milerel.API
Imports CORE = Milerel.API.Core
Imports Milerel.Common.Core

Namespace OrderInfo
        ''' <summary>
        ''' This collection manages <see cref="OrderSalesRepCustomer"></see> objects.  
        ''' </summary>
        ''' <remarks></remarks>
        <Serializable(), _
        Description("OrderSalesRepCustomers"), _
        Bindable(True), ListBindable(True)> _
        Public Class OrderSalesRepCustomers
            Inherits BusinessObjectCollection
            ' Initialize a new instance of the Milerel.Logging.Logger class.
            Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger


#Region "Constructors"
            ''' <summary>
            ''' Default Constructor - Create a new instance of the Milerel.API.Generated.OrderInfo.OrderSalesRepCustomers collection class.
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub New()
            End Sub
            ''' <summary>
            ''' Overloaded Constructor - Create a new instance of the Milerel.API.Generated.OrderInfo.OrderSalesRepCustomers collection class.
            ''' </summary>
            ''' <param name="UserId"></param>
            ''' <param name="OrgId"></param>
            ''' <param name="OrgUnitId"></param>
            ''' <remarks></remarks>
            Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
                MyBase.New(UserId, OrgId, OrgUnitId)
            End Sub
            ''' <summary>
            ''' Overloaded Constructor - Create a new instance of the Milerel.API.Generated.OrderInfo.OrderSalesRepCustomers collection class.
            ''' </summary>
            ''' <param name="Name">
            ''' Name.</param>
            ''' <param name="ParentObject">
            ''' Parent Object.</param>
            ''' <remarks>
            ''' </remarks>
            Public Sub New(Name As String, ParentObject As BusinessObject)
                MyBase.New(Name, ParentObject)
            End Sub
            Public Sub New(info As SerializationInfo, context As StreamingContext)
                ' Deserialization uses this constructor. The class declares no instance fields of
                ' its own, so the base rebuilds all state.
                MyBase.New(info, context)
            End Sub

#End Region 'Constructors

#Region "Overrides"

#End Region ' Overrides


            ''' <summary>
            ''' This method sets up information about the object as a whole.
            ''' </summary>
            ''' <remarks></remarks>
            Protected Overrides Sub InitializeClass()
                _logger.Debug("Entering InitializeClass()")
                ' A name passed through the named constructor is kept. The default applies only
                ' when the name is empty.
                If Name.Length = 0 Then
                    Name = "OrderSalesRepCustomers"
                End If
                MilerelNamespace = _
                    TIMSS.Enumerations.NamespaceEnum.OrderInfo
                ' _List and _Item hold the declared types. The matching entries hold the concrete
                ' API types that Global.App resolves for them, and the rest of the class works
                ' with both.
                _List = GetType(OrderSalesRepCustomers)
                _ListType = [Global].App.GetAPITypeForInterface(_List)
                _Item = GetType(OrderSalesRepCustomer)
                _ItemType = [Global].App.GetAPITypeForInterface(_Item)
                _logger.Debug("Exiting InitializeClass()")
            End Sub 'InitializeClass


            ''' <summary>
            ''' Access a member of the collection by its index.
            ''' </summary>
            ''' <param name="nIndex">
            ''' Index of object to retrieve from collection.</param>
            ''' <returns>
            ''' Object in collection at specified index.
            ''' </returns>
            Default Public Shadows ReadOnly Property Item( _
                    ByVal nIndex As Integer) As OrderSalesRepCustomer
                Get
                    ' Insure the index is valid.
                    If ((nIndex >= 0) _
                                And (nIndex < Count)) Then
                        ' Return the Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer object at the specified index.
                        Return CType(MyBase.Item(nIndex), OrderSalesRepCustomer)
                    End If
                    ' The index was not valid for the collection.
                    Return Nothing
                End Get
            End Property 'Item

            ''' <summary>
            ''' Search for and return the first <see cref="OrderSalesRepCustomer"></see> 
            ''' object in this Milerel.API.Generated.OrderInfo.OrderSalesRepCustomers that 
            ''' matches the specified predicate.
            ''' </summary>
            ''' <param name="Match">
            ''' Predicate for search comparison.</param>
            ''' <returns>
            ''' Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer object.  Null if not 
            ''' found.
            ''' </returns>
            Public Function Find( _
                    ByVal Match As Predicate(Of OrderSalesRepCustomer)) As OrderSalesRepCustomer
                ' The null check comes before Expand, so a missing predicate fails before any
                ' loading is done.
                _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderSalesRepCustomer))")
                If (Match Is Nothing) Then
                    Throw (New ArgumentNullException("Match"))
                End If
                ' Expand the Milerel.API.Generated.OrderInfo.OrderSalesRepCustomers collection.
                Dim OrderSalesRepCustomers As OrderSalesRepCustomers = Me.Expand
                ' Search for and return the first Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer 
                ' object found matching the specified search criteria.
                Return _
                    OrderSalesRepCustomers. _
                        Select(Function(obj) CType(obj, OrderSalesRepCustomer)).Where(Function(obj) Match(obj)).FirstOrDefault()
            End Function '[ find first ]

            ''' <summary>
            ''' Retrieves all <see cref="OrderSalesRepCustomer"></see> objects in this
            ''' Milerel.API.Generated.OrderInfo.OrderSalesRepCustomers that match the specified 
            ''' predicate.
            ''' </summary>
            ''' <param name="Match">
            ''' Predicate for search comparison.</param>
            ''' <returns>
            ''' List of zero or more Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer objects.
            ''' </returns>
            Public Function FindAll( _
                    ByVal Match As Predicate(Of OrderSalesRepCustomer)) As List(Of OrderSalesRepCustomer)
                ' The null check comes before Expand, so a missing predicate fails before any
                ' loading is done.
                _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderSalesRepCustomer))")
                If (Match Is Nothing) Then
                    Throw (New ArgumentNullException("Match"))
                End If
                ' Expand the Milerel.API.Generated.OrderInfo.OrderSalesRepCustomers collection.
                Dim OrderSalesRepCustomers As OrderSalesRepCustomers = Me.Expand
                ' Search for and return the Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer 
                ' objects found matching the specified search criteria.
                Return _
                    OrderSalesRepCustomers. _
                        Select(Function(obj) CType(obj, OrderSalesRepCustomer)).Where(Function(obj) Match(obj)).ToList()
            End Function '[ find all ]

            ''' <summary>
            ''' Populate this <see cref="OrderSalesRepCustomer"></see> objects with all 
            ''' Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer matching the 
            ''' current filter.
            ''' </summary>
            ''' <remarks>
            ''' All Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer objects retrieved from 
            ''' the database by this method are appended to any existing objects in the
            ''' Milerel.API.Generated.OrderInfo.OrderSalesRepCustomers.
            ''' </remarks>
            Public Overloads Function Expand() As OrderSalesRepCustomers
                _logger.Debug(Me.BusinessContext, "Executing Expand()")
                ' Call the base method to expand this collection.
                Return CType(MyBase.Expand(), OrderSalesRepCustomers)
            End Function 'Expand

            ''' <summary>
            ''' Populate this collection of <see cref="OrderSalesRepCustomer"></see> objects
            ''' with all OrderSalesRepCustomer objects matching the specified filter.
            ''' </summary>
            ''' <param name="newFilter">
            ''' A Filter containing query criteria.</param>
            ''' <remarks>
            ''' The filter passed to this method becomes the current filter for the 
            ''' <see cref="OrderSalesRepCustomer"></see> type.
            ''' All Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer objects retrieved from 
            ''' the database by this method are appended to any existing objects in the
            ''' Milerel.API.Generated.OrderInfo.OrderSalesRepCustomers.
            ''' </remarks>
            Public Overloads Function Expand( _
                    ByVal newFilter As Filter) As OrderSalesRepCustomers
                _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
                ' Call the base method to expand this collection.
                Return CType(MyBase.Expand(newFilter), OrderSalesRepCustomers)
            End Function 'Expand

            ''' <summary>
            ''' Populate this collection of <see cref="OrderSalesRepCustomer"></see> objects
            ''' with all OrderSalesRepCustomer objects matching the specified filter.
            ''' </summary>
            ''' <param name="newFilter">
            ''' A Filter containing query criteria.</param>
            ''' <param name="append">
            ''' Determines whether to append to the collection's internal list.  A value of 
            ''' False will overwrite the internal list with the retrieved data.</param>
            ''' <remarks>
            ''' The filter passed to this method becomes the current filter for the 
            ''' <see cref="OrderSalesRepCustomer"></see> type.
            ''' </remarks>
            Public Overloads Function Expand( _
                    ByVal newFilter As Filter, _
                    ByVal append As Boolean) As OrderSalesRepCustomers
                _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
                ' Call the base method to expand this collection.
                Return CType(MyBase.Expand(newFilter, append), OrderSalesRepCustomers)
            End Function 'Expand

            ''' <summary>
            ''' This method fills a collection with a single OrderSalesRepCustomer item. 
            ''' </summary>
            ''' <remarks>
            ''' The filter is reset prior to setting it to the value specified.  This
            ''' will cause any data in the collection to be cleared.
            ''' </remarks>
            Public Overridable Overloads Sub Fill(ByVal OrderSalesRepCustomerId As Long)
                _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderSalesRepCustomerId As Long)")
                ' Reset the filter.
                MyBase.Filter.Reset()
                ' Filter on this OrderSalesRepCustomerId.
                MyBase.Filter.Add( _
                    "OrderSalesRepCustomerId", _
                    CStr(OrderSalesRepCustomerId))
                ' Fill the collection based upon this filter.
                Fill()
            End Sub 'Fill


            ''' <summary>
            ''' This method adds a Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer object to 
            ''' this collection.
            ''' </summary>
            ''' <param name="Item">
            ''' The Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer object to add to the 
            ''' collection.
            ''' </param>
            ''' <remarks></remarks>
            Public Overridable Overloads Function Add( _
                    ByVal Item As OrderSalesRepCustomer) _
                        As Integer
                _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderSalesRepCustomer)")
                MyBase.Add(Item)
                ' The index returned is one less than the count after the add. If the collection
                ' holds 4 items after adding, the result is 3, the last position.
                Return (MyBase.Count - 1)
            End Function '[ overloaded add ]

            ''' <summary>
            ''' This method adds a new Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer object to 
            ''' this collection.
            ''' </summary>
            ''' <returns>
            ''' The Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer object added to the 
            ''' collection.
            ''' </returns>
            ''' <remarks></remarks>
            Public Overridable Overloads Function Add() As OrderSalesRepCustomer
                _logger.Debug(Me.BusinessContext, "Executing Add()")
                ' The base creates and adds the new item. The cast throws InvalidCastException if
                ' the base returns an object of another type.
                Return CType(MyBase.Add, OrderSalesRepCustomer)
            End Function '[ overloaded add ]

            ''' <summary>
            ''' This method removes a Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer 
            ''' object from this collection.
            ''' </summary>
            ''' <param name="Item">
            ''' The Milerel.API.Generated.OrderInfo.OrderSalesRepCustomer object to remove from 
            ''' the collection.</param>
            ''' <remarks></remarks>
            Public Overridable Overloads Sub Remove( _
                    ByVal Item As OrderSalesRepCustomer)
                _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderSalesRepCustomer)")
                MyBase.Remove(Item)
            End Sub '[ remove ]

            ''' <summary>
            ''' This method sets up schema information about the object's properties.
            ''' </summary>
            ''' <remarks></remarks>
            Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
                _logger.Debug("Entering InitializeSchema")
                Dim schema As Schema = New Schema
                ' An empty or Nothing full name falls back to the collection type's full name.
                If Not String.IsNullOrEmpty(strFullName) Then
                    schema.Name = strFullName
                Else
                    ' InitializeSchema reads _List, which InitializeClass sets. The class must be
                    ' initialized before the schema is built, or this line has no type to read.
                    schema.Name = _List.FullName
                End If

                ' An empty or Nothing caption falls back to "Order Sales Rep Customer".
                If Not String.IsNullOrEmpty(strItemCaption) Then
                    schema.ItemCaption = strItemCaption
                Else
                    schema.ItemCaption = "Order Sales Rep Customer"
                End If

                schema.TableName = "ORD_SALES_REP_CUSTOMER"
                ' The primary search group is switched on for this table.
                schema.UsePrimarySearchGroup = True
                schema.DatabaseObjectType = CORE.DatabaseObjectTypeEnum.Table

                ' The following code defines the properties for this object.
    #Region "Properties"
                Dim prpAddedBy As New StringValuePropertyInfo
                With prpAddedBy
                    .Name = "AddedBy"
                    .ColumnName = "ADDOPER"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Added by"
                    .IsValueType = True
                    ' AddedBy is required and capped at 20 characters. MinLength 0 places no lower
                    ' bound beyond the required check.
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "USER_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    .MaxLength = 20
                End With
                schema.Add(prpAddedBy)

                Dim prpAddedOn As New DateValuePropertyInfo
                With prpAddedOn
                    .Name = "AddedOn"
                    .ColumnName = "ADDDATE"
                    .Type = GetType(Date)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Added on"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "datetime"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                schema.Add(prpAddedOn)

                Dim prpChangedBy As New StringValuePropertyInfo
                ' Unlike AddedBy, ChangedBy is not marked required, so it may stay empty.
                ' ChangedOn is treated the same way.
                With prpChangedBy
                    .Name = "ChangedBy"
                    .ColumnName = "MODOPER"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Modified by"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "USER_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    .MaxLength = 20
                End With
                schema.Add(prpChangedBy)

                Dim prpChangedOn As New DateValuePropertyInfo
                With prpChangedOn
                    .Name = "ChangedOn"
                    .ColumnName = "MODDATE"
                    .Type = GetType(Date)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Modified on"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "datetime"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                End With
                schema.Add(prpChangedOn)

                Dim prpConcurrencyId As New LongValuePropertyInfo
                With prpConcurrencyId
                    .Name = "ConcurrencyId"
                    .ColumnName = "CONCURRENCY_ID"
                    .Type = GetType(Long)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Concurrency ID"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CONCURRENCY_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    ' New records start at 0. The allowed range is -999999999999 to 999999999999,
                    ' twelve digits either way.
                    .DefaultValue = 0
                    .MinValue = -999999999999
                    .MaxValue = 999999999999
                End With
                schema.Add(prpConcurrencyId)

                Dim prpCustomerId As New StringValuePropertyInfo
                With prpCustomerId
                    .Name = "MasterCustomerId"
                    .ColumnName = "MASTER_CUSTOMER_ID"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Customer ID"
                    .IsValueType = True
                    .IsRequired = True
                    ' The customer id can be set when a record is added but is read-only on
                    ' update. The key, organization, organization unit and sub customer id are
                    ' treated the same way.
                    .IsReadOnly.OnUpdate = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CUSTOMER_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    ' The maximum customer id length is read from the cached application parameter
                    ' CUSTOMER_ID_LENGTH under "CUS" each time the schema is built, so changing
                    ' that parameter changes this limit. CInt throws if the stored value is not
                    ' numeric.
                    .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), _
                                                                                                   "CUS", _
                                                                                                   "CUSTOMER_ID_LENGTH").ParameterValue)
                End With
                schema.Add(prpCustomerId)

                Dim prpOrderSalesRepCustomerId As New LongValuePropertyInfo
                With prpOrderSalesRepCustomerId
                    .Name = "OrderSalesRepCustomerId"
                    .ColumnName = "ORD_SALES_REP_CUSTOMER_ID"
                    .Type = GetType(Long)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Sales Rep ID"
                    ' The number is assigned automatically and is not generated upfront, so a new
                    ' item has no usable identifier until it is saved. MinValue 0 and MaxValue
                    ' 999999999999 allow up to twelve digits.
                    .IsAutoNumbered = True
                    .IsValueType = True
                    .IsRequired = True
                    .IsReadOnly.OnUpdate = True
                    ' This is the only property with a key position, so it alone identifies a row.
                    ' Fill(Long) filters on it for that reason.
                    .KeyPosition = 1
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "NUMERIC_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinValue = 0
                    .MaxValue = 999999999999
                End With
                schema.Add(prpOrderSalesRepCustomerId)

                Dim prpOrganizationId As New StringValuePropertyInfo
                With prpOrganizationId
                    .Name = "OrganizationId"
                    .ColumnName = "ORG_ID"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Organization"
                    .IsValueType = True
                    .IsRequired = True
                    .IsReadOnly.OnUpdate = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    ' Organization and organization unit share the ORG type reference and the same
                    ' 8-character limit.
                    .TypeRef = "ORG"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    .MaxLength = 8
                End With
                schema.Add(prpOrganizationId)

                Dim prpOrganizationUnitId As New StringValuePropertyInfo
                With prpOrganizationUnitId
                    .Name = "OrganizationUnitId"
                    .ColumnName = "ORG_UNIT_ID"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Org Unit"
                    .IsValueType = True
                    .IsRequired = True
                    .IsReadOnly.OnUpdate = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "ORG"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    .MaxLength = 8
                End With
                schema.Add(prpOrganizationUnitId)

                Dim prpSalesRepClassCode As New StringValuePropertyInfo
                With prpSalesRepClassCode
                    .Name = "SalesRepClassCode"
                    .ColumnName = "SALES_REP_CLASS_CODE"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Class"
                    .IsValueType = True
                    .IsRequired = True
                    ' Class and status codes are the only properties in this schema offered for
                    ' advanced search.
                    .IsAvailableforAdvancedSearch = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CODE_CODE"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    ' Class and status codes share the CODE_CODE type reference and a 24-character
                    ' limit.
                    .MaxLength = 24
                End With
                schema.Add(prpSalesRepClassCode)

                Dim prpSalesRepStatusCode As New StringValuePropertyInfo
                With prpSalesRepStatusCode
                    .Name = "SalesRepStatusCode"
                    .ColumnName = "SALES_REP_STATUS_CODE"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Status"
                    .IsValueType = True
                    .IsRequired = True
                    .IsAvailableforAdvancedSearch = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CODE_CODE"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinLength = 0
                    .MaxLength = 24
                End With
                schema.Add(prpSalesRepStatusCode)

                Dim prpSalesRepStatusDate As New DateValuePropertyInfo
                With prpSalesRepStatusDate
                    .Name = "SalesRepStatusDate"
                    .ColumnName = "SALES_REP_STATUS_DATE"
                    .Type = GetType(Date)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Status Date"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "datetime"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    ' The default is the server date with the time removed, taken once when the
                    ' schema is built. Records added later in a long-running process keep that
                    ' date as their default, not the current day.
                    .DefaultValue = [Global].App.ServerDateTime.Date
                End With
                schema.Add(prpSalesRepStatusDate)

                Dim prpSubCustomerId As New IntegerValuePropertyInfo
                With prpSubCustomerId
                    .Name = "SubCustomerId"
                    .ColumnName = "SUB_CUSTOMER_ID"
                    .Type = GetType(Integer)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Sub ID"
                    .IsValueType = True
                    .IsRequired = True
                    .IsReadOnly.OnUpdate = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "SUB_SEQUENCE"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    ' Sub customer id defaults to 0 and must lie between 0 and 999, so at most
                    ' three digits.
                    .DefaultValue = 0
                    .MinValue = 0
                    .MaxValue = 999
                End With
                schema.Add(prpSubCustomerId)

                ' Subsystem is neither required nor given a length limit in this schema.
                Dim prpSubsystem As New StringValuePropertyInfo
                With prpSubsystem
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
                End With
                schema.Add(prpSubsystem)


    #End Region

                ' Each call adds one schema, built from scratch, to Schemas.
                Me.Schemas.Add(schema)
                _logger.Debug("Exiting InitializeSchema")
            End Sub 'InitializeSchema

            Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
                ' Descriptors are taken from the concrete item type resolved for the declared item
                ' type, not from the declared type itself.
                Dim item_type As Type = [Global].App.GetAPITypeForInterface(GetType(OrderInfo.OrderSalesRepCustomer))
                ' FlattenHierarchy lets a public shared PropertyDescriptors method declared on a
                ' base class of the item type be found too. GetMethod throws
                ' AmbiguousMatchException if more than one public static overload has that name.
                Dim item_type_method As MethodInfo = item_type.GetMethod("PropertyDescriptors", BindingFlags.FlattenHierarchy Or BindingFlags.Public Or BindingFlags.Static)
                ' Without such a method, the descriptors come from the item type's own properties.
                If item_type_method Is Nothing Then
                    Return TypeDescriptor.GetProperties(item_type)
                Else
                    ' Invoke passes no target and no arguments, so the method found must be shared
                    ' and take no parameters. Any other signature throws when invoked.
                    Return CType(item_type_method.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
                End If
            End Function


        End Class
End Namespace
