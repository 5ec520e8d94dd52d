' Defines a typed collection of ProductDiscount business objects backed by the PRODUCT_DISCOUNT
' table, built on BusinessObjectCollection. InitializeClass records the declared list and item
' types, and InitializeSchema describes each column, code lookup and the child Details list, then
' hands the result to the base class through Schemas. InitializeSchema reads _List, which
' InitializeClass sets. Fill turns a discount ID, organization and organization unit into filter
' entries on the three key properties and leaves the loading to the base Fill. Find, FindAll and
' the Expand overloads work on the expanded collection and cast base results back to the typed
' collection, while Add, Remove and the indexer wrap the untyped base members.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging
Imports Milerel.API.Generated.GlobalDataCacheInfo ' Milerel 8.2.5/8.3 Increase the customer Id to 22 characters changes START

Namespace ProductInfo

    ''' <summary>
    ''' Milerel 8.2.5/8.3 Increase the customer Id to 22 characters changes - changed the MasterCustomerId field length
    ''' </summary>
    <Serializable()> _
    <Description("ProductDiscounts")> _
    <System.ComponentModel.Bindable(True)> _
    <ListBindable(True)> _
    Public Class ProductDiscounts
        Inherits BusinessObjectCollection
#Region " Class Attributes and properties "

        ''' <summary>
        ''' One logger shared by all instances of the class. Each method below writes an entering,
        ''' exiting or executing message through it, and most of them pass the collection's
        ''' BusinessContext with the message.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region " New() "

        ''' <summary>
        ''' All four constructors only forward their arguments to the matching
        ''' BusinessObjectCollection constructor. The class adds no instance state of its own, so
        ''' all the type-specific setup lives in the overrides below.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers unchanged to the base
        ''' collection; nothing here checks them for empty or Nothing values.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Used when the collection is created under a parent business object with a given name. A
        ''' non-empty Name given here is kept by InitializeClass instead of being replaced with
        ''' "ProductDiscounts".
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor with the (SerializationInfo, StreamingContext) signature
        ''' that .NET formatters call when a Serializable type controls its own serialization.
        ''' Restoring the state is left entirely to the base class.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region " InitializeClass() "

        ''' <summary>
        ''' Gives the base class this collection's identity: a default Name, the namespace value,
        ''' the declared list and item types, and the types GetAPITypeForInterface returns for them.
        ''' InitializeSchema depends on _List being set here, because it falls back to
        ''' _List.FullName when no schema name is passed.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty Name is replaced, so a name supplied through a constructor survives.
            ' Name must already be a string rather than Nothing, because Length is read without a
            ' check.
            If Me.Name.Length = 0 Then Name = "ProductDiscounts"
            Me.MilerelNamespace = NamespaceEnum.ProductInfo ' Milerel 806 Namespace
            ' The declared types go into _List and _Item, and the types GetAPITypeForInterface
            ' returns for those same types go into _ListType and _ItemType. PropertyDescriptors
            ' below repeats the lookup for ProductDiscount itself, because it is Shared and cannot
            ' read these instance fields.
            _List = GetType(ProductDiscounts)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ProductDiscount)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region " Access Methods "
        ''' <summary>
        ''' Typed indexer that hides the base Item. Because it is declared Shadows, a caller holding
        ''' the collection through a base-class reference reaches the base indexer instead.
        ''' Out-of-range indexes return Nothing rather than throwing: with Count = 3, indexes 0 to 2
        ''' return items, while -1 or 3 return Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductDiscount
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' DirectCast requires the stored element to be a ProductDiscount or a subtype;
                    ' any other BusinessObject in the list makes it throw InvalidCastException.
                    Return DirectCast(MyBase.Item(nIndex), ProductDiscount)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region " Search Methods "

        ''' <summary>
        ''' Find allows you to find the first ProductDiscount for the predicate.
        ''' </summary>
        ''' <param name="Match">The search argument</param>
        ''' <returns>Returns a ProductDiscount if found else returns null.</returns>
        Public Function Find(ByVal Match As Predicate(Of ProductDiscount)) As ProductDiscount
            ' Returns the first element, in collection order, of the expanded collection for which
            ' Match is True. It returns Nothing when nothing matches or the collection is empty.
            ' The predicate is checked before any expansion, so a Nothing argument fails at once
            ' with ArgumentNullException.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductDiscount))")
            If Match Is Nothing Then Throw New System.ArgumentNullException("Match")

            ' The search runs over what Expand returns, not over Me directly, so the candidates
            ' are whatever the base Expand produces for the collection's current state.
            Dim NewList As ProductDiscounts = Me.Expand()

            ' Typing the range variable As ProductDiscount makes the query cast each element.
            ' FirstOrDefault stops calling Match at the first hit: for elements A, B and C where
            ' only B and C match, B is returned and C is never tested.
            Return (From o As ProductDiscount In NewList Where Match(o)).FirstOrDefault()

        End Function

        ''' <summary>
        ''' FindAll allows you to find all the ProductDiscounts for the predicate.
        ''' </summary>
        ''' <param name="Match">The search argument</param>
        ''' <returns>Returns a list of ProductDiscount; the list is empty if none is found.</returns>
        Public Function FindAll(ByVal Match As Predicate(Of ProductDiscount)) As List(Of ProductDiscount)
            ' Same search as Find, except that every element of the expanded collection is tested
            ' and all matches are kept in their original order.
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductDiscount))")
            If Match Is Nothing Then Throw New System.ArgumentNullException("Match")

            Dim NewList As ProductDiscounts = Me.Expand()

            ' ToList copies the matching references into a new List, so adding to or removing from
            ' the result does not change this collection. With no matches the result is an empty
            ' list, never Nothing.
            Return (From o As ProductDiscount In NewList Where Match(o)).ToList()

        End Function

#End Region

#Region " Expand() "

        ''' <summary>
        ''' The three Expand overloads hide the base versions only to change the return type. Each
        ''' one logs, calls the base method with the same arguments and casts the result back to
        ''' ProductDiscounts. A base result of another collection type makes DirectCast throw
        ''' InvalidCastException, and a Nothing result is passed through as Nothing.
        ''' </summary>
        Public Shadows Function Expand() As ProductDiscounts
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand, ProductDiscounts)
        End Function

        ''' <summary>
        ''' Passes the filter straight through; the base Expand(Filter) decides what the filter does
        ''' to the expansion.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As ProductDiscounts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), ProductDiscounts)
        End Function

        ''' <summary>
        ''' Forwards the append flag unchanged; this class gives it no meaning of its own.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductDiscounts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), ProductDiscounts)
        End Function

#End Region

#Region " Fill() "

        ''' <summary>
        ''' Fill will populate the ProductDiscounts collection. This method empties the
        ''' collection of any data that it may be currently holding and refills it from
        ''' the database.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ProductDiscountId As String, ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
            ' Loads the collection for one discount: the three arguments become the filter, and
            ' the base Fill does the loading. The filter names the same three properties the
            ' schema marks with KeyPosition 1, 2 and 3 (ProductDiscountId, OrganizationId and
            ' OrganizationUnitId), so it covers the full key.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductDiscountId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
            ' Reset must come first. Without it, criteria from an earlier Fill or filter setup
            ' would stay in the filter alongside the new ones and narrow or conflict with this
            ' load.
            Me.Filter.Reset()
            ' These keys match the Name values in InitializeSchema, not the ColumnName values, so
            ' they must be kept in step if one of those properties is renamed.
            Me.Filter.Add("ProductDiscountId", ProductDiscountId)
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            ' The parameterless Fill of the base collection performs the load, using the filter
            ' just built.
            Me.Fill()
        End Sub

#End Region

#Region " Collection Management Methods "

        ''' <summary>
        ''' Adds a ProductDiscount to the ProductDiscount collection
        ''' </summary>
        ''' <param name="Item">The ProductDiscount to add</param>
        ''' <returns>Ordinal position in the collection where the new ProductDiscount was appended.</returns>
        Public Overridable Shadows Function Add(ByVal Item As ProductDiscount) As Integer
            ' Appends an existing ProductDiscount and returns its index. The cast to List(Of
            ' BusinessObject) sends the call to List.Add itself, which is not virtual, so no Add
            ' declared by the collection classes runs for this item. The returned index is Count -
            ' 1 after the append: a collection holding 4 items gets the new one at index 4.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductDiscount)")
            DirectCast(Me, List(Of BusinessObject)).Add(DirectCast(Item, BusinessObject))
            Return (DirectCast(Me, List(Of BusinessObject)).Count - 1)
        End Function

        ''' <summary>
        ''' Creates a new instance of a ProductDiscount, adds it to the collection, and returns
        ''' it to the caller.
        ''' </summary>
        ''' <returns>An initialized ProductDiscount</returns>
        Public Overridable Shadows Function Add() As ProductDiscount
            ' Creates the new item through the base Add, which decides how the item is built and
            ' placed in the collection, then casts it to ProductDiscount. DirectCast throws
            ' InvalidCastException if the base returns another type.
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), ProductDiscount)
        End Function

        ''' <summary>
        ''' Removes an existing ProductDiscount from the collection
        ''' </summary>
        ''' <param name="Item">The ProductDiscount to remove</param>
        Public Overridable Overloads Sub Remove(ByVal Item As ProductDiscount)
            ' Removes the item through the base Remove(BusinessObject); the upcast only selects
            ' that overload. The base method decides what happens when the item is Nothing or is
            ' not in the collection.
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductDiscount)")
            MyBase.Remove(DirectCast(Item, BusinessObject))
        End Sub

#End Region

#Region " InitializeSchema() "


        'Following code is added to resolve validation error for field length isssue
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds the single Schema for this collection and adds it to Schemas at the end. The
            ' optional arguments override the schema name and the item caption; an empty or
            ' Nothing value falls back to _List.FullName and "Product Discount". Each block below
            ' creates a property-info object, sets its property name, database column, .NET type,
            ' caption, type reference and limits, and adds it to the schema. The code properties
            ' also name a lookup and its parameters, and the last block describes the child
            ' Details list.
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As Schema
            objSchema = New Schema

            ' String.IsNullOrEmpty treats Nothing and "" alike, so passing neither argument gives
            ' the defaults. The fallback reads _List, which InitializeClass must already have set,
            ' or FullName throws NullReferenceException.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Product Discount"
            End If

            ' Every ColumnName below belongs to this table. The schema is marked as a table rather
            ' than another kind of database object, and UsePrimarySearchGroup is switched on for
            ' it.
            objSchema.TableName = "PRODUCT_DISCOUNT"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
#Region " ActiveFlag PropertyInfo "
            ' The Boolean flags in this schema share one pattern: a YES_NO type reference and
            ' DefaultValue = False.
            Dim objActiveFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With objActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objActiveFlag)
#End Region
#Region " AddedBy PropertyInfo "
            ' The two audit user fields share the USER_ID type reference and a 20-character limit.
            ' Only AddedBy is marked required; ChangedBy is not.
            Dim objAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo
            With objAddedBy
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
                .MaxLength = 20
            End With
            objSchema.Add(objAddedBy)
#End Region
#Region " AddedOn PropertyInfo "
            ' AddedOn is required, while ChangedOn below is not, matching the pair of user fields.
            ' None of the date fields in this schema sets a minimum or maximum.
            Dim objAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo
            With objAddedOn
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
            End With
            objSchema.Add(objAddedOn)
#End Region
#Region " ChangedBy PropertyInfo "
            Dim objChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo
            With objChangedBy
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
            objSchema.Add(objChangedBy)
#End Region
#Region " ChangedOn PropertyInfo "
            Dim objChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo
            With objChangedOn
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
            objSchema.Add(objChangedOn)
#End Region
#Region " DRATATIXFinancialAssistanceFlag PropertyInfo "
            ' Follows the Boolean flag pattern. Its ColumnName differs from the property name, so
            ' this block is the only place the mapping is visible.
            Dim objDRATATIXFinancialAssistanceFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With objDRATATIXFinancialAssistanceFlag
                .Name = "DRATATIXFinancialAssistanceFlag"
                .ColumnName = "USR_Y_FINANCIAL_ASSISTANCE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "DRATATIX Financial Assistance Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objDRATATIXFinancialAssistanceFlag)
#End Region
#Region " ConcurrencyId PropertyInfo "
            ' A required Long limited to 0 through 999999999999, the largest twelve-digit value,
            ' which fits well inside the range of Long.
            Dim objConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
            With objConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(objConcurrencyId)
#End Region
#Region " Description PropertyInfo "
            ' Required text of at most 120 characters. It uses the generic varchar type reference
            ' rather than a domain type like the code fields do.
            Dim objDescription As StringValuePropertyInfo = New StringValuePropertyInfo
            With objDescription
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
                .MaxLength = 120
            End With
            objSchema.Add(objDescription)
#End Region
#Region " DiscountPercentage PropertyInfo "
            ' A percentage limited to 0 through 100 with a default of 0: 12.5 lies inside the
            ' declared range, while 150 or -1 lies outside it. It is one of the fields flagged for
            ' advanced search.
            Dim objDiscountPercentage As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
            With objDiscountPercentage
                .Name = "DiscountPercentage"
                .ColumnName = "DISCOUNT_PCT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Discount Percent"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE_MEDIUM"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 100
            End With
            objSchema.Add(objDiscountPercentage)
#End Region
#Region " EffectiveBeginDate PropertyInfo "
            ' The validity window is made of two optional dates, EffectiveBeginDate and
            ' EffectiveEndDate below. Neither is required, and no ordering between them is
            ' declared here.
            Dim objEffectiveBeginDate As DateValuePropertyInfo = New DateValuePropertyInfo
            With objEffectiveBeginDate
                .Name = "EffectiveBeginDate"
                .ColumnName = "EFFECTIVE_BEGIN_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Valid from"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objEffectiveBeginDate)
#End Region
#Region " EffectiveEndDate PropertyInfo "
            Dim objEffectiveEndDate As DateValuePropertyInfo = New DateValuePropertyInfo
            With objEffectiveEndDate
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
            objSchema.Add(objEffectiveEndDate)
#End Region
#Region " FlatAmountFlag PropertyInfo "
            ' FlatAmountFlag and the FlatDiscountAmount field that follows are declared
            ' independently; the schema does not tie the amount to the flag.
            Dim objFlatAmountFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With objFlatAmountFlag
                .Name = "FlatAmountFlag"
                .ColumnName = "FLAT_AMOUNT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fixed Line Level"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objFlatAmountFlag)
#End Region
#Region " FlatDiscountAmount PropertyInfo "
            ' A signed PRICE amount from -9999999999.99 to 9999999999.99, that is up to ten
            ' integer digits and two decimals on either side of zero. Unlike DiscountPercentage,
            ' it declares no default value.
            Dim objFlatDiscountAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
            With objFlatDiscountAmount
                .Name = "FlatDiscountAmount"
                .ColumnName = "FLAT_DISCOUNT_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fixed Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRICE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -9999999999.99D
                .MaxValue = 9999999999.99D
            End With
            objSchema.Add(objFlatDiscountAmount)
#End Region
#Region " ManualFlag PropertyInfo "
            ' ManualFlag is available for advanced search; ManualOverrideFlag below is not.
            Dim objManualFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With objManualFlag
                .Name = "ManualFlag"
                .ColumnName = "MANUAL_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Manual Discount"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objManualFlag)
#End Region
#Region " ManualOverrideFlag PropertyInfo "
            Dim objManualOverrideFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With objManualOverrideFlag
                .Name = "ManualOverrideFlag"
                .ColumnName = "MANUAL_OVERRIDE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Manual Override"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objManualOverrideFlag)
#End Region
#Region " MarketCode PropertyInfo "
            ' Uses the CODE_CODE type reference but, unlike the lookup-backed codes further down,
            ' is a plain string value with no lookup and no MaxLength.
            Dim objMarketCode As StringValuePropertyInfo = New StringValuePropertyInfo
            With objMarketCode
                .Name = "MarketCode"
                .ColumnName = "MARKET_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Market Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objMarketCode)
#End Region
#Region " MasterCustomerId PropertyInfo "
            ' The maximum length of the customer identifier is not fixed in code; it is read from
            ' an application parameter each time the schema is built.
            Dim objMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo
            With objMasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer ID"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' Reads the CUSTOMER_ID_LENGTH parameter of the CUS subsystem from cached
                ' application data, using a new BusinessContext, and converts it with CInt. A
                ' value of "22" gives MaxLength 22. A value CInt cannot convert throws
                ' InvalidCastException, which stops schema setup before the schema is registered.
                .MaxLength = CInt(CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) ' Milerel 8.2.5/8.3 Increase the customer Id to 22 characters changes
            End With
            objSchema.Add(objMasterCustomerId)
#End Region
#Region " MemberOrganizationUnitId PropertyInfo "
            ' MemberOrganizationUnitId, MemberParentProduct and MemberProductCode parallel
            ' ProductOrganizationUnitId, ParentProduct and ProductCode later in the schema, with
            ' the same 8- and 24-character limits.
            Dim objMemberOrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo
            With objMemberOrganizationUnitId
                .Name = "MemberOrganizationUnitId"
                .ColumnName = "MEMBER_ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Member Org Unit"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            objSchema.Add(objMemberOrganizationUnitId)
#End Region
#Region " MemberParentProduct PropertyInfo "
            ' This is the only product field with an explicit MinLength of 0, so an empty value
            ' lies within its declared bounds.
            Dim objMemberParentProduct As StringValuePropertyInfo = New StringValuePropertyInfo
            With objMemberParentProduct
                .Name = "MemberParentProduct"
                .ColumnName = "MEMBER_PARENT_PRODUCT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Parent Product"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(objMemberParentProduct)
#End Region
#Region " MemberProductCode PropertyInfo "
            Dim objMemberProductCode As StringValuePropertyInfo = New StringValuePropertyInfo
            With objMemberProductCode
                .Name = "MemberProductCode"
                .ColumnName = "MEMBER_PRODUCT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With
            objSchema.Add(objMemberProductCode)
#End Region
#Region " OrderLevelFlag PropertyInfo "
            Dim objOrderLevelFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With objOrderLevelFlag
                .Name = "OrderLevelFlag"
                .ColumnName = "ORDER_LEVEL_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Level"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objOrderLevelFlag)
#End Region
#Region " OrganizationId PropertyInfo "
            ' OrganizationId and OrganizationUnitId below are required key columns 2 and 3, and
            ' IsReadOnly flags both of them read-only on insert and on update.
            Dim objOrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo
            With objOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationId)
#End Region
#Region " OrganizationUnitId PropertyInfo "
            Dim objOrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo
            With objOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationUnitId)
#End Region
#Region " ParentProduct PropertyInfo "
            Dim objParentProduct As StringValuePropertyInfo = New StringValuePropertyInfo
            With objParentProduct
                .Name = "ParentProduct"
                .ColumnName = "PARENT_PRODUCT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Parent Product"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With
            objSchema.Add(objParentProduct)
#End Region
#Region " ProductCode PropertyInfo "
            Dim objProductCode As StringValuePropertyInfo = New StringValuePropertyInfo
            With objProductCode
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
                .MaxLength = 24
            End With
            objSchema.Add(objProductCode)
#End Region
#Region " ProductDiscountId PropertyInfo "
            ' Key position 1 of the three-part key that Fill filters on. It must be 1 to 12
            ' characters long, and it is the property the Details relationship pairs on at the end
            ' of the schema.
            Dim objProductDiscountId As StringValuePropertyInfo = New StringValuePropertyInfo
            With objProductDiscountId
                .Name = "ProductDiscountId"
                .ColumnName = "PRODUCT_DISCOUNT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Discount ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 1
                .MaxLength = 12
            End With
            objSchema.Add(objProductDiscountId)
#End Region
#Region " ProductOrganizationUnitId PropertyInfo "
            ' Uses the ORG type reference, like OrganizationId, while MemberOrganizationUnitId
            ' uses CODE_CODE.
            Dim objProductOrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo
            With objProductOrganizationUnitId
                .Name = "ProductOrganizationUnitId"
                .ColumnName = "PRODUCT_ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Member Org Unit"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            objSchema.Add(objProductOrganizationUnitId)
#End Region
#Region " PurchasingGroup PropertyInfo "
            Dim objPurchasingGroup As StringValuePropertyInfo = New StringValuePropertyInfo
            With objPurchasingGroup
                .Name = "PurchasingGroup"
                .ColumnName = "PURCHASING_GROUP"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Purchasing Group"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With
            objSchema.Add(objPurchasingGroup)
#End Region
#Region " QuantityDiscountDisplayForOnlineCustomersFlag PropertyInfo "
            Dim objQuantityDiscountDisplayForOnlineCustomersFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With objQuantityDiscountDisplayForOnlineCustomersFlag
                .Name = "QuantityDiscountDisplayForOnlineCustomersFlag"
                .ColumnName = "QTY_DISCOUNT_DISPLAY_FOR_ONLINE_CUSTOMERS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display on Web/Mobile for All Customers"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objQuantityDiscountDisplayForOnlineCustomersFlag)
#End Region
#Region " QuantityFrom PropertyInfo "
            ' QuantityFrom and QuantityTo each allow 0 to 99999. The ranges apply to each field on
            ' its own, and no rule here relates one to the other.
            Dim objQuantityFrom As LongValuePropertyInfo = New LongValuePropertyInfo
            With objQuantityFrom
                .Name = "QuantityFrom"
                .ColumnName = "QTY_FROM"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Quantity from"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 99999
            End With
            objSchema.Add(objQuantityFrom)
#End Region
#Region " QuantityTo PropertyInfo "
            Dim objQuantityTo As LongValuePropertyInfo = New LongValuePropertyInfo
            With objQuantityTo
                .Name = "QuantityTo"
                .ColumnName = "QTY_TO"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "To"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 99999
            End With
            objSchema.Add(objQuantityTo)
#End Region
#Region " SubCustomerId PropertyInfo "
            ' An integer sub-identifier from 0 to 999 with a default of 0, declared as Int32
            ' unlike the Long quantity fields.
            Dim objSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
            With objSubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.Add(objSubCustomerId)
#End Region
#Region " CustomerClassCode PropertyInfo "
            ' The lookup-backed codes start here. Each CodePropertyInfo names a lookup and passes
            ' CodeParameter entries; for the app-code lookups these give a subsystem and a code
            ' type as literal values, with False as the third argument.
            Dim objCustomerClassCode As CodePropertyInfo = New CodePropertyInfo
            With objCustomerClassCode
                .LookupType = LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "CustomerClassCode"
                .ColumnName = "CUSTOMER_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Customer Class"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "CUSTOMER_CLASS", False))
            End With
            objSchema.Add(objCustomerClassCode)
#End Region
#Region " CustomerStatusCode PropertyInfo "
            Dim objCustomerStatusCode As CodePropertyInfo = New CodePropertyInfo
            With objCustomerStatusCode
                .LookupType = LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "CustomerStatusCode"
                .ColumnName = "CUSTOMER_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Customer Status"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("TYPE", "CUSTOMER_STATUS", False))
            End With
            objSchema.Add(objCustomerStatusCode)
#End Region
#Region " DiscountCategoryCode PropertyInfo "
            Dim objDiscountCategoryCode As CodePropertyInfo = New CodePropertyInfo
            With objDiscountCategoryCode
                .LookupType = LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "DiscountCategoryCode"
                .ColumnName = "DISCOUNT_CATEGORY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Discount Category"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "DISCOUNT_CATEGORY", False))
            End With
            objSchema.Add(objDiscountCategoryCode)
#End Region
#Region " OrderMethodCode PropertyInfo "
            Dim objOrderMethodCode As CodePropertyInfo = New CodePropertyInfo
            With objOrderMethodCode
                .LookupType = LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "OrderMethodCode"
                .ColumnName = "ORDER_METHOD_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Order Method"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "ORDER_METHOD", False))
            End With
            objSchema.Add(objOrderMethodCode)
#End Region
#Region " ProductClassCode PropertyInfo "
            Dim objProductClassCode As CodePropertyInfo = New CodePropertyInfo
            With objProductClassCode
                .LookupType = LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "ProductClassCode"
                .ColumnName = "PRODUCT_CLASS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Product Class"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Unlike the other app-code entries, the subsystem parameter passes True, and its
                ' value "Subsystem" is the Name of the subsystem property declared below rather
                ' than a literal subsystem code.
                .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
                .Parameters.Add(New CodeParameter("Type", "PRODUCT_CLASS", False))
            End With
            objSchema.Add(objProductClassCode)
#End Region
#Region " PurchasingGroupBillShipCode PropertyInfo "
            Dim objPurchasingGroupBillShipCode As CodePropertyInfo = New CodePropertyInfo
            With objPurchasingGroupBillShipCode
                .LookupType = LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "PurchasingGroupBillShipCode"
                .ColumnName = "PURCHASING_GROUP_BILL_SHIP_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Earned By"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
                .Parameters.Add(New CodeParameter("Type", "BILL_SHIP", False))
            End With
            objSchema.Add(objPurchasingGroupBillShipCode)
#End Region
#Region " RateCode PropertyInfo "
            Dim objRateCode As CodePropertyInfo = New CodePropertyInfo
            With objRateCode
                .LookupType = LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "RateCode"
                .ColumnName = "RATE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Rate Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "PROD", False))
                .Parameters.Add(New CodeParameter("Type", "RATE", False))
            End With
            objSchema.Add(objRateCode)
#End Region
#Region " RateStructure PropertyInfo "
            ' Uses the rate-structure lookup instead of the app-code lookup. Its parameter values
            ' are the Names of this schema's two organization properties, and the third argument
            ' is True, as for ProductClassCode's subsystem parameter.
            Dim objRateStructure As CodePropertyInfo = New CodePropertyInfo
            With objRateStructure
                .LookupType = LookupConfigType.RateStructureListLookup
                .LookupName = "RateStructureListLookup"
                .Name = "RateStructure"
                .ColumnName = "RATE_STRUCTURE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Rate Structure"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            objSchema.Add(objRateStructure)
#End Region
#Region " ProductSubsystem PropertyInfo "
            ' The region is called ProductSubsystem, but the property is named Subsystem, the name
            ' ProductClassCode's parameter uses. Its subsystem lookup receives PRODUCT_FLAG "Y".
            Dim objProductSubsystem As CodePropertyInfo = New CodePropertyInfo
            With objProductSubsystem
                .LookupType = LookupConfigType.AppSubsystemProductLookup
                .LookupName = "AppSubsystemProductLookup"
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Subsystem"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("PRODUCT_FLAG", "Y", False))
            End With
            objSchema.Add(objProductSubsystem)
#End Region
#Region " Details ListPropertyInfo "
            ' Declares the child ProductDiscountDetails collection as a one-to-many list property
            ' with no column of its own, and IsValueType is False, unlike every other entry.
            Dim objDetails As ListPropertyInfo = New ListPropertyInfo
            With objDetails
                .Name = "Details"
                .Type = GetType(ProductDiscountDetails)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Product Discount Details"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(ProductDiscountDetails)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
                ' The single RelationshipPair matches ProductDiscountId on both sides, is marked
                ' True and uses the Copy propagation flag, so both schemas must keep that property
                ' name for the link to hold.
                .Relationship.Add(New RelationshipPair("ProductDiscountId", "ProductDiscountId", True, ValuePropogationFlags.Copy))
            End With
            objSchema.Add(objDetails)
#End Region
            ' The schema is registered only after every property info has been added. An exception
            ' in any block above, such as a failed CInt for the customer ID length, leaves Schemas
            ' without this entry.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

#Region " PropertyDescriptors "

        ''' <summary>
        ''' Returns property descriptors for the item type without needing an instance. It takes the
        ''' type GetAPITypeForInterface returns for ProductDiscount and looks for a public Shared
        ''' PropertyDescriptors method; FlattenHierarchy lets that method come from a base class. If
        ''' one is found its result is returned, otherwise the standard TypeDescriptor view of the
        ''' type is used.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(ProductDiscount))
            ' GetMethod looks up by name alone, so it throws AmbiguousMatchException if it finds
            ' more than one public static overload named PropertyDescriptors.
            Dim method As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public)
            If (method Is Nothing) Then
                ' TypeDescriptor.GetProperties describes the resolved type, not the declared
                ' ProductDiscount type, so the two can differ in the properties they list.
                Return System.ComponentModel.TypeDescriptor.GetProperties(type)
            Else
                ' Invoked with a Nothing target because the method is static, and with no
                ' arguments, so the method found must take no parameters. The result is cast with
                ' CType, and a different return type throws InvalidCastException.
                Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class

End Namespace
