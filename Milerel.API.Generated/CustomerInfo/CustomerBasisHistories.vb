Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo
''' <summary>
''' Typed collection of customer basis history records. It builds the CUS_BASIS_HISTORY schema,
''' filters by customer, category, start date and organization, and wraps the base lookup, search
''' and expansion with typed results.
''' </summary>
<Serializable()>
<System.ComponentModel.Description("CustomerBasisHistories")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class CustomerBasisHistories
Inherits BusinessObjectCollection


#Region " Class Member Declarations "


    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region


    REM ' default on init
    REM ' Feature 1110 
    REM ' 
    REM ' Can Recalculate Performa Order determines if Manual Invoice should be allowed to call Performa Order Recalculate action or not
    REM ' It will be dependent on the user clicking on the "Recalculate" Button
    Friend _CanRecalculatePerformaOrder As Boolean
    REM ' Master Customer with whom this history is associated.
    Friend _MasterCustomerId As String = String.Empty
    REM ' SubCustomer with whom this history is associated.
    Friend _SubCustomerId As Integer

#Region " Constructors / Initialization "

    ''' <summary>
    ''' Default class constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Contructs a business object collection with the target userid, orgid and orgunitid which will be used for authorization checks
    ''' </summary>
    ''' <param name="UserId">User Id</param>
    ''' <param name="OrgId">OrgId</param>
    ''' <param name="OrgUnitId">OrgUnitId</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Constructs a business object with the specified Name and Parent.  
    ''' <i>Note: this is used in the initialization of subobjects and
    ''' should not be used directly.</i>
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Constructs the business object with serialization information and context.
    ''' </summary>
    ''' <param name="info">Serialization information.</param>
    ''' <param name="context">Streaming context.</param>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub


    Protected Overrides Sub InitializeClass()

        _logger.Debug("Entering InitializeClass()")


        ' A name passed to the Name/ParentObject constructor is kept; the default applies only
        ' when the name is empty.
        If Name.Length = 0 Then Name = "CustomerBasisHistories"

        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo

        _List = GetType(CustomerBasisHistories)
        ' The list and item types used at run time come from App.GetAPITypeForInterface rather
        ' than from the declared types themselves.
        _ListType = App.GetAPITypeForInterface(_List)

        _Item = GetType(CustomerBasisHistory)
        _ItemType = App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")

    End Sub

#End Region

#Region " Object Navigation helpers "

    ''' <summary>
    ''' Shadows, not Overrides: code holding a BusinessObjectCollection reference reaches the base
    ''' Item, not this typed one.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerBasisHistory
        Get
            ' An index below 0 or at or past Count returns Nothing instead of throwing, so callers
            ' must check for Nothing.
            If nIndex >= 0 And nIndex < MyBase.Count() Then
                Return DirectCast(MyBase.Item(nIndex), CustomerBasisHistory)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Searches for an element that matches the conditions in the predicate.  Expands the collection if the element being searched for is not found in the current collection.
    ''' <para/> 
    ''' </summary>
    ''' <param name="Match">The System.Predicate(Of T) delegate that defines the conditions
    ''' of the elements to search for.</param>
    ''' <returns>The first element that matches the conditions defined by the specified predicate, if found; otherwise, the default value for type T. </returns>
    ''' <remarks></remarks>
    Public Shadows Function Find(ByVal Match As Predicate(Of CustomerBasisHistory)) As CustomerBasisHistory
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerBasisHistory))")

        ' A missing predicate throws before Expand, so no records are fetched for an invalid call.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' The search runs over the expanded collection, not only the items already loaded, so a
        ' call can fetch records. It returns Nothing when nothing matches.
        Dim businessColl As CustomerBasisHistories = Expand()
        Return System.Linq.Enumerable.FirstOrDefault(System.Linq.Enumerable.Where(System.Linq.Enumerable.Select(businessColl, Function(obj As BusinessObject) CType(obj, CustomerBasisHistory)), Function(obj As CustomerBasisHistory) Match(obj)))
    End Function

    ''' <summary>
    ''' Retrieves all the elements that match the conditions in the predicate.
    ''' </summary>
    ''' <param name="Match">The System.Predicate(Of T) delegate that defines the conditions
    ''' of the elements to search for.</param>
    ''' <returns>A List containing all the elements that match the conditions defined by the specified predicate, if found; otherwise, an empty list. </returns>
    ''' <remarks></remarks>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of CustomerBasisHistory)) As List(Of CustomerBasisHistory)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerBasisHistory))")

        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' Expands before filtering, like Find. The result is a new list, empty when nothing
        ' matches, and never Nothing.
        Dim businessColl As CustomerBasisHistories = Expand()
        Return System.Linq.Enumerable.ToList(System.Linq.Enumerable.Where(System.Linq.Enumerable.Select(businessColl, Function(obj As BusinessObject) CType(obj, CustomerBasisHistory)), Function(obj As CustomerBasisHistory) Match(obj)))
    End Function

