' Holds a typed, bindable list of OrderCoupon business objects and describes how they map onto the
' ORD_COUPON table. InitializeClass records the list and item types and resolves each to its
' concrete API type through [Global].App.GetAPITypeForInterface. InitializeSchema then builds one
' Schema of column mappings, the three-part key, defaults, limits and code lookups, and adds it to
' Schemas. Find and FindAll first call Expand and then apply the caller's predicate to what it
' returns. Fill resets Filter, sets the three key criteria and runs the base Fill. Add, Remove and
' the indexer wrap base list operations with casts to OrderCoupon.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.API.Core

Imports TIMSS

Imports TIMSS.Enumerations

Imports Milerel.Logging

Namespace OrderInfo
		
		''' <summary>
		''' A typed collection of OrderCoupon objects. The attributes let it be serialized and
		''' data-bound as a list.
		''' </summary>
		<Serializable()> _
		<Description("OrderCoupons")> _
		<Bindable(True)> _
		<ListBindable(True)> _
		Public Class OrderCoupons
			Inherits BusinessObjectCollection

			''' <summary>Used to write to Milerel logs.</summary>
			Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()

#Region "Generated Methods"

			''' <summary>
			''' Initialize a new instance of the class.
			''' </summary>
			Public Sub New()
			End Sub

			''' <summary>
			''' Initialize a new instance of the class.
			''' </summary>
			Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
				' The user, organization and organization-unit values are passed unchanged to the
				' base constructor; this class adds no setup of its own here.
				MyBase.New(UserId, OrgId, OrgUnitId)
			End Sub

			''' <summary>
			''' Initialize a new instance of the class as a property of a parent class.
			''' </summary>
			''' <param name="Name">Name of the instance of this object.</param>
			Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
				' The collection can be created as a named member of a parent business object. The
				' name set here is kept by InitializeClass, which replaces only an empty name.
				MyBase.New(Name, ParentObject)
			End Sub

			''' <summary>
			''' Initialize a new instance of the class.
			''' </summary>
			''' <remarks>
			''' 	Use for de-serialization.
			''' </remarks>
			Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
				' Deserialization constructor. All restoring of state is left to the base, since
				' the only field this class declares is the shared logger.
				MyBase.New(info, context)
			End Sub

			''' <summary>Common initialization method with objects class attributes.</summary>
			''' <remarks>Contains only base class attribute values.</remarks>
			Protected Overrides Sub InitializeClass()
				_logger.Debug("Entering InitializeClass()")

				' A name that is already set, for example one passed through the (Name,
				' ParentObject) constructor, is kept. Only an empty name gets the default
				' "OrderCoupons".
				If (Name.Length = 0) Then Name = "OrderCoupons"
				MilerelNamespace = NamespaceEnum.OrderInfo
				' InitializeSchema reads _List.FullName when it is given no schema name, so _List
				' must be set here before the schema is built.
				_List = GetType(Global.Milerel.API.Generated.OrderInfo.OrderCoupons)
				' _List and _Item hold the declared types. _ListType and _ItemType hold whatever
				' concrete types the application maps them to, and PropertyDescriptors uses the
				' same lookup for the item type.
				_ListType = [Global].App.GetAPITypeForInterface(_List)
				_Item = GetType(Global.Milerel.API.Generated.OrderInfo.OrderCoupon)
				_ItemType = [Global].App.GetAPITypeForInterface(_Item)

				_logger.Debug("Exiting InitializeClass()")
			End Sub

			''' <summary>Returns the specified OrderCoupon object.</summary>
			Default Public Overloads ReadOnly Property Item(ByVal nIndex As Int32) As OrderCoupon
				Get
					' An out-of-range index returns Nothing instead of throwing. With three items,
					' indexes 0 to 2 return items, while -1 or 3 return Nothing. Count is read
					' through the List(Of BusinessObject) view of the collection.
					If nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count Then
						' CType requires the stored element to be an OrderCoupon. An element of
						' any other type raises InvalidCastException here.
						Return CType(MyBase.Item(nIndex), OrderCoupon)
					End If
					Return Nothing
				End Get
			End Property
			
			''' <summary>
			''' Search for item in list matching criteria and returns first match.
			''' </summary>
			''' <param name="Match">Predicate of search criteria.</param>
			''' <returns>Object otherwise nothing.</returns>
			Public Shadows Function Find(Match As Predicate(Of OrderCoupon)) As OrderCoupon
				_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderCoupon))")

				' A missing predicate is rejected before Expand is called, so no data is fetched
				' for an invalid call.
				If Match Is Nothing Then Throw New ArgumentNullException("Match")

				' The search runs over the collection returned by Expand, not directly over the
				' items already in memory.
				Dim oList As OrderCoupons = Expand()
	
				' Where and FirstOrDefault stop at the first element the predicate accepts. The
				' result is Nothing when nothing matches or the expanded list is empty.
				Return oList.Cast(Of OrderCoupon)().Where(Function(obj) Match(obj)).FirstOrDefault()
			End Function

			''' <summary>
			''' Search for item in list matching criteria and returns all occurences.
			''' </summary>
			''' <param name="Match">Predicate of search criteria.</param>
			''' <returns>Matching objects.</returns>
			Public Shadows Function FindAll(Match As Predicate(Of OrderCoupon)) As List(Of OrderCoupon)
				_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderCoupon))")

				' A null predicate fails fast, as in Find, before any expansion.
				If Match Is Nothing Then Throw New ArgumentNullException("Match")
					
				Dim oList As OrderCoupons = Expand()
					
				' ToList builds a new List, so adding to or removing from the result leaves this
				' collection unchanged. When nothing matches, the result is an empty list, not
				' Nothing.
				Return oList.Cast(Of OrderCoupon)().Where(Function(obj) Match(obj)).ToList()
			End Function
			

			''' <summary>
			''' Executes Expand on current collection.
			''' </summary>
			Public Shadows Function Expand() As OrderCoupons
				_logger.Debug(BusinessContext, "Executing Expand()")
				' DirectCast succeeds only if the base Expand returns an OrderCoupons instance;
				' otherwise it raises InvalidCastException. This overload lets callers avoid
				' casting themselves.
				Return DirectCast(MyBase.Expand(), OrderCoupons)
			End Function

			''' <summary>
			''' Executes Expand on current collection with specified filter.
			''' </summary>
			''' <param name="newFilter">Filter object.</param>
			Public Shadows Function Expand(ByVal newFilter As Filter) As OrderCoupons
				_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
				' The filter is passed straight to the base Expand. The typed result is cast back
				' in the same way as the parameterless overload.
				Return DirectCast(MyBase.Expand(newFilter), OrderCoupons)
			End Function

			''' <summary>
			''' Executes Expand on current collection with specified filter and append results option.
			''' </summary>
			''' <param name="newFilter">Filter object.</param>
			''' <param name="append">Append results when property was previously fetched. May produce duplicates.</param>
			Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderCoupons
				_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
				' The append flag is forwarded unchanged, and this method does not remove
				' duplicates from appended results.
				Return DirectCast(MyBase.Expand(newFilter, append), OrderCoupons)
			End Function

			''' <summary>Perform fill operation using filter properties.</summary>
			''' <param name="OrganizationId">Search by OrganizationId.</param>
			''' <param name="OrganizationUnitId">Search by OrganizationUnitId.</param>
			''' <param name="CouponCode">Search by CouponCode.</param>
			''' <remarks>Does not return data only populates underlying data table.</remarks>
			Public Overridable Overloads Sub Fill( _
			ByVal OrganizationId As String, _
			ByVal OrganizationUnitId As String, _
			ByVal CouponCode As String)
				_logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CouponCode As String)")
				' Reset clears earlier criteria so they do not combine with the three added below.
				Filter.Reset()
				' The criteria names match the schema properties OrganizationId,
				' OrganizationUnitId and CouponCode. These hold key positions 1, 2 and 3, so one
				' call names a full key.
				Filter.Add("OrganizationId", OrganizationId)
				Filter.Add("OrganizationUnitId", OrganizationUnitId)
				Filter.Add("CouponCode", CouponCode)
				' The parameterless Fill runs with the Filter built above. It loads the underlying
				' data and returns nothing.
				Fill()
			End Sub

			''' <summary>Add the specified OrderCoupon object to collection.</summary>
			Public Overridable Overloads Function Add(ByVal Item As Milerel.API.Generated.OrderInfo.OrderCoupon) As Integer
				_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderCoupon)")
				' The item is appended directly to the List(Of BusinessObject) view, bypassing the
				' base Add() that Add() below uses to create new items.
				DirectCast(Me, List(Of BusinessObject)).Add(Item)
				' Returns the index of the item just appended. For example, a collection holding
				' two items returns 2 after this call.
				Return DirectCast(Me, List(Of BusinessObject)).Count - 1
			End Function

			''' <summary>Add new OrderCoupon object to collection.</summary>
			Public Overridable Overloads Function Add() As OrderCoupon
				_logger.Debug(BusinessContext, "Executing Add()")
				' The base Add creates and appends a new item, and this overload returns it cast
				' to OrderCoupon.
				Return DirectCast(MyBase.Add(), OrderCoupon)
			End Function

			''' <summary>Remove the specified OrderCoupon object from collection.</summary>
			Public Overridable Overloads Sub Remove(ByVal Item As Milerel.API.Generated.OrderInfo.OrderCoupon)
				_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderCoupon)")
				' Removal is delegated entirely to the base Remove.
				MyBase.Remove(Item)
			End Sub

			''' <summary>Builds the Schema of this class and adds it to the schema list.</summary>
			Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
				_logger.Debug("Entering InitializeSchema")

				Dim s As Schema = New Schema()
				' IsNullOrEmpty treats Nothing and "" alike. In both cases the name becomes
				' _List.FullName, which is "Milerel.API.Generated.OrderInfo.OrderCoupons".
				If String.IsNullOrEmpty(strFullName) Then
					s.Name = _List.FullName
				Else
					s.Name = strFullName
				End If
				' An empty or missing caption falls back to "Order Coupon".
				If String.IsNullOrEmpty(strItemCaption) Then
					s.ItemCaption = "Order Coupon"
				Else
					s.ItemCaption = strItemCaption
				End If
				' Each property info below maps a public property Name to a column of ORD_COUPON
				' and is added to the schema in the order written.
				s.TableName = "ORD_COUPON"
				s.UsePrimarySearchGroup = True
				s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

				' AddedBy is required and limited to 20 characters. ChangedBy below has the same
				' limit but is not marked required.
				Dim piAddedBy As New StringValuePropertyInfo
				With piAddedBy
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
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					.MaxLength = 20
				End With
				s.Add(piAddedBy)

				Dim piAddedOn As New DateValuePropertyInfo
				With piAddedOn
					.Name = "AddedOn"
					.ColumnName = "ADDDATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Added on"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = AccessModifiers.Public
					' The default is computed once, when InitializeSchema runs, not each time a
					' row is added. Because .Date is used, it holds only the server's date, with
					' the time at midnight.
					.DefaultValue = [Global].App.ServerDateTime.Date
				End With
				s.Add(piAddedOn)

				Dim piChangedBy As New StringValuePropertyInfo
				With piChangedBy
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
					.MinLength = 0
					.MaxLength = 20
				End With
				s.Add(piChangedBy)

				' ChangedOn is neither required nor given a default, unlike AddedOn.
				Dim piChangedOn As New DateValuePropertyInfo
				With piChangedOn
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
				s.Add(piChangedOn)

				Dim piCombineWithDiscountsFlag As New BooleanValuePropertyInfo
				With piCombineWithDiscountsFlag
					.Name = "CombineWithDiscountsFlag"
					.ColumnName = "COMBINE_WITH_DISCOUNTS_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Combine with Discounts"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = AccessModifiers.Public
					' New coupons default to being combinable with discounts.
					.DefaultValue = True
				End With
				s.Add(piCombineWithDiscountsFlag)

				' ConcurrencyId is a required Int64 that defaults to 0.
				Dim piConcurrencyId As New LongValuePropertyInfo
				With piConcurrencyId
					.Name = "ConcurrencyId"
					.ColumnName = "CONCURRENCY_ID"
					.Type = GetType(Int64)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Concurrency ID"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CONCURRENCY_ID"
					.AccessModifier = AccessModifiers.Public
					.DefaultValue = 0
					' The bounds allow up to twelve digits on either side of zero, from
					' -999999999999 to 999999999999.
					.MinValue = -999999999999
					.MaxValue = 999999999999
				End With
				s.Add(piConcurrencyId)

				Dim piCouponCode As New StringValuePropertyInfo
				With piCouponCode
					.Name = "CouponCode"
					.ColumnName = "COUPON_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Coupon"
					.IsValueType = True
					.IsRequired = True
					' Third part of the key, after OrganizationId (1) and OrganizationUnitId (2).
					' The Fill overload filters on these same three.
					.KeyPosition = 3
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					.MaxLength = 24
				End With
				s.Add(piCouponCode)

				Dim piCouponScopeRuleCode As New StringValuePropertyInfo
				With piCouponScopeRuleCode
					.Name = "CouponScopeRuleCode"
					.ColumnName = "COUPON_SCOPE_RULE_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Coupon Scope Rule"
					.IsValueType = True
					.IsRequired = True
					.IsAvailableforAdvancedSearch = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					' New coupons default to the scope rule code "OPEN".
					.DefaultValue = "OPEN"
					.MinLength = 0
					.MaxLength = 24
				End With
				s.Add(piCouponScopeRuleCode)

				Dim piCustomerExpirationDate As New DateValuePropertyInfo
				With piCustomerExpirationDate
					.Name = "CustomerExpirationDate"
					.ColumnName = "CUS_EXPIRATION_DATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Expiration Date"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = AccessModifiers.Public
				End With
				s.Add(piCustomerExpirationDate)

				' DeferredDiscountAccount is required, is typed as ACCOUNT_NO, and may be up to 32
				' characters long.
				Dim piDeferredDiscountAccount As New StringValuePropertyInfo
				With piDeferredDiscountAccount
					.Name = "DeferredDiscountAccount"
					.ColumnName = "DEFERRED_DISCOUNT_ACCOUNT"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Deferred Discount Account"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "ACCOUNT_NO"
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					.MaxLength = 32
				End With
				s.Add(piDeferredDiscountAccount)

				Dim piDescription As New StringValuePropertyInfo
				With piDescription
					.Name = "Description"
					.ColumnName = "DESCRIPTION"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Description"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "varchar"
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					' Description and Instructions both allow up to 8000 characters. Only
					' Description is required.
					.MaxLength = 8000
				End With
				s.Add(piDescription)

				Dim piDiscountAccount As New StringValuePropertyInfo
				With piDiscountAccount
					.Name = "DiscountAccount"
					.ColumnName = "DISCOUNT_ACCOUNT"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Discount Account"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "ACCOUNT_NO"
					.AccessModifier = AccessModifiers.Public
				End With
				s.Add(piDiscountAccount)

				Dim piEffectiveBeginDate As New DateValuePropertyInfo
				With piEffectiveBeginDate
					.Name = "EffectiveBeginDate"
					.ColumnName = "EFFECTIVE_BEGIN_DATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Valid from"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = AccessModifiers.Public
					' Like AddedOn, the start date defaults to the server date taken when the
					' schema is built. EffectiveEndDate below has no default and is optional.
					.DefaultValue = [Global].App.ServerDateTime.Date
				End With
				s.Add(piEffectiveBeginDate)

				Dim piEffectiveEndDate As New DateValuePropertyInfo
				With piEffectiveEndDate
					.Name = "EffectiveEndDate"
					.ColumnName = "EFFECTIVE_END_DATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Valid thru"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = AccessModifiers.Public
				End With
				s.Add(piEffectiveEndDate)

				Dim piExpirationNumber As New DecimalValuePropertyInfo
				With piExpirationNumber
					.Name = "ExpirationNumber"
					.ColumnName = "EXPIRATION_NUMBER"
					.Type = GetType(Decimal)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Expiration Count"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = AccessModifiers.Public
					' ExpirationNumber is a Decimal limited to the range 0 through 99999.
					.MinValue = 0
					.MaxValue = 99999
				End With
				s.Add(piExpirationNumber)

				Dim piFreeShippingId As New StringValuePropertyInfo
				With piFreeShippingId
					.Name = "FreeShippingId"
					.ColumnName = "FREE_SHIPPING_ID"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Free Shipping ID"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "varchar"
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					' FreeShippingId is limited to 12 characters.
					.MaxLength = 12
				End With
				s.Add(piFreeShippingId)

				Dim piInstructions As New StringValuePropertyInfo
				With piInstructions
					.Name = "Instructions"
					.ColumnName = "INSTRUCTIONS"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Instructions"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "varchar"
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					.MaxLength = 8000
				End With
				s.Add(piInstructions)

				Dim piMembersOnlyFlag As New BooleanValuePropertyInfo
				With piMembersOnlyFlag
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
				End With
				s.Add(piMembersOnlyFlag)

				Dim piOrderScopeRuleCode As New StringValuePropertyInfo
				With piOrderScopeRuleCode
					.Name = "OrderScopeRuleCode"
					.ColumnName = "ORDER_SCOPE_RULE_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Order Scope Rule"
					.IsValueType = True
					.IsRequired = True
					.IsAvailableforAdvancedSearch = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					' New coupons default to the order scope rule code "LINE".
					.DefaultValue = "LINE"
					.MinLength = 0
					.MaxLength = 24
				End With
				s.Add(piOrderScopeRuleCode)

				Dim piOrganizationId As New StringValuePropertyInfo
				With piOrganizationId
					.Name = "OrganizationId"
					.ColumnName = "ORG_ID"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Organization"
					.IsValueType = True
					.IsRequired = True
					' First key part. The organization and organization-unit IDs are each limited
					' to 8 characters.
					.KeyPosition = 1
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "ORG"
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					.MaxLength = 8
				End With
				s.Add(piOrganizationId)

				Dim piOrganizationUnitId As New StringValuePropertyInfo
				With piOrganizationUnitId
					.Name = "OrganizationUnitId"
					.ColumnName = "ORG_UNIT_ID"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Org Unit"
					.IsValueType = True
					.IsRequired = True
					' Second key part, between OrganizationId and CouponCode.
					.KeyPosition = 2
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "ORG"
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					.MaxLength = 8
				End With
				s.Add(piOrganizationUnitId)

				Dim piParentProduct As New StringValuePropertyInfo
				With piParentProduct
					.Name = "ParentProduct"
					.ColumnName = "PARENT_PRODUCT"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Parent Product"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					' ParentProduct and ProductCode share the PRODUCT_CODE type reference and a
					' 24-character limit.
					.TypeRef = "PRODUCT_CODE"
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					.MaxLength = 24
				End With
				s.Add(piParentProduct)

				Dim piProductCode As New StringValuePropertyInfo
				With piProductCode
					.Name = "ProductCode"
					.ColumnName = "PRODUCT_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Product Code"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "PRODUCT_CODE"
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					.MaxLength = 24
				End With
				s.Add(piProductCode)

				Dim piProductType As New StringValuePropertyInfo
				With piProductType
					.Name = "ProductType"
					.ColumnName = "PRODUCT_TYPE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Product Type"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					.MaxLength = 24
				End With
				s.Add(piProductType)

				Dim piQualifiesForFreeShippingFlag As New BooleanValuePropertyInfo
				With piQualifiesForFreeShippingFlag
					.Name = "QualifiesForFreeShippingFlag"
					.ColumnName = "QUALIFIES_FOR_FREE_SHIPPING_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Qualifies for Free Shipping"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = AccessModifiers.Public
					' Qualifying for free shipping defaults to False. MembersOnlyFlag above has no
					' default set here.
					.DefaultValue = False
				End With
				s.Add(piQualifiesForFreeShippingFlag)

				Dim piStatusDate As New DateValuePropertyInfo
				With piStatusDate
					.Name = "StatusDate"
					.ColumnName = "STATUS_DATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Status Date"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = AccessModifiers.Public
				End With
				s.Add(piStatusDate)

				Dim piSubsystem As New StringValuePropertyInfo
				With piSubsystem
					.Name = "Subsystem"
					.ColumnName = "SUBSYSTEM"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Subsystem"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "SUBSYSTEM_CODE"
					.AccessModifier = AccessModifiers.Public
				End With
				s.Add(piSubsystem)

				Dim piValueAmount As New DecimalValuePropertyInfo
				With piValueAmount
					.Name = "ValueAmount"
					.ColumnName = "VALUE_AMOUNT"
					.Type = GetType(Decimal)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Value Amount"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = AccessModifiers.Public
					' ValueAmount may range from -99999999.99 to 99999999.99.
					.MinValue = -99999999.99D
					.MaxValue = 99999999.99D
				End With
				s.Add(piValueAmount)

				Dim piValuePercent As New DecimalValuePropertyInfo
				With piValuePercent
					.Name = "ValuePercent"
					.ColumnName = "VALUE_PCT"
					.Type = GetType(Decimal)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Value Percent"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "PERCENTAGE"
					.AccessModifier = AccessModifiers.Public
					' ValuePercent may range from -999.999 to 999.999, so a value of 1000 is
					' outside the limits.
					.MinValue = -999.999D
					.MaxValue = 999.999D
				End With
				s.Add(piValuePercent)

				Dim piValueRuleCode As New StringValuePropertyInfo
				With piValueRuleCode
					.Name = "ValueRuleCode"
					.ColumnName = "VALUE_RULE_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Value Rule"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.MinLength = 0
					.MaxLength = 24
				End With
				s.Add(piValueRuleCode)

				' Code properties use PropertyType Code, and their allowed values come from the
				' AppCodeLookup application lookup. The two parameters narrow that lookup to
				' Subsystem "CPN" and Type "COUPON_TYPE".
				Dim piCouponTypeCode As New CodePropertyInfo
				With piCouponTypeCode
					.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppLookup
					.LookupName = "AppCodeLookup"
					.Name = "CouponTypeCode"
					.ColumnName = "COUPON_TYPE_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Code
					.Caption = "Coupon Type"
					.IsValueType = True
					.IsRequired = True
					.IsAvailableforAdvancedSearch = True
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New CodeParameter("Subsystem", "CPN", False))
					.Parameters.Add(New CodeParameter("Type", "COUPON_TYPE", False))
					' New coupons default to the coupon type code "GENERAL".
					.DefaultValue = "GENERAL"
				End With
				s.Add(piCouponTypeCode)

				' Uses the same lookup as CouponTypeCode, but the Type parameter is
				' "EXPIRATION_RULE" and the default is "SPECIFIC_DATE".
				Dim piExpirationRuleCode As New CodePropertyInfo
				With piExpirationRuleCode
					.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppLookup
					.LookupName = "AppCodeLookup"
					.Name = "ExpirationRuleCode"
					.ColumnName = "EXPIRATION_RULE_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Code
					.Caption = "Expiration Rule"
					.IsValueType = True
					.IsRequired = True
					.IsAvailableforAdvancedSearch = True
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New CodeParameter("Subsystem", "CPN", False))
					.Parameters.Add(New CodeParameter("Type", "EXPIRATION_RULE", False))
					.DefaultValue = "SPECIFIC_DATE"
				End With
				s.Add(piExpirationRuleCode)

				' Status codes come from the same lookup with Type "COUPON_STATUS". New coupons
				' default to "A".
				Dim piStatusCode As New CodePropertyInfo
				With piStatusCode
					.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppLookup
					.LookupName = "AppCodeLookup"
					.Name = "StatusCode"
					.ColumnName = "STATUS_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Code
					.Caption = "Coupon Status"
					.IsValueType = True
					.IsRequired = True
					.IsAvailableforAdvancedSearch = True
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = AccessModifiers.Public
					.Parameters.Add(New CodeParameter("Subsystem", "CPN", False))
					.Parameters.Add(New CodeParameter("Type", "COUPON_STATUS", False))
					.DefaultValue = "A"
				End With
				s.Add(piStatusCode)


				' The schema is added to Schemas only after all its properties are set, so an
				' exception in any earlier step leaves nothing added.
				Schemas.Add(s)

				_logger.Debug("Exiting InitializeSchema")
			End Sub
			
			''' <summary>
			''' Returns property descriptor collection from object schema.
			''' </summary>
			Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
				' Shared, so no collection instance is needed. The item type is resolved the same
				' way InitializeClass resolves _ItemType.
				Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderCoupon))
				' FlattenHierarchy lets a public static PropertyDescriptors method inherited from
				' a base class be found as well.
				Dim miPropertyDescriptors As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or _
					Reflection.BindingFlags.Public Or _
					Reflection.BindingFlags.FlattenHierarchy)
				' When the concrete type has no such method, its descriptors come from standard
				' TypeDescriptor reflection over its properties.
				If miPropertyDescriptors Is Nothing Then
					Return TypeDescriptor.GetProperties(t)
				Else
					' The static method is invoked with no instance and no arguments, and its
					' result is cast to PropertyDescriptorCollection.
					Return DirectCast(miPropertyDescriptors.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
				End If
			End Function
			
#End Region


		End Class

End Namespace
