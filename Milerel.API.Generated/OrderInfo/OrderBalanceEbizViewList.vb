' Holds a typed collection of OrderBalanceEbizView rows read from the ORDER_BALANCE_EBIZ_VW
' database view, built on BusinessObjectCollection. InitializeClass records the list and item
' types, and InitializeSchema describes the view's columns and its four-part key. Fill loads rows
' by rebuilding the collection's Filter from those key values and then calling the base Fill. The
' other members wrap base members and cast their results to the concrete types. Find and FindAll
' search the collection returned by Expand, not the current list.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.ComponentModel

Namespace OrderInfo
<Serializable()> _
<Description("OrderBalanceEbizViewList")> _
<Bindable(True)> _
<ComponentModel.ListBindable(True)> _
Public Class OrderBalanceEbizViewList
	Inherits BusinessObjectCollection

	''' <summary>
	''' One logger is shared by every instance, and every method writes its entry or exit debug
	''' messages through it.
	''' </summary>
	Private Shared ReadOnly _logger As Milerel.Logging.Logger = _
	Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub
#End Region

#Region "Overriden Methods"

	''' <summary>
	''' A Name that is already set is kept, and only an empty Name gets the class name. _List and
	''' _Item hold the declared types. _ListType and _ItemType hold whatever types
	''' [Global].App.GetAPITypeForInterface maps those to.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		If Me.Name.Length = 0 Then
			Me.Name = "OrderBalanceEbizViewList"
		End If
		Me.MilerelNamespace = NamespaceEnum.OrderInfo
		_List = GetType(OrderBalanceEbizViewList)
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(OrderBalanceEbizView)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub

  ''' <summary>
  ''' Shadows hides the base indexer only for callers holding this type. An index outside 0 to
  ''' Count-1 returns Nothing instead of throwing, so with Count 3 both -1 and 3 give Nothing.
  ''' </summary>
  Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderBalanceEbizView
	  Get
		If (nIndex >= 0 And nIndex < Me.Count) Then
		  Return DirectCast(MyBase.Item(nIndex), OrderBalanceEbizView)
		Else
		  Return Nothing
		End If
	  End Get
	End Property

	Public Function Find(ByVal Match As System.Predicate(Of OrderBalanceEbizView)) As OrderBalanceEbizView
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderBalanceEbizView))")
		' The null check runs before Expand, so a missing predicate fails without doing any
		' expansion work.
		If Match Is Nothing Then
		  Throw New ArgumentNullException("Match")
		End If
		' Each element of the expanded list is cast with DirectCast, so an element of any other
		' type throws InvalidCastException rather than being skipped.
		Dim o As OrderBalanceEbizViewList = Me.Expand()
		' FirstOrDefault returns the first match in list order, or Nothing when none match.
		Return o.Select(Function(obj) DirectCast(obj, OrderBalanceEbizView)).Where(Function(obj) Match(obj)).FirstOrDefault()
	End Function

	Public Function FindAll(ByVal Match As System.Predicate(Of OrderBalanceEbizView)) As System.Collections.Generic.List(Of OrderBalanceEbizView)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderBalanceEbizView))")
		If Match Is Nothing Then
		  Throw New ArgumentNullException("Match")
		End If
		Dim o As OrderBalanceEbizViewList = Me.Expand()
		' The result is a new List, which is empty when nothing matches; it is never Nothing.
		Return o.Select(Function(obj) DirectCast(obj, OrderBalanceEbizView)).Where(Function(obj) Match(obj)).ToList()
	End Function

  ''' <summary>
  ''' Each Expand overload passes its arguments straight to the base and DirectCasts the result, so
  ''' a base result of another list type throws.
  ''' </summary>
  Public Shadows Function Expand() As OrderBalanceEbizViewList
	  _logger.Debug(Me.BusinessContext, "Executing Expand()")
	  Return DirectCast(MyBase.Expand(), OrderBalanceEbizViewList)
	End Function

	Public Shadows Function Expand(ByVal newFilter As Filter) As OrderBalanceEbizViewList
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return DirectCast(MyBase.Expand(newFilter), OrderBalanceEbizViewList)
	End Function

  Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderBalanceEbizViewList
	  _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
	  Return DirectCast(MyBase.Expand(newFilter, append), OrderBalanceEbizViewList)
	End Function