#End Region

#Region " Collection Expansion "

    ''' <summary>
    ''' Expands the collection using the standard expansion logic.
    ''' </summary>
    ''' <returns>Expanded collection or empty collection if the collection
    ''' could not be expanded.</returns>
    ''' <remarks>Default filters and conditional expansion list will often limit the scope
    ''' of the expansion.</remarks>
    Shadows Function Expand() As CustomerBasisHistories
        _logger.Debug(BusinessContext, "Executing Expand()")
        ' Shadows hides the base Expand, so only calls made through a CustomerBasisHistories
        ' reference get this typed version.
        Return CType(MyBase.Expand(), CustomerBasisHistories)
    End Function

    ''' <summary>
    ''' Expands the collection using the standard expansion logic.
    ''' </summary>
    ''' <param name="NewFilter">A new filter to use in conjunction with the default filter</param>
    ''' <returns>Expanded collection or empty collection if the collection
    ''' could not be expanded.</returns>
    ''' <remarks>The filters applied will vary with the expansion list configuration.</remarks>
    Shadows Function Expand(ByVal newFilter As Filter) As CustomerBasisHistories
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), CustomerBasisHistories)
    End Function

    ''' <summary>
    ''' Expands the collection using the standard expansion logic.
    ''' </summary>
    ''' <param name="NewFilter">A new filter to use in the expansion</param>
    ''' <param name="Append">True to append to an existing collection or 
    ''' false to return a new collection.</param>
    ''' <returns>Expanded collection or empty collection if the collection
    ''' could not be expanded.</returns>
    ''' <remarks>The filters applied will vary with the expansion list configuration.</remarks>
    Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerBasisHistories
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), CustomerBasisHistories)
    End Function

    ''' <summary>
    ''' Used to properly filter the collection of customer basis histories.
    ''' </summary>
    ''' <param name="MasterCustomerId">Customer Id of the owner for which we use to fetch the history.</param>
    ''' <param name="SubCustomerId">Subcustomer for which we want to fetch the history.</param>
    ''' <param name="BasisCategoryCode">Basis Category (Transfer, Purchase etc.)</param>
    ''' <param name="StartDate">Entry date of basis history.</param>
    Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal BasisCategoryCode As String, ByVal StartDate As Date, ByVal OrganizationId As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal BasisCategoryCode As String,ByVal StartDate As Date,ByVal OrganizationId As String)")

        ' Clears any earlier conditions so that repeated Fill calls do not pile up filters; every
        ' call sets all five values again.
        Filter.Reset()
        Filter.Add("MasterCustomerId", MasterCustomerId)
        ' The filter takes string values, so the integer is converted, for example 0 becomes "0".
        Filter.Add("SubCustomerId", CStr(SubCustomerId))
        Filter.Add("BasisCategoryCode", BasisCategoryCode)
        ' CStr formats the date with the current culture and drops the time part when it is
        ' midnight, so the filter text for the same date can differ between cultures.
        Filter.Add("StartDate", CStr(StartDate))
        Filter.Add("OrganizationId", OrganizationId)

        ' Loads using the filter built above.
        Fill()
    End Sub
#End Region

