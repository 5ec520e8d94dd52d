' Provides a typed collection of product account rows stored in the PRODUCT_ACCOUNT table, built
' on the framework's BusinessObjectCollection. InitializeClass records the list and item types and
' resolves the concrete API types mapped to them. InitializeSchema then builds one schema and
' registers it in Schemas: the column map, value ranges, lookups and relationships to GL account
' masters, products, order details and revenue distributions. Fill(ProductId, EffectiveBeginDate)
' rewrites the collection's shared Filter before the base load runs. Find and FindAll search the
' result of Expand rather than the items already held. Most other public members log and then
' forward to the base class under typed signatures.
Imports System
Imports TIMSS
Imports TIMSS.Enumerations
Imports System.Data
Imports Milerel.Logging
Imports System.Reflection
Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports TIMSS.Shared.Messaging
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports TIMSS.Shared.Configuration
Imports Milerel.Common.Core

Namespace ProductInfo

''' <summary>
''' Strongly typed collection of ProductAccount items. It shadows the base indexer, Find, FindAll
''' and Expand so callers get ProductAccount and ProductAccounts back instead of base types. It also
''' overloads Fill, Add and Remove with typed parameters. Serializable lets instances pass through
''' the runtime serializer, and Bindable and ListBindable mark the class for data binding.
''' </summary>
<Description("ProductAccounts")> _
<Serializable()> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class ProductAccounts
    Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' One logger shared by every instance of this class. Debug entries mark entry into and exit
    ''' from each operation, with the business context attached in instance methods that have one.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Creates a collection with no user, organisation or parent context; all setup is left to the
    ''' base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user, organisation and organisation unit identifiers to the base unchanged.
    ''' </summary>
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Passes a name and an owning business object to the base, for a collection that belongs to
    ''' another object.
    ''' </summary>
    Public Sub New(Name As String, ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub


    ''' <summary>
    ''' Deserialization constructor. With the Serializable attribute, .NET calls this signature to
    ''' rebuild the object from stored state when the type implements ISerializable. It only
    ''' forwards info and context to the base.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub


    ''' <summary>
    ''' Fills the type fields shared with the base collection. InitializeSchema reads _List.FullName
    ''' when no schema name is passed, so _List has to be set here before a schema is built that
    ''' way.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")


        ' Keeps any name already set and falls back to the class name only when the current name
        ' is empty.
        If (Me.Name.Length = 0) Then Me.Name = "ProductAccounts"

        Me.MilerelNamespace = Enumerations.NamespaceEnum.ProductInfo

        ' _List and _Item hold the collection and item types named in code. _ListType and
        ' _ItemType receive whatever implementation GetAPITypeForInterface returns for each, so a
        ' different concrete type can be mapped without changing this class.
        _List = GetType(ProductAccounts)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ProductAccount)
        ' PropertyDescriptors at the end of the class resolves the item type the same way, through
        ' GetAPITypeForInterface(GetType(ProductAccount)).
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub


    ''' <summary>
    ''' Returns the Item at the specified index
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(nIndex As Integer) As ProductAccount
        Get
            ' Out-of-range indexes return Nothing instead of throwing. With three items, index 3
            ' or -1 yields Nothing, while 0 to 2 return the stored item, so callers must check the
            ' result for Nothing.
            If (nIndex >= 0) And (nIndex < Me.Count) Then
                ' DirectCast requires the stored element to be a ProductAccount or a subtype; any
                ' other type raises InvalidCastException.
                Return DirectCast(MyBase.Item(nIndex), ProductAccount)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Shadows Function Find(Match As Predicate(Of ProductAccount)) As ProductAccount
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductAccount))")

        ' The null check runs before Expand, so a missing predicate fails at once without touching
        ' the collection.
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If

        ' Searches the collection returned by Expand() rather than Me directly.
        Dim Expanded As ProductAccounts = Me.Expand()
        ' Each element is cast to ProductAccount and tested in order. FirstOrDefault stops at the
        ' first match and returns Nothing when none match or the expanded collection is empty. For
        ' items A, B and C where only B and C match, B is returned.
        Return (From obj As BusinessObject In Expanded
                Select CType(obj, ProductAccount)).Where(Function(obj) Match(obj)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Returns every matching item instead of the first; otherwise it follows the same steps as
    ''' Find, including the search over the Expand() result.
    ''' </summary>
    Public Shadows Function FindAll(Match As Predicate(Of ProductAccount)) As List(Of ProductAccount)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductAccount))")

        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If

        Dim Expanded As ProductAccounts = Me.Expand()
        ' ToList always builds a new list, so callers get an empty List rather than Nothing when
        ' nothing matches. Adding to or removing from that list leaves this collection unchanged.
        Return (From obj As BusinessObject In Expanded
                Select CType(obj, ProductAccount)).Where(Function(obj) Match(obj)).ToList
    End Function

    ''' <summary>
    ''' The three Expand overloads shadow the base versions to give a ProductAccounts return type
    ''' and a log entry; the base does the work. Its result is converted to ProductAccounts on
    ''' return, so it must be an instance of this type or a subtype.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter) As ProductAccounts
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

        Return MyBase.Expand(newFilter)
    End Function

    Public Shadows Function Expand() As ProductAccounts
        _logger.Debug(Me.BusinessContext, "Executing Expand()")

        Return MyBase.Expand()
    End Function

    ''' <summary>
    ''' append is passed through unchanged; its effect on the current items is decided by the base
    ''' Expand.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As ProductAccounts
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Return MyBase.Expand(newFilter, append)
    End Function

    ''' <summary>
    ''' Loads account rows by the schema's two key columns, ProductId (KeyPosition 1) and
    ''' EffectiveBeginDate (KeyPosition 2). For example, Fill(100, beginDate) narrows the load to
    ''' that one key pair. The method changes the collection's own Filter, so any criteria set
    ''' before the call are discarded.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ProductId As Long, EffectiveBeginDate As DateTime)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal EffectiveBeginDate As Date)")


        ' Reset comes first so the filter holds only these two criteria when the parameterless
        ' Fill runs.
        Me.Filter.Reset()
        Me.Filter.Add("ProductId", ProductId)
        Me.Filter.Add("EffectiveBeginDate", EffectiveBeginDate)
        ' The parameterless base Fill performs the load with the filter just built.
        Me.Fill()
    End Sub

    ''' <summary>
    ''' Adds an existing item and returns Count - 1 as measured after the base call, not a value
    ''' taken from the base. This equals the new item's index when the base appends at the end: with
    ''' two items already held, Count becomes 3 and 2 is returned.
    ''' </summary>
    Public Overridable Overloads Function Add(Item As ProductInfo.ProductAccount) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductAccount)")

        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' Instantiates a new ProductAccount and adds it to this ProductAccounts
    ''' </summary>
    Public Overridable Overloads Function Add() As ProductInfo.ProductAccount
        _logger.Debug(Me.BusinessContext, "Executing Add()")

        ' The base creates the new element. CType converts it to ProductAccount and fails at run
        ' time if the base produced some other type.
        Return CType(MyBase.Add(), ProductAccount)
    End Function

    ''' <summary>
    ''' Removes the Item from this ProductAccounts
    ''' </summary>
    Public Overridable Overloads Sub Remove(Item As ProductInfo.ProductAccount)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductAccount)")

        ' Removal is left entirely to the base; no index or result is reported back to the caller.
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Initializes schema information for this business object Collection
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        ' Builds one Schema describing how ProductAccount maps onto the PRODUCT_ACCOUNT table,
        ' then adds it to Schemas once every property has been added. Each property info pairs a
        ' property Name with a ColumnName and carries its type, caption, required flag, ranges and
        ' lookups. Entries with no ColumnName, namely Subsystem and the relationship lists, have
        ' no table column of their own.
        _logger.Debug("Entering InitializeSchema")

        Dim objSchema As New Schema
        ' An empty or missing name falls back to the full name of _List, set in InitializeClass.
        ' An empty or missing caption falls back to Product Account.
        If (Not String.IsNullOrEmpty(strFullName)) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName
        End If
        If (Not String.IsNullOrEmpty(strItemCaption)) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Product Account"
        End If
        ' Every column-mapped property below reads from and writes to this one table.
        objSchema.TableName = "PRODUCT_ACCOUNT"

        objSchema.UsePrimarySearchGroup = True

        objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        '######################################################################
        ' Property Infos for schema: ProductAccount
        '######################################################################


        '''''''''''''''''''''''''''
        ' AddedBy
        '''''''''''''''''''''''''''
        Dim pAddedBy As New StringValuePropertyInfo
        ' AddedBy is required and limited to 20 characters. Like ChangedBy it uses the USER_ID
        ' type reference, while the audit dates use datetime.
        With pAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 20

        End With
        objSchema.Add(pAddedBy)

        '''''''''''''''''''''''''''
        ' AddedOn
        '''''''''''''''''''''''''''
        Dim pAddedOn As New DateValuePropertyInfo
        With pAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private

        End With
        objSchema.Add(pAddedOn)

        '''''''''''''''''''''''''''
        ' ARAccountCompanyNumber
        '''''''''''''''''''''''''''
        Dim pARAccountCompanyNumber As New StringValuePropertyInfo
        ' The company number accepts an empty value (MinLength 0) and up to 5 characters.
        With pARAccountCompanyNumber
            .Name = "ARAccountCompanyNumber"
            .ColumnName = "AR_ACCOUNT_COMPANY_NUMBER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "AR Company"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMPANY_NUMBER"
            .AccessModifier = AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 5

        End With
        objSchema.Add(pARAccountCompanyNumber)

        '''''''''''''''''''''''''''
        ' ChangedBy
        '''''''''''''''''''''''''''
        Dim pChangedBy As New StringValuePropertyInfo
        ' Unlike AddedBy, ChangedBy is not marked required.
        With pChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Private
            .MaxLength = 20

        End With
        objSchema.Add(pChangedBy)

        '''''''''''''''''''''''''''
        ' ChangedOn
        '''''''''''''''''''''''''''
        Dim pChangedOn As New DateValuePropertyInfo
        With pChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private

        End With
        objSchema.Add(pChangedOn)

        '''''''''''''''''''''''''''
        ' ConcurrencyId
        '''''''''''''''''''''''''''
        Dim pConcurrencyId As New LongValuePropertyInfo
        ' ConcurrencyId spans 0 to 999999999999 inclusive, the same range as ProductId.
        With pConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Private
            .MinValue = 0
            .MaxValue = 999999999999

        End With
        objSchema.Add(pConcurrencyId)

        '''''''''''''''''''''''''''
        ' EffectiveBeginDate
        '''''''''''''''''''''''''''
        Dim pEffectiveBeginDate As New DateValuePropertyInfo
        ' Second key column. It is required and marked read-only on update; together with
        ' ProductId it identifies a row, and Fill filters on both. It is also flagged for advanced
        ' search.
        With pEffectiveBeginDate
            .Name = "EffectiveBeginDate"
            .ColumnName = "EFFECTIVE_BEGIN_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Begin Date"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 2
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private

        End With
        objSchema.Add(pEffectiveBeginDate)

        '''''''''''''''''''''''''''
        ' EffectiveEndDate
        '''''''''''''''''''''''''''
        Dim pEffectiveEndDate As New DateValuePropertyInfo
        ' Marked read-only on both insert and update, unlike the begin date, which is read-only
        ' only on update. It is optional, has no key position and is also flagged for advanced
        ' search.
        With pEffectiveEndDate
            .Name = "EffectiveEndDate"
            .ColumnName = "EFFECTIVE_END_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "End Date"
            .IsValueType = True
            .IsReadOnly.OnInsert = True
            .IsReadOnly.OnUpdate = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private

        End With
        objSchema.Add(pEffectiveEndDate)

        '''''''''''''''''''''''''''
        ' ForceVatFlag
        '''''''''''''''''''''''''''
        Dim pForceVatFlag As New BooleanValuePropertyInfo
        ' The Boolean flags use the YES_NO type reference. ForceVatFlag has no default, while
        ' TaxableFlag below defaults to False.
        With pForceVatFlag
            .Name = "ForceVatFlag"
            .ColumnName = "FORCE_VAT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Charge VAT to All Customers"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Private

        End With
        objSchema.Add(pForceVatFlag)

        '''''''''''''''''''''''''''
        ' PayPriority
        '''''''''''''''''''''''''''
        Dim pPayPriority As New IntegerValuePropertyInfo
        ' PayPriority is required, defaults to 0 and accepts -99 through 99, so negative
        ' priorities are valid input.
        With pPayPriority
            .Name = "PayPriority"
            .ColumnName = "PAY_PRIORITY"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Pay Priority"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = 0
            .MinValue = -99
            .MaxValue = 99

        End With
        objSchema.Add(pPayPriority)

        '''''''''''''''''''''''''''
        ' ProductId
        '''''''''''''''''''''''''''
        Dim pProductId As New LongValuePropertyInfo
        ' First key column: required, with a range of 0 to 999999999999. It is also the source
        ' value for every relationship at the end of the schema except AccountMasterInfo, which
        ' uses ARAccount.
        With pProductId
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product ID"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Private
            .MinValue = 0
            .MaxValue = 999999999999

        End With
        objSchema.Add(pProductId)

        '''''''''''''''''''''''''''
        ' RevenuePeriods
        '''''''''''''''''''''''''''
        Dim pRevenuePeriods As New IntegerValuePropertyInfo
        ' RevenuePeriods accepts -999 through 999 and, unlike PayPriority, is optional and has no
        ' default.
        With pRevenuePeriods
            .Name = "RevenuePeriods"
            .ColumnName = "REVENUE_PERIODS"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Revenue Periods"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Private
            .MinValue = -999
            .MaxValue = 999

        End With
        objSchema.Add(pRevenuePeriods)

        '''''''''''''''''''''''''''
        ' RevenueRecogDate
        '''''''''''''''''''''''''''
        Dim pRevenueRecogDate As New DateValuePropertyInfo
        ' A plain date value, distinct from SubscriptionRecognitionDate further down, which holds
        ' a lookup code in SUB_REV_RECOG_DATE_CODE.
        With pRevenueRecogDate
            .Name = "RevenueRecogDate"
            .ColumnName = "REVENUE_RECOG_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Recognition Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private

        End With
        objSchema.Add(pRevenueRecogDate)

        '''''''''''''''''''''''''''
        ' TaxableFlag
        '''''''''''''''''''''''''''
        Dim pTaxableFlag As New BooleanValuePropertyInfo
        With pTaxableFlag
            .Name = "TaxableFlag"
            .ColumnName = "TAXABLE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Taxable"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Private
            .DefaultValue = False

        End With
        objSchema.Add(pTaxableFlag)

        '''''''''''''''''''''''''''
        ' AgencyDeferredDiscAccount
        '''''''''''''''''''''''''''
        Dim pAgencyDeferredDiscAccount As New CodePropertyInfo
        ' The account properties share one pattern: an object-based AccountNumberLookup, an
        ' ACCOUNT parameter fed from the property's own name, and the ACCOUNT_NO type reference.
        ' Throughout this schema, the third CodeParameter argument is True where the second names
        ' a property of this schema and False where it is fixed text.
        With pAgencyDeferredDiscAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "AgencyDeferredDiscAccount"
            .ColumnName = "AGENCY_DEFERRED_DISC_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Agency Deferred Discount Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "AgencyDeferredDiscAccount", True))

        End With
        objSchema.Add(pAgencyDeferredDiscAccount)

        '''''''''''''''''''''''''''
        ' AgencyDiscAccount
        '''''''''''''''''''''''''''
        Dim pAgencyDiscAccount As New CodePropertyInfo
        With pAgencyDiscAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "AgencyDiscAccount"
            .ColumnName = "AGENCY_DISC_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Agency Discount Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "AgencyDiscAccount", True))

        End With
        objSchema.Add(pAgencyDiscAccount)

        '''''''''''''''''''''''''''
        ' ARAccount
        '''''''''''''''''''''''''''
        Dim pARAccount As New CodePropertyInfo
        ' ARAccount is also the source value of the AccountMasterInfo relationship defined near
        ' the end.
        With pARAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "ARAccount"
            .ColumnName = "AR_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "AR Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "ARAccount", True))

        End With
        objSchema.Add(pARAccount)

        '''''''''''''''''''''''''''
        ' CancellationAccount
        '''''''''''''''''''''''''''
        Dim pCancellationAccount As New CodePropertyInfo
        With pCancellationAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "CancellationAccount"
            .ColumnName = "CANCELLATION_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Cancellation Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "CancellationAccount", True))

        End With
        objSchema.Add(pCancellationAccount)

        '''''''''''''''''''''''''''
        ' DeferredDiscountAccount
        '''''''''''''''''''''''''''
        Dim pDeferredDiscountAccount As New CodePropertyInfo
        With pDeferredDiscountAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "DeferredDiscountAccount"
            .ColumnName = "DEFERRED_DISCOUNT_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Deferred Discount Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "DeferredDiscountAccount", True))

        End With
        objSchema.Add(pDeferredDiscountAccount)

        '''''''''''''''''''''''''''
        ' DeferredShippingAccount
        '''''''''''''''''''''''''''
        Dim pDeferredShippingAccount As New CodePropertyInfo
        With pDeferredShippingAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "DeferredShippingAccount"
            .ColumnName = "DEFERRED_SHIPPING_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Deferred Shipping Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "DeferredShippingAccount", True))

        End With
        objSchema.Add(pDeferredShippingAccount)

        '''''''''''''''''''''''''''
        ' DiscountAccount
        '''''''''''''''''''''''''''
        Dim pDiscountAccount As New CodePropertyInfo
        With pDiscountAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "DiscountAccount"
            .ColumnName = "DISCOUNT_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Discount Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "DiscountAccount", True))

        End With
        objSchema.Add(pDiscountAccount)

        '''''''''''''''''''''''''''
        ' FundRaisingAssetAccount
        '''''''''''''''''''''''''''
        Dim pFundRaisingAssetAccount As New CodePropertyInfo
        With pFundRaisingAssetAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "FundRaisingAssetAccount"
            .ColumnName = "FND_ASSET_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Fundraising Asset Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "FundRaisingAssetAccount", True))

        End With
        objSchema.Add(pFundRaisingAssetAccount)

        '''''''''''''''''''''''''''
        ' InKindExpenseAccount
        '''''''''''''''''''''''''''
        Dim pInKindExpenseAccount As New CodePropertyInfo
        With pInKindExpenseAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "InKindExpenseAccount"
            .ColumnName = "IN_KIND_EXPENSE_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "In Kind Expense Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "InKindExpenseAccount", True))

        End With
        objSchema.Add(pInKindExpenseAccount)

        '''''''''''''''''''''''''''
        ' PplAccount
        '''''''''''''''''''''''''''
        Dim pPplAccount As New CodePropertyInfo
        With pPplAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "PplAccount"
            .ColumnName = "PPL_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "PPL Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "PplAccount", True))

        End With
        objSchema.Add(pPplAccount)

        '''''''''''''''''''''''''''
        ' RevenueRecogMethodCode
        '''''''''''''''''''''''''''
        Dim pRevenueRecogMethodCode As New CodePropertyInfo
        ' App-code lookups take two parameters: Subsystem is read from this object's Subsystem
        ' property, and Type is the fixed code type. This is the only lookup-based property in the
        ' schema marked required.
        With pRevenueRecogMethodCode
            .LookupType = LookupEnums.LookupConfigType.AppCode
            .LookupName = "AppCodeLookup"
            .Name = "RevenueRecogMethodCode"
            .ColumnName = "REVENUE_RECOG_METHOD_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Recognition Method"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
            .Parameters.Add(New CodeParameter("Type", "REVENUE_RECOG_METHOD", False))

        End With
        objSchema.Add(pRevenueRecogMethodCode)

        '''''''''''''''''''''''''''
        ' SpaceCreditAccount
        '''''''''''''''''''''''''''
        Dim pSpaceCreditAccount As New CodePropertyInfo
        With pSpaceCreditAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "SpaceCreditAccount"
            .ColumnName = "SPACE_CREDIT_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Space Credit Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "SpaceCreditAccount", True))

        End With
        objSchema.Add(pSpaceCreditAccount)

        '''''''''''''''''''''''''''
        ' SubscriptionRecognitionDate
        '''''''''''''''''''''''''''
        Dim pSubscriptionRecognitionDate As New CodePropertyInfo
        ' Despite its name, this is a code property stored in SUB_REV_RECOG_DATE_CODE. It is
        ' looked up under the SUB_REV_REC_DATE type with the same object-supplied Subsystem.
        With pSubscriptionRecognitionDate
            .LookupType = LookupEnums.LookupConfigType.AppCode
            .LookupName = "AppCodeLookup"
            .Name = "SubscriptionRecognitionDate"
            .ColumnName = "SUB_REV_RECOG_DATE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Subscription Recog. Date"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
            .Parameters.Add(New CodeParameter("Type", "SUB_REV_REC_DATE", False))

        End With
        objSchema.Add(pSubscriptionRecognitionDate)

        '''''''''''''''''''''''''''
        ' TaxCategoryCode
        '''''''''''''''''''''''''''
        Dim pTaxCategoryCode As New CodePropertyInfo
        ' The tax and VAT category codes fix Subsystem to the literal ORD instead of reading the
        ' Subsystem property.
        With pTaxCategoryCode
            .LookupType = LookupEnums.LookupConfigType.AppCode
            .LookupName = "AppCodeLookup"
            .Name = "TaxCategoryCode"
            .ColumnName = "TAX_CATEGORY_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Tax Category"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New CodeParameter("Type", "TAX_CATEGORY", False))

        End With
        objSchema.Add(pTaxCategoryCode)

        '''''''''''''''''''''''''''
        ' TradeForServicesAccount
        '''''''''''''''''''''''''''
        Dim pTradeForServicesAccount As New CodePropertyInfo
        With pTradeForServicesAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "TradeForServicesAccount"
            .ColumnName = "TRADE_FOR_SERVICES_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Fundraising Asset Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "TradeForServicesAccount", True))

        End With
        objSchema.Add(pTradeForServicesAccount)

        '''''''''''''''''''''''''''
        ' VATCategoryCode
        '''''''''''''''''''''''''''
        Dim pVATCategoryCode As New CodePropertyInfo
        With pVATCategoryCode
            .LookupType = LookupEnums.LookupConfigType.AppCode
            .LookupName = "AppCodeLookup"
            .Name = "VATCategoryCode"
            .ColumnName = "VAT_CATEGORY_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "VAT Category"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New CodeParameter("Type", "VAT_CATEGORY", False))

        End With
        objSchema.Add(pVATCategoryCode)

        '''''''''''''''''''''''''''
        ' VatCountry
        '''''''''''''''''''''''''''
        Dim pVatCountry As New CodePropertyInfo
        ' VatCountry uses a separate country lookup and passes no parameters.
        With pVatCountry
            .LookupType = LookupEnums.LookupConfigType.AppCode
            .LookupName = "AppCountryLookup"
            .Name = "VatCountry"
            .ColumnName = "VAT_COUNTRY"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "VAT Country"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "COUNTRY_CODE"
            .AccessModifier = AccessModifiers.Private

        End With
        objSchema.Add(pVatCountry)

        '''''''''''''''''''''''''''
        ' WriteOffAccount
        '''''''''''''''''''''''''''
        Dim pWriteOffAccount As New CodePropertyInfo
        With pWriteOffAccount
            .LookupType = LookupEnums.LookupConfigType.ObjectBased
            .LookupName = "AccountNumberLookup"
            .Name = "WriteOffAccount"
            .ColumnName = "WRITEOFF_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Write-off Account"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Private
            .Parameters.Add(New CodeParameter("ACCOUNT", "WriteOffAccount", True))

        End With
        objSchema.Add(pWriteOffAccount)

        ' Subsystem (STRING)
        Dim pSubsystem As New StringValuePropertyInfo
        ' Subsystem has no ColumnName, so it maps to no table column. Its value feeds the
        ' Subsystem parameter of the RevenueRecogMethodCode and SubscriptionRecognitionDate
        ' lookups.
        With pSubsystem
            .Name = "Subsystem"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subsystem"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        objSchema.Add(pSubsystem)

        '''''''''''''''''''''''''''
        ' AccountMasterInfo
        '''''''''''''''''''''''''''
        Dim pAccountMasterInfo As New ListPropertyInfo
        ' The relationship lists link this object to others. AccountMasterInfo allows zero or one
        ' GLAccountMaster and pairs ARAccount with the target's Account field, flagged Copy.
        With pAccountMasterInfo
            .Name = "AccountMasterInfo"
            .Type = GetType(GeneralLedgerInfo.GLAccountMaster)
            .PropertyType = PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(GeneralLedgerInfo.GLAccountMasters)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
            .Relationship.Add(New RelationshipPair("ARAccount", "Account", True, Enumerations.ValuePropogationFlags.Copy))

        End With
        objSchema.Add(pAccountMasterInfo)

        '''''''''''''''''''''''''''
        ' Orders
        '''''''''''''''''''''''''''
        Dim pOrders As New ListPropertyInfo
        ' Orders pairs both key columns: ProductId with ProductId, and EffectiveBeginDate with the
        ' order detail's AccountBeginDate. It sets MaxOccurs 0, as RevenueDistributions does,
        ' while AccountMasterInfo and ProductInfo use 1.
        With pOrders
            .Name = "Orders"
            .Type = GetType(OrderInfo.OrderDetails)
            .PropertyType = PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(OrderInfo.OrderDetails)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("EffectiveBeginDate", "AccountBeginDate", True, Enumerations.ValuePropogationFlags.Copy))

        End With
        objSchema.Add(pOrders)

        '''''''''''''''''''''''''''
        ' ProductInfo
        '''''''''''''''''''''''''''
        Dim pProductInfo As New ListPropertyInfo
        ' ProductInfo links to the Products collection by ProductId, with zero or one target.
        With pProductInfo
            .Name = "ProductInfo"
            .Type = GetType(Product)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "ProductInfo"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(Products)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))

        End With
        objSchema.Add(pProductInfo)

        '''''''''''''''''''''''''''
        ' RevenueDistributions
        '''''''''''''''''''''''''''
        Dim pRevenueDistributions As New ListPropertyInfo
        ' RevenueDistributions pairs only ProductId, so rows for the same product with different
        ' begin dates share the same link values.
        With pRevenueDistributions
            .Name = "RevenueDistributions"
            .Type = GetType(ProductRevenueDistributions)
            .PropertyType = PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = AccessModifiers.Private
            .Relationship.TargetCollectionInterface = GetType(ProductRevenueDistributions)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
            .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))

        End With
        objSchema.Add(pRevenueDistributions)

        '-------------------------------------------------------
        ' add schema to collection
        '-------------------------------------------------------
        Me.Schemas.Add(objSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Returns the property descriptors of the concrete type mapped to ProductAccount. If that type
    ''' declares or inherits a public shared PropertyDescriptors method, its result is used;
    ''' otherwise the descriptors come from TypeDescriptor over the type itself.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductAccount))
        ' FlattenHierarchy lets the search find a public shared method declared on a base class.
        ' GetMethod given only a name throws AmbiguousMatchException if it finds more than one
        ' overload with that name.
        Dim objMethod As MethodInfo = objType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
        If objMethod Is Nothing Then
            Return TypeDescriptor.GetProperties(objType)
        Else
            ' A Nothing target suits a shared method, and Nothing arguments work only when the
            ' method takes no parameters. The returned object must be a
            ' PropertyDescriptorCollection or the CType fails.
            Return CType(objMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function
End Class
End Namespace
