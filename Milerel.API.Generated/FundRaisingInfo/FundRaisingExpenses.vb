' Holds fundraising expense records as a strongly typed list built on BusinessObjectCollection,
' and describes how each item property maps to a column of the FND_EXPENSE table. InitializeClass
' records the list and item types and resolves their concrete API types. InitializeSchema then
' builds the column map, falling back on the list type's full name for the schema name. The
' indexer, Find, FindAll and the Expand overloads cast base results to the fundraising types, and
' Find and FindAll expand the list before testing each item against the predicate. Fill by id
' replaces the current filter with a single id criterion before loading, and PropertyDescriptors
' exposes the item's property model through reflection.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace FundRaisingInfo
<Serializable()>
<System.ComponentModel.Description("FundRaisingExpenses")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class FundRaisingExpenses
	Inherits BusinessObjectCollection
#Region "Class level Variables and Constructors"
	''' <summary>
	''' Shared by every instance of this collection, so debug messages from all lists go to one
	''' class logger.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	Public Sub New()
	End Sub

	''' <summary>
	''' Passes the user and organization context to the base collection.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Deserialization constructor required by the Serializable pattern; it hands the stored state
	''' to the base collection.
	''' </summary>
	Public Sub New(info As SerializationInfo, context As StreamingContext)
		MyBase.New(info, context)
	End Sub
#End Region
#Region "Initialization Methods"

	''' <summary>
	''' Sets the name only when none was given, so a name passed to a constructor survives. _List is
	''' set here and later read by InitializeSchema as the default schema name, so this must run
	''' first.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		If Name.Length = 0 Then
			Name = "FundRaisingExpenses"
		End If
		MilerelNamespace = NamespaceEnum.FundRaisingInfo
		_List = GetType(FundRaisingExpenses)
		' Maps the declared list type to the concrete API type that App registers for it. The same
		' is done for the item type below.
		_ListType = App.GetAPITypeForInterface(_List)
		_Item = GetType(FundRaisingExpense)
		_ItemType = App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub

#End Region
#Region "Public properties which act as a strongly typed collection"

	''' <summary>
	''' Out-of-range indexes return Nothing instead of throwing. In a five-item list, index 5 or -1
	''' gives Nothing, while 0 to 4 give the stored items.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingExpense
		Get
			If nIndex >= 0 And nIndex < Me.Count Then
				Return CType(MyBase.Item(nIndex), FundRaisingExpense)
			Else
				Return Nothing
			End If
		End Get
	End Property
	''' <summary>
	''' The null check runs before Expand, so a missing predicate fails without touching the list.
	''' Returns Nothing when no expanded item matches.
	''' </summary>
	Public Overloads Function Find(ByVal Match As Predicate(Of FundRaisingExpense)) As FundRaisingExpense
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingExpense))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' Each element is cast to FundRaisingExpense before the predicate runs, so an element of
		' any other type raises an InvalidCastException here.
		Return CType(Me.Expand().Select(Function(obj As BusinessObject)
											Return CType(obj, FundRaisingExpense)
										End Function).Where(Function(obj As FundRaisingExpense)
																Return Match(obj)
															End Function).FirstOrDefault(), FundRaisingExpense)
	End Function

	''' <summary>
	''' Like Find, but collects every match into a new list. When nothing matches, the result is an
	''' empty list rather than Nothing.
	''' </summary>
	Public Overloads Function FindAll(ByVal Match As Predicate(Of FundRaisingExpense)) As List(Of FundRaisingExpense)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingExpense))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		Return CType(Me.Expand().Select(Function(obj As BusinessObject)
											Return CType(obj, FundRaisingExpense)
										End Function).Where(Function(obj As FundRaisingExpense)
																Return Match(obj)
															End Function).ToList(), List(Of FundRaisingExpense))
	End Function
