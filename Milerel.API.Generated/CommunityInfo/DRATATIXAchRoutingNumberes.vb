' A typed collection of DRATATIXAchRoutingNumbers items, built on BusinessObjectCollection and
' mapped to the USR_Y_ACH_ROUTING_NUMBERS table. InitializeClass records the list and item
' interface types and resolves their implementation types through
' [Global].App.GetAPITypeForInterface. InitializeSchema then describes the columns, and it depends
' on _List already being set. Fill narrows the shared Filter to one routing number before loading.
' Item, Add, Remove and Expand shadow the base members so callers get typed results, and Find and
' FindAll search the expanded list.
Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.API
Imports Milerel.Core
Imports Milerel.Logging
Imports Milerel.Common
Imports Milerel.Common.Core
Imports TIMSS.Enumerations
Imports System.ComponentModel
Imports Milerel.API.Core

Namespace CommunityInfo
	''' <summary>
	''' The Bindable and ListBindable attributes expose the collection to component-model data
	''' binding as a list.
	''' </summary>
	<Serializable(), _
	System.ComponentModel.Description("DRATATIXAchRoutingNumberes"), _
	 System.ComponentModel.Bindable(True), _
	System.ComponentModel.ListBindable(True)> _
	Public Class DRATATIXAchRoutingNumberes
		Inherits Milerel.API.Core.BusinessObjectCollection
		''' <summary>
		''' One logger is shared by all instances of the class and is used only for debug tracing of
		''' entry into each member.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Passes a name and an owning business object to the base, so the collection can hang
		''' under a parent object.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Serializable types use this constructor when deserializing, and it hands the stored
		''' state to the base collection.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' The default name is applied only when the name is empty, so a name given through the
			' (Name, ParentObject) constructor is kept.
			If Me.Name.Length = 0 Then
				Me.Name = "DRATATIXAchRoutingNumberes"
			End If

			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo
			' _List and _Item hold the interface types, while _ListType and _ItemType hold the
			' implementation types looked up at run time for them.
			Me._List = GetType(DRATATIXAchRoutingNumberes)
			Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
			Me._Item = GetType(DRATATIXAchRoutingNumbers)
			Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub

		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXAchRoutingNumbers
			Get
				' An out-of-range index returns Nothing instead of throwing; with Count = 3,
				' indexes -1 and 3 both give Nothing, and 0 to 2 give items.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), DRATATIXAchRoutingNumbers)
				Else
					Return Nothing
				End If
			End Get
		End Property

		Public Shadows Function Find(ByVal Match As Predicate(Of DRATATIXAchRoutingNumbers)) As DRATATIXAchRoutingNumbers
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXAchRoutingNumbers))")

			' A null predicate is rejected before Expand runs, so no loading work is done for a
			' call that is bound to fail.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' Search runs over the collection returned by Expand, not over Me directly, and each
			' element is cast with DirectCast. The result is the first element the predicate
			' accepts, or Nothing when none does.
			Dim list As DRATATIXAchRoutingNumberes = Expand()
			Return list.Select(Function(obj) DirectCast(obj, DRATATIXAchRoutingNumbers)) _
				 .Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		Public Shadows Function FindAll(ByVal Match As Predicate(Of DRATATIXAchRoutingNumbers)) As List(Of DRATATIXAchRoutingNumbers)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXAchRoutingNumbers))")

			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' Returns a new List that is empty when nothing matches, so callers can rely on a
			' non-null result.
			Dim list As DRATATIXAchRoutingNumberes = Expand()
			Return list.Select(Function(obj) DirectCast(obj, DRATATIXAchRoutingNumbers)) _
				 .Where(Function(obj) Match(obj)).ToList()
		End Function

		Public Shadows Function Expand() As DRATATIXAchRoutingNumberes
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			' Each Expand overload only casts the base result to this collection type, and CType
			' throws if the base returns some other type.
			Return CType(MyBase.Expand(), DRATATIXAchRoutingNumberes)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXAchRoutingNumberes
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), DRATATIXAchRoutingNumberes)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXAchRoutingNumberes
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag is passed through unchanged, so its meaning comes from the base
			' Expand.
			Return CType(MyBase.Expand(newFilter, append), DRATATIXAchRoutingNumberes)
		End Function

		Public Overridable Overloads Sub Fill(ByVal CmtRoutingNumber As String)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CmtRoutingNumber As String)")
			' Reset runs first, so the filter holds only the routing-number criterion and no
			' earlier criteria narrow the load.
			Me.Filter.Reset()
			Me.Filter.Add("CmtRoutingNumber", CmtRoutingNumber)
			' The parameterless base Fill loads rows using the Filter prepared just above.
			Fill()
		End Sub

		Public Overridable Overloads Function Add(ByVal Item As CommunityInfo.DRATATIXAchRoutingNumbers) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXAchRoutingNumbers)")
			MyBase.Add(Item)
			' The returned index is the last position after the add; for example, adding to a
			' two-item collection returns 2.
			Return (Me.Count - 1)
		End Function

		Public Overridable Overloads Function Add() As DRATATIXAchRoutingNumbers
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The base creates and adds the new item, and the cast gives it back as the typed
			' item.
			Return CType(MyBase.Add(), DRATATIXAchRoutingNumbers)
		End Function

		Public Overridable Overloads Sub Remove(ByVal Item As CommunityInfo.DRATATIXAchRoutingNumbers)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXAchRoutingNumbers)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Builds one Schema and appends it to Schemas. Empty or null arguments fall back to
		''' _List.FullName and a fixed caption, which is why InitializeClass must have set _List
		''' before this runs.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			Dim Schema As New Schema

			If Not String.IsNullOrEmpty(strFullName) Then
				Schema.Name = strFullName
			Else
				Schema.Name = Me._List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				Schema.ItemCaption = strItemCaption
			Else
				Schema.ItemCaption = "Cmt Y Ach Routing Numbers"
			End If

			' The schema targets a database table rather than another object type.
			Schema.TableName = "USR_Y_ACH_ROUTING_NUMBERS"
			Schema.UsePrimarySearchGroup = True
			Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


			' CmtRoutingNumber is the only property given a KeyPosition, so it alone forms the
			' key, and it is the same field Fill filters on. It is non-Unicode varchar with 0 to 9
			' characters.
			Dim cmtroutingnumberinfo As New StringValuePropertyInfo
			With cmtroutingnumberinfo
				.Name = "CmtRoutingNumber"
				.ColumnName = "USR_ROUTING_NUMBER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Routing Number"
				.IsValueType = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 9
			End With
			Schema.Add(cmtroutingnumberinfo)

			Dim cmtbanknameinfo As New StringValuePropertyInfo
			With cmtbanknameinfo
				.Name = "CmtBankName"
				.ColumnName = "USR_BANK_NAME"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Bank Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 23
			End With
			Schema.Add(cmtbanknameinfo)

			' Unlike the other string columns, this one carries a fixed DefaultValue for new rows.
			Dim cmtdummyforeginkeyinfo As New StringValuePropertyInfo
			With cmtdummyforeginkeyinfo
				.Name = "CmtDummyForeginKey"
				.ColumnName = "USR_DUMMY_FOREGIN_KEY"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Dummy Foregin Key"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Private
				.DefaultValue = "YLAYERROUTINGNUMBERS"
				.MinLength = 0
				.MaxLength = 20
			End With
			Schema.Add(cmtdummyforeginkeyinfo)

			' The added/changed columns below use the USER_ID type reference, and NoChange keeps
			' operator ids exactly as entered.
			Dim addedbyinfo As New StringValuePropertyInfo
			With addedbyinfo
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = CapitalizationRuleEnum.NoChange
			End With
			Schema.Add(addedbyinfo)

			Dim addedoninfo As New DateValuePropertyInfo
			With addedoninfo
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Private
				' The default is the server date with its time part cut off, read once when the
				' schema is built rather than when each row is created.
				.DefaultValue = [Global].App.ServerDateTime.Date
			End With
			Schema.Add(addedoninfo)

			Dim changedbyinfo As New StringValuePropertyInfo
			With changedbyinfo
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = CapitalizationRuleEnum.NoChange
			End With
			Schema.Add(changedbyinfo)

			' ChangedOn has no DefaultValue, unlike AddedOn.
			Dim changedoninfo As New DateValuePropertyInfo
			With changedoninfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Private
			End With
			Schema.Add(changedoninfo)

			' ConcurrencyId is an Int64 that defaults to 0 and is limited to the range 0 to
			' 999999999999, a twelve-digit maximum.
			Dim concurrencyinfo As New LongValuePropertyInfo
			With concurrencyinfo
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Private
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			Schema.Add(concurrencyinfo)

			Me.Schemas.Add(Schema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Resolves the item implementation type and looks for a public static PropertyDescriptors
		''' method on it, including inherited ones through FlattenHierarchy. If that method exists
		''' it is invoked with no arguments; otherwise TypeDescriptor.GetProperties describes the
		''' type.
		''' </summary>
		Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
			Dim ImplType As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXAchRoutingNumbers))

			Dim info As Reflection.MethodInfo = ImplType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or _
			 Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)

			If info Is Nothing Then
				Return TypeDescriptor.GetProperties(ImplType)
			Else
				Return CType(info.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class
End Namespace
