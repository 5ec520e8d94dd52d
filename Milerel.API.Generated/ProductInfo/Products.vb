Imports System.ComponentModel
Imports Milerel.API.Generated.ProductInfo
Imports Milerel.API.Generated.AdvertisingInfo
Imports Milerel.API.Generated.CertificationInfo
Imports Milerel.API.Generated.CommunityInfo
Imports Milerel.API.Generated.DigitalContentDeliveryInfo
Imports Milerel.API.Generated.ExhibitionInfo
Imports Milerel.API.Generated.FundRaisingInfo
Imports Milerel.API.Generated.GeneralLedgerInfo
Imports Milerel.API.Generated.InventoriedProductInfo
Imports Milerel.API.Generated.MeetingInfo
Imports Milerel.API.Generated.MembershipInfo
Imports Milerel.API.Generated.SubscriptionInfo
Imports Milerel.API.Generated.TranscriptInfo
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace ProductInfo
''' <summary>
''' Holds Product business objects as a typed, bindable collection over the PRODUCT table, built on
''' BusinessObjectCollection. Two protected overrides prepare it. InitializeClass sets the
''' collection name, the namespace, and the declared and resolved list and item types.
''' InitializeSchema assembles one Schema describing column values, code lookups, unmapped values
''' and related collections, then registers it with the base. The public members add typed access
''' over the base: an indexer, Find and FindAll over Expand, Expand overloads recast to Products,
''' Fill by ProductId through the shared Filter, and Add and Remove that forward to the base. The
''' shared PropertyDescriptors resolves the concrete item type and asks it for its descriptors, with
''' a component-model fallback.
''' </summary>
<ComponentModel.Description("Products")> _
<Serializable(), _
    ComponentModel.Bindable(True), _
    ComponentModel.ListBindable(True)> _
Public Class Products
    Inherits BusinessObjectCollection

#Region "Members"
    ''' <summary>
    ''' A single logger is shared by all instances. The debug entries trace entry into each public
    ''' method.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#End Region

    ''' <summary>
    ''' The base receives no user, organisation or org unit ids here, so any such context comes from
    ''' the default behaviour of BusinessObjectCollection rather than from this class. Code that
    ''' creates the collection from a Type with no arguments, for example through
    ''' Activator.CreateInstance, can only reach this overload.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The three ids are handed to the base exactly as received. Nothing here trims, checks or
    ''' defaults them, so an empty string or Nothing reaches BusinessObjectCollection unchanged.
    ''' This class declares no instance fields, so any storage of these values happens in the base.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' This constructor is used when the collection is created under a parent object with a given
    ''' name. InitializeClass keeps that name because it is not empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        ' Only the base sees ParentObject. This class keeps no reference of its own to the parent,
        ' so any link from the collection back to its owner is whatever the base records.
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' This constructor is the deserialization entry point that the Serializable attribute
    ''' requires. Removing it breaks deserializing this collection.
    ''' </summary>
    Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        ' The only field this class declares is the Shared logger, and shared fields are not part
        ' of instance serialization. All state restored from info therefore belongs to the base.
        MyBase.New(info, context)
    End Sub

#Region "Initialization"
    ''' <summary>
    ''' Nothing in this class calls this method. As a protected override, it is reached from the
    ''' base or a subclass. Each of the four type fields is assigned rather than appended to, so a
    ''' second run yields the same _List, _ListType, _Item and _ItemType. The name stays whatever
    ''' non-empty value it has by then.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        ' InitializeClass and InitializeSchema call Debug with only a message. Find, FindAll,
        ' Expand, Fill, Add and Remove pass Me.BusinessContext as well.
        _logger.Debug("Entering InitializeClass()")

        ' A non-empty Name, such as one passed to the Name/ParentObject constructor, is kept. Only
        ' an empty name is replaced with "Products".
        If Me.Name.Length = 0 Then Me.Name = "Products"
        ' This fixes the namespace for the collection to ProductInfo, whatever constructor was
        ' used.
        Me.MilerelNamespace = NamespaceEnum.ProductInfo
        ' _List must be assigned before the next line, which resolves the concrete API type from
        ' it. InitializeSchema also reads _List for its default name.
        Me._List = GetType(Products)
        ' _List is the type as declared in this class, and _ListType is whatever the application
        ' registers for it; the two differ when a class other than Products is registered.
        ' InitializeSchema builds its default name from _List, so the schema name stays the same
        ' even when a different concrete list type is registered.
        Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
        ' _Item is set the same way as _List. The interface type Product is mapped to its concrete
        ' API type through GetAPITypeForInterface.
        Me._Item = GetType(Product)
        ' PropertyDescriptors resolves the item type with this same call for Product. The element
        ' type the collection uses and the type whose descriptors are published therefore come
        ' from one registration. If the registry returns Nothing, _ItemType is Nothing and this
        ' method does not report it.
        Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
#End Region

#Region "Overrides"

#Region "Item Property"
    ''' <summary>
    ''' Default makes products(i) call this getter, and ReadOnly means products(i) = x does not
    ''' compile through a Products reference. Shadows hides the base indexer only for callers
    ''' holding a Products-typed variable. Through a BusinessObjectCollection reference, the base
    ''' indexer runs with whatever bounds behaviour it has.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Product
        Get
            ' Both bounds are checked, so a negative index or one at or past Count returns Nothing
            ' instead of throwing. With Count 3, index 3 gives Nothing.
            If nIndex >= 0 And nIndex < Me.Count Then
                ' The CType throws InvalidCastException if the stored element is not a Product.
                Return CType(MyBase.Item(nIndex), Product)
            Else
                ' An out-of-range index and a slot that holds Nothing both give Nothing, so the
                ' result alone cannot tell them apart. A caller that needs to tell them apart has
                ' to compare the index against Count first.
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Find"
    ''' <summary>
    ''' Items reach Match one at a time in Expand() order, each cast with DirectCast first.
    ''' FirstOrDefault stops at the first True, so later items are neither cast nor tested: with
    ''' matches at positions 2 and 5, only positions 0 to 2 are visited. A non-Product element
    ''' before the first match raises InvalidCastException, while one after it goes unnoticed.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of Product)) As Product
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of Product))")

        ' The search runs over the collection returned by Expand(), not over Me directly. Match
        ' must not be Nothing: the delegate is bound to it before any item is tested, so even an
        ' empty list fails. Returns Nothing when no item matches.
        Return (From obj In Me.Expand() Select DirectCast(obj, Product)).Where(AddressOf Match.Invoke).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Unlike Find, the whole expanded sequence is enumerated here, so every element is cast and a
    ''' non-Product anywhere throws, even after matches were found. The returned List is new, so
    ''' adding to it or removing from it leaves this collection unchanged. It holds the same Product
    ''' objects, though, so edits to those items show in both.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of Product)) As List(Of Product)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of Product))")

        ' Same source as Find, but every matching item is collected. The result is a new List that
        ' is empty, never Nothing, when nothing matches.
        Return (From obj In Me.Expand() Select DirectCast(obj, Product)).Where(AddressOf Match.Invoke).ToList()
    End Function
#End Region

#Region "Expand"
    ''' <summary>
    ''' This uses Shadows, not Overrides, so a call through a BusinessObjectCollection reference
    ''' runs the base Expand without this log entry or the recast. A Nothing result from the base
    ''' passes through CType as Nothing rather than throwing.
    ''' </summary>
    Public Shadows Function Expand() As Products
        _logger.Debug(Me.BusinessContext, "Executing Expand()")

        ' The base result is cast back to Products so callers keep the typed Item, Find and Fill
        ' members. The cast throws if the base returns another collection type.
        Return CType(MyBase.Expand(), Products)
    End Function

    ''' <summary>
    ''' newFilter goes to the base untouched, Nothing included. The base decides how the filter is
    ''' applied and whether Me.Filter changes. The result is recast to Products in the same way as
    ''' the parameterless overload.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As Products
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

        Return CType(MyBase.Expand(newFilter), Products)
    End Function

    ''' <summary>
    ''' None of the three Expand overloads reads or changes Me.Filter itself. Fill(ProductId)
    ''' differs: it resets the filter and adds an entry before loading.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As Products
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        ' The append flag is passed straight through to the base Expand.
        Return CType(MyBase.Expand(newFilter, append), Products)
    End Function