#End Region
#Region "Public Collection Methods"

	''' <summary>
	''' The three Expand overloads hide the base versions only to return the strongly typed
	''' collection. The cast fails if the base returns any other collection type.
	''' </summary>
	Public Overloads Function Expand() As FundRaisingExpenses
		_logger.Debug(BusinessContext, "Executing Expand()")
		Return CType(MyBase.Expand(), FundRaisingExpenses)
	End Function

	Public Overloads Function Expand(ByVal newFilter As Filter) As FundRaisingExpenses
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		Return CType(MyBase.Expand(newFilter), FundRaisingExpenses)
	End Function

	Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingExpenses
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return CType(MyBase.Expand(newFilter, append), FundRaisingExpenses)
	End Function

	''' <summary>
	''' Resetting first drops any earlier criteria. Without it, the id would be combined with
	''' whatever filter was already set. For example, Fill(42) loads only rows whose
	''' FundRaisingExpenseId is 42.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal FundRaisingExpenseId As Long)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal FundRaisingExpenseId As Long)")
		Filter.Reset()
		Filter.Add("FundRaisingExpenseId", FundRaisingExpenseId)
		Fill()
	End Sub
	''' <summary>
	''' Returns Count - 1 after the add. If the list grows from 3 to 4 items, the result is 3, the
	''' last position.
	''' </summary>
	Public Overridable Overloads Function Add(ByVal Item As FundRaisingExpense) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingExpense)")
		MyBase.Add(Item)
		Return Me.Count - 1
	End Function
	''' <summary> Add empty item </summary>
	Public Overridable Overloads Function Add() As FundRaisingExpense
		_logger.Debug(BusinessContext, "Executing Add()")
		Return CType(MyBase.Add(), FundRaisingExpense)
	End Function
	''' <summary> Remove the given item from the List </summary>
	Public Overridable Overloads Sub Remove(ByVal Item As FundRaisingExpense)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingExpense)")
		' The explicit widening to BusinessObject binds the call to the base overload instead of
		' this typed one.
		MyBase.Remove(CType(Item, BusinessObject))
	End Sub

