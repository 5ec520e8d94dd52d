' Provides a typed, data-bindable collection of AdvertisingProduct items on top of
' BusinessObjectCollection, and describes how those items map onto the ADV_PRODUCT table.
' InitializeClass records the list and item interface types and resolves their concrete types
' through [Global].App.GetAPITypeForInterface. InitializeSchema builds one Schema of
' column-backed, code-lookup and related-list properties and appends it to Schemas. Find and
' FindAll cast each element that Expand returns to AdvertisingProduct and test it with the
' caller's predicate. Fill(ProductId) clears the shared Filter, leaves a single ProductId
' condition in it and then runs the parameterless Fill. PropertyDescriptors asks the resolved item
' type for its descriptors and falls back to TypeDescriptor.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports System.Runtime.Serialization

Namespace AdvertisingInfo
    ''' <summary>
    ''' Serializable works together with the constructor that takes SerializationInfo and
    ''' StreamingContext, and Bindable and ListBindable mark the class as a bindable list for data
    ''' binding.
    ''' </summary>
    <Serializable()> _
    <Description("AdvertisingProducts")> _
    <Bindable(True), System.ComponentModel.ListBindable(True)> _
    Public Class AdvertisingProducts
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of the class. InitializeClass and
        ''' InitializeSchema log when they start and when they finish, which shows the setup order;
        ''' the other logging methods log only when they start.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Parameterless construction; if Name is still empty when InitializeClass runs, it becomes
        ''' "AdvertisingProducts".
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The user, organization and organization unit identifiers go to the base unchanged; this
        ''' class keeps no copy of them.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Gives the collection an explicit name and a parent object. InitializeClass only replaces
        ''' an empty Name, so a non-empty name given here is kept.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the constructor signature .NET serialization uses to rebuild the object from
        ''' serialized data; the base constructor does all the work.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced with the class name; any non-empty name already set
            ' is left alone.
            If MyBase.Name.Length = 0 Then MyBase.Name = "AdvertisingProducts"
            ' Sets the namespace to AdvertisingInfo. The four assignments that follow must stay in
            ' this order, because each resolved type is looked up from the interface type assigned
            ' just before it.
            MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.AdvertisingInfo
            'The List property is the interface type
            MyBase._List = GetType(AdvertisingProducts)
            'The ListType property is the actual type, which is either a type in the core namespace, or a _List_WithOverride type in the generated namespace
            MyBase._ListType = [Global].App.GetAPITypeForInterface(MyBase._List)
            'The Item property is the interface type for the item
            MyBase._Item = GetType(AdvertisingProduct)
            'The _ItemType property is the actual type for the item, which is either a type in the core namespace or an _WithOverride type in the generated namespace
            MyBase._ItemType = [Global].App.GetAPITypeForInterface(MyBase._Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' The default indexer returns Nothing instead of throwing when the index is out of range.
        ''' With Count = 3, indexes 0 to 2 return items, while -1 or 3 return Nothing, so callers
        ''' must check the result.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingProduct
            Get
                ' And evaluates both comparisons, which does no harm because neither has side
                ' effects; the combined test is 0 <= nIndex < Count.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' The stored element is converted with CType, so an element that cannot
                    ' convert to AdvertisingProduct raises InvalidCastException instead of
                    ' returning Nothing.
                    Return CType(MyBase.Item(nIndex), AdvertisingProduct)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        ''' <summary>
        ''' Returns the first element of the expanded collection for which Match is True. It returns
        ''' Nothing when nothing matches or the collection is empty.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of AdvertisingProduct)) As AdvertisingProduct
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingProduct))")

            ' The null check comes before Expand, so a missing predicate fails at once without
            ' expanding the collection.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The query is lazy: FirstOrDefault stops at the first match, so later elements are
            ' neither cast nor tested. DirectCast throws InvalidCastException if an element
            ' reached before the match is not an AdvertisingProduct.
            Return Expand().Select(Function(obj) DirectCast(obj, AdvertisingProduct)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Returns every matching element of the expanded collection in enumeration order, as a new
        ''' List that is empty, not Nothing, when nothing matches.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of AdvertisingProduct)) As List(Of AdvertisingProduct)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingProduct))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' ToList runs the whole sequence, so every element is cast and tested. Adding to or
            ' removing from the returned list does not change this collection.
            Return Expand().Select(Function(obj) DirectCast(obj, AdvertisingProduct)).Where(Function(obj) Match(obj)).ToList
        End Function

        ''' <summary>
        ''' Shadows hides every base member named Expand. Calls through an AdvertisingProducts
        ''' reference reach these typed overloads, while calls through a BusinessObjectCollection
        ''' reference still reach the base. Find and FindAll go through this parameterless overload.
        ''' </summary>
        Public Shadows Function Expand() As AdvertisingProducts
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand
        End Function

        ''' <summary>
        ''' Passes newFilter to the base Expand as it is; this class neither inspects nor stores it.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As AdvertisingProducts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' Both arguments go to the base unchanged, and the base decides what append does.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AdvertisingProducts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' Loads by product. Fill(42) ends up searching with exactly one condition, ProductId = 42,
        ''' instead of adding that condition to an earlier filter.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ProductId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")
            ' Reset must run before Add; otherwise conditions left in Filter by earlier calls
            ' would stay in place next to the new one.
            MyBase.Filter.Reset()
            ' The key is the property name "ProductId" as declared in the schema, not the column
            ' name PRODUCT_ID.
            MyBase.Filter.Add("ProductId", ProductId)
            ' The ProductId condition is in Filter when the parameterless Fill runs, and it stays
            ' there after the call returns.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' The return value is Count - 1, read after the base Add, not a value the base returns.
        ''' When the base appends at the end, adding to a collection of 2 items returns 2, which is
        ''' the new item's index.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As AdvertisingProduct) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingProduct)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Returns whatever the parameterless base Add returns, typed as AdvertisingProduct.
        ''' </summary>
        Public Overridable Shadows Function Add() As AdvertisingProduct
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return MyBase.Add
        End Function


        ''' <summary>
        ''' Hands removal to the base; this overload only narrows the parameter type to
        ''' AdvertisingProduct.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As AdvertisingProduct)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingProduct)")
            MyBase.Remove(Item)
        End Sub


        ''' <summary>
        ''' Builds one Schema holding the table name, each column-backed property with its type
        ''' limits and defaults, three code lookups and three related lists, then appends it to
        ''' Schemas. An empty or Nothing name or caption falls back to a default.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                ' The default name is the full name of the list interface type, so this depends on
                ' InitializeClass having assigned _List.
                objSchema.Name = Me._List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Advertising Product"
            End If

            ' Items map onto the ADV_PRODUCT table, which is declared as a table-type database
            ' object.
            objSchema.TableName = "ADV_PRODUCT"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' Each property info below is created, filled in a With block and added straight away,
            ' so the order of the Add calls is the order of the properties in the schema. Name is
            ' the property name and ColumnName is the table column.
            Dim objPropertyInfoProductId As LongValuePropertyInfo
            Dim objPropertyInfoAdTypeCode As StringValuePropertyInfo
            Dim objPropertyInfoAdSizeCode As StringValuePropertyInfo
            Dim objPropertyInfoAdColorWebmediaCode As StringValuePropertyInfo
            Dim objPropertyInfoRequiresContractFlag As BooleanValuePropertyInfo
            Dim objPropertyInfoIncludeInPgPlanFlag As BooleanValuePropertyInfo
            Dim objPropertyInfoIncludeInPercentFeeFlag As BooleanValuePropertyInfo
            Dim objPropertyInfoAddedBy As StringValuePropertyInfo
            Dim objPropertyInfoAddedOn As DateValuePropertyInfo
            Dim objPropertyInfoChangedBy As StringValuePropertyInfo
            Dim objPropertyInfoChangedOn As DateValuePropertyInfo
            Dim objPropertyInfoConcurrencyId As LongValuePropertyInfo
            Dim objPropertyInfoRestrictedSaleQuantity As LongValuePropertyInfo
            Dim objPropertyInfoRestrictedSoldQuantity As LongValuePropertyInfo
            Dim objPropertyInfoRestrictedRemainingForSaleQuantity As LongValuePropertyInfo
            Dim objPropertyInfoUseAdvertisingRateCardPricingFlag As BooleanValuePropertyInfo
            Dim objPropertyInfoReportSortOrder As IntegerValuePropertyInfo
            Dim objPropertyInfoPercentFeeFlag As BooleanValuePropertyInfo
            Dim objPropertyInfoAdPremiumPositionCode As CodePropertyInfo
            Dim objPropertyInfoAssociatedProductTypeCode As CodePropertyInfo
            Dim objPropertyInfoInvoiceRuleCode As CodePropertyInfo
            Dim objPropertyInfoAdSize As ListPropertyInfo
            Dim objPropertyInfoAdvertisingProductQuantityByIssueViewList As ListPropertyInfo
            Dim objPropertyInfoAssociatedProductInfo As ListPropertyInfo
            objPropertyInfoProductId = New Milerel.API.Core.LongValuePropertyInfo
            With objPropertyInfoProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                ' Only ProductId sets KeyPosition, so it is the single key property of this
                ' schema.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The bounds of eighteen nines on either side fit within Long, whose range reaches
                ' about 9.2 × 10^18.
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With
            objSchema.Add(objPropertyInfoProductId)
            objPropertyInfoAdTypeCode = New Milerel.API.Core.StringValuePropertyInfo
            With objPropertyInfoAdTypeCode
                .Name = "AdTypeCode"
                .ColumnName = "AD_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ad Type Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The string code columns accept 0 to 8000 characters and keep the casing they are
                ' given, because Capitalization is NoChange.
                .MaxLength = 8000
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            objSchema.Add(objPropertyInfoAdTypeCode)
            objPropertyInfoAdSizeCode = New Milerel.API.Core.StringValuePropertyInfo
            With objPropertyInfoAdSizeCode
                .Name = "AdSizeCode"
                .ColumnName = "AD_SIZE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ad Size Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            objSchema.Add(objPropertyInfoAdSizeCode)
            objPropertyInfoAdColorWebmediaCode = New Milerel.API.Core.StringValuePropertyInfo
            With objPropertyInfoAdColorWebmediaCode
                .Name = "AdColorWebmediaCode"
                .ColumnName = "AD_COLOR_WEBMEDIA_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ad Color Webmedia Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            objSchema.Add(objPropertyInfoAdColorWebmediaCode)
            objPropertyInfoRequiresContractFlag = New Milerel.API.Core.BooleanValuePropertyInfo
            With objPropertyInfoRequiresContractFlag
                .Name = "RequiresContractFlag"
                .ColumnName = "REQUIRES_CONTRACT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Requires Contract Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Columns typed YES_NO are declared Boolean with a default of False, and every
                ' flag property below repeats this pattern.
                .DefaultValue = False
            End With
            objSchema.Add(objPropertyInfoRequiresContractFlag)
            objPropertyInfoIncludeInPgPlanFlag = New Milerel.API.Core.BooleanValuePropertyInfo
            With objPropertyInfoIncludeInPgPlanFlag
                .Name = "IncludeInPgPlanFlag"
                .ColumnName = "INCLUDE_IN_PG_PLAN_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Include In Pg Plan Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objPropertyInfoIncludeInPgPlanFlag)
            objPropertyInfoIncludeInPercentFeeFlag = New Milerel.API.Core.BooleanValuePropertyInfo
            With objPropertyInfoIncludeInPercentFeeFlag
                .Name = "IncludeInPercentFeeFlag"
                .ColumnName = "INCLUDE_IN_PCT_FEE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Include In Percent Fee Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objPropertyInfoIncludeInPercentFeeFlag)
            objPropertyInfoAddedBy = New Milerel.API.Core.StringValuePropertyInfo
            With objPropertyInfoAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The audit user columns ADDOPER and MODOPER are limited to 20 characters under
                ' the USER_ID type.
                .MaxLength = 20
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            objSchema.Add(objPropertyInfoAddedBy)
            objPropertyInfoAddedOn = New Milerel.API.Core.DateValuePropertyInfo
            With objPropertyInfoAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The default is read from [Global].App.ServerDateTime once, when this schema is
                ' built, and keeps only the date part with a midnight time. A schema built before
                ' midnight keeps that earlier date as its default afterwards.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            objSchema.Add(objPropertyInfoAddedOn)
            objPropertyInfoChangedBy = New Milerel.API.Core.StringValuePropertyInfo
            With objPropertyInfoChangedBy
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
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            objSchema.Add(objPropertyInfoChangedBy)
            objPropertyInfoChangedOn = New Milerel.API.Core.DateValuePropertyInfo
            With objPropertyInfoChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objPropertyInfoChangedOn)
            objPropertyInfoConcurrencyId = New Milerel.API.Core.LongValuePropertyInfo
            With objPropertyInfoConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' ConcurrencyId defaults to 0 and is limited to the range 0 through 999999999999,
                ' which is twelve digits.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(objPropertyInfoConcurrencyId)
            objPropertyInfoRestrictedSaleQuantity = New Milerel.API.Core.LongValuePropertyInfo
            With objPropertyInfoRestrictedSaleQuantity
                .Name = "RestrictedSaleQuantity"
                .ColumnName = "RESTRICTED_SALE_QTY"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Restricted Sale Quantity"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The three restricted quantities share the same shape: a default of 0 and a range
                ' of 0 through 9999999999, ten digits. The schema sets no rule linking the sold or
                ' remaining quantity to the sale quantity.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            objSchema.Add(objPropertyInfoRestrictedSaleQuantity)
            objPropertyInfoRestrictedSoldQuantity = New Milerel.API.Core.LongValuePropertyInfo
            With objPropertyInfoRestrictedSoldQuantity
                .Name = "RestrictedSoldQuantity"
                .ColumnName = "RESTRICTED_SOLD_QTY"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Restricted Sold Quantity"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            objSchema.Add(objPropertyInfoRestrictedSoldQuantity)
            objPropertyInfoRestrictedRemainingForSaleQuantity = New Milerel.API.Core.LongValuePropertyInfo
            With objPropertyInfoRestrictedRemainingForSaleQuantity
                .Name = "RestrictedRemainingForSaleQuantity"
                .ColumnName = "RESTRICTED_REMAINING_FOR_SALE_QTY"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Restricted Remaining For Sale Quantity"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            objSchema.Add(objPropertyInfoRestrictedRemainingForSaleQuantity)
            objPropertyInfoUseAdvertisingRateCardPricingFlag = New Milerel.API.Core.BooleanValuePropertyInfo
            With objPropertyInfoUseAdvertisingRateCardPricingFlag
                .Name = "UseAdvertisingRateCardPricingFlag"
                .ColumnName = "USE_ADV_RATE_CARD_PRICING_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Use Advertising Rate Card Pricing Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objPropertyInfoUseAdvertisingRateCardPricingFlag)
            objPropertyInfoReportSortOrder = New Milerel.API.Core.IntegerValuePropertyInfo
            With objPropertyInfoReportSortOrder
                .Name = "ReportSortOrder"
                .ColumnName = "REPORT_SORT_ORDER"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Report Sort Order"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The sort order fits in three digits: a default of 0 and a range of 0 through
                ' 999.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.Add(objPropertyInfoReportSortOrder)
            objPropertyInfoPercentFeeFlag = New Milerel.API.Core.BooleanValuePropertyInfo
            With objPropertyInfoPercentFeeFlag
                .Name = "PercentFeeFlag"
                .ColumnName = "PCT_FEE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Percent Fee Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objPropertyInfoPercentFeeFlag)
            objPropertyInfoAdPremiumPositionCode = New Milerel.API.Core.CodePropertyInfo
            With objPropertyInfoAdPremiumPositionCode
                ' Code properties carry a lookup instead of length limits. This one uses the
                ' AdPremiumPositionCodeLookup configuration and has no parameters.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
                .LookupName = "AdPremiumPositionCodeLookup"
                .Name = "AdPremiumPositionCode"
                .ColumnName = "AD_PREMIUM_POSITION_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Ad Premium Position Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objPropertyInfoAdPremiumPositionCode)
            objPropertyInfoAssociatedProductTypeCode = New Milerel.API.Core.CodePropertyInfo
            With objPropertyInfoAssociatedProductTypeCode
                ' The shared AppCodeLookup is given two parameters here, subsystem ADV and type
                ' PRODUCT_TYPE.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "AssociatedProductTypeCode"
                .ColumnName = "ASSOCIATED_PRODUCT_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Associated Product Type Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
                .Parameters.Add(New CodeParameter("Type", "PRODUCT_TYPE", False))
            End With
            objSchema.Add(objPropertyInfoAssociatedProductTypeCode)
            objPropertyInfoInvoiceRuleCode = New Milerel.API.Core.CodePropertyInfo
            With objPropertyInfoInvoiceRuleCode
                ' Uses the same AppCodeLookup and subsystem as the associated product type; only
                ' the Type parameter differs, here INVOICE_RULE.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "InvoiceRuleCode"
                .ColumnName = "INVOICE_RULE_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Invoice Rule Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
                .Parameters.Add(New CodeParameter("Type", "INVOICE_RULE", False))
            End With
            objSchema.Add(objPropertyInfoInvoiceRuleCode)
            ' List properties have no ColumnName; they describe related collections joined through
            ' RelationshipPair values. AdSize allows zero or one related AdvertisingAdSize,
            ' matched on AdSizeCode on both sides, with Copy propagation.
            objPropertyInfoAdSize = New Milerel.API.Core.ListPropertyInfo
            With objPropertyInfoAdSize
                .Name = "AdSize"
                .Type = GetType(AdvertisingAdSize)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Advertisement Size"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(AdvertisingAdSizes)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("AdSizeCode", "AdSizeCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            objSchema.Add(objPropertyInfoAdSize)
            ' This list is related through this product's ProductId matching AdvertisingProductId
            ' on the target. Unlike the other two lists, its MaxOccurs is 0.
            objPropertyInfoAdvertisingProductQuantityByIssueViewList = New Milerel.API.Core.ListPropertyInfo
            With objPropertyInfoAdvertisingProductQuantityByIssueViewList
                .Name = "AdvertisingProductQuantityByIssueViewList"
                .Type = GetType(AdvertisingProductQuantityByIssueViewList)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Advertising Product Quantity By Issue View List"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(AdvertisingProductQuantityByIssueViewList)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("ProductId", "AdvertisingProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            objSchema.Add(objPropertyInfoAdvertisingProductQuantityByIssueViewList)
            objPropertyInfoAssociatedProductInfo = New Milerel.API.Core.ListPropertyInfo
            With objPropertyInfoAssociatedProductInfo
                .Name = "AssociatedProductInfo"
                ' Points into the ProductInfo namespace: at most one entry of the Products
                ' collection, matched on ProductId on both sides.
                .Type = GetType(Milerel.API.Generated.ProductInfo.Product)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Associated Product Info"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            objSchema.Add(objPropertyInfoAssociatedProductInfo)
            ' The schema is registered only here, after every property has been added to it.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' A shared method, so no instance is needed. It resolves the concrete item type with the
        ''' same GetAPITypeForInterface mapping that InitializeClass uses, then prefers that type's
        ''' own public static PropertyDescriptors method.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingProduct))
            ' FlattenHierarchy means a public static PropertyDescriptors declared on a base class
            ' of the concrete type is also found.
            Dim m As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If (m Is Nothing) Then
                ' When no such method exists, the descriptors come from TypeDescriptor's standard
                ' inspection of the concrete type.
                Return TypeDescriptor.GetProperties(t)
            Else
                ' The method is invoked with no target and no arguments, as a static method needs,
                ' and the returned Object is converted to PropertyDescriptorCollection on return.
                Return m.Invoke(Nothing, Nothing)
            End If
        End Function
    End Class
End Namespace
