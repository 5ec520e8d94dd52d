' Exposes the rows of the database view CPN_ORD_COUPON_VW as a typed collection of OrderCouponView
' items on top of the untyped BusinessObjectCollection base. Most members pass straight through to
' the base class and cast the result to this list or item type, so callers never handle
' BusinessObject directly. InitializeClass records the interface types for list and item and
' resolves the API types that implement them. InitializeSchema describes every column of the view,
' with its caption, size limits, required flag and default, and adds that schema to Schemas. Find
' and FindAll call Expand first and then filter the expanded list in memory, and Fill resets the
' list's Filter before loading.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS

Namespace OrderInfo
''' <summary>
''' Serializable goes with the deserialization constructor below, and the Bindable and ListBindable
''' attributes let designers and data-binding code treat the collection as a bindable list of items.
''' </summary>
<Serializable(),
 Description("OrderCouponViewList"),
 Bindable(True),
 ListBindable(True)>
Public Class OrderCouponViewList
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger serves every instance. It writes debug messages on entry to and exit from
    ''' initialization and on each public call, some of them with the BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' The parameterless constructor leaves all set-up to the base class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers to the base constructor
    ''' unchanged.
    ''' </summary>
    Public Sub New(
        ByVal UserId As String,
        ByVal OrgId As String,
        ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Takes a name and a parent business object for the base. Because InitializeClass assigns a
    ''' default name only when Name is empty, a name given here is kept.
    ''' </summary>
    Public Sub New(
        ByVal Name As String,
        ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor required by the Serializable pattern. It hands the stored info
    ''' and context to the base so a serialized list can be rebuilt.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the identity of this collection. _List holds the declared list type and _Item holds the
    ''' item type, and each interface type is passed to App.GetAPITypeForInterface to get the
    ''' concrete API type stored in _ListType and _ItemType. InitializeSchema reads _List.FullName
    ''' when no schema name is supplied, so _List has to be set before that method runs.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' The default name is applied only when Name is empty, so a name that is already set is
        ' never overwritten.
        If Me.Name.Length = 0 Then Me.Name = "OrderCouponViewList"
        MilerelNamespace = Enumerations.NamespaceEnum.OrderInfo

        _List = GetType(OrderCouponViewList)
        _ListType = App.GetAPITypeForInterface(_List)

        _Item = GetType(OrderCouponView)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Typed indexer that returns Nothing instead of throwing for an index outside the list. For
    ''' example, with three items, indexes 0 to 2 return items, while -1 or 3 return Nothing. The
    ''' count is read through the underlying List(Of BusinessObject), and the stored element is cast
    ''' with CType, so an element that is not an OrderCouponView makes the cast fail.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderCouponView
        Get
            ' Both bounds are checked before the base indexer is reached. Since And does not
            ' short-circuit, both comparisons are always evaluated.
            If nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count Then
                Return CType(MyBase.Item(nIndex), OrderCouponView)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the first item for which Match returns True, or Nothing when no item matches. The
    ''' null check runs before Expand, so a missing predicate throws ArgumentNullException without
    ''' touching the data.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of OrderCouponView)) As OrderCouponView
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderCouponView))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' Matching runs over the typed list that Expand returns, not over the items already held.
        ' That means the result depends on what Expand produces at the time of the call.
        Dim list = Expand()

        ' The range variable is declared As OrderCouponView, so each element is cast while the
        ' query is enumerated, and FirstOrDefault stops at the first match.
        Return (From obj As OrderCouponView In list
            Where Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Same as Find but collects every match into a new List(Of OrderCouponView). It returns an
    ''' empty list, not Nothing, when nothing matches, and later changes to this collection do not
    ''' appear in the returned list.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of OrderCouponView)) As List(Of OrderCouponView)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderCouponView))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        Dim list = Expand()

        Return (From obj As OrderCouponView In list
            Where Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Shadows hides the base Expand so that callers get an OrderCouponViewList instead of the base
    ''' collection type. CType requires the base result to be this type, or the cast fails.
    ''' </summary>
    Public Shadows Function Expand() As OrderCouponViewList
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), OrderCouponViewList)
    End Function

    ''' <summary>
    ''' Forwards the given filter to the base Expand and casts the result the same way as the
    ''' parameterless overload.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As OrderCouponViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), OrderCouponViewList)
    End Function

    ''' <summary>
    ''' Passes both the filter and the append flag to the base Expand unchanged. This overload adds
    ''' nothing beyond the typed result and a log line.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderCouponViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), OrderCouponViewList)
    End Function

    ''' <summary>
    ''' Filter.Reset runs before MyBase.Fill, so whatever filter was set earlier on this list is
    ''' reset before the base load starts instead of being applied to it. A caller who needs
    ''' filtered data must use an Expand overload that takes a Filter.
    ''' </summary>
    Public Overridable Overloads Sub Fill()
        _logger.Debug(BusinessContext, "Executing Fill()")
        Filter.Reset()
        MyBase.Fill()
    End Sub

    ''' <summary>
    ''' Appends the given item directly to the underlying List(Of BusinessObject), bypassing the
    ''' base Add overloads, and returns the position it took. For example, a list holding two items
    ''' returns 2. No null check is made, so Nothing is appended as given.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As OrderCouponView) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderCouponView)")
        DirectCast(Me, List(Of BusinessObject)).Add(Item)
        ' The index is the count minus one, read after the append. This holds only because
        ' List.Add always places the item at the end.
        Return DirectCast(Me, List(Of BusinessObject)).Count - 1
    End Function

    ''' <summary>
    ''' Lets the base create and add a new item and returns it cast to OrderCouponView. The cast
    ''' depends on the base producing an instance of the registered item type.
    ''' </summary>
    Public Overridable Overloads Function Add() As OrderCouponView
        _logger.Debug(BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), OrderCouponView)
    End Function

    ''' <summary>
    ''' Removal is handled entirely by the base. This overload only narrows the parameter type and
    ''' logs the call.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As OrderCouponView)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderCouponView)")
        MyBase.Remove(Item)
    End Sub


    ''' <summary>
    ''' Builds the one Schema for this list and registers it. Each property info maps a property
    ''' Name to a ColumnName in the view and adds a caption, a type, a TypeRef and, where set, a
    ''' required flag, length or value limits and a default. Both optional arguments fall back when
    ''' they are Nothing or empty: the name falls back to the list type's full name, and the caption
    ''' falls back to the fixed item caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim sch As New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            sch.Name = strFullName
        Else
            sch.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            sch.ItemCaption = strItemCaption
        Else
            sch.ItemCaption = "Order Coupon View"
        End If

        ' The schema points at a database view rather than a table, as DatabaseObjectType states
        ' below, so the columns listed here have to match that view's columns.
        sch.TableName = "CPN_ORD_COUPON_VW"
        sch.UsePrimarySearchGroup = True

        sch.DatabaseObjectType = DatabaseObjectTypeEnum.View

        ' Boolean column typed YES_NO that defaults to True. It has no length limits because only
        ' string properties below set MinLength and MaxLength.
        Dim CombineWithDiscountsFlagPropertyInfo As New BooleanValuePropertyInfo
        With CombineWithDiscountsFlagPropertyInfo
            .Name = "CombineWithDiscountsFlag"
            .ColumnName = "COMBINE_WITH_DISCOUNTS_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Combine with Discounts"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .DefaultValue = True
        End With
        sch.Add(CombineWithDiscountsFlagPropertyInfo)
        ' The coupon code is one of the required columns, with no default. Like the other varchar
        ' columns it allows 0 to 8000 characters.
        Dim CouponCodePropertyInfo As New StringValuePropertyInfo
        With CouponCodePropertyInfo
            .Name = "CouponCode"
            .ColumnName = "COUPON_CODE"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Coupon"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 8000
        End With
        sch.Add(CouponCodePropertyInfo)
        ' Code columns typed CODE_CODE are limited to 24 characters, and most of the required ones
        ' carry a default. For the coupon scope rule the default is OPEN.
        Dim CouponScopeRuleCodePropertyInfo As New StringValuePropertyInfo
        With CouponScopeRuleCodePropertyInfo
            .Name = "CouponScopeRuleCode"
            .ColumnName = "COUPON_SCOPE_RULE_CODE"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Coupon Scope Rule"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .DefaultValue = "OPEN"
            .MinLength = 0
            .MaxLength = 24
        End With
        sch.Add(CouponScopeRuleCodePropertyInfo)
        ' Each rule or type code is followed by a matching Description column. These description
        ' columns have no required flag, use varchar up to 8000 characters and all use the same
        ' caption, Description.
        Dim CouponScopeRuleDescriptionPropertyInfo As New StringValuePropertyInfo
        With CouponScopeRuleDescriptionPropertyInfo
            .Name = "CouponScopeRuleDescription"
            .ColumnName = "COUPON_SCOPE_RULE_Description"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 8000
        End With
        sch.Add(CouponScopeRuleDescriptionPropertyInfo)
        Dim CouponTypeCodePropertyInfo As New StringValuePropertyInfo
        With CouponTypeCodePropertyInfo
            .Name = "CouponTypeCode"
            .ColumnName = "COUPON_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Coupon Type"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .DefaultValue = "GENERAL"
            .MinLength = 0
            .MaxLength = 24
        End With
        sch.Add(CouponTypeCodePropertyInfo)
        Dim CouponTypeDescriptionPropertyInfo As New StringValuePropertyInfo
        With CouponTypeDescriptionPropertyInfo
            .Name = "CouponTypeDescription"
            .ColumnName = "COUPON_TYPE_Description"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 8000
        End With
        sch.Add(CouponTypeDescriptionPropertyInfo)
        ' Date properties set no length or value limits. This date column is optional and has no
        ' default.
        Dim CustomerExpirationDatePropertyInfo As New DateValuePropertyInfo
        With CustomerExpirationDatePropertyInfo
            .Name = "CustomerExpirationDate"
            .ColumnName = "CUS_EXPIRATION_DATE"
            .Type = GetType(DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Expiration"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Private
        End With
        sch.Add(CustomerExpirationDatePropertyInfo)
        Dim DescriptionPropertyInfo As New StringValuePropertyInfo
        With DescriptionPropertyInfo
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 8000
        End With
        sch.Add(DescriptionPropertyInfo)
        Dim DiscountAccountPropertyInfo As New StringValuePropertyInfo
        With DiscountAccountPropertyInfo
            .Name = "DiscountAccount"
            .ColumnName = "DISCOUNT_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Discount Account"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 32
        End With
        sch.Add(DiscountAccountPropertyInfo)
        ' The start of the validity period is required, and its default is the server's current
        ' date.
        Dim EffectiveBeginDatePropertyInfo As New DateValuePropertyInfo
        With EffectiveBeginDatePropertyInfo
            .Name = "EffectiveBeginDate"
            .ColumnName = "EFFECTIVE_BEGIN_DATE"
            .Type = GetType(DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Valid from"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Private
            ' The default is computed once, when this schema is built, and .Date removes the time
            ' of day. For example, a server time in mid-afternoon becomes midnight of the same
            ' day.
            .DefaultValue = App.ServerDateTime.Date
        End With
        sch.Add(EffectiveBeginDatePropertyInfo)
        ' The end of the validity period is neither required nor given a default, so a row may
        ' have no end date.
        Dim EffectiveEndDatePropertyInfo As New DateValuePropertyInfo
        With EffectiveEndDatePropertyInfo
            .Name = "EffectiveEndDate"
            .ColumnName = "EFFECTIVE_END_DATE"
            .Type = GetType(DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Valid thru"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Private
        End With
        sch.Add(EffectiveEndDatePropertyInfo)
        ' Numeric count column allowed from -999999999999999999 to 999999999999999999, that is, up
        ' to eighteen digits on either side of zero.
        Dim ExpirationNumberPropertyInfo As New DecimalValuePropertyInfo
        With ExpirationNumberPropertyInfo
            .Name = "ExpirationNumber"
            .ColumnName = "EXPIRATION_NUMBER"
            .Type = GetType(Decimal)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Expiration Count"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinValue = -999999999999999999D
            .MaxValue = 999999999999999999D
        End With
        sch.Add(ExpirationNumberPropertyInfo)
        ' Required code column that defaults to SPECIFIC_DATE, with the same 24-character limit as
        ' the other codes.
        Dim ExpirationRuleCodePropertyInfo As New StringValuePropertyInfo
        With ExpirationRuleCodePropertyInfo
            .Name = "ExpirationRuleCode"
            .ColumnName = "EXPIRATION_RULE_CODE"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Expiration Rule"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .DefaultValue = "SPECIFIC_DATE"
            .MinLength = 0
            .MaxLength = 24
        End With
        sch.Add(ExpirationRuleCodePropertyInfo)
        Dim ExpirationRuleDescriptionPropertyInfo As New StringValuePropertyInfo
        With ExpirationRuleDescriptionPropertyInfo
            .Name = "ExpirationRuleDescription"
            .ColumnName = "EXPIRATION_RULE_Description"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 8000
        End With
        sch.Add(ExpirationRuleDescriptionPropertyInfo)
        ' Free-text column with no required flag or default, following the usual varchar limit of
        ' 0 to 8000 characters.
        Dim InstructionsPropertyInfo As New StringValuePropertyInfo
        With InstructionsPropertyInfo
            .Name = "Instructions"
            .ColumnName = "INSTRUCTIONS"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Instructions"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 8000
        End With
        sch.Add(InstructionsPropertyInfo)
        ' Second Boolean column. Unlike CombineWithDiscountsFlag its TypeRef is char, not YES_NO,
        ' and it defaults to False.
        Dim MembersOnlyFlagPropertyInfo As New BooleanValuePropertyInfo
        With MembersOnlyFlagPropertyInfo
            .Name = "MembersOnlyFlag"
            .ColumnName = "MEMBERS_ONLY_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Members Only"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "char"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .DefaultValue = False
        End With
        sch.Add(MembersOnlyFlagPropertyInfo)
        ' Required code column that defaults to LINE.
        Dim OrderScopeRuleCodePropertyInfo As New StringValuePropertyInfo
        With OrderScopeRuleCodePropertyInfo
            .Name = "OrderScopeRuleCode"
            .ColumnName = "ORDER_SCOPE_RULE_CODE"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Order Scope Rule"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .DefaultValue = "LINE"
            .MinLength = 0
            .MaxLength = 24
        End With
        sch.Add(OrderScopeRuleCodePropertyInfo)
        Dim OrderScopeRuleDescriptionPropertyInfo As New StringValuePropertyInfo
        With OrderScopeRuleDescriptionPropertyInfo
            .Name = "OrderScopeRuleDescription"
            .ColumnName = "ORDER_SCOPE_RULE_Description"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 8000
        End With
        sch.Add(OrderScopeRuleDescriptionPropertyInfo)
        ' Organization and organization unit are both required and typed ORG, each limited to 8
        ' characters.
        Dim OrganizationIdPropertyInfo As New StringValuePropertyInfo
        With OrganizationIdPropertyInfo
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 8
        End With
        sch.Add(OrganizationIdPropertyInfo)
        Dim OrganizationUnitIdPropertyInfo As New StringValuePropertyInfo
        With OrganizationUnitIdPropertyInfo
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Org Unit"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 8
        End With
        sch.Add(OrganizationUnitIdPropertyInfo)
        ' Parent product and product code share the PRODUCT_CODE type and the 24-character limit,
        ' and neither is required.
        Dim ParentProductPropertyInfo As New StringValuePropertyInfo
        With ParentProductPropertyInfo
            .Name = "ParentProduct"
            .ColumnName = "PARENT_PRODUCT"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Parent Product"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 24
        End With
        sch.Add(ParentProductPropertyInfo)
        Dim ProductCodePropertyInfo As New StringValuePropertyInfo
        With ProductCodePropertyInfo
            .Name = "ProductCode"
            .ColumnName = "PRODUCT_CODE"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 24
        End With
        sch.Add(ProductCodePropertyInfo)
        ' Product type is an optional CODE_CODE column with no default.
        Dim ProductTypePropertyInfo As New StringValuePropertyInfo
        With ProductTypePropertyInfo
            .Name = "ProductType"
            .ColumnName = "PRODUCT_TYPE"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Type"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 24
        End With
        sch.Add(ProductTypePropertyInfo)
        ' Required status code with the default A. It is followed by an optional status date and a
        ' status description column.
        Dim StatusCodePropertyInfo As New StringValuePropertyInfo
        With StatusCodePropertyInfo
            .Name = "StatusCode"
            .ColumnName = "STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Coupon Status"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .DefaultValue = "A"
            .MinLength = 0
            .MaxLength = 24
        End With
        sch.Add(StatusCodePropertyInfo)
        Dim StatusDatePropertyInfo As New DateValuePropertyInfo
        With StatusDatePropertyInfo
            .Name = "StatusDate"
            .ColumnName = "STATUS_DATE"
            .Type = GetType(DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Status Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Private
        End With
        sch.Add(StatusDatePropertyInfo)
        Dim StatusDescriptionPropertyInfo As New StringValuePropertyInfo
        With StatusDescriptionPropertyInfo
            .Name = "StatusDescription"
            .ColumnName = "STATUS_Description"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 8000
        End With
        sch.Add(StatusDescriptionPropertyInfo)
        ' Subsystem has the tightest string limit here, at most 4 characters.
        Dim SubsystemPropertyInfo As New StringValuePropertyInfo
        With SubsystemPropertyInfo
            .Name = "Subsystem"
            .ColumnName = "SUBSYSTEM"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Subsystem"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUBSYSTEM_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 4
        End With
        sch.Add(SubsystemPropertyInfo)
        ' Monetary value limited to plus or minus 99999999.99, which allows eight integer digits
        ' and two decimal places.
        Dim ValueAmountPropertyInfo As New DecimalValuePropertyInfo
        With ValueAmountPropertyInfo
            .Name = "ValueAmount"
            .ColumnName = "VALUE_AMOUNT"
            .Type = GetType(Decimal)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Value Amount"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinValue = -99999999.99D
            .MaxValue = 99999999.99D
        End With
        sch.Add(ValueAmountPropertyInfo)
        ' Percentage limited to plus or minus 999.999, which allows three integer digits and three
        ' decimal places.
        Dim ValuePercentPropertyInfo As New DecimalValuePropertyInfo
        With ValuePercentPropertyInfo
            .Name = "ValuePercent"
            .ColumnName = "VALUE_PCT"
            .Type = GetType(Decimal)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Value Percent"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PERCENTAGE"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinValue = -999.999D
            .MaxValue = 999.999D
        End With
        sch.Add(ValuePercentPropertyInfo)
        ' Required value rule code that defaults to PERCENTAGE, with its description column
        ' following.
        Dim ValueRuleCodePropertyInfo As New StringValuePropertyInfo
        With ValueRuleCodePropertyInfo
            .Name = "ValueRuleCode"
            .ColumnName = "VALUE_RULE_CODE"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Value Rule"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .DefaultValue = "PERCENTAGE"
            .MinLength = 0
            .MaxLength = 24
        End With
        sch.Add(ValueRuleCodePropertyInfo)
        Dim ValueRuleDescriptionPropertyInfo As New StringValuePropertyInfo
        With ValueRuleDescriptionPropertyInfo
            .Name = "ValueRuleDescription"
            .ColumnName = "VALUE_RULE_Description"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enumerations.AccessModifiers.Private
            .MinLength = 0
            .MaxLength = 8000
        End With
        sch.Add(ValueRuleDescriptionPropertyInfo)

        ' The schema takes effect for this collection only once it has been added to Schemas.
        ' Every property info has to be added to sch before this line.
        Schemas.Add(sch)
        _logger.Debug("Exiting InitializeSchema")

    End Sub

    ''' <summary>
    ''' Returns the bindable property descriptors for the item type without needing an instance. It
    ''' resolves the API type behind the OrderCouponView interface and looks for a public shared
    ''' PropertyDescriptors method, inherited ones included because of FlattenHierarchy. When that
    ''' method exists it is called, and when it does not the standard TypeDescriptor properties of
    ''' the API type are returned.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim apiType As Type = App.GetAPITypeForInterface(GetType(OrderCouponView))
        Dim methodInfo = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        If methodInfo Is Nothing Then
            Return TypeDescriptor.GetProperties(apiType)
        Else
            ' The method is shared, so Invoke gets Nothing as its target and no arguments, and the
            ' result is cast to PropertyDescriptorCollection.
            Return CType(methodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