#End Region

#Region "Fill"
    ''' <summary>
    ''' Overloads adds this typed signature beside the base Fill members, and Overridable lets a
    ''' subclass replace it. Reset discards every entry Me.Filter held before the call, so filter
    ''' conditions a caller set up beforehand do not narrow this load.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal ProductId As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")

        ' The filter is reset first so this load is driven by ProductId alone. The id is passed as
        ' text, so 12345 becomes "12345" under the "ProductId" property name.
        Me.Filter.Reset()
        ' The filter entry is keyed by the property name, the schema property with KeyPosition 1,
        ' not by the PRODUCT_ID column. CStr does no range check: -5 becomes "-5" and is passed
        ' on, although the schema's ProductId range starts at 0.
        Me.Filter.Add("ProductId", CStr(ProductId))
        ' Fill() then loads using the filter just built.
        Me.Fill()
    End Sub
#End Region

#Region "Add"
    ''' <summary>
    ''' Returns a position, not the item, in the style of IList.Add. A subclass may override this
    ''' method. Callers holding the base type reach the base Add instead and get its return value
    ''' rather than this index.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As ProductInfo.Product) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.Product)")

        ' Call discards whatever the base Add returns. The index is computed from Count afterwards
        ' instead.
        Call MyBase.Add(Item)
        ' The returned index assumes the base Add places the item at the end. With 3 items before
        ' the call, the result is 3.
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' The base constructs the element in this overload, so the class of the returned object is
    ''' whatever the base builds, exposed through the Product interface.
    ''' </summary>
    Public Overridable Shadows Function Add() As Product
        _logger.Debug(Me.BusinessContext, "Executing Add()")

        ' The new item comes from the base Add. The CType throws InvalidCastException if that item
        ' is not a Product.
        Return CType(MyBase.Add(), Product)
    End Function
#End Region

#Region "Remove"
    ''' <summary>
    ''' Overloads adds a Product-typed Remove beside the base members. Apart from the log entry,
    ''' nothing happens here. The base alone decides what removal does for an item that is not in
    ''' the collection, or for Nothing.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As ProductInfo.Product)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.Product)")
        Call MyBase.Remove(Item)
    End Sub
#End Region

    ''' <summary>
    ''' Both arguments are optional. An empty string or Nothing falls back to the list type's full
    ''' name and the caption "Product".
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        ' Builds one Schema object and registers it only at the very end. A failure partway, for
        ' example a Nothing _List, therefore leaves MyBase.Schemas without it. The two parameters
        ' affect only the schema name and item caption; the property list is the same whatever is
        ' passed.
        _logger.Debug("Entering InitializeSchema")

        ' The schema is filled in four runs. First come properties mapped to PRODUCT columns, then
        ' code properties tied to lookups, then values with no column, and last the list
        ' properties that describe related records through RelationshipPair keys.
        Dim schema As New Schema()

        ' The fallback reads _List, the declared type, not _ListType. The default name therefore
        ' ends in "ProductInfo.Products" even when another concrete list type is registered. A
        ' caller passing "Custom" gets "Custom" unchanged.
        If String.IsNullOrEmpty(strFullName) Then
            ' The schema name falls back to _List.FullName. InitializeClass must therefore have
            ' set _List before this runs, or this line fails on a null reference.
            schema.Name = Me._List.FullName
        Else
            schema.Name = strFullName
        End If

        If String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = "Product"
        Else
            schema.ItemCaption = strItemCaption
        End If
        ' Every DataProperty below that has a ColumnName maps to a column of this PRODUCT table.
        schema.TableName = "PRODUCT"
        ' The schema-level UsePrimarySearchGroup setting is paired with the PrimarySearchGroup
        ' property declared below.
        schema.UsePrimarySearchGroup = True
        ' TableName and DatabaseObjectType together give the target that each ColumnName below
        ' refers to: a table named PRODUCT.
        schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

#Region "PropertyInfo"
        ' Required, with no DefaultValue, so a new product has nothing here until some code
        ' assigns the user. A save attempted before that would fail the required rule.
        Dim AddedBy As New StringValuePropertyInfo
        With AddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            ' AddedBy is required and limited to 20 characters. ChangedBy has the same limit but
            ' is not required.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 20
        End With
        schema.Add(AddedBy)

        ' The added and modified dates set neither IsRequired nor a DefaultValue, unlike
        ' AvailableDate and ProductStatusDate. The schema therefore places no rule on them beyond
        ' their Date type.
        Dim AddedOn As New DateValuePropertyInfo
        With AddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(AddedOn)

        ' Column-backed flags all use TypeRef YES_NO. Most set DefaultValue False explicitly, but
        ' ExcludeFromDiscountFlag, IsDonationFlag, OnePriceOnlyFlag and QuestionnaireActiveFlag
        ' set no default at all.
        Dim AppealExclusiveFlag As New BooleanValuePropertyInfo
        With AppealExclusiveFlag
            .Name = "AppealExclusiveFlag"
            .ColumnName = "APPEAL_EXCLUSIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Appeal Exclusive"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(AppealExclusiveFlag)

        Dim AvailableDate As New DateValuePropertyInfo
        With AvailableDate
            .Name = "AvailableDate"
            .ColumnName = "AVAILABLE_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Available from"
            .IsValueType = True
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            ' The default is a value computed once, when this schema is built, not when each
            ' product is created. The time part is dropped, so a server time of 14:30 on a given
            ' day gives midnight of that day.
            .DefaultValue = [Global].App.ServerDateTime.Date
        End With
        schema.Add(AvailableDate)

        ' A new product starts with Available to Order off. ValidFlag further down also starts
        ' False, so a freshly created product has both off until something sets them.
        Dim AvailableToOrdersFlag As New BooleanValuePropertyInfo
        With AvailableToOrdersFlag
            .Name = "AvailableToOrdersFlag"
            .ColumnName = "AVAILABLE_TO_ORDERS_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Available to Order"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(AvailableToOrdersFlag)

        ' AppealExclusiveFlag, CampaignExclusiveFlag and FundExclusiveFlag match by name the
        ' Appeal, Campaign and Fund code properties declared with the lookups. The schema itself
        ' declares no link or dependency between a flag and its code.
        Dim CampaignExclusiveFlag As New BooleanValuePropertyInfo
        With CampaignExclusiveFlag
            .Name = "CampaignExclusiveFlag"
            .ColumnName = "CAMPAIGN_EXCLUSIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Campaign Exclusive"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(CampaignExclusiveFlag)

        ' The four billing descriptor columns are untyped varchar strings with an explicit
        ' MinLength 0, as are PrimarySearchGroup and the two segment qualifiers. Strings with a
        ' specific TypeRef, such as USER_ID, ORG or PRODUCT_CODE, set only MaxLength.
        Dim CCBillingDescription As New StringValuePropertyInfo
        With CCBillingDescription
            .Name = "CCBillingDescription"
            .ColumnName = "CREDIT_CARD_BILLING_DESCR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Billing Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            ' MinLength 0 lets the billing descriptor be empty. Its 25-character limit, and the
            ' 35- and 13-character limits on the City, Phone and URL variants, are enforced from
            ' MaxLength.
            .MinLength = 0
            .MaxLength = 25
        End With
        schema.Add(CCBillingDescription)

        Dim CCCityBillingDescription As New StringValuePropertyInfo
        With CCCityBillingDescription
            .Name = "CCCityBillingDescription"
            .ColumnName = "CREDIT_CARD_CITY_BILLING_DESCR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "City"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 35
        End With
        schema.Add(CCCityBillingDescription)

        Dim CCPhoneBillingDescription As New StringValuePropertyInfo
        With CCPhoneBillingDescription
            .Name = "CCPhoneBillingDescription"
            .ColumnName = "CREDIT_CARD_PHONE_BILLING_DESCR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Phone"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 13
        End With
        schema.Add(CCPhoneBillingDescription)

        Dim CCURLBillingDescription As New StringValuePropertyInfo
        With CCURLBillingDescription
            .Name = "CCURLBillingDescription"
            .ColumnName = "CREDIT_CARD_URL_BILLING_DESCR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "URL"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 13
        End With
        schema.Add(CCURLBillingDescription)

        Dim ChangedBy As New StringValuePropertyInfo
        With ChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 20
        End With
        schema.Add(ChangedBy)

        Dim ChangedOn As New DateValuePropertyInfo
        With ChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(ChangedOn)

        ' Properties whose names start with DRATATIX form a group. This flag,
        ' DRATATIXProductSubclassCode and DRATATIXBranch map to columns starting USR_.
        ' DRATATIXOrgId and DRATATIXOrgUnitId, declared near the end, have no column. The caption
        ' is used as it stands and does not follow the property name.
        Dim DRATATIXCccFlag As New BooleanValuePropertyInfo
        With DRATATIXCccFlag
            .Name = "DRATATIXCccFlag"
            .ColumnName = "USR_Y_CCC_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cmt Y Ccc Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(DRATATIXCccFlag)

        Dim DRATATIXProductSubclassCode As New StringValuePropertyInfo
        With DRATATIXProductSubclassCode
            .Name = "DRATATIXProductSubclassCode"
            .ColumnName = "USR_Y_PRODUCT_SUBCLASS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Subclass Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            ' Values are held upper-case, with at most 24 characters.
            .Capitalization = CapitalizationRuleEnum.UpperCase
        End With
        schema.Add(DRATATIXProductSubclassCode)

        ' The schema marks ConcurrencyId neither required nor read-only on update. Its only
        ' constraint is the numeric range, and no relationship pair uses it.
        Dim ConcurrencyId As New LongValuePropertyInfo
        With ConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            ' The range 0 to 999999999999 allows at most 12 digits. ProductId and
            ' DescriptionTextId use the same upper bound.
            .MaxValue = 999999999999
        End With
        schema.Add(ConcurrencyId)

        ' CourseCode and ExamCode share TypeRef CODE_CODE with the code lookups further down, but
        ' they are plain string values with no LookupName or Parameters. Any text is therefore
        ' accepted as far as this schema goes, and neither sets a MaxLength.
        Dim CourseCode As New StringValuePropertyInfo
        With CourseCode
            .Name = "CourseCode"
            .ColumnName = "COURSE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Course Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(CourseCode)

        Dim CreateTransactionFlag As New BooleanValuePropertyInfo
        With CreateTransactionFlag
            .Name = "CreateTransactionFlag"
            .ColumnName = "CREATE_TRANSACTION_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Create Transactions"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(CreateTransactionFlag)

        ' The sold quantities are Long because 9999999999 does not fit an Integer, whose maximum
        ' is 2147483647. QuantityPerUnit, capped at 999999, fits and is declared as Integer.
        ' CumSoldQuantity sets no default, while YtdSoldQuantity starts at 0.
        Dim CumSoldQuantity As New LongValuePropertyInfo
        With CumSoldQuantity
            .Name = "CumSoldQuantity"
            .ColumnName = "CUM_SOLD_QTY"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Total Sold Quantity"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "QUANTITY"
            .AccessModifier = AccessModifiers.Public
            ' Negative totals are accepted. The range -9999999999 to 9999999999 allows up to 10
            ' digits either side of zero.
            .MinValue = -9999999999
            .MaxValue = 9999999999
        End With
        schema.Add(CumSoldQuantity)

        ' No relationship pair in this schema uses DescriptionTextId, so nothing here loads a
        ' record for it. It is optional, held as a bare number within the 12-digit range.
        Dim DescriptionTextId As New LongValuePropertyInfo
        With DescriptionTextId
            .Name = "DescriptionTextId"
            .ColumnName = "DESCRIPTION_TEXT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description Text ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        schema.Add(DescriptionTextId)

        Dim DirectPriceUpdateFlag As New BooleanValuePropertyInfo
        With DirectPriceUpdateFlag
            .Name = "DirectPriceUpdateFlag"
            .ColumnName = "DIRECT_PRICE_UPDATE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Allow Price Update"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(DirectPriceUpdateFlag)

        ' Agency and sales commission eligibility are separate columns that both default to False.
        ' A product can therefore have either one, both or neither, and nothing in the schema ties
        ' them together.
        Dim EligibleForAgencyCommissionFlag As New BooleanValuePropertyInfo
        With EligibleForAgencyCommissionFlag
            .Name = "EligibleForAgencyCommissionFlag"
            .ColumnName = "ELIGIBLE_FOR_AGENCY_COMMISSION_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Eligible For Agency Commission Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(EligibleForAgencyCommissionFlag)

        Dim EligibleForCommissionFlag As New BooleanValuePropertyInfo
        With EligibleForCommissionFlag
            .Name = "EligibleForCommissionFlag"
            .ColumnName = "ELIGIBLE_FOR_COMMISSION_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Eligible For Sales Commission"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(EligibleForCommissionFlag)

        Dim EligibleForFreeShipping As New BooleanValuePropertyInfo
        With EligibleForFreeShipping
            .Name = "EligibleForFreeShipping"
            .ColumnName = "ELIGIBLE_FOR_FREE_SHIPPING_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Eligible For Free Shipping"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(EligibleForFreeShipping)

        Dim ExamCode As New StringValuePropertyInfo
        With ExamCode
            .Name = "ExamCode"
            .ColumnName = "EXAM_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Exam Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(ExamCode)

        Dim ExcludeFromDiscountFlag As New BooleanValuePropertyInfo
        With ExcludeFromDiscountFlag
            .Name = "ExcludeFromDiscountFlag"
            .ColumnName = "EXCLUDE_FROM_DISCOUNT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Exclude from Discount"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(ExcludeFromDiscountFlag)

        ' ExpirationDate is optional, with no default, while AvailableDate is required. The schema
        ' sets no rule that ExpirationDate must come after AvailableDate; both are advanced-search
        ' fields.
        Dim ExpirationDate As New DateValuePropertyInfo
        With ExpirationDate
            .Name = "ExpirationDate"
            .ColumnName = "EXPIRATION_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Available thru"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(ExpirationDate)

        Dim FundExclusiveFlag As New BooleanValuePropertyInfo
        With FundExclusiveFlag
            .Name = "FundExclusiveFlag"
            .ColumnName = "FUND_EXCLUSIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Fund Exclusive"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(FundExclusiveFlag)

        Dim HasAssignedSalesRepFlag As New BooleanValuePropertyInfo
        With HasAssignedSalesRepFlag
            .Name = "HasAssignedSalesRepFlag"
            .ColumnName = "HAS_ASSIGNED_SALES_REP_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Has Assigned Sales Rep"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(HasAssignedSalesRepFlag)

        ' Property names do not always follow column names: IsDonationFlag maps to DONATION_FLAG,
        ' and ZeroPriceFlag maps to ZEROPRICE_FLAG. Code that works by column has to read
        ' ColumnName rather than derive it from Name.
        Dim IsDonationFlag As New BooleanValuePropertyInfo
        With IsDonationFlag
            .Name = "IsDonationFlag"
            .ColumnName = "DONATION_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Is a Donation"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(IsDonationFlag)

        ' LastSoldDate, CumSoldQuantity and YtdSoldQuantity are ordinary writable columns here.
        ' None is marked read-only on update, and none has IsRequired set.
        Dim LastSoldDate As New DateValuePropertyInfo
        With LastSoldDate
            .Name = "LastSoldDate"
            .ColumnName = "LAST_SOLD_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Last Sold"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(LastSoldDate)

        Dim LongName As New StringValuePropertyInfo
        With LongName
            .Name = "LongName"
            .ColumnName = "LONG_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Name"
            .IsValueType = True
            ' The product name is required and limited to 1000 characters. ShortName, captioned as
            ' the invoice description, is also required and allows 500.
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_LONG_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 1000
        End With
        schema.Add(LongName)

        Dim MasterProductFlag As New BooleanValuePropertyInfo
        With MasterProductFlag
            .Name = "MasterProductFlag"
            .ColumnName = "MASTER_PRODUCT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Master Product"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(MasterProductFlag)

        Dim MeetingBadgeConfigMasterId As New LongValuePropertyInfo
        With MeetingBadgeConfigMasterId
            .Name = "MeetingBadgeConfigMasterId"
            .ColumnName = "MTG_BADGE_CONFIG_MASTER_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Meeting Badge Config Master Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            ' Unlike the other NUMERIC_ID columns, this one sets no MinValue, only the 12-digit
            ' MaxValue.
            .MaxValue = 999999999999
        End With
        schema.Add(MeetingBadgeConfigMasterId)

        Dim MembersOnlyFlag As New BooleanValuePropertyInfo
        With MembersOnlyFlag
            .Name = "MembersOnlyFlag"
            .ColumnName = "MEMBERS_ONLY_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Members Only"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(MembersOnlyFlag)

        Dim OnePriceOnlyFlag As New BooleanValuePropertyInfo
        With OnePriceOnlyFlag
            .Name = "OnePriceOnlyFlag"
            .ColumnName = "ONE_PRICE_ONLY_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "One Price Only Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(OnePriceOnlyFlag)

        Dim OrganizationId As New StringValuePropertyInfo
        With OrganizationId
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization"
            .IsValueType = True
            ' OrganizationId and OrganizationUnitId appear as relationship keys further down. They
            ' are paired with Overwrite for Certification, MemberGroup, GLSubsystemAccountDefaults
            ' and SubsystemRateDefaults, and with DoNotCopy for AdvertisingMediaInfo and
            ' ParentFundInfo. Neither field is read-only on update, so changing one changes which
            ' of those records match.
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            ' The organisation and org unit are both required and hold at most 8 characters each.
            ' They feed the Appeal, Campaign and Fund lookups and several relationship keys.
            .MaxLength = 8
        End With
        schema.Add(OrganizationId)

        Dim OrganizationUnitId As New StringValuePropertyInfo
        With OrganizationUnitId
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Org Unit"
            .IsValueType = True
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 8
        End With
        schema.Add(OrganizationUnitId)

        ' Decimal allows fractional percentages such as 12.5 within the 0 to 100 bounds. No
        ' DefaultValue is set, so a new product starts without a package discount value.
        Dim PackageDiscountPct As New DecimalValuePropertyInfo
        With PackageDiscountPct
            .Name = "PackageDiscountPct"
            .ColumnName = "PACKAGE_DISCOUNT_PCT"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Package Discount"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PERCENTAGE"
            .AccessModifier = AccessModifiers.Public
            ' The discount is bounded from 0 to 100 by MinValue and MaxValue.
            .MinValue = 0
            .MaxValue = 100
        End With
        schema.Add(PackageDiscountPct)

        Dim ParentProduct As New StringValuePropertyInfo
        With ParentProduct
            .Name = "ParentProduct"
            .ColumnName = "PARENT_PRODUCT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Parent Product"
            .IsValueType = True
            .IsRequired = True
            ' ParentProduct is read-only on update and is also the join value for Certification,
            ' MemberGroup, MembershipProduct, AdvertisingMediaInfo, ParentFundInfo,
            ' ParentProductInfo and SubProductsWithParent. It is required, so every product must
            ' carry a value here.
            .IsReadOnly.OnUpdate = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = AccessModifiers.Public
            ' ParentProduct shares TypeRef PRODUCT_CODE and the 24-character limit with
            ' ProductCode. Any ProductCode value therefore fits here, which ParentProductInfo
            ' needs because it compares the two.
            .MaxLength = 24
        End With
        schema.Add(ParentProduct)

        Dim PrimarySearchGroup As New StringValuePropertyInfo
        With PrimarySearchGroup
            .Name = "PrimarySearchGroup"
            .ColumnName = "PRIMARY_SEARCH_GROUP"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Primary Search Group"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' The 12-character limit applies to the column that UsePrimarySearchGroup refers to on
            ' the schema.
            .MaxLength = 12
        End With
        schema.Add(PrimarySearchGroup)

        Dim ProductCode As New StringValuePropertyInfo
        With ProductCode
            .Name = "ProductCode"
            .ColumnName = "PRODUCT_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Code"
            .IsValueType = True
            .IsRequired = True
            ' ProductCode cannot change after insert. ParentProductInfo matches this product's
            ' ParentProduct against it.
            .IsReadOnly.OnUpdate = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 24
        End With
        schema.Add(ProductCode)

        Dim ProductId As New LongValuePropertyInfo
        With ProductId
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product ID"
            ' ProductId is auto-numbered and also read-only on update. The number a product
            ' receives at insert therefore stays with it, and the Fill(ProductId) filter and every
            ' ProductId relationship pair keep matching the same row.
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            ' ProductId is the single key column (position 1). Fill(ProductId) and every
            ' relationship pair use the name "ProductId", so renaming this property breaks them.
            .KeyPosition = 1
            .IsAvailableforAdvancedSearch = True
            ' ProductId is the only property here with IsNumberGeneratedUpfront set to True.
            ' Together with IsAutoNumbered, the key is assigned before the row is written, not
            ' read back after the insert. Child relationships that copy ProductId rely on that
            ' value being present.
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        schema.Add(ProductId)

        ' The only type information is TypeRef EMAIL_ADDRESS. This schema adds no length limit,
        ' format rule or required flag of its own.
        Dim ProductManagerEmail As New StringValuePropertyInfo
        With ProductManagerEmail
            .Name = "ProductManagerEmail"
            .ColumnName = "PRODUCT_MGR_EMAIL"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Manager Email"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "EMAIL_ADDRESS"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(ProductManagerEmail)

        Dim ProductStatusDate As New DateValuePropertyInfo
        With ProductStatusDate
            .Name = "ProductStatusDate"
            .ColumnName = "PRODUCT_STATUS_DATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Status Date"
            .IsValueType = True
            ' Required, but the default already satisfies the rule on a new product. For example,
            ' a schema built at 23:50 yields a default from that day, so a product created at
            ' 00:10 the next day still carries the earlier date.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            ' Same rule as AvailableDate: the status date default is the server date taken when
            ' the schema is built, truncated to midnight.
            .DefaultValue = [Global].App.ServerDateTime.Date
        End With
        schema.Add(ProductStatusDate)

        Dim ProductSubLine As New StringValuePropertyInfo
        With ProductSubLine
            .Name = "ProductSubLine"
            .ColumnName = "PRODUCT_SUB_LINE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Sub-Title"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_SHORT"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 100
        End With
        schema.Add(ProductSubLine)

        Dim ProductUrl As New StringValuePropertyInfo
        With ProductUrl
            .Name = "ProductUrl"
            .ColumnName = "PRODUCT_URL"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product URL"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "URL"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 150
        End With
        schema.Add(ProductUrl)

        Dim QuantityPerUnit As New IntegerValuePropertyInfo
        With QuantityPerUnit
            .Name = "QuantityPerUnit"
            .ColumnName = "QUANTITY_PER_UNIT"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Quantity"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public
            ' A new product starts with quantity 1. Values from -999999 to 999999 pass the range
            ' check, so zero and negatives are not rejected here.
            .DefaultValue = 1
            .MinValue = -999999
            .MaxValue = 999999
        End With
        schema.Add(QuantityPerUnit)

        Dim QuestionnaireActiveFlag As New BooleanValuePropertyInfo
        With QuestionnaireActiveFlag
            .Name = "QuestionnaireActiveFlag"
            .ColumnName = "QUESTIONNAIRE_ACTIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Is Questionnaire Active"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(QuestionnaireActiveFlag)

        ' QuestionnaireTitle shares TypeRef PRODUCT_MEDIUM_DESCRIPTION and the 500-character limit
        ' with ShortName, but it is optional. QuestionnaireActiveFlag, just above it, has no
        ' default.
        Dim QuestionnaireTitle As New StringValuePropertyInfo
        With QuestionnaireTitle
            .Name = "QuestionnaireTitle"
            .ColumnName = "QUESTIONNAIRE_TITLE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Questionnaire Title"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 500
        End With
        schema.Add(QuestionnaireTitle)

        Dim RenewableFlag As New BooleanValuePropertyInfo
        With RenewableFlag
            .Name = "RenewableFlag"
            .ColumnName = "RENEWABLE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Renewable"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(RenewableFlag)

        Dim ReturnableFlag As New BooleanValuePropertyInfo
        With ReturnableFlag
            .Name = "ReturnableFlag"
            .ColumnName = "RETURNABLE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Returnable"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(ReturnableFlag)

        ' SegmentControlFlag, SegmentDescription, the two segment qualifiers and the
        ' SegmentRuleCode lookup are separate properties. No dependency between them is declared,
        ' so turning on the flag does not make the other segment fields required.
        Dim SegmentControlFlag As New BooleanValuePropertyInfo
        With SegmentControlFlag
            .Name = "SegmentControlFlag"
            .ColumnName = "SEGMENT_CONTROL_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Create Segment Member Records for Customers Purchasing this Product"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(SegmentControlFlag)

        Dim SegmentDescription As New StringValuePropertyInfo
        With SegmentDescription
            ' SegmentDescription is a varchar that sets neither MinLength nor MaxLength, unlike
            ' the other untyped varchar columns, which all set both.
            .Name = "SegmentDescription"
            .ColumnName = "SEGMENT_DESCR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            ' Appeal, Campaign and Fund codes are filtered by both organisation and unit. A
            ' product moved to another unit may hold codes that are no longer in those lists.
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(SegmentDescription)

        Dim SegmentQualifier1 As New StringValuePropertyInfo
        With SegmentQualifier1
            .Name = "SegmentQualifier1"
            .ColumnName = "SEGMENT_QUALIFIER1"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Qualifier1"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' 8000 characters for each qualifier is the largest MaxLength in the schema.
            ' OrderConfText, the only other long text, sets no limit at all.
            .MaxLength = 8000
        End With
        schema.Add(SegmentQualifier1)

        Dim SegmentQualifier2 As New StringValuePropertyInfo
        With SegmentQualifier2
            .Name = "SegmentQualifier2"
            .ColumnName = "SEGMENT_QUALIFIER2"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Qualifier2"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        schema.Add(SegmentQualifier2)

        Dim ShortName As New StringValuePropertyInfo
        With ShortName
            .Name = "ShortName"
            .ColumnName = "SHORT_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Invoice Description"
            .IsValueType = True
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 500
        End With
        schema.Add(ShortName)

        Dim StandingOrderBackissFlag As New BooleanValuePropertyInfo
        With StandingOrderBackissFlag
            .Name = "StandingOrderBackissFlag"
            .ColumnName = "STANDING_ORDER_BACKISS_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Provide Standing Orders Back Issues"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(StandingOrderBackissFlag)

        ' ValidFlag defaults to False and is available to advanced search, so a freshly created
        ' product starts as not valid until code sets it.
        Dim ValidFlag As New BooleanValuePropertyInfo
        With ValidFlag
            .Name = "ValidFlag"
            .ColumnName = "VALID_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Valid"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(ValidFlag)

        Dim YtdSoldQuantity As New LongValuePropertyInfo
        With YtdSoldQuantity
            .Name = "YtdSoldQuantity"
            .ColumnName = "YTD_SOLD_QTY"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "YTD Sold Quantity"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "QUANTITY"
            .AccessModifier = AccessModifiers.Public
            ' The year-to-date quantity starts at 0 and shares the signed 10-digit range of
            ' CumSoldQuantity.
            .DefaultValue = 0
            .MinValue = -9999999999
            .MaxValue = 9999999999
        End With
        schema.Add(YtdSoldQuantity)

        Dim ZeroPriceFlag As New BooleanValuePropertyInfo
        With ZeroPriceFlag
            .Name = "ZeroPriceFlag"
            .ColumnName = "ZEROPRICE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Zero Price"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(ZeroPriceFlag)

        ' UseProductClassConfTextFlag matches by name OrderConfText below and the ProductClassText
        ' relationship, which is keyed by Subsystem and ProductClassCode. The schema does not
        ' enforce which text applies when the flag is set.
        Dim UseProductClassConfTextFlag As New BooleanValuePropertyInfo
        With UseProductClassConfTextFlag
            .Name = "UseProductClassConfTextFlag"
            .ColumnName = "USE_PRODUCT_CLASS_CONF_TEXT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Use Product Class Conf Text Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(UseProductClassConfTextFlag)

        Dim OrderConfText As New StringValuePropertyInfo
        With OrderConfText
            .Name = "OrderConfText"
            .ColumnName = "ORDER_CONF_TEXT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Order Conf Text"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            ' OrderConfText is the only Unicode (nvarchar) column in the schema and sets no
            ' MaxLength.
            .Unicode = True
            .TypeRef = "nvarchar"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(OrderConfText)

        ' Codes
        Dim Appeal As New CodePropertyInfo
        With Appeal
            ' LookupType does not follow from the parameters. ProductClassCode and ProductTypeCode
            ' are Static, yet take the product's own Subsystem, while Subsystem is Dynamic with
            ' only a fixed parameter. Every Static code property here uses AppCodeLookup, and each
            ' Dynamic one names its own lookup.
            .LookupType = LookupConfigType.Dynamic
            .LookupName = "AppealListLookup"
            .Name = "Appeal"
            .ColumnName = "APPEAL"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Appeal"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "APPEAL_CODE"
            .AccessModifier = AccessModifiers.Public
            ' Entries passed with True name another property of this product, here OrganizationId.
            ' Entries passed with False, such as "PCK" further down, are fixed values. Changing
            ' the organisation or unit therefore changes which appeal codes are valid.
            .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
            .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
        End With
        schema.Add(Appeal)

        Dim Campaign As New CodePropertyInfo
        With Campaign
            .LookupType = LookupConfigType.Dynamic
            .LookupName = "CampaignListLookup"
            .Name = "Campaign"
            .ColumnName = "CAMPAIGN"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Campaign"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CAMPAIGN_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
            .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
        End With
        schema.Add(Campaign)

        Dim DRATATIXBranch As New CodePropertyInfo
        With DRATATIXBranch
            .LookupType = LookupConfigType.Dynamic
            ' The stored USR_BRANCH value is read with the row even when DRATATIXOrgId and
            ' DRATATIXOrgUnitId are unset. A branch loaded that way need not appear in a
            ' BranchLookup run at that moment.
            .LookupName = "BranchLookup"
            .Name = "DRATATIXBranch"
            .ColumnName = "USR_BRANCH"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Branch"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            ' The branch lookup is driven by DRATATIXOrgId and DRATATIXOrgUnitId, not by OrganizationId
            ' and OrganizationUnitId. Those two properties are declared further down with no
            ' ColumnName. They must be set on the product before this lookup can return anything
            ' relevant.
            .Parameters.Add(New CodeParameter("ORG_ID", "DRATATIXOrgId", True))
            .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "DRATATIXOrgUnitId", True))
        End With
        schema.Add(DRATATIXBranch)

        Dim CurrencyLockCode As New CodePropertyInfo
        With CurrencyLockCode
            .LookupType = LookupConfigType.Dynamic
            .LookupName = "AvailableCurrencyCodeLookup"
            .Name = "CurrencyLockCode"
            .ColumnName = "CURRENCY_LOCK_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Currency Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            ' Currency codes are filtered by organisation only. Unlike Appeal, Campaign and Fund,
            ' no org-unit parameter is passed.
            .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
        End With
        schema.Add(CurrencyLockCode)

        Dim Fund As New CodePropertyInfo
        With Fund
            .LookupType = LookupConfigType.Dynamic
            .LookupName = "FundListLookup"
            .Name = "Fund"
            .ColumnName = "FUND"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Fund"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "FUND_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
            .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
        End With
        schema.Add(Fund)

        Dim PackageSelectionTypeCode As New CodePropertyInfo
        With PackageSelectionTypeCode
            .LookupType = LookupConfigType.Static
            .LookupName = "AppCodeLookup"
            .Name = "PackageSelectionTypeCode"
            .ColumnName = "PACKAGE_SELECTION_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Package Selection Type"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            ' Both parameters are fixed values, so this lookup never depends on other fields of
            ' the product.
            .Parameters.Add(New CodeParameter("Subsystem", "PCK", False))
            .Parameters.Add(New CodeParameter("Type", "PACKAGE_SELECTION_TYPE", False))
        End With
        schema.Add(PackageSelectionTypeCode)

        Dim PricingMethodCode As New CodePropertyInfo
        With PricingMethodCode
            .LookupType = LookupConfigType.Static
            .LookupName = "AppCodeLookup"
            .Name = "PricingMethodCode"
            .ColumnName = "PRICING_METHOD_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Pricing Method"
            .IsValueType = True
            ' Pricing method is required and starts as "PROD" for new products.
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            ' The literal "ORD" is the Subsystem parameter for PricingMethodCode,
            ' ProductStatusCode and UnitOfMeasureCode. PackageSelectionTypeCode uses "PCK" and
            ' SegmentRuleCode uses "CUS". Each code property pairs its Subsystem value with its
            ' own Type literal.
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New CodeParameter("Type", "PRICING_METHOD", False))
            .DefaultValue = "PROD"
        End With
        schema.Add(PricingMethodCode)

        Dim ProductClassCode As New CodePropertyInfo
        With ProductClassCode
            .LookupType = LookupConfigType.Static
            .LookupName = "AppCodeLookup"
            .Name = "ProductClassCode"
            .ColumnName = "PRODUCT_CLASS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Product Class"
            .IsValueType = True
            ' Six code properties are required: PricingMethodCode, ProductClassCode,
            ' ProductStatusCode, ProductTypeCode, Subsystem and UnitOfMeasureCode. Only
            ' PricingMethodCode, ProductStatusCode and UnitOfMeasureCode have defaults. A new
            ' product therefore needs ProductClassCode, ProductTypeCode and Subsystem assigned
            ' before its required codes are complete.
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            ' The product class list depends on this product's Subsystem value rather than on a
            ' fixed subsystem. Subsystem therefore has to be set before a class code is chosen.
            ' Changing Subsystem can leave the current class code outside the list.
            .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
            .Parameters.Add(New CodeParameter("Type", "PRODUCT_CLASS", False))
        End With
        schema.Add(ProductClassCode)

        Dim ProductStatusCode As New CodePropertyInfo
        With ProductStatusCode
            .LookupType = LookupConfigType.Static
            .LookupName = "AppCodeLookup"
            .Name = "ProductStatusCode"
            .ColumnName = "PRODUCT_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Product Status"
            .IsValueType = True
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New CodeParameter("Type", "PRODUCT_STATUS", False))
            ' Product status is required and starts as "A" for new products.
            .DefaultValue = "A"
        End With
        schema.Add(ProductStatusCode)

        Dim ProductTypeCode As New CodePropertyInfo
        With ProductTypeCode
            .LookupType = LookupConfigType.Static
            .LookupName = "AppCodeLookup"
            .Name = "ProductTypeCode"
            .ColumnName = "PRODUCT_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Product Type"
            .IsValueType = True
            .IsRequired = True
            ' Five properties are read-only on update: ProductId, ProductCode, ParentProduct,
            ' Subsystem and this one. Together they fix a product's identity, its parent grouping
            ' and the lists its class and type come from once the row exists.
            .IsReadOnly.OnUpdate = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            ' Like ProductClassCode, the type list is filtered by the product's own Subsystem.
            ' Both the type and the Subsystem become read-only once the row exists.
            .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
            .Parameters.Add(New CodeParameter("Type", "PRODUCT_TYPE", False))
        End With
        schema.Add(ProductTypeCode)

        Dim SegmentRuleCode As New CodePropertyInfo
        With SegmentRuleCode
            .LookupType = LookupConfigType.Static
            .LookupName = "AppCodeLookup"
            .Name = "SegmentRuleCode"
            .ColumnName = "SEGMENT_RULE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Segment Rule"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
            .Parameters.Add(New CodeParameter("Type", "SEGMENT_RULE", False))
        End With
        schema.Add(SegmentRuleCode)

        Dim Subsystem As New CodePropertyInfo
        With Subsystem
            .LookupType = LookupConfigType.Dynamic
            .LookupName = "AppSubsystemProductLookup"
            .Name = "Subsystem"
            .ColumnName = "SUBSYSTEM"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Subsystem"
            .IsValueType = True
            .IsRequired = True
            ' Subsystem cannot change after insert. It keys ParentProductInfo, ProductClassText,
            ' SubProductsWithParent, GLSubsystemAccountDefaults and SubsystemRateDefaults, and it
            ' filters the class and type lookups.
            .IsReadOnly.OnUpdate = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            ' The subsystem list is limited by the fixed PRODUCT_FLAG value "Y", not by any field
            ' of the product.
            .Parameters.Add(New CodeParameter("PRODUCT_FLAG", "Y", False))
        End With
        schema.Add(Subsystem)

        Dim UnitOfMeasureCode As New CodePropertyInfo
        With UnitOfMeasureCode
            .LookupType = LookupConfigType.Static
            .LookupName = "AppCodeLookup"
            .Name = "UnitOfMeasureCode"
            .ColumnName = "UNIT_OF_MEASURE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Unit Measure"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New CodeParameter("Type", "UNIT_OF_MEASURE", False))
            ' Unit of measure is required and starts as "EACH" for new products.
            .DefaultValue = "EACH"
        End With
        schema.Add(UnitOfMeasureCode)


        ' DRATATIXOrgId and DRATATIXOrgUnitId have no ColumnName, so they are not mapped to a PRODUCT
        ' column. Their only use in this schema is as inputs to the DRATATIXBranch lookup.
        Dim DRATATIXOrgId As New StringValuePropertyInfo
        ' DRATATIXOrgId and DRATATIXOrgUnitId set only Name, Type, PropertyType, IsValueType and
        ' AccessModifier. There is no Caption, TypeRef, length limit or required rule, so any
        ' string is accepted.
        With DRATATIXOrgId
            .Name = "DRATATIXOrgId"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(DRATATIXOrgId)

        Dim DRATATIXOrgUnitId As New StringValuePropertyInfo
        With DRATATIXOrgUnitId
            .Name = "DRATATIXOrgUnitId"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(DRATATIXOrgUnitId)

        ' From here to SubProducts, the properties declare no ColumnName. They are not mapped to a
        ' PRODUCT column and must be set by code rather than loaded with the row.
        Dim IsAccountSetupRequiredForFNDProduct As New BooleanValuePropertyInfo
        With IsAccountSetupRequiredForFNDProduct
            .Name = "IsAccountSetupRequiredForFNDProduct"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "IsAccountSetupRequiredForFNDProduct"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(IsAccountSetupRequiredForFNDProduct)

        ' IsAssociateProductType, IsMBRProduct and IsParentProduct set no DefaultValue, unlike the
        ' other Is...Product flags, which default to False.
        Dim IsAssociateProductType As New BooleanValuePropertyInfo
        With IsAssociateProductType
            .Name = "IsAssociateProductType"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(IsAssociateProductType)

        Dim IsComponentOnlyStandingProduct As New BooleanValuePropertyInfo
        With IsComponentOnlyStandingProduct
            .Name = "IsComponentOnlyStandingProduct"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Component Only Standing Product"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(IsComponentOnlyStandingProduct)

        Dim IsFACProduct As New BooleanValuePropertyInfo
        With IsFACProduct
            .Name = "IsFACProduct"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "IsFACProduct"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(IsFACProduct)

        ' The Is...Product flags are plain value properties. Nothing in this schema derives them
        ' from Subsystem, ProductTypeCode or any other property, so each one holds whatever code
        ' assigns it, starting from its default where one is set.
        Dim IsFNDProduct As New BooleanValuePropertyInfo
        With IsFNDProduct
            .Name = "IsFNDProduct"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "IsFNDProduct"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(IsFNDProduct)

        Dim IsINVProduct As New BooleanValuePropertyInfo
        With IsINVProduct
            .Name = "IsINVProduct"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "IsINVProduct"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(IsINVProduct)

        Dim IsMBRProduct As New BooleanValuePropertyInfo
        With IsMBRProduct
            .Name = "IsMBRProduct"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(IsMBRProduct)

        Dim IsMTGProduct As New BooleanValuePropertyInfo
        With IsMTGProduct
            .Name = "IsMTGProduct"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "IsMTGProduct"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(IsMTGProduct)

        Dim IsPackageProduct As New BooleanValuePropertyInfo
        With IsPackageProduct
            .Name = "IsPackageProduct"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "IsPackageProduct"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(IsPackageProduct)

        Dim IsParentProduct As New BooleanValuePropertyInfo
        With IsParentProduct
            .Name = "IsParentProduct"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Is Parent Meeting Product"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(IsParentProduct)

        Dim IsUmbrellaProduct As New BooleanValuePropertyInfo
        With IsUmbrellaProduct
            .Name = "IsUmbrellaProduct"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "IsUmbrellaProduct"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        schema.Add(IsUmbrellaProduct)

        Dim SubProducts As New ObjectValuePropertyInfo
        With SubProducts
            .Name = "SubProducts"
            ' SubProducts is a data property of type Products with no relationship. It is not
            ' filled by key matching the way SubProductsWithParent is.
            .Type = GetType(Products)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub Products"
            ' The value is a collection, yet SubProducts sets IsValueType True like the scalar
            ' properties. Every ListPropertyInfo below sets IsValueType False, which is one way to
            ' tell the two kinds apart when enumerating the schema.
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(SubProducts)

        ' Each RelationshipType used here is either Cascading or Prerequisite. Every Cascading
        ' relationship is keyed by ProductId except ProductClassText. Every Prerequisite
        ' relationship is keyed by other fields except PricingList and SubscriptionProduct, which
        ' use ProductId.
        Dim Accounts As New ListPropertyInfo
        With Accounts
            .Name = "Accounts"
            .Type = GetType(ProductAccounts)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Accounts"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            ' Each RelationshipPair maps a property of this product, given first, to a property of
            ' the target, given second; Accounts links ProductId to the account's ProductId.
            ' MinOccurs is 0 for every relationship in this schema, so none demands that a related
            ' record exist.
            With .Relationship
                .TargetCollectionInterface = GetType(ProductAccounts)
                .MinOccurs = 0
                ' Collection-typed children in this schema all use MaxOccurs 0, and single-record
                ' children all use MaxOccurs 1. New children should follow the same pattern.
                .MaxOccurs = 0
                ' ChildFetch children here are keyed by ProductId alone. MasterDetail children are
                ' mostly keyed by other fields such as ParentProduct, the organisation or
                ' Subsystem.
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(Accounts)

        Dim AdvertisingMediaInfo As New ListPropertyInfo
        With AdvertisingMediaInfo
            .Name = "AdvertisingMediaInfo"
            ' For single-record relationships, Type names the item, here AdvertisingMedia, and
            ' TargetCollectionInterface names its collection. For the many-valued ones, Type and
            ' TargetCollectionInterface are both the collection type. This holds for every
            ' relationship in the schema.
            .Type = GetType(AdvertisingMedia)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Advertising Media Info"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(AdvertisingInfo.AdvertisingMediaList)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Prerequisite
                ' The media record is found by matching ParentProduct to MediaCode within the same
                ' organisation and unit. All three pairs use ValuePropogationFlags.DoNotCopy, unlike
                ' the ProductId-keyed children, which use Overwrite.
                .Add(New RelationshipPair("ParentProduct", "MediaCode", True, ValuePropogationFlags.DoNotCopy))
                .Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.DoNotCopy))
                .Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.DoNotCopy))
            End With
        End With
        schema.Add(AdvertisingMediaInfo)

        ' AdvertisingProduct and AdvertisingMediaInfo reach different records. AdvertisingProduct
        ' matches this product's own ProductId. AdvertisingMediaInfo matches its ParentProduct
        ' code within its organisation and unit.
        Dim AdvertisingProduct As New ListPropertyInfo
        With AdvertisingProduct
            .Name = "AdvertisingProduct"
            .Type = GetType(AdvertisingProduct)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Advertising Product"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(AdvertisingProducts)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(AdvertisingProduct)

        Dim CancellationFees As New ListPropertyInfo
        With CancellationFees
            .Name = "CancellationFees"
            .Type = GetType(ProductCancelFees)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "ProductCancelFees"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(ProductCancelFees)
                .MinOccurs = 0
                .MaxOccurs = 0
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(CancellationFees)

        Dim Certification As New ListPropertyInfo
        With Certification
            .Name = "Certification"
            .Type = GetType(Certification)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Certification"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(Certifications)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Prerequisite
                ' Certification and MemberGroup are matched the same way as AdvertisingMediaInfo
                ' and ParentFundInfo, by organisation, unit and ParentProduct. The difference is
                ' that they use Overwrite on all three pairs instead of DoNotCopy.
                .Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Overwrite))
                .Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Overwrite))
                ' The certification is matched by using ParentProduct as its CertificationCode
                ' within the product's organisation and unit.
                .Add(New RelationshipPair("ParentProduct", "CertificationCode", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(Certification)

        ' No Caption is set for DRATATIXProductDetail, MeetingProductLocations, ProductSeo,
        ' Shippings or WebControl. Every other list property has one.
        Dim DRATATIXProductDetail As New ListPropertyInfo
        With DRATATIXProductDetail
            .Name = "DRATATIXProductDetail"
            .Type = GetType(DRATATIXProductInfo)
            .PropertyType = PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(DRATATIXProductInfoList)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(DRATATIXProductDetail)

        Dim Components As New ListPropertyInfo
        With Components
            .Name = "Components"
            .Type = GetType(ProductComponents)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Components"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(ProductComponents)
                .MinOccurs = 0
                .MaxOccurs = 0
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(Components)

        Dim DCDFiles As New ListPropertyInfo
        With DCDFiles
            .Name = "DCDFiles"
            .Type = GetType(DigitalContentDeliverySetupList)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "DCD Files"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(DigitalContentDeliverySetupList)
                .MinOccurs = 0
                .MaxOccurs = 0
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(DCDFiles)

        Dim ExhibitionProduct As New ListPropertyInfo
        With ExhibitionProduct
            .Name = "ExhibitionProduct"
            .Type = GetType(ExhibitionProduct)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Exhibition Product"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(ExhibitionProducts)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(ExhibitionProduct)

        Dim FundRaisingProduct As New ListPropertyInfo
        With FundRaisingProduct
            .Name = "FundRaisingProduct"
            .Type = GetType(FundRaisingProduct)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Fundraising Product"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(FundRaisingProducts)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(FundRaisingProduct)

        Dim GLSubsystemAccountDefaults As New ListPropertyInfo
        With GLSubsystemAccountDefaults
            .Name = "GLSubsystemAccountDefaults"
            .Type = GetType(GLProductAccountDefault)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "GLSubsystemAccountDefaults"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(GLProductAccountDefaults)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Prerequisite
                ' GLSubsystemAccountDefaults is keyed on organisation, unit and Subsystem.
                ' Subsystem is read-only on update, but OrganizationId and OrganizationUnitId are
                ' not, so moving a product to another unit switches it to that unit's defaults
                ' record.
                .Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Overwrite))
                .Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Overwrite))
                ' The key is organisation, unit and Subsystem only, with no product field. Every
                ' product in the same subsystem and unit resolves to the same defaults record.
                .Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(GLSubsystemAccountDefaults)

        Dim InventoryProduct As New ListPropertyInfo
        With InventoryProduct
            .Name = "InventoryProduct"
            .Type = GetType(InventoryProduct)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Inventory Product"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(InventoryProducts)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(InventoryProduct)

        Dim MeetingProduct As New ListPropertyInfo
        With MeetingProduct
            .Name = "MeetingProduct"
            .Type = GetType(MeetingProduct)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Meeting Product"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(MeetingProducts)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(MeetingProduct)

        Dim MeetingProductLocations As New ListPropertyInfo
        With MeetingProductLocations
            .Name = "MeetingProductLocations"
            .Type = GetType(MeetingProductLocations)
            .PropertyType = PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(MeetingProductLocations)
                .MinOccurs = 0
                .MaxOccurs = 0
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(MeetingProductLocations)

        Dim MemberGroup As New ListPropertyInfo
        With MemberGroup
            .Name = "MemberGroup"
            .Type = GetType(MembershipGroup)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Member Group"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(MembershipGroups)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Prerequisite
                .Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Overwrite))
                .Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Overwrite))
                ' The membership group is matched by using ParentProduct as its MemberGroup code
                ' within the product's organisation and unit.
                .Add(New RelationshipPair("ParentProduct", "MemberGroup", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(MemberGroup)

        Dim MembershipProduct As New ListPropertyInfo
        With MembershipProduct
            .Name = "MembershipProduct"
            .Type = GetType(MembershipProduct)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Membership Product"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(MembershipProducts)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Cascading
                ' The ParentProduct pair targets MemberGroup here as well, the same target field
                ' MemberGroup uses on MembershipGroup. The membership product is matched by
                ' ProductId together with this code pair.
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
                ' This is the only pair in the schema built with False as its third argument. The
                ' ProductId pair above it uses True.
                .Add(New RelationshipPair("ParentProduct", "MemberGroup", False, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(MembershipProduct)

        Dim ParentFundInfo As New ListPropertyInfo
        With ParentFundInfo
            .Name = "ParentFundInfo"
            .Type = GetType(FundRaisingFund)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "ParentFundInfo"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(FundRaisingFunds)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Prerequisite
                .Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.DoNotCopy))
                .Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.DoNotCopy))
                ' The fund is looked up by treating ParentProduct as the fund code. As with
                ' AdvertisingMediaInfo, every pair here uses ValuePropogationFlags.DoNotCopy.
                .Add(New RelationshipPair("ParentProduct", "Fund", True, ValuePropogationFlags.DoNotCopy))
            End With
        End With
        schema.Add(ParentFundInfo)

        Dim ParentProductInfo As New ListPropertyInfo
        With ParentProductInfo
            .Name = "ParentProductInfo"
            ' Type Product with target Products makes this a self-reference to another row of the
            ' same table. A top-level product whose ParentProduct equals its own ProductCode, say
            ' both "X", matches itself.
            .Type = GetType(Product)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Parent Product Info"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(Products)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Prerequisite
                .Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Overwrite))
                ' This pair and the next both take this product's ParentProduct. The parent found
                ' is therefore the row whose ProductCode and ParentProduct both equal that value,
                ' within the same Subsystem. For example, a child with ParentProduct "X" finds the
                ' row with ProductCode "X" and ParentProduct "X".
                .Add(New RelationshipPair("ParentProduct", "ProductCode", True, ValuePropogationFlags.Overwrite))
                .Add(New RelationshipPair("ParentProduct", "ParentProduct", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(ParentProductInfo)

        Dim PaymentSchedules As New ListPropertyInfo
        With PaymentSchedules
            .Name = "PaymentSchedules"
            .Type = GetType(ProductPaymentSchedules)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Payment Schedules"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(ProductPaymentSchedules)
                .MinOccurs = 0
                .MaxOccurs = 0
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(PaymentSchedules)

        Dim PricingList As New ListPropertyInfo
        With PricingList
            .Name = "PricingList"
            .Type = GetType(ProductPricingList)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "PricingList"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(ProductPricingList)
                .MinOccurs = 0
                .MaxOccurs = 0
                .RelationshipType = RelationshipTypeEnum.Prerequisite
                ' PricingList is keyed by ProductId like the ChildFetch lists, but it is declared
                ' as MasterDetail.
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(PricingList)

        Dim ProductClassText As New ListPropertyInfo
        With ProductClassText
            .Name = "ProductClassText"
            .Type = GetType(ProductClassText)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Product Class Text"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(ProductClassTextList)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Cascading
                ' ProductClassCode is not read-only on update. Changing it points this product at
                ' a different ProductClassText record instead of editing one that belongs to the
                ' product.
                .Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Overwrite))
                ' The class text is keyed by Subsystem and ProductClassCode, not by ProductId.
                ' Products that share a class within a subsystem share the same text.
                .Add(New RelationshipPair("ProductClassCode", "ProductClassCode", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(ProductClassText)

        Dim ProductSeo As New ListPropertyInfo
        With ProductSeo
            .Name = "ProductSeo"
            .Type = GetType(ProductSeo)
            .PropertyType = PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(ProductSeoList)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(ProductSeo)

        Dim RateCodes As New ListPropertyInfo
        With RateCodes
            .Name = "RateCodes"
            .Type = GetType(ProductRateCodes)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "RateCodes"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(ProductRateCodes)
                .MinOccurs = 0
                .MaxOccurs = 0
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(RateCodes)

        Dim Relations As New ListPropertyInfo
        With Relations
            .Name = "Relations"
            .Type = GetType(ProductRelations)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Product Relations"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(ProductRelations)
                .MinOccurs = 0
                .MaxOccurs = 0
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(Relations)

        Dim RevenueDistributionMasters As New ListPropertyInfo
        With RevenueDistributionMasters
            .Name = "RevenueDistributionMasters"
            .Type = GetType(ProductRevenueDistributionMasters)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Revenue Distribution Masters"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(ProductRevenueDistributionMasters)
                .MinOccurs = 0
                .MaxOccurs = 0
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(RevenueDistributionMasters)

        Dim Shippings As New ListPropertyInfo
        With Shippings
            .Name = "Shippings"
            .Type = GetType(ProductShippings)
            .PropertyType = PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(ProductShippings)
                .MinOccurs = 0
                .MaxOccurs = 0
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(Shippings)

        Dim SubProductsWithParent As New ListPropertyInfo
        With SubProductsWithParent
            .Name = "SubProductsWithParent"
            .Type = GetType(Products)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Sub Products With Parent"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(Products)
                .MinOccurs = 0
                .MaxOccurs = 0
                ' SubProductsWithParent and ParentProductInfo both target Products, but
                ' ParentProductInfo also requires ProductCode to equal the ParentProduct value. It
                ' therefore matches only the head row, while this relationship returns the whole
                ' group, each member with the same ParentProduct and Subsystem.
                .RelationshipType = RelationshipTypeEnum.Prerequisite
                ' Any product whose ParentProduct and Subsystem match this one's is included. That
                ' means this product's own row is part of the result, because its values match
                ' themselves. Callers that want only the children must filter it out.
                .Add(New RelationshipPair("ParentProduct", "ParentProduct", True, ValuePropogationFlags.Overwrite))
                .Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(SubProductsWithParent)

        Dim SubscriptionProduct As New ListPropertyInfo
        With SubscriptionProduct
            .Name = "SubscriptionProduct"
            .Type = GetType(SubscriptionProduct)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Subscription Product"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(SubscriptionProducts)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Prerequisite
                ' SubscriptionProduct is keyed by ProductId and declared as MasterDetail, while
                ' the other ProductId-keyed single children use ChildFetch.
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(SubscriptionProduct)

        Dim SubsystemRateDefaults As New ListPropertyInfo
        With SubsystemRateDefaults
            .Name = "SubsystemRateDefaults"
            .Type = GetType(RateStructureDefaultRates)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Subsystem Rate Defaults"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(RateStructureDefaultRates)
                .MinOccurs = 0
                .MaxOccurs = 0
                .RelationshipType = RelationshipTypeEnum.Prerequisite
                .Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Overwrite))
                .Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Overwrite))
                ' This uses the same key as GLSubsystemAccountDefaults: organisation, unit and
                ' Subsystem. The rate defaults are shared by all products of one subsystem in one
                ' unit.
                .Add(New RelationshipPair("Subsystem", "Subsystem", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(SubsystemRateDefaults)

        Dim TranscriptProduct As New ListPropertyInfo
        With TranscriptProduct
            .Name = "TranscriptProduct"
            .Type = GetType(TranscriptProduct)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Transcript Product"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(TranscriptProducts)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(TranscriptProduct)

        Dim WebControl As New ListPropertyInfo
        With WebControl
            .Name = "WebControl"
            .Type = GetType(ProductWebControl)
            .PropertyType = PropertyTypeEnum.List
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            With .Relationship
                .TargetCollectionInterface = GetType(ProductWebControls)
                .MinOccurs = 0
                .MaxOccurs = 1
                .RelationshipType = RelationshipTypeEnum.Cascading
                .Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Overwrite))
            End With
        End With
        schema.Add(WebControl)

#End Region

        ' The schema only becomes visible to the base collection here, after every property and
        ' relationship has been added.
        MyBase.Schemas.Add(schema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Shared and Shadows, so it is called as Products.PropertyDescriptors() without an instance.
    ''' It reads no field set by InitializeClass; the item type is resolved again on each call.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        ' Descriptors describe the concrete type registered for the Product interface, not the
        ' interface itself.
        Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(Product))
        ' FlattenHierarchy lets a public shared PropertyDescriptors declared on a base class of
        ' the item type be found as well. If more than one public shared overload with that name
        ' is visible, GetMethod throws AmbiguousMatchException before any fallback is tried.
        Dim mi As Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        ' When the item type has no such method, the standard component-model descriptors of that
        ' type are returned. If the method exists but returns Nothing, DirectCast lets Nothing
        ' through, so callers get Nothing rather than an empty collection.
        If mi Is Nothing Then
            ' Return default descriptor collection
            Return TypeDescriptor.GetProperties(objType)
        Else
            ' The method found is invoked with no instance and no arguments, so it must be shared
            ' and parameterless. Otherwise Invoke throws.
            Return DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function
#End Region
End Class
End Namespace