#End Region

	''' <summary>
	''' Reset clears earlier criteria so keys from a previous Fill do not combine with these. The
	''' four filter names match the schema properties with KeyPosition 1 to 4, and BillSubCustomerId
	''' is passed as an Integer.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal BillMasterCustomerId As String, ByVal BillSubCustomerId As Integer, ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal BillMasterCustomerId As String,ByVal BillSubCustomerId As Integer,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
      Me.Filter.Reset()
      Me.Filter.Add("BillMasterCustomerId", BillMasterCustomerId)
      Me.Filter.Add("BillSubCustomerId", BillSubCustomerId)
      Me.Filter.Add("OrganizationId", OrganizationId)
      Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
      ' The parameterless base Fill runs against the Filter just rebuilt.
      Me.Fill()
    End Sub

  ''' <summary>
  ''' Returns Count - 1 read after the base Add, which is the last index; if the list holds three
  ''' items afterward, it returns 2.
  ''' </summary>
  Public Overridable Shadows Function Add(ByVal Item As OrderBalanceEbizView) As Integer
    _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderBalanceEbizView)")
	MyBase.Add(DirectCast(Item, BusinessObject))
	Return Me.Count - 1
  End Function

  ''' <summary>
  ''' The base creates the new item, and the cast gives it back as an OrderBalanceEbizView.
  ''' </summary>
  Public Overridable Shadows Function Add() As OrderBalanceEbizView
    _logger.Debug(Me.BusinessContext, "Executing Add()")
	Return DirectCast(MyBase.Add(), OrderBalanceEbizView)
  End Function

  Public Overridable Sub Remove(ByVal Item As OrderBalanceEbizView)
    _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderBalanceEbizView)")
    MyBase.Remove(DirectCast(Item, BusinessObject))
  End Sub

  ''' <summary>
  ''' A null or empty strFullName falls back to _List.FullName, so InitializeClass must have set
  ''' _List before this runs. Likewise, an empty strItemCaption falls back to the fixed caption.
  ''' </summary>
  Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
    _logger.Debug("Entering InitializeSchema")

	Dim schema As New Schema
    If Not String.IsNullOrEmpty(strFullName) Then
        schema.Name = strFullName
    Else
        schema.Name = _List.FullName
    End If
    If Not String.IsNullOrEmpty(strItemCaption) Then
        schema.ItemCaption = strItemCaption
    Else
        schema.ItemCaption = "Order Balance Ebiz View"
    End If

	schema.TableName = "ORDER_BALANCE_EBIZ_VW"
	schema.UsePrimarySearchGroup = True

	' The table is marked as a view, not a table.
	schema.DatabaseObjectType = DatabaseObjectTypeEnum.View

    Dim colBaseBalanceAmount As New DecimalValuePropertyInfo
    With colBaseBalanceAmount
        .Name = "BaseBalanceAmount"
        .ColumnName = "BASE_BALANCE_AMOUNT"
        .Type = GetType(Decimal)
        .PropertyType = PropertyTypeEnum.Value
		.Caption = "Base Balance Amount"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
		.AccessModifier = AccessModifiers.Public
		' The range allows thirteen integer digits and two decimals, for example -9999999999999.99
		' through 9999999999999.99.
		.MinValue = -9999999999999.99D
		.MaxValue = 9999999999999.99D
    End With
    schema.Add(colBaseBalanceAmount)

    Dim colBillMasterCustomerId As New StringValuePropertyInfo
    With colBillMasterCustomerId
        .Name = "BillMasterCustomerId"
        .ColumnName = "BILL_MASTER_CUSTOMER_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
		.Caption = "Bill Master Customer Id"
        .IsValueType = True
			.IsRequired = True
			' Key positions run 1 to 4 across BillMasterCustomerId, BillSubCustomerId,
			' OrganizationId and OrganizationUnitId. CurrencyCode and BaseBalanceAmount are not
			' part of the key.
			.KeyPosition = 1
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CUSTOMER_ID"
		.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' The maximum length is read from the cached CUS application parameter
			' CUSTOMER_ID_LENGTH each time the schema is built, using a new BusinessContext.
			' Changing that parameter therefore changes the accepted length without code changes.
			.MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
    End With
    schema.Add(colBillMasterCustomerId)

    Dim colBillSubCustomerId As New IntegerValuePropertyInfo
    With colBillSubCustomerId
        .Name = "BillSubCustomerId"
        .ColumnName = "BILL_SUB_CUSTOMER_ID"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
		.Caption = "Bill Sub Customer Id"
        .IsValueType = True
			.IsRequired = True
			.KeyPosition = 2
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUB_SEQUENCE"
		.AccessModifier = AccessModifiers.Public
    End With
    schema.Add(colBillSubCustomerId)

    Dim colCurrencyCode As New StringValuePropertyInfo
    With colCurrencyCode
        .Name = "CurrencyCode"
        .ColumnName = "CURRENCY_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
		.Caption = "Currency"
        .IsValueType = True
			.IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_CODE"
		.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' The currency code has a fixed limit of 24 characters, unlike the customer id, whose
			' limit comes from a parameter.
			.MaxLength = 24
    End With
    schema.Add(colCurrencyCode)

    Dim colOrganizationId As New StringValuePropertyInfo
    With colOrganizationId
        .Name = "OrganizationId"
        .ColumnName = "ORG_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
		.Caption = "Organization Id"
        .IsValueType = True
			.IsRequired = True
			.KeyPosition = 3
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
		.AccessModifier = AccessModifiers.Public
    End With
    schema.Add(colOrganizationId)

    Dim colOrganizationUnitId As New StringValuePropertyInfo
    With colOrganizationUnitId
        .Name = "OrganizationUnitId"
        .ColumnName = "ORG_UNIT_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
		.Caption = "Organization Unit Id"
        .IsValueType = True
			.IsRequired = True
			.KeyPosition = 4
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
		.AccessModifier = AccessModifiers.Public
    End With
    schema.Add(colOrganizationUnitId)

	' The finished schema is appended to Schemas; nothing was registered before this point.
	Me.Schemas.Add(schema)
	_logger.Debug("Exiting InitializeSchema")
  End Sub

	''' <summary>
	''' Descriptors come from the mapped item type. FlattenHierarchy lets a public static
	''' PropertyDescriptors method declared on a base class be found as well.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim objectType As System.Type = [Global].App.GetAPITypeForInterface(GetType(OrderBalanceEbizView))
		Dim entityMethod As System.Reflection.MethodInfo = _
			objectType.GetMethod("PropertyDescriptors", _
			System.Reflection.BindingFlags.Static Or _
			System.Reflection.BindingFlags.Public Or _
			System.Reflection.BindingFlags.FlattenHierarchy)
		If entityMethod Is Nothing Then
			' When no such static method exists, the descriptors come from ordinary TypeDescriptor
			' reflection over the mapped type.
			Return TypeDescriptor.GetProperties(objectType)
		Else
			' The method is static and takes no parameters, so both Invoke arguments are Nothing.
			' CType throws if the returned value is not a PropertyDescriptorCollection.
			Return CType(entityMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function

End Class
End Namespace
