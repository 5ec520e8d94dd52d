' Provides a typed, data-bound collection of OrderCustomerCouponView items backed by the
' ORD_CUS_COUPON_VW database view. InitializeClass records the declared list and item types and
' the concrete API types that [Global].App.GetAPITypeForInterface maps them to. InitializeSchema
' then describes every view column, its type, required flag, defaults, length limits and key
' position, and registers that schema on the collection. Fill turns the five key columns into
' filter conditions before loading, while Find and FindAll expand the collection and search the
' expanded result rather than only the items already held. InitializeSchema reads _List for the
' schema name when no full name is passed, so InitializeClass must have run first in that case.
Imports System.Linq
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Security.Permissions
Imports Milerel.Logging

Imports System.Data

Imports MilerelBase = Milerel.API.Core
Imports Milerel.Base
Imports Milerel.API.Data
Imports Milerel.API.Messaging
Imports Milerel.API.Extensions
Imports TIMSS.Shared
Imports TIMSS.Messaging
Imports TIMSS.Shared.InputRulesAttributes
Imports TIMSS.Enumerations
Imports Milerel.Contract.Base
Imports TIMSS.Contracts.DataOperationsInterface.Messages
Imports Milerel.Common.Core
Imports Milerel.API.Core
Imports Milerel.Common.Messaging

Namespace OrderInfo


  <System.Serializable(), _
  Description("OrderCustomerCouponViewList"), _
  Bindable(True), _
  ListBindable(True)>  _
  Public Class OrderCustomerCouponViewList
       Inherits MilerelBase.BusinessObjectCollection

    ''' <summary>
    ''' One shared logger serves every instance; most members log entry at Debug level, so the calls
    ''' cost little when that level is off.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    
#Region "Constructors"

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit identity through to the base collection
    ''' unchanged.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub


    ''' <summary>
    ''' Builds the collection as a named child of an existing business object; InitializeClass keeps
    ''' this name because it only assigns a default when Name is empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As MilerelBase.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor that the serializable base type relies on to rebuild the
    ''' collection from its serialized state.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region 'Constructor

