' Defines a typed collection of advertising product quantity-by-issue rows, read from the database
' view ADV_PRODUCT_QTY_BY_ISSUE_VW, on top of the generic business-object collection base.
' InitializeClass records the list and item types, and InitializeSchema describes every column of
' the view as a typed property with its length, range or code lookup. InitializeSchema reads the
' list type that InitializeClass stores, so InitializeClass must run first. The remaining members
' are thin typed wrappers: each logs, forwards to the base collection and casts the result to this
' list or to AdvertisingProductQuantityByIssueView. PropertyDescriptors gives data binding the
' item's property descriptors by reflecting on the item type.
Option Strict On
Option Explicit On
Option Infer On

Imports System.Collections.Generic
Imports System.ComponentModel

Namespace AdvertisingInfo
    ''' <summary>
    ''' Serializable lets instances cross serialization boundaries. Bindable and ListBindable mark
    ''' the class as a bindable list source for designers and data-bound controls. The Description
    ''' text is the bare class name.
    ''' </summary>
    <Serializable(), Description("AdvertisingProductQuantityByIssueViewList")> _
    <Bindable(True), ListBindable(True)> _
    Public Class AdvertisingProductQuantityByIssueViewList
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' Shared, so one logger serves every instance of this list. Most methods pass
        ''' BusinessContext with each message, but the two Initialize methods log without it.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' The constructors add nothing of their own. Each one forwards its arguments unchanged to
        ''' the matching base constructor, so all setup behaviour lives in the base class and the
        ''' overridden Initialize methods.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organisation and organisation-unit identifiers straight to the base
        ''' constructor. The strings are not checked here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds the list as a named child of ParentObject. InitializeClass only puts its default
        ''' name in place when the resulting Name is still empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor. When a serializable type uses custom ISerializable
        ''' serialization, the runtime creates it through a constructor with exactly this signature,
        ''' so it has to stay.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets up the type bookkeeping the base collection relies on. _List and _Item hold the
        ''' declared list and item types, and _ListType and _ItemType hold whatever types the
        ''' application registry maps them to. InitializeSchema later reads _List.FullName, which
        ''' only works once this has run.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name supplied by a constructor is kept. The class name is used only when Name is
            ' empty, so a list created as "Rows" keeps "Rows".
            If Me.Name.Length = 0 Then Me.Name = "AdvertisingProductQuantityByIssueViewList"
            Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.AdvertisingInfo
            _List = GetType(AdvertisingProductQuantityByIssueViewList)
            ' The concrete type comes from the application registry, not from the declared type.
            ' The registry may map the type to a different one, so _ListType need not be the same
            ' as _List.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(AdvertisingProductQuantityByIssueView)
            ' The item type is resolved the same way as the list type, so the base collection
            ' works with whatever concrete item type the registry returns.
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

        ''' <summary>
        ''' Shadows the base indexer with a typed version. An out-of-range index returns Nothing
        ''' instead of throwing. With Count = 3, indexes 0 to 2 return items, while 3 or -1 return
        ''' Nothing. Code that reaches the list through a base-type reference calls the base
        ''' indexer, which does not apply this rule.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingProductQuantityByIssueView
            Get
                ' "And" evaluates both comparisons, which is harmless here because neither has
                ' side effects. The range is the half-open interval [0, Count).
                If (nIndex >= 0 And nIndex < Me.Count) Then
                    Return CType(MyBase.Item(nIndex), AdvertisingProductQuantityByIssueView)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item that matches, or Nothing when no item does. The search runs over
        ''' the result of Expand(), not over this instance's items directly.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of AdvertisingProductQuantityByIssueView)) As AdvertisingProductQuantityByIssueView
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingProductQuantityByIssueView))")
            ' The null check comes before Expand(), so passing Nothing fails at once and does no
            ' expansion work.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim returnCollection = Me.Expand()
            ' LINQ runs lazily, so the predicate is called item by item only until the first
            ' match. Every element is cast to the item type before it reaches the predicate.
            Return returnCollection.Select(Function(obj) CType(obj, AdvertisingProductQuantityByIssueView)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Works like Find, but collects every match into a new List. When nothing matches, the
        ''' result is an empty list, never Nothing.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of AdvertisingProductQuantityByIssueView)) As List(Of AdvertisingProductQuantityByIssueView)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingProductQuantityByIssueView))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim returnCollection = Me.Expand()
            ' ToList forces the whole sequence, so the predicate runs once for each expanded
            ' element, in collection order.
            Return returnCollection.Select(Function(obj) CType(obj, AdvertisingProductQuantityByIssueView)).Where(Function(obj) Match.Invoke(obj)).ToList
        End Function

        ''' <summary>
        ''' The three Expand overloads each call the base overload with the same arguments and cast
        ''' the result back to this list type. Find and FindAll both depend on the overload with no
        ''' parameters.
        ''' </summary>
        Public Shadows Function Expand() As AdvertisingProductQuantityByIssueViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), AdvertisingProductQuantityByIssueViewList)
        End Function

        ''' <summary>
        ''' Passes newFilter to the base Expand unchanged. This class does not check the filter.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As AdvertisingProductQuantityByIssueViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), AdvertisingProductQuantityByIssueViewList)
        End Function

        ''' <summary>
        ''' The append flag goes to the base class as it is. How the expanded rows combine with
        ''' existing ones is decided there.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As AdvertisingProductQuantityByIssueViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), AdvertisingProductQuantityByIssueViewList)
        End Function

        ''' <summary>
        ''' Overridable and Overloads, so subclasses can replace this Fill while the base Fill
        ''' overloads stay visible.
        ''' </summary>
        Public Overridable Overloads Sub Fill()
            _logger.Debug(Me.BusinessContext, "Executing Fill()")
            ' Filter.Reset() is called before every base Fill. Anything placed on Filter
            ' beforehand goes through that reset rather than straight into the load. To load with
            ' criteria, use the Expand overloads that take a filter.
            Me.Filter.Reset()
            MyBase.Fill()
        End Sub

        ''' <summary>
        ''' Adds an existing item by upcasting it to BusinessObject, so the call resolves to the
        ''' base Add overload for BusinessObject rather than back to this method.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As AdvertisingProductQuantityByIssueView) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingProductQuantityByIssueView)")
            Me.Add(CType(Item, Milerel.API.Core.BusinessObject))
            ' The returned index is calculated from Count after the add. With 2 items before the
            ' call, Count becomes 3 and the method returns 2.
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base class create and add a new item, then casts it to the view type. The cast
        ''' works only if the base class creates instances compatible with
        ''' AdvertisingProductQuantityByIssueView.
        ''' </summary>
        Public Overridable Overloads Function Add() As AdvertisingProductQuantityByIssueView
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), AdvertisingProductQuantityByIssueView)
        End Function

        ''' <summary>
        ''' Upcasts to BusinessObject so the base Remove overload does the work. Nothing is logged
        ''' or checked beyond the debug message.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As AdvertisingProductQuantityByIssueView)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingProductQuantityByIssueView)")
            MyBase.Remove(CType(Item, Milerel.API.Core.BusinessObject))
        End Sub

        ''' <summary>
        ''' Initialize the schema for the BusinessObject
        ''' </summary>
        ''' <param name="strFullName">Full name of the schema</param>
        ''' <param name="strItemCaption">Caption to be displayed</param>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds one Schema that maps object properties to columns of the view, then registers
            ' it. Each property info is fully configured before it is added, and the schema is
            ' added to Schemas only at the end. An exception partway through therefore registers
            ' nothing.
            _logger.Debug("Entering InitializeSchema")
            Dim schema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema()
            ' A caller-supplied full name wins. Otherwise the namespace-qualified name of _List is
            ' used, which needs InitializeClass to have set _List first.
            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                schema.Name = _List.FullName
            End If
            ' As with the name, an empty or Nothing caption falls back to the fixed default text.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Advertising Product Quantity By Issue View"
            End If

            ' The view name and the View object type together mark the source as a database view.
            ' Every ColumnName below must match a column of ADV_PRODUCT_QTY_BY_ISSUE_VW.
            schema.TableName = "ADV_PRODUCT_QTY_BY_ISSUE_VW"
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View

            'Add ValuePropertyInfo objects
            Dim advertisingProductIdInfo As New Milerel.API.Core.LongValuePropertyInfo
            ' Each property info pairs an object property Name with a view ColumnName and a CLR
            ' Type. It also carries a TypeRef domain name, a public access modifier and range or
            ' length limits. Unicode = False is set on all of them.
            With advertisingProductIdInfo
                .Name = "AdvertisingProductId"
                .ColumnName = "ADV_PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Advertising Product Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                ' The range is 18 nines either way, ±999,999,999,999,999,999. That fits inside
                ' Long, whose maximum is about 9.22 × 10^18. The same bounds are used for every
                ' NUMERIC_ID property in this schema.
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With
            schema.Add(advertisingProductIdInfo)
            Dim mediaDescriptionInfo As New Milerel.API.Core.StringValuePropertyInfo
            With mediaDescriptionInfo
                .Name = "MediaDescription"
                .ColumnName = "MEDIA_DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Media Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' This TypeRef is a named domain type, not a raw SQL type. Domain-typed strings
                ' here carry the MaxLength of their domain, which is 50 for the description
                ' domains.
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(mediaDescriptionInfo)
            Dim productCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
            With productCodeInfo
                .Name = "ProductCode"
                .ColumnName = "PRODUCT_CODE"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Product codes are limited to 24 characters, the tightest string limit in this
                ' schema.
                .MaxLength = 24
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(productCodeInfo)
            Dim adTypeCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
            With adTypeCodeInfo
                .Name = "AdTypeCode"
                .ColumnName = "AD_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ad Type Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' Properties with the raw "varchar" TypeRef get MaxLength 8000, not a
                ' domain-specific length. The ad type, size, colour and position codes and the
                ' string-typed flags all follow this pattern.
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(adTypeCodeInfo)
            Dim adTypeDescriptionInfo As New Milerel.API.Core.StringValuePropertyInfo
            With adTypeDescriptionInfo
                .Name = "AdTypeDescription"
                .ColumnName = "AD_TYPE_DESCR"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ad Type Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(adTypeDescriptionInfo)
            Dim adSizeCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
            With adSizeCodeInfo
                .Name = "AdSizeCode"
                .ColumnName = "AD_SIZE_CODE"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ad Size Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(adSizeCodeInfo)
            Dim adSizeDescriptionInfo As New Milerel.API.Core.StringValuePropertyInfo
            With adSizeDescriptionInfo
                .Name = "AdSizeDescription"
                .ColumnName = "AD_SIZE_DESCR"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ad Size Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(adSizeDescriptionInfo)
            Dim adColorWebmediaCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
            With adColorWebmediaCodeInfo
                .Name = "AdColorWebmediaCode"
                .ColumnName = "AD_COLOR_WEBMEDIA_CODE"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ad Color Webmedia Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(adColorWebmediaCodeInfo)
            Dim adColorWebmediaDescriptionInfo As New Milerel.API.Core.StringValuePropertyInfo
            With adColorWebmediaDescriptionInfo
                .Name = "AdColorWebmediaDescription"
                .ColumnName = "AD_COLOR_WEBMEDIA_DESCR"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ad Color Webmedia Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(adColorWebmediaDescriptionInfo)
            Dim adPremiumPositionCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
            With adPremiumPositionCodeInfo
                .Name = "AdPremiumPositionCode"
                .ColumnName = "AD_PREMIUM_POSITION_CODE"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ad Premium Position Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(adPremiumPositionCodeInfo)
            Dim adPremiumPositionDescriptionInfo As New Milerel.API.Core.StringValuePropertyInfo
            With adPremiumPositionDescriptionInfo
                .Name = "AdPremiumPositionDescription"
                .ColumnName = "AD_PREMIUM_POSITION_DESCR"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ad Premium Position Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(adPremiumPositionDescriptionInfo)
            Dim isAPremiumPositionProductFlagInfo As New Milerel.API.Core.StringValuePropertyInfo
            With isAPremiumPositionProductFlagInfo
                ' This flag is a String with varchar length, not a Boolean like ValidFlag and
                ' MasterProductFlag below. The three "IsA…Flag" properties and IsFulfilledFlag all
                ' hold text, so callers must compare strings, not booleans.
                .Name = "IsAPremiumPositionProductFlag"
                .ColumnName = "IS_A_PREMIUM_POSITION_PRODUCT_FLAG"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Is A Premium Position Product Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(isAPremiumPositionProductFlagInfo)
            Dim isARestrictedSaleProductFlagInfo As New Milerel.API.Core.StringValuePropertyInfo
            With isARestrictedSaleProductFlagInfo
                .Name = "IsARestrictedSaleProductFlag"
                .ColumnName = "IS_A_RESTRICTED_SALE_PRODUCT_FLAG"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Is A Restricted Sale Product Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(isARestrictedSaleProductFlagInfo)
            Dim isASurchargeProductFlagInfo As New Milerel.API.Core.StringValuePropertyInfo
            With isASurchargeProductFlagInfo
                .Name = "IsASurchargeProductFlag"
                .ColumnName = "IS_A_SURCHARGE_PRODUCT_FLAG"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Is A Surcharge Product Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(isASurchargeProductFlagInfo)
            Dim shortNameInfo As New Milerel.API.Core.StringValuePropertyInfo
            With shortNameInfo
                .Name = "ShortName"
                .ColumnName = "SHORT_NAME"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Short Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(shortNameInfo)
            Dim longNameInfo As New Milerel.API.Core.StringValuePropertyInfo
            With longNameInfo
                .Name = "LongName"
                .ColumnName = "LONG_NAME"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Long Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' LongName uses the product long-description domain, so it allows up to 255
                ' characters against 50 for ShortName.
                .TypeRef = "PRODUCT_LONG_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(longNameInfo)
            ' Date properties set no length or range limits, only the type and the "datetime"
            ' TypeRef. AvailableDate, ExpirationDate, IssueDate and FulfillDate are all configured
            ' the same way.
            Dim availableDateInfo As New Milerel.API.Core.DateValuePropertyInfo
            With availableDateInfo
                .Name = "AvailableDate"
                .ColumnName = "AVAILABLE_DATE"
                .Type = GetType(Date)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Available Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(availableDateInfo)
            Dim expirationDateInfo As New Milerel.API.Core.DateValuePropertyInfo
            With expirationDateInfo
                .Name = "ExpirationDate"
                .ColumnName = "EXPIRATION_DATE"
                .Type = GetType(Date)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Expiration Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(expirationDateInfo)
            Dim productStatusDescriptionInfo As New Milerel.API.Core.StringValuePropertyInfo
            With productStatusDescriptionInfo
                .Name = "ProductStatusDescription"
                .ColumnName = "PRODUCT_STATUS_DESCR"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Status Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(productStatusDescriptionInfo)
            ' The real boolean flags use BooleanValuePropertyInfo with the YES_NO TypeRef. Only
            ' ValidFlag and MasterProductFlag are typed this way.
            Dim validFlagInfo As New Milerel.API.Core.BooleanValuePropertyInfo
            With validFlagInfo
                .Name = "ValidFlag"
                .ColumnName = "VALID_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Valid Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(validFlagInfo)
            Dim masterProductFlagInfo As New Milerel.API.Core.BooleanValuePropertyInfo
            With masterProductFlagInfo
                .Name = "MasterProductFlag"
                .ColumnName = "MASTER_PRODUCT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Product Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(masterProductFlagInfo)
            Dim productTypeDescriptionInfo As New Milerel.API.Core.StringValuePropertyInfo
            With productTypeDescriptionInfo
                .Name = "ProductTypeDescription"
                .ColumnName = "PRODUCT_TYPE_DESCR"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Type Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(productTypeDescriptionInfo)
            Dim productClassDescriptionInfo As New Milerel.API.Core.StringValuePropertyInfo
            With productClassDescriptionInfo
                .Name = "ProductClassDescription"
                .ColumnName = "PRODUCT_CLASS_DESCR"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Class Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(productClassDescriptionInfo)
            ' SubscriptionProductId, IssueSeq and SupplementSeq reuse the NUMERIC_ID domain and
            ' its ±18-nines range. Together with the issue date they locate the issue each
            ' quantity row belongs to.
            Dim subscriptionProductIdInfo As New Milerel.API.Core.LongValuePropertyInfo
            With subscriptionProductIdInfo
                .Name = "SubscriptionProductId"
                .ColumnName = "SUB_PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Subscription Product Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With
            schema.Add(subscriptionProductIdInfo)
            Dim issueSeqInfo As New Milerel.API.Core.LongValuePropertyInfo
            With issueSeqInfo
                .Name = "IssueSeq"
                .ColumnName = "ISSUE_SEQ"
                .Type = GetType(Long)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Issue Seq"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With
            schema.Add(issueSeqInfo)
            Dim supplementSeqInfo As New Milerel.API.Core.LongValuePropertyInfo
            With supplementSeqInfo
                .Name = "SupplementSeq"
                .ColumnName = "SUPPLEMENT_SEQ"
                .Type = GetType(Long)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Supplement Seq"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With
            schema.Add(supplementSeqInfo)
            Dim issueDateInfo As New Milerel.API.Core.DateValuePropertyInfo
            With issueDateInfo
                .Name = "IssueDate"
                .ColumnName = "ISSUE_DATE"
                .Type = GetType(Date)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Issue Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(issueDateInfo)
            Dim descriptionInfo As New Milerel.API.Core.StringValuePropertyInfo
            With descriptionInfo
                .Name = "Description"
                .ColumnName = "DESCR"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(descriptionInfo)
            ' Volume is a Decimal, not a Long, so its bounds use the D suffix and keep the same
            ' 18-nines magnitude as Decimal literals.
            Dim volumeInfo As New Milerel.API.Core.DecimalValuePropertyInfo
            With volumeInfo
                .Name = "Volume"
                .ColumnName = "VOLUME"
                .Type = GetType(Decimal)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Volume"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                ' Without the D suffix the literal would be a Long and would need widening. With
                ' it, the bounds match the Decimal property type exactly.
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            schema.Add(volumeInfo)
            Dim fulfillDateInfo As New Milerel.API.Core.DateValuePropertyInfo
            With fulfillDateInfo
                .Name = "FulfillDate"
                .ColumnName = "FULFILL_DATE"
                .Type = GetType(Date)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fulfill Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(fulfillDateInfo)
            Dim isFulfilledFlagInfo As New Milerel.API.Core.StringValuePropertyInfo
            With isFulfilledFlagInfo
                .Name = "IsFulfilledFlag"
                .ColumnName = "IS_FULFILLED_FLAG"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Is Fulfilled Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            schema.Add(isFulfilledFlagInfo)
            Dim restrictedSaleQuantityInfo As New Milerel.API.Core.LongValuePropertyInfo
            With restrictedSaleQuantityInfo
                .Name = "RestrictedSaleQuantity"
                .ColumnName = "RESTRICTED_SALE_QTY"
                .Type = GetType(Long)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Restricted Sale Quantity"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                ' Restricted sale quantity may not be negative. Its upper bound, 9,999,999,999
                ' (ten nines), is larger than Integer.MaxValue (2,147,483,647), so VB types the
                ' literal as Long.
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            schema.Add(restrictedSaleQuantityInfo)
            ' The sold quantity is a Decimal with the symmetric 18-nines range, unlike the Long,
            ' non-negative sale quantity above. Code comparing the two must convert between Long
            ' and Decimal.
            Dim restrictedSoldQuantityInfo As New Milerel.API.Core.DecimalValuePropertyInfo
            With restrictedSoldQuantityInfo
                .Name = "RestrictedSoldQuantity"
                .ColumnName = "RESTRICTED_SOLD_QTY"
                .Type = GetType(Decimal)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Restricted Sold Quantity"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            schema.Add(restrictedSoldQuantityInfo)
            ' Code properties use CodePropertyInfo with the AppCode lookup configuration and the
            ' lookup named "AppCodeLookup". The CodeParameter entries narrow which codes apply.
            ' They do not set IsNumberGeneratedUpfront, unlike the value properties.
            Dim mediaCodeInfo As New Milerel.API.Core.CodePropertyInfo
            With mediaCodeInfo
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "MediaCode"
                .ColumnName = "MEDIA_CODE"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Media Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                ' MediaCode is filtered by the single Type parameter "MEDIA", with no Subsystem
                ' parameter, unlike the three product codes below.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "MEDIA", False))
            End With
            schema.Add(mediaCodeInfo)
            Dim productStatusCodeInfo As New Milerel.API.Core.CodePropertyInfo
            With productStatusCodeInfo
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "ProductStatusCode"
                .ColumnName = "PRODUCT_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Product Status Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                ' Product status is looked up under the "ORD" subsystem, while product type and
                ' class below use "ADV". Changing either value changes which code set the status
                ' validates against.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PRODUCT_STATUS", False))
            End With
            schema.Add(productStatusCodeInfo)
            Dim productTypeCodeInfo As New Milerel.API.Core.CodePropertyInfo
            With productTypeCodeInfo
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "ProductTypeCode"
                .ColumnName = "PRODUCT_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Product Type Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                ' Subsystem "ADV" with Type "PRODUCT_TYPE" selects the code set for
                ' ProductTypeCode. The parameters are added in Subsystem-then-Type order, the same
                ' as the other multi-parameter codes.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PRODUCT_TYPE", False))
            End With
            schema.Add(productTypeCodeInfo)
            Dim productClassCodeInfo As New Milerel.API.Core.CodePropertyInfo
            With productClassCodeInfo
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "ProductClassCode"
                .ColumnName = "PRODUCT_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Product Class Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                ' Same pattern as ProductTypeCode, but with Type "PRODUCT_CLASS".
                ' ProductClassDescription above holds the matching description column from the
                ' view.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PRODUCT_CLASS", False))
            End With
            schema.Add(productClassCodeInfo)
            ' Registration is the last step. Only here does the fully built schema, with all its
            ' properties in the order they were added, become part of the list's Schemas.
            Me.Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared and Shadows, so it is called on the class itself without an instance and hides
        ''' any base method of the same name. It returns descriptors for the item type, not the list
        ''' type, because bound controls show item columns.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Resolves the concrete item type through the same registry InitializeClass uses, so
            ' the descriptors follow whichever implementation is registered for
            ' AdvertisingProductQuantityByIssueView.
            Dim typ As Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingProductQuantityByIssueView))
            ' Searches public static methods, including inherited ones (FlattenHierarchy), for one
            ' named PropertyDescriptors on the item type, so a descriptor method declared on one
            ' of its base classes is found as well.
            Dim method = typ.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                ' With no such method, standard component-model reflection over the item type's
                ' public properties supplies the descriptors instead.
                Return System.ComponentModel.TypeDescriptor.GetProperties(typ)
            Else
                ' The method is static, so it is invoked with no target instance and no arguments.
                ' Its result is cast directly to PropertyDescriptorCollection.
                Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace
