' Holds a typed list of CustomerDuplicateMergeTable items over BusinessObjectCollection, mapped to
' the CUS_DUP_MERGE_TABLE table. InitializeClass records the list and item interface types and
' resolves their concrete types through Global.App, and InitializeSchema then builds the column
' schema from _List. Fill(TableName) narrows the filter to the key column before loading. Find and
' FindAll search the collection returned by Expand, and the typed Add, Remove, Item and Expand
' members cast to and from the base BusinessObject types.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Contract
Imports TIMSS.Enumerations

Namespace CustomerInfo
	<Serializable()> _
	<Description("CustomerDuplicateMergeTables")> _
	<Bindable(True)> _
	<ComponentModel.ListBindable(True)> _
	Public Class CustomerDuplicateMergeTables
		Inherits BusinessObjectCollection
		''' <summary>
		''' One logger is shared by every instance, because the field is Shared.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

#End Region

		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A name given through the (Name, ParentObject) constructor is kept, and the type name
			' is applied only when the name is empty.
			If (Me.Name.Length = 0) Then
				Me.Name = "CustomerDuplicateMergeTables"
			End If
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
			Me._List = GetType(CustomerDuplicateMergeTables)
			' Interface types are mapped to their registered concrete types through Global.App, so
			' _ListType and _ItemType may differ from _List and _Item.
			Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
			Me._Item = GetType(CustomerDuplicateMergeTable)
			Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' An out-of-range index returns Nothing instead of throwing; with Count = 3, indexes 3 and
		''' -1 both give Nothing, while 2 returns the last item.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerDuplicateMergeTable
			Get
				If nIndex >= 0 And nIndex < MyBase.Count Then
					Return CType(MyBase.Item(nIndex), CustomerDuplicateMergeTable)
				Else
					Return Nothing
				End If
			End Get
		End Property

#Region "Collection Modifications"

		''' <summary>
		''' A null predicate throws ArgumentNullException before Expand runs. Otherwise each
		''' expanded element is cast to CustomerDuplicateMergeTable and tested in order, and the
		''' first match is returned, or Nothing if none matches.
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of CustomerDuplicateMergeTable)) As CustomerDuplicateMergeTable
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerDuplicateMergeTable))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			Else
				Return Me.Expand().Select(Function(obj) CType(obj, CustomerDuplicateMergeTable)).Where(Function(obj) Match(obj)).FirstOrDefault()
			End If
		End Function

		''' <summary>
		''' This works like Find but collects every match into a new List, which is empty when
		''' nothing matches.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerDuplicateMergeTable)) As List(Of CustomerDuplicateMergeTable)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerDuplicateMergeTable))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			Else
				Return Me.Expand().Select(Function(obj) CType(obj, CustomerDuplicateMergeTable)).Where(Function(obj) Match(obj)).ToList()
			End If
		End Function

#End Region

#Region "Expand/Contract"

		''' <summary>
		''' Each Expand overload passes its arguments to the base method and casts the result back
		''' to this collection type, so callers keep typed access.
		''' </summary>
		Public Overloads Function Expand() As CustomerDuplicateMergeTables
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), CustomerDuplicateMergeTables)
		End Function

		Public Overloads Function Expand(newFilter As Filter) As CustomerDuplicateMergeTables
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), CustomerDuplicateMergeTables)
		End Function

		Public Overloads Function Expand(newFilter As Filter, ByVal append As Boolean) As CustomerDuplicateMergeTables
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), CustomerDuplicateMergeTables)
		End Function

#End Region

		''' <summary>
		''' The filter is reset before TableName is added, so criteria left from earlier calls
		''' cannot narrow the load. TableName is the only key column, so the parameterless Fill that
		''' follows loads by that key alone.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal TableName As String)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal TableName As String)")
			Me.Filter.Reset()
			Me.Filter.Add("TableName", TableName)
			Fill()
		End Sub

		''' <summary>
		''' The value returned is Count - 1 read after the base Add. For example, with two items
		''' present, Count becomes 3 and 2 is returned, which is the new item's index when the base
		''' appends at the end.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As CustomerDuplicateMergeTable) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerDuplicateMergeTable)")
			MyBase.Add(CType(Item, BusinessObject))
			Return (MyBase.count - 1)
		End Function

		''' <summary>
		''' The base Add creates the item, and this overload only casts it to the typed item.
		''' </summary>
		Public Overridable Overloads Function Add() As CustomerDuplicateMergeTable
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), CustomerDuplicateMergeTable)
		End Function

		Public Overridable Overloads Sub Remove(ByVal Item As CustomerDuplicateMergeTable)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerDuplicateMergeTable)")
			MyBase.Remove(CType(Item, BusinessObject))
		End Sub

#Region "Schema Definition"

		'Default Schema
		Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			' The schema name falls back to _List.FullName, which InitializeClass sets, and the
			' caption falls back to the literal below.
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As New Schema()
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Customer Duplicate Merge Table"
			End If
			objSchema.TableName = "CUS_DUP_MERGE_TABLE"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			Dim tableNameInfo As New StringValuePropertyInfo()
			With tableNameInfo
				.Name = "TableName"
				.ColumnName = "TABLE_NAME"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Table Name"
				.IsValueType = True
				.IsRequired = True
				' TableName is the only property with a KeyPosition, so it alone forms the key
				' that Fill(TableName) filters on.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' TableName holds up to 128 non-Unicode varchar characters.
				.MaxLength = 128
			End With
			objSchema.Add(CType(tableNameInfo, PropertyInfo))

			Dim mergeOrderInfo As New IntegerValuePropertyInfo()
			With mergeOrderInfo
				.Name = "MergeOrder"
				.ColumnName = "MERGE_ORDER"
				.Type = GetType(System.Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Merge Order"
				.IsValueType = True
				.IsRequired = True
				' MergeOrder is the only property offered for advanced search.
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SORT_ORDER"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' MergeOrder must fall between -999 and 999; for example, 1000 is outside the
				' range.
				.MinValue = -999
				.MaxValue = 999
			End With
			objSchema.Add(CType(mergeOrderInfo, PropertyInfo))

			' ActiveFlag is not marked required, unlike TableName, MergeOrder and AddedBy.
			Dim activeFlagInfo As New BooleanValuePropertyInfo()
			With activeFlagInfo
				.Name = "ActiveFlag"
				.ColumnName = "ACTIVE_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Active"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			End With
			objSchema.Add(CType(activeFlagInfo, PropertyInfo))

			' AddedBy is required and ChangedBy is not, and both are 20-character USER_ID values
			' stored in ADDOPER and MODOPER.
			Dim addedByInfo As New StringValuePropertyInfo()
			With addedByInfo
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
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.MaxLength = 20
			End With
			objSchema.Add(CType(addedByInfo, PropertyInfo))

			' AddedOn and ChangedOn map to ADDDATE and MODDATE as DateTime values.
			Dim addedOnInfo As New DateValuePropertyInfo()
			With addedOnInfo
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			End With
			objSchema.Add(CType(addedOnInfo, PropertyInfo))

			Dim changedByInfo As New StringValuePropertyInfo()
			With changedByInfo
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.MaxLength = 20
			End With
			objSchema.Add(CType(changedByInfo, PropertyInfo))

			Dim changedOnInfo As New DateValuePropertyInfo()
			With changedOnInfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			End With
			objSchema.Add(CType(changedOnInfo, PropertyInfo))

			' ConcurrencyId is an Int64, because its maximum of 999999999999 does not fit in
			' Int32.
			Dim concurrencyIdInfo As New LongValuePropertyInfo()
			With concurrencyIdInfo
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(CType(concurrencyIdInfo, PropertyInfo))

			' The finished schema is registered only after all eight properties have been added.
			Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

#End Region

		''' <summary>
		''' The concrete item type is resolved first, and GetMethod looks for a public static
		''' PropertyDescriptors method, with FlattenHierarchy so that an inherited one is found too.
		''' If one exists, it is invoked with no target and no arguments. If not,
		''' TypeDescriptor.GetProperties describes the concrete type. Shadows hides any base member
		''' with the same name.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim actualType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerDuplicateMergeTable))
			Dim MI As Reflection.MethodInfo = actualType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)

			If MI Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(actualType)
			End If
			Return CType(MI.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End Function

	End Class

End Namespace