#Region " Initialize "
     
    ''' <summary>
    ''' Sets the collection's identity; _List and _Item hold the declared types, and _ListType and
    ''' _ItemType hold whatever types the application maps them to, which other code can use in
    ''' their place.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If Me.Name.Length = 0 Then Me.Name = "OrderCustomerCouponViewList"
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
        Me._List = GetType(OrderCustomerCouponViewList)
        Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
        Me._Item = GetType(OrderCustomerCouponView)
        Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Returns Nothing instead of throwing for an index outside 0 to Count - 1; with Count = 3,
    ''' indexes 3 and -1 both yield Nothing, and index 2 returns the third item cast to
    ''' OrderCustomerCouponView.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderCustomerCouponView
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return DirectCast(MyBase.Item(nIndex), OrderCustomerCouponView)
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' A null predicate is rejected before any expansion happens. The method then calls Expand()
    ''' with no filter, casts each element of the expanded list and returns the first one the
    ''' predicate accepts, or Nothing when none match.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of OrderCustomerCouponView)) As OrderCustomerCouponView
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderCustomerCouponView))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim oNew As OrderCustomerCouponViewList = Expand()
        Return oNew.Select(Function(obj) DirectCast(obj, OrderCustomerCouponView)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Works like Find but gathers every match into a new List; when nothing matches the result is
    ''' an empty list, not Nothing.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of OrderCustomerCouponView)) As List(Of OrderCustomerCouponView)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderCustomerCouponView))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim oNew As OrderCustomerCouponViewList = Expand()
        Return oNew.Select(Function(obj) DirectCast(obj, OrderCustomerCouponView)).Where(Function(obj) Match(obj)).ToList()
    End Function
    ''' <summary>
    ''' Delegates to the base expansion and downcasts the result; DirectCast throws
    ''' InvalidCastException if the base returns a collection of another type.
    ''' </summary>
    Public Shadows Function Expand() As OrderCustomerCouponViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), OrderCustomerCouponViewList)
    End Function
    ''' <summary>
    ''' Same downcast as the parameterless overload, with the given filter handed to the base
    ''' expansion.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As MilerelBase.Filter) As OrderCustomerCouponViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), OrderCustomerCouponViewList)
    End Function
    ''' <summary>
    ''' The append flag is passed through unchanged; how it combines results is decided by the base
    ''' Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As MilerelBase.Filter, ByVal append As Boolean) As OrderCustomerCouponViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), OrderCustomerCouponViewList)
    End Function
    ''' <summary>
    ''' Loads the rows that match one full key. Resetting first stops conditions left over from an
    ''' earlier Fill from narrowing this query. The conditions are added in schema key order 1 to 5,
    ''' and the parameterless Fill then runs against this filter.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal CouponCode As String, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CouponCode As String,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
        Me.Filter.Reset()
        Me.Filter.Add("OrganizationId", OrganizationId)
        Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Me.Filter.Add("CouponCode", CouponCode)
        Me.Filter.Add("MasterCustomerId", MasterCustomerId)
        ' Filter values are strings, so the integer is converted first; SubCustomerId 0 becomes
        ' "0".
        Me.Filter.Add("SubCustomerId", CType(SubCustomerId, String))

        Me.Fill()
    End Sub
    ''' <summary>
    ''' The returned index is Count - 1 after the add, which matches the new item's position only if
    ''' the base appends at the end; with 2 items before the call, Count becomes 3 and 2 is
    ''' returned.
    ''' </summary>
    Public Overloads Overridable Function Add(ByVal Item As OrderInfo.OrderCustomerCouponView) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderCustomerCouponView)")
        MyBase.Add(DirectCast(Item, MilerelBase.BusinessObject))
        Return MyBase.Count - 1
    End Function
    ''' <summary>
    ''' Lets the base create and add a new item, then returns it typed as OrderCustomerCouponView.
    ''' </summary>
    Public Overloads Overridable Function Add() As OrderCustomerCouponView
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add(), OrderCustomerCouponView)
    End Function
    ''' <summary>
    ''' Widens the item to BusinessObject so the base Remove handles it; this overload only narrows
    ''' the accepted type.
    ''' </summary>
    Public Overloads Overridable Sub Remove(ByVal Item As OrderInfo.OrderCustomerCouponView)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderCustomerCouponView)")
        MyBase.Remove(DirectCast(Item, MilerelBase.BusinessObject))
    End Sub
    
    ''' <summary>
    ''' Builds the column metadata for the view. Both optional arguments fall back when null or
    ''' empty: the name to the list type's full name and the caption to a fixed text.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim schema As New MilerelBase.Schema()
        If String.IsNullOrEmpty(strFullName) Then
            schema.Name = Me._List.FullName
        Else
            schema.Name = strFullName
        End If
        If String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = "Order Customer Coupon View"
        Else
            schema.ItemCaption = strItemCaption
        End If
        schema.TableName = "ORD_CUS_COUPON_VW"
        schema.UsePrimarySearchGroup = true
        ' Marks the source as a view, not a table.
        schema.DatabaseObjectType = DatabaseObjectTypeEnum.VIEW
        ' One variable is declared per column, each typed to the property-info class matching the
        ' column's .NET type.
        Dim prop As MilerelBase.LongValuePropertyInfo
        Dim propStringoldspace0 As MilerelBase.StringValuePropertyInfo
        Dim propStringoldspace1 As MilerelBase.StringValuePropertyInfo
        Dim propDateoldspace0 As MilerelBase.DateValuePropertyInfo
        Dim propStringoldspace2 As MilerelBase.StringValuePropertyInfo
        Dim propDateoldspace1 As MilerelBase.DateValuePropertyInfo
        Dim propDateoldspace2 As MilerelBase.DateValuePropertyInfo
        Dim propStringoldspace3 As MilerelBase.StringValuePropertyInfo
        Dim propStringoldspace4 As MilerelBase.StringValuePropertyInfo
        Dim propBooleanoldspace0 As MilerelBase.BooleanValuePropertyInfo
        Dim propStringoldspace5 As MilerelBase.StringValuePropertyInfo
        Dim propStringoldspace6 As MilerelBase.StringValuePropertyInfo
        Dim propStringoldspace7 As MilerelBase.StringValuePropertyInfo
        Dim propStringoldspace8 As MilerelBase.StringValuePropertyInfo
        Dim propStringoldspace9 As MilerelBase.StringValuePropertyInfo
        Dim propIntegeroldspace0 As MilerelBase.IntegerValuePropertyInfo

        ' AvailableQuantity is required and starts at 0 on new items.
        prop = New MilerelBase.LongValuePropertyInfo()
        With prop
            .Name = "AvailableQuantity"
            .ColumnName = "AVAILABLE_QTY"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Available Quantity"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "QUANTITY"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.DefaultValue = 0
        End With
        schema.Add(prop)
        ' CouponCode is third of the five key columns; the key positions 1 to 5 (OrganizationId,
        ' OrganizationUnitId, CouponCode, MasterCustomerId, SubCustomerId) follow the same order
        ' as the conditions Fill adds.
        propStringoldspace0 = New MilerelBase.StringValuePropertyInfo()
        With propStringoldspace0
            .Name = "CouponCode"
            .ColumnName = "COUPON_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Coupon"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