#Region " Object Creation / Deletion "


    ''' <summary>
    ''' Adds an element to the collection.  
    ''' </summary>
    ''' <returns>The collection index of the new element.</returns>
    ''' <remarks></remarks>
    Public Overridable Shadows Function Add(ByVal Item As CustomerBasisHistory) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerBasisHistory)")

        MyBase.Add(Item)
        ' Assumes the base Add appends at the end, so the new item's index is Count - 1, for
        ' example 3 after adding to a collection of three.
        Return Count() - 1
    End Function


    ''' <summary>
    ''' Adds an element to the collection.  
    ''' </summary>
    ''' <returns>The new element added to the collection.</returns>
    ''' <remarks></remarks>
    Public Overridable Shadows Function Add() As CustomerBasisHistory
        _logger.Debug(BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), CustomerBasisHistory)
    End Function

    ''' <summary>
    ''' Removes an element from the collection.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Shadows Sub Remove(ByVal Item As CustomerBasisHistory)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerBasisHistory)")
        MyBase.Remove(Item)
    End Sub

#End Region

#Region " Schema "


    ''' <summary>
    ''' Initializes the schema for the collection.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        ' Builds one schema with the key, audit and code lookup properties and registers it in
        ' Schemas.
        _logger.Debug("Entering InitializeSchema")

        Dim boSchema As New Schema

        ' Null or empty arguments fall back to the class defaults.
        If Not String.IsNullOrEmpty(strFullName) Then
            boSchema.Name = strFullName
        Else
            ' Relies on _List having been set in InitializeClass; if this runs first, _List is
            ' Nothing and reading FullName throws.
            boSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            boSchema.ItemCaption = strItemCaption
        Else
            boSchema.ItemCaption = "Customer Basis History"
        End If

        boSchema.TableName = "CUS_BASIS_HISTORY"
        boSchema.UsePrimarySearchGroup = True

        boSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

        Dim strPropName As StringValuePropertyInfo
        strPropName = New StringValuePropertyInfo

        With strPropName
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Customer ID"

            .IsValueType = True
            .IsRequired = True
            ' The key has five parts, ordered by KeyPosition rather than by the order of Add
            ' calls: MasterCustomerId 1, SubCustomerId 2, BasisCategoryCode 3, StartDate 4,
            ' OrganizationId 5.
            .KeyPosition = 1
            .PropertySequenceNumber = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            ' The length limit is read from the CUS / CUSTOMER_ID_LENGTH application parameter
            ' each time the schema is built; CInt throws if that value is not numeric.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)

        End With
        boSchema.Add(strPropName)

        Dim intProp As IntegerValuePropertyInfo
        intProp = New IntegerValuePropertyInfo

        With intProp
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(System.Int32)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub ID"

            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2
            .PropertySequenceNumber = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinValue = 0
            ' SubCustomerId is limited to three digits, 0 to 999.
            .MaxValue = 999

        End With
        boSchema.Add(intProp)

        Dim dtpropDate As DateValuePropertyInfo
        dtpropDate = New DateValuePropertyInfo

        With dtpropDate
            .Name = "StartDate"
            .ColumnName = "START_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Start Date"


            .IsValueType = True
            .IsRequired = True
            ' StartDate is part of the key, so it can be set on insert but not changed on update.
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            ' The server date is read once, when the schema is built, not when each record is
            ' created.
            .DefaultValue = App.ServerDateTime.Date

        End With
        boSchema.Add(dtpropDate)

        strPropName = New StringValuePropertyInfo
        With strPropName
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization"


            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 5
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            ' Organization ids are limited to 8 characters.
            .MaxLength = 8

        End With
        boSchema.Add(strPropName)

        Dim datProp As DateValuePropertyInfo

        datProp = New DateValuePropertyInfo
        With datProp
            .Name = "EndDate"
            .ColumnName = "END_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "End Date"


            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        boSchema.Add(datProp)

        datProp = New DateValuePropertyInfo
        With datProp
            .Name = "BasisDate"
            .ColumnName = "BASIS_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Basis Date"


            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            ' Like StartDate, this default is the server date captured at schema build time.
            .DefaultValue = App.ServerDateTime.Date

        End With
        boSchema.Add(datProp)

        Dim decProp As DecimalValuePropertyInfo
        decProp = New DecimalValuePropertyInfo
        With decProp
            .Name = "BasisValue"
            .ColumnName = "BASIS_VALUE"
            .Type = GetType(System.Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Basis Value"

            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "AMOUNT"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            ' Allows 13 digits before the decimal point and 2 after, so the largest value is
            ' 9,999,999,999,999.99 in either sign.
            .MinValue = -9999999999999.99D
            .MaxValue = 9999999999999.99D

        End With
        boSchema.Add(decProp)

        strPropName = New StringValuePropertyInfo
        With strPropName
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added by"


            .IsValueType = True
            ' AddedBy is required, while ChangedBy has no such rule.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MaxLength = 20

        End With
        boSchema.Add(strPropName)

        datProp = New DateValuePropertyInfo
        With datProp
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added on"


            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        boSchema.Add(datProp)

        strPropName = New StringValuePropertyInfo
        With strPropName
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified by"


            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MaxLength = 20

        End With
        boSchema.Add(strPropName)


        datProp = New DateValuePropertyInfo
        With datProp
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified on"


            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        End With
        boSchema.Add(datProp)

        'New Concurrency field in DB, modify the code as per convention
        Dim longProp As LongValuePropertyInfo
        ' ConcurrencyId is stored as a 64-bit value, not a 32-bit integer.
        longProp = New LongValuePropertyInfo
        With longProp
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency ID"

            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinValue = 0
            ' Up to 12 digits; the literal is too large for Integer, so it is a Long.
            .MaxValue = 999999999999

        End With
        boSchema.Add(longProp)

        Dim codProp As CodePropertyInfo
        codProp = New CodePropertyInfo
        With codProp
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "BasisCategoryCode"
            .ColumnName = "BASIS_CATEGORY_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Basis Category"


            .IsValueType = True
            .IsRequired = True
            ' This is key part 3 even though it is added after the other key properties;
            ' KeyPosition sets the key order.
            .KeyPosition = 3
            .PropertySequenceNumber = 3
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Valid codes come from the application code lookup for subsystem MBR and type
            ' BASIS_CATEGORY.
            .Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
            .Parameters.Add(New CodeParameter("Type", "BASIS_CATEGORY", False))

        End With
        boSchema.Add(codProp)

        codProp = New CodePropertyInfo
        With codProp
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "BasisTypeCode"
            .ColumnName = "BASIS_TYPE_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Basis Type"


            .IsValueType = True
            .IsRequired = True
            .PropertySequenceNumber = 4
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Same lookup as the category code, but with type BASIS_TYPE. This code is required
            ' yet is not part of the key.
            .Parameters.Add(New CodeParameter("Subsystem", "MBR", False))
            .Parameters.Add(New CodeParameter("Type", "BASIS_TYPE", False))

        End With
        boSchema.Add(codProp)


        Schemas.Add(boSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

#End Region

#Region " Custom "

    ' This function dynamically invokes PropertyDescriptors from
    ' the generated version of the BOcol if it exists.
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim boColType As Type = App.GetAPITypeForInterface(GetType(CustomerBasisHistory))
        ' FlattenHierarchy lets a public static PropertyDescriptors method inherited by the
        ' resolved item type be found as well.
        Dim method As System.Reflection.MethodInfo = boColType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
        If (method Is Nothing) Then
            ' When the item type defines no such method, the descriptors come from the type's own
            ' public properties.
            Return System.ComponentModel.TypeDescriptor.GetProperties(boColType)
        Else
            ' The method is static, so it is invoked with no target and no arguments.
            Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

#End Region

#Region " Properties "

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property CanRecalculatePerformaOrder() As Boolean
        Get
            Return _CanRecalculatePerformaOrder
        End Get
        Set(ByVal value As Boolean)
            _CanRecalculatePerformaOrder = value
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property MasterCustomerId() As String
        Get
            Return _MasterCustomerId
        End Get
        Set(ByVal value As String)
            _MasterCustomerId = value
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property SubCustomerId() As Integer
        Get
            Return _SubCustomerId
        End Get
        Set(ByVal value As Integer)
            _SubCustomerId = value
        End Set
    End Property

#End Region

End Class

End Namespace