#End Region
#Region "InitializeSchema"
	''' <summary> Define schema to tell the API how to store this object </summary>
	''' <remarks>Gets called as part of the schema initialization run</remarks>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		' A caller-supplied name or caption wins. Empty or Nothing falls back to the list type's
		' full name and the fixed caption.
		Dim objSchema As New Schema
		If Not String.IsNullOrEmpty(strFullName) Then
			objSchema.Name = strFullName
		Else
			objSchema.Name = _List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			objSchema.ItemCaption = strItemCaption
		Else
			objSchema.ItemCaption = "Fundraising Expense"
		End If
		objSchema.TableName = "FND_EXPENSE"
		objSchema.UsePrimarySearchGroup = True
		objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
		Dim pi As StringValuePropertyInfo
		' Each string property gets a fresh StringValuePropertyInfo because the schema keeps the
		' object passed to Add. Refilling the same instance would change the entry already added.
		pi = New StringValuePropertyInfo
		With pi
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added by"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			' MaxLength caps the stored text at 20 characters for this user-id column.
			.MaxLength = 20
		End With
		objSchema.Add(pi)
		Dim dtvpi As New DateValuePropertyInfo
		With dtvpi
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added on"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		objSchema.Add(dtvpi)
		' pi is re-created here and before every later string property for the same reason as
		' above.
		pi = New StringValuePropertyInfo
		With pi
			.Name = "Appeal"
			.ColumnName = "APPEAL"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Appeal"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "APPEAL_CODE"
			.AccessModifier = AccessModifiers.Public
			.MaxLength = 24
		End With
		objSchema.Add(pi)
		pi = New StringValuePropertyInfo
		With pi
			.Name = "Campaign"
			.ColumnName = "CAMPAIGN"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Campaign"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CAMPAIGN_CODE"
			.AccessModifier = AccessModifiers.Public
			.MaxLength = 24
		End With
		objSchema.Add(pi)
		pi = New StringValuePropertyInfo
		With pi
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Modified by"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MaxLength = 20
		End With
		objSchema.Add(pi)
		dtvpi = New DateValuePropertyInfo
		With dtvpi
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Modified on"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		objSchema.Add(dtvpi)
		' ConcurrencyId is limited to 0 through 999999999999, at most twelve digits.
		Dim lvpi As LongValuePropertyInfo
		lvpi = New LongValuePropertyInfo
		With lvpi
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency ID"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		objSchema.Add(lvpi)
		pi = New StringValuePropertyInfo
		With pi
			.Name = "Description"
			.ColumnName = "DESCRIPTION"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Description"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "COMMENTS_SHORT"
			.AccessModifier = AccessModifiers.Public
			.MaxLength = 100
		End With
		objSchema.Add(pi)
		' ExpenseAmount defaults to 0 and must stay between 0 and 9999999999999.99, which is
		' thirteen whole digits and two decimals. It is also offered in advanced search.
		Dim dpi As New DecimalValuePropertyInfo
		With dpi
			.Name = "ExpenseAmount"
			.ColumnName = "EXPENSE_AMOUNT"
			.Type = GetType(System.Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Expense Amount"
			.IsValueType = True
			.IsRequired = True
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "AMOUNT"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = 0
			.MinValue = 0D
			.MaxValue = 9999999999999.99D
		End With
		objSchema.Add(dpi)
		dtvpi = New DateValuePropertyInfo
		With dtvpi
			.Name = "ExpenseDate"
			.ColumnName = "EXPENSE_DATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Expense Date"
			.IsValueType = True
			.IsRequired = True
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
			' The default is the server's date with the time part stripped, read when this schema
			' is built.
			.DefaultValue = App.ServerDateTime.Date
		End With
		objSchema.Add(dtvpi)
		pi = New StringValuePropertyInfo
		With pi
			.Name = "ExpenseReference"
			.ColumnName = "EXPENSE_REFERENCE"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Reference Number"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "COMMENTS_SHORT"
			.AccessModifier = AccessModifiers.Public
			.MaxLength = 100
		End With
		objSchema.Add(pi)
		pi = New StringValuePropertyInfo
		With pi
			.Name = "Fund"
			.ColumnName = "FUND"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Fund"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "FUND_CODE"
			.AccessModifier = AccessModifiers.Public
			.MaxLength = 24
		End With
		objSchema.Add(pi)
		' FundRaisingExpenseId is the first and only key position declared here. It is
		' auto-numbered, and IsNumberGeneratedUpfront is True, unlike every other property in this
		' schema.
		lvpi = New LongValuePropertyInfo
		With lvpi
			.Name = "FundRaisingExpenseId"
			.ColumnName = "FND_EXPENSE_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "FND Expense ID"
			.IsAutoNumbered = True
			.IsValueType = True
			.IsRequired = True
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = True
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		objSchema.Add(lvpi)
		pi = New StringValuePropertyInfo
		With pi
			.Name = "OrganizationId"
			.ColumnName = "ORG_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public
			.MaxLength = 8
		End With
		objSchema.Add(pi)
		' OrganizationId and OrganizationUnitId share the ORG type reference and an 8-character
		' limit, and both are required.
		pi = New StringValuePropertyInfo
		With pi
			.Name = "OrganizationUnitId"
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Org Unit"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public
			.MaxLength = 8
		End With
		objSchema.Add(pi)
		' ExpenseClassCode is a code property rather than a plain value, so its values come from
		' AppCodeLookup. The Subsystem FND and Type EXPENSE_CLASS parameters narrow that lookup.
		Dim copi As New CodePropertyInfo
		With copi
			.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
			.LookupName = "AppCodeLookup"
			.Name = "ExpenseClassCode"
			.ColumnName = "EXPENSE_CLASS_CODE"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Expense Class"
			.IsValueType = True
			.IsRequired = True
			.IsAvailableforAdvancedSearch = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "FND", False))
			.Parameters.Add(New CodeParameter("Type", "EXPENSE_CLASS", False))
		End With
		objSchema.Add(copi)
		' The schema is registered only after all its properties are added, so it is never stored
		' partly built.
		Me.Schemas.Add(objSchema)
		_logger.Debug("Exiting InitializeSchema")
	End Sub

#Region "PropertyDescriptors"
	''' <summary>
	''' Returns property descriptors, which can be enumerated to inspect the Milerel API Object Model.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		' Works on the concrete item type that App resolves, not on the FundRaisingExpense
		' interface itself.
		Dim theType As Type = App.GetAPITypeForInterface(GetType(FundRaisingExpense))
		' FlattenHierarchy with Static and Public also finds a public shared PropertyDescriptors
		' declared on a base class of the item type.
		Dim descriptorMethod As System.Reflection.MethodInfo = theType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public)
		If descriptorMethod Is Nothing Then
			' With no such method, the standard TypeDescriptor properties of the concrete type are
			' returned instead.
			Return System.ComponentModel.TypeDescriptor.GetProperties(theType)
		Else
			' The shared method is invoked with no instance and no arguments, and its result is
			' cast to a PropertyDescriptorCollection.
			Return CType(descriptorMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function
#End Region
#End Region
End Class
End Namespace