.MaxLength = 24
        End With
        schema.Add(propStringoldspace0)
        ' Coupon type is required and defaults to "GENERAL", so a new item starts with a valid
        ' value without the caller setting one.
        propStringoldspace1 = New MilerelBase.StringValuePropertyInfo()
        With propStringoldspace1
            .Name = "CouponTypeCode"
            .ColumnName = "COUPON_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Coupon Type"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.DefaultValue = "GENERAL"
.MinLength = 0
.MaxLength = 24
        End With
        schema.Add(propStringoldspace1)
        ' Unlike the effective dates, the customer expiration date is neither required nor given a
        ' default, so it can stay unset.
        propDateoldspace0 = New MilerelBase.DateValuePropertyInfo()
        With propDateoldspace0
            .Name = "CustomerExpirationDate"
            .ColumnName = "CUS_EXPIRATION_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Customer Expiration Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(propDateoldspace0)
        propStringoldspace2 = New MilerelBase.StringValuePropertyInfo()
        With propStringoldspace2
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
.MaxLength = 120
        End With
        schema.Add(propStringoldspace2)
        propDateoldspace1 = New MilerelBase.DateValuePropertyInfo()
        With propDateoldspace1
            .Name = "EffectiveBeginDate"
            .ColumnName = "EFFECTIVE_BEGIN_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Effective Begin Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
' DateTime.Today.Date is evaluated once, when this schema is built, so the default is the date
' InitializeSchema ran, not the date a later item is created.
.DefaultValue = DateTime.Today.Date
        End With
        schema.Add(propDateoldspace1)
        ' The end date is optional, while the begin date is required and defaulted.
        propDateoldspace2 = New MilerelBase.DateValuePropertyInfo()
        With propDateoldspace2
            .Name = "EffectiveEndDate"
            .ColumnName = "EFFECTIVE_END_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Effective End Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(propDateoldspace2)
        propStringoldspace3 = New MilerelBase.StringValuePropertyInfo()
        With propStringoldspace3
            ' Required, with "SPECIFIC_DATE" as its default value.
            .Name = "ExpirationRuleCode"
            .ColumnName = "EXPIRATION_RULE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Expiration Rule"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.DefaultValue = "SPECIFIC_DATE"
