#Region "Imports"
Imports System.ComponentModel
Imports Milerel.Contract.IContract
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
#End Region
Namespace MarketingInfo
''' <summary>
''' Collection of MarketingMarketDetail items stored in MKT_MARKET_DETAIL. The schema built in
''' InitializeSchema defines the key, lengths, capitalisation, defaults and the subsystem lookup for
''' each column.
''' </summary>
<Serializable(),
Description("MarketingMarketDetails"),
Bindable(True),
ListBindable(True)>
Public Class MarketingMarketDetails
    Inherits Milerel.API.Core.BusinessObjectCollection

    Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Constructor - no user parameters
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructor with user parameters
    ''' </summary>
    ''' <param name="UserId">UserId</param>
    ''' <param name="OrgId">Org Id</param>
    ''' <param name="OrgUnitId">Org Unit ID</param>
    ''' <remarks>Used to initialize the schema and runtime information</remarks>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Constructor that takes a name and parent business object as input (Specialized rules)
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Constructor that takes Serialization Info and Context
    ''' </summary>
    ''' <param name="info">SerializationInfo</param>
    ''' <param name="context">StreamingContext</param>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    '''	   Called from the constructor to initialize the class. 
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name already supplied, for example by the constructor taking a name and parent object,
        ' is kept. Only an empty name gets the default.
        If Me.Name.Length = 0 Then Me.Name = "MarketingMarketDetails"
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MarketingInfo
        'the list will be of this type
        _List = GetType(MarketingMarketDetails)
        ' _List must be assigned before this line because it is the value being mapped. The same
        ' applies to _Item and _ItemType below.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        'the item will be of this type
        _Item = GetType(MarketingMarketDetail)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    '''     Indexer method to locate an item in collection by its index
    ''' </summary>
    ''' <returns>Item</returns>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As MarketingMarketDetail
        Get
            ' An index outside 0 to Count - 1 gives Nothing instead of throwing, so callers must
            ' check the result for Nothing.
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), MarketingMarketDetail)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    '''     Searches for an item that matches the conditions defined by the specified predicate, and returns the first occurrence within the entire IList(Of(T)).
    ''' </summary>
    ''' <param name="Match">Perdicate </param>
    Public Function Find(Match As Predicate(Of MarketingMarketDetail)) As MarketingMarketDetail
        _Logger.Debug(MyBase.BusinessContext, "Executing Find(Match As Predicate(Of MarketingMarketDetail))")
        ' A null predicate is rejected before any load happens, so no database work is done for a
        ' call that cannot succeed.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' Searches whatever Expand() returns rather than only the items already in this instance,
        ' so the match runs against the collection as loaded with the current filters.
        Dim objListToSearch As MarketingMarketDetails = Expand()
        ' FirstOrDefault returns Nothing when no item matches. The predicate sees the items in the
        ' order the expanded collection holds them.
        Return objListToSearch.Select(Function(obj) CType(obj, MarketingMarketDetail)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    '''     Retrieves all the items that match the conditions defined by the specified predicate.
    ''' </summary>
    ''' <param name="Match">Perdicate </param>
    Public Function FindAll(Match As Predicate(Of MarketingMarketDetail)) As List(Of MarketingMarketDetail)
        _Logger.Debug(MyBase.BusinessContext, "Executing FindAll(Match As Predicate(Of MarketingMarketDetail))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' Loads through Expand() in the same way as Find. When nothing matches, an empty list is
        ' returned rather than Nothing.
        Dim objListToSearch As MarketingMarketDetails = Expand()
        Return objListToSearch.Select(Function(obj) CType(obj, MarketingMarketDetail)).Where(Function(obj) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Expands the collection - loads the collection from database after applying existing filters
    ''' </summary>
    ''' <returns>Loaded collection</returns>
    ''' <remarks>Used in cases we want to apped the filter values</remarks>
    Public Shadows Function Expand() As MarketingMarketDetails
        _Logger.Debug(MyBase.BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), MarketingMarketDetails)
    End Function

	''' <summary>
    ''' Expands the collection - loads the collection from database after applying existing filters
    ''' </summary>
	''' <param name="newFilter">Filter</param>
    ''' <returns>Loaded collection</returns>
    ''' <remarks>Used in cases we want to apped the filter values</remarks>
    Public Shadows Function Expand(ByVal newFilter As Filter) As MarketingMarketDetails
        _Logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), MarketingMarketDetails)
    End Function

	''' <summary>
    ''' Expands the collection - loads the collection from database after applying existing filters
    ''' </summary>
    ''' <returns>Loaded collection</returns>
    ''' <remarks>Used in cases we want to apped the filter values</remarks>
    Public Shadows Function Expand(ByVal newFilter As Filter, append As Boolean) As MarketingMarketDetails
        _Logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), MarketingMarketDetails)
    End Function

    ''' <summary>
    ''' Fill by primary key(s)
    ''' </summary>
    ''' <param name="MarketingMarketDetailId">Primary Key</param>
    Public Overridable Overloads Sub Fill(ByVal MarketingMarketDetailId As Long)
        _logger.Debug(MyBase.BusinessContext, "Executing Fill(ByVal MarketingMarketDetailId As Long)")
        ' Clears every filter set earlier so that only the key below restricts the load. Without
        ' the reset, older conditions would be combined with the key and could hide the row.
        MyBase.Filter.Reset()
        ' The key is stored as text, so 42 becomes "42".
        MyBase.Filter.Add("MarketingMarketDetailId", CStr(MarketingMarketDetailId))
        Me.Fill()
    End Sub

    ''' <summary>
    '''    Add a new item to the collection
    ''' </summary>
    ''' <param name="Item">New Item</param>
    ''' <returns>Index</returns>
    ''' <remarks>see Remove</remarks>
    Public Overridable Overloads Function Add(ByVal Item As MarketingMarketDetail) As Integer
        _Logger.Debug(MyBase.BusinessContext, "Execuint Add(ByVal Item As MarketingInfo.MarketingMarketDetail)")
        MyBase.Add(Item)
        ' Returns the last position after the add. For example, adding to a collection of 3 items
        ' returns 3.
        Return Me.Count - 1
    End Function

    ''' <summary>
    '''    Add a new item to the collection
    ''' </summary>
    ''' <returns>New item</returns>
    ''' <remarks>see Remove</remarks>
    Public Overridable Overloads Function Add() As MarketingMarketDetail
        _Logger.Debug(MyBase.BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), MarketingMarketDetail)
    End Function

    ''' <summary>
    '''    Removes the item.
    ''' </summary>
    ''' <param name="Item">Item to be removed.</param>
    ''' <remarks>see Add</remarks>
    Public Overridable Overloads Sub Remove(ByVal Item As MarketingMarketDetail)
        _Logger.Debug(MyBase.BusinessContext, "Executing Remove(ByVal Item As MarketingInfo.MarketingMarketDetail)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    '''	   Initializes the schema information.
    ''' </summary>
    ''' <remarks>
    '''     CalledByFramework - Internal function called by the Framework.
    ''' </remarks>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        Dim sch As Schema
        _logger.Debug("Entering InitializeSchema")
        sch = New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            sch.Name = strFullName
        Else
            ' With no name passed in, the schema name comes from _List, so _List must already be
            ' set (InitializeClass does this) or reading FullName fails.
            sch.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            sch.ItemCaption = strItemCaption
        Else
            sch.ItemCaption = "Marketing Market Detail"
        End If
        sch.TableName = "MKT_MARKET_DETAIL"
        sch.UsePrimarySearchGroup = True
        sch.DatabaseObjectType = DatabaseObjectTypeEnum.DatabaseTable
        Dim propMarketingMarketDetailId As New LongValuePropertyInfo
        With propMarketingMarketDetailId
            .Name = "MarketingMarketDetailId"
            .ColumnName = "MKT_MARKET_DETAIL_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Marketing Market Detail Id"
            .IsValueType = True
            ' This is the only property with a key position, so the key is this single column.
            ' Fill(Long) filters on exactly this name.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Both limits are 18 nines, which stays inside the Int64 range of about 9.22 × 10^18.
            .MinValue = -999999999999999999
            .MaxValue = 999999999999999999
        End With
        sch.Add(propMarketingMarketDetailId)
        Dim propOrganizationId As New StringValuePropertyInfo
        With propOrganizationId
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' MinLength 0 allows an empty organization id. Values are uppercased and limited to 8
            ' characters, the same as OrganizationUnitId.
            .MaxLength = 8
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        sch.Add(propOrganizationId)
        Dim propOrganizationUnitId As New StringValuePropertyInfo
        With propOrganizationUnitId
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        sch.Add(propOrganizationUnitId)
        Dim propMarketCode As New StringValuePropertyInfo
        With propMarketCode
            .Name = "MarketCode"
            .ColumnName = "MARKET_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Market Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' Market and product codes share a 24-character upper limit and uppercase rule. Data
            ' longer than 24 characters does not fit these rules.
            .MaxLength = 24
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        sch.Add(propMarketCode)
        Dim propParentProduct As New StringValuePropertyInfo
        With propParentProduct
            .Name = "ParentProduct"
            .ColumnName = "PARENT_PRODUCT"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Parent Product"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        sch.Add(propParentProduct)
        Dim propProductCode As New StringValuePropertyInfo
        With propProductCode
            .Name = "ProductCode"
            .ColumnName = "PRODUCT_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        sch.Add(propProductCode)
        Dim propAddedBy As New StringValuePropertyInfo
        With propAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' User ids for AddedBy and ChangedBy are limited to 20 characters and stored in
            ' uppercase.
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        sch.Add(propAddedBy)
        Dim propAddedOn As New DateValuePropertyInfo
        With propAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Only the date part of the server time is kept, so 14:30 becomes 00:00 of the same
            ' day. The value is read once when the schema is built, not per record.
            .DefaultValue = [Global].App.ServerDateTime.Date
        End With
        sch.Add(propAddedOn)
        Dim propChangedBy As New StringValuePropertyInfo
        With propChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        sch.Add(propChangedBy)
        Dim propChangedOn As New DateValuePropertyInfo
        With propChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
			' ChangedOn has no default, unlike AddedOn.
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        sch.Add(propChangedOn)
        Dim propConcurrencyId As New LongValuePropertyInfo
        With propConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' New records start at 0, the bottom of the allowed range. The upper limit is 12
            ' nines.
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        sch.Add(propConcurrencyId)
        Dim propSubsystem As New CodePropertyInfo
        With propSubsystem
            ' Valid subsystem values come from the stored-procedure lookup named below, not from a
            ' fixed list.
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.SqlLookupSP
            .LookupName = "AppSubsystemProductLookup"
            .Name = "Subsystem"
            .ColumnName = "SUBSYSTEM"
            .Type = GetType(System.String)
            ' CodeOnly marks the subsystem as a code property, unlike the Standard properties
            ' above.
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Subsystem"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "SUBSYSTEM_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The lookup is called with PRODUCT_FLAG set to "Y".
            .Parameters.Add(New CodeParameter("PRODUCT_FLAG", "Y", False))
        End With
        sch.Add(propSubsystem)
        ' The schema is registered only after every property has been added, so a half-built
        ' schema is never in Schemas.
        Me.Schemas.Add(sch)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Returns the property descriptors for the concrete item type that App maps from
    ''' MarketingMarketDetail. If that type has a public static PropertyDescriptors method,
    ''' including one inherited through FlattenHierarchy, that method's result is used. Otherwise
    ''' the result is the properties TypeDescriptor reports for the type. The method is invoked with
    ''' no instance and no arguments, so it must be static and take no parameters.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim interfaceType, targetType As Type
        Dim method As Reflection.MethodInfo

        'check to see whether we can invoke method on the target type if it exists
        'get the interface type for this class
        interfaceType = GetType(MarketingMarketDetail)

        'use the interface type to get the target type
        targetType = [Global].App.GetAPITypeForInterface(interfaceType)

        'look up the public static method on the target type
        method = targetType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        'if no method found then return the type's own properties
        If method Is Nothing Then Return TypeDescriptor.GetProperties(targetType)
        'set args to nothing and prepare to invoke method
        Return (CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection))
    End Function
#Region "Marketing Market Details Callbacks"

#End Region
End Class
End Namespace