.MinLength = 0
.MaxLength = 24
        End With
        schema.Add(propStringoldspace3)
        propStringoldspace4 = New MilerelBase.StringValuePropertyInfo()
        With propStringoldspace4
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Master Customer Id"
            .IsValueType = True
            .IsRequired = True
            ' Fourth key column.
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
' The maximum length comes from the cached application parameter CUS / CUSTOMER_ID_LENGTH, read
' with a fresh BusinessContext each time the schema is built. CType converts it, so a stored "10"
' gives a limit of 10, and a value that isn't numeric makes schema construction throw.
.MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
        End With
        schema.Add(propStringoldspace4)
        ' A Boolean property stored in a column whose TypeRef is "char"; it defaults to false.
        propBooleanoldspace0 = New MilerelBase.BooleanValuePropertyInfo()
        With propBooleanoldspace0
            .Name = "MembersOnlyFlag"
            .ColumnName = "MEMBERS_ONLY_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Members Only"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "char"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.DefaultValue = false
        End With
        schema.Add(propBooleanoldspace0)
        propStringoldspace5 = New MilerelBase.StringValuePropertyInfo()
        With propStringoldspace5
            ' Required, with "LINE" as its default value.
            .Name = "OrderScopeRuleCode"
            .ColumnName = "ORDER_SCOPE_RULE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Order Scope Rule"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.DefaultValue = "LINE"
.MinLength = 0
.MaxLength = 24
        End With
        schema.Add(propStringoldspace5)
        ' First key column, limited to 8 characters, the same limit as the organization unit that
        ' follows it.
        propStringoldspace6 = New MilerelBase.StringValuePropertyInfo()
        With propStringoldspace6
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Organization Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
.MaxLength = 8
        End With
        schema.Add(propStringoldspace6)
        propStringoldspace7 = New MilerelBase.StringValuePropertyInfo()
        With propStringoldspace7
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Organization Unit Id"
            .IsValueType = True
            .IsRequired = True
            ' Second key column.
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
.MaxLength = 8
        End With
        schema.Add(propStringoldspace7)
        ' ProductCode is optional and has no default, unlike most of the code columns here.
        propStringoldspace8 = New MilerelBase.StringValuePropertyInfo()
        With propStringoldspace8
            .Name = "ProductCode"
            .ColumnName = "PRODUCT_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Product"
            .IsValueType = True
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
.MaxLength = 24
        End With
        schema.Add(propStringoldspace8)
        propStringoldspace9 = New MilerelBase.StringValuePropertyInfo()
        With propStringoldspace9
            .Name = "StatusCode"
            .ColumnName = "STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Status"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
' Status defaults to "A" for new items.
.DefaultValue = "A"
.MinLength = 0
.MaxLength = 24
        End With
        schema.Add(propStringoldspace9)
        ' Last key column and the only integer key, which is why Fill converts it to a string
        ' before filtering.
        propIntegeroldspace0 = New MilerelBase.IntegerValuePropertyInfo()
        With propIntegeroldspace0
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
      .Caption="Sub Customer Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 5
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(propIntegeroldspace0)
        ' The completed schema is added to the collection's Schemas only after every column is in
        ' it.
        Me.Schemas.Add(schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

	''' <summary>
	''' Returns the binding property descriptors for the mapped item type. It looks for a public
	''' static PropertyDescriptors method on that type, including inherited ones because of
	''' FlattenHierarchy, and calls it with no instance and no arguments. If no such method exists,
	''' it falls back to the descriptors that TypeDescriptor reports for the type.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(OrderCustomerCouponView))
		Dim piDesc As System.Reflection.MethodInfo = _
			objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public)
		If piDesc Is Nothing Then
			Return TypeDescriptor.GetProperties(objType)
		Else
			Return DirectCast(piDesc.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If
	End Function
#End Region 'Initialize

  End Class

End Namespace
