' Defines a typed collection of guest records stored in the USR_Y_GUEST_INFO table, built on the
' shared BusinessObjectCollection base. InitializeClass records the list and item types with the
' application's type mapping, and InitializeSchema describes every column, the three-part key and
' a link to at most one customer record. Fill resets the filter to one key, then loads through the
' base class. Find and FindAll first call Expand, then cast each item and apply the caller's
' predicate. The other members wrap base-class calls with debug logging and casts to
' DRATATIXGuestInfo.
Imports System
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.Linq
Imports Milerel.Logging

Namespace CommunityInfo

<Serializable()> _
<System.ComponentModel.Description("DRATATIXGuestInfoList")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class DRATATIXGuestInfoList
	Inherits BusinessObjectCollection

#Region "Class member variables"
	''' <summary>
	''' One logger is shared by every instance of this list, so log lines from different lists are
	''' not told apart by instance.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region "Constructors"
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(UserId as String, OrgId as String, OrgUnitId as String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	Public Sub New(Name as String, ParentObject as BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Deserialization constructor: the stored state in info is handed to the base unchanged.
	''' </summary>
	Public Sub New(info As SerializationInfo, context As StreamingContext)
		MyBase.New(info, context)
	End Sub

#End Region

	''' <summary>
	''' Records the list and item interfaces with the concrete types the application maps them to.
	''' Later casts of items to DRATATIXGuestInfo depend on this mapping.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' A name supplied through the constructor that takes a name is kept; only an empty name is
		' replaced with the class name.
		If Me.Name.Length = 0 Then Me.Name = "DRATATIXGuestInfoList"
		Me.MilerelNamespace = NamespaceEnum.CommunityInfo
		_List = GetType(DRATATIXGuestInfoList)
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(DRATATIXGuestInfo)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub

	''' <summary>
	''' Shadows the base indexer so callers get DRATATIXGuestInfo without casting. An index outside
	''' 0 to Count - 1 returns Nothing instead of throwing: with 3 items, index 3 or -1 gives
	''' Nothing.
	''' </summary>
	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXGuestInfo
		Get
			If nIndex >= 0 And nIndex < MyBase.Count Then
				Return CType(MyBase.Item(nIndex), DRATATIXGuestInfo)
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public Shadows Function Find(ByVal Match As System.Predicate(Of DRATATIXGuestInfo)) As DRATATIXGuestInfo
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXGuestInfo))")
		' A null predicate is rejected before Expand runs, so nothing is loaded for an invalid
		' call.
		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If

		Dim current As DRATATIXGuestInfoList = Expand()
		' Items are cast one by one and tested in list order; the first match is returned, or
		' Nothing when none matches or the expanded list is empty.
		Return current.Select(Function(obj) CType(obj, DRATATIXGuestInfo)).Where(Function(obj) Match(obj)).FirstOrDefault()
	End Function

	Public Shadows Function FindAll(ByVal Match As System.Predicate(Of DRATATIXGuestInfo)) As List(Of DRATATIXGuestInfo)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXGuestInfo))")
		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If

		Dim current As DRATATIXGuestInfoList = Expand()
		' Unlike Find, this always returns a list: it is empty when nothing matches, never
		' Nothing.
		Return current.Select(Function(obj) CType(obj, DRATATIXGuestInfo)).Where(Function(obj) Match(obj)).ToList()
	End Function


	''' <summary>
	''' Each Expand overload passes its arguments to the base Expand of the same shape and casts the
	''' result back to this list type. Find and FindAll use this no-argument form.
	''' </summary>
	Public Overloads Function Expand() As DRATATIXGuestInfoList
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		Return CType(MyBase.Expand(), DRATATIXGuestInfoList)
	End Function


	Public Overloads Function Expand(ByVal newFilter As Filter) As DRATATIXGuestInfoList
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return CType(MyBase.Expand(newFilter), DRATATIXGuestInfoList)
	End Function


	Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXGuestInfoList
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return CType( MyBase.Expand(newFilter, append), DRATATIXGuestInfoList)
	End Function

	Public Overridable Overloads Sub Fill(ByVal MasterCustomerId as String, ByVal SubCustomerId as Integer, ByVal DRATATIXSequenceId as Long)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal DRATATIXSequenceId As Long)")
		' The reset clears conditions left from earlier calls, so the load uses only the three key
		' values added below.
		Me.Filter.Reset()
		Me.Filter.Add("MasterCustomerId", MasterCustomerId)
		' Filter values are passed as text. For example, SubCustomerId 0 becomes "0" and
		' DRATATIXSequenceId 42 becomes "42".
		Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
		Me.Filter.Add("DRATATIXSequenceId", CStr(DRATATIXSequenceId))
		' The base Fill performs the load using the filter just built. For example, Fill("A1", 0,
		' 42) loads rows whose key is A1, 0, 42.
		Me.Fill()
	End Sub

	Public Overridable Overloads Function Add(ByVal Item as CommunityInfo.DRATATIXGuestInfo) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXGuestInfo)")
		' Casting to BusinessObject makes overload resolution pick the base Add instead of calling
		' this method again.
		Me.Add(CType(Item, Milerel.API.Core.BusinessObject))
		' The returned index assumes the item was appended at the end: with 3 items before the
		' call, Count becomes 4 and 3 is returned.
		Return Me.Count - 1
	End Function

	Public Overridable Overloads Function Add() As CommunityInfo.DRATATIXGuestInfo
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		' The base creates the new item; it is only cast to the guest type here.
		Return CType(MyBase.Add(), DRATATIXGuestInfo)
	End Function

	Public Overridable Overloads Sub Remove(ByVal Item as CommunityInfo.DRATATIXGuestInfo)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXGuestInfo)")
		MyBase.Remove(CType(Item, Milerel.API.Core.BusinessObject))
	End Sub

	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		Dim pSchema As Schema = New Schema()

		If Not String.IsNullOrEmpty(strFullName) Then
			pSchema.Name = strFullName
		Else
			' _List is set in InitializeClass, so that method must have run before this default
			' name can be read.
			pSchema.Name = Me._List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			pSchema.ItemCaption = strItemCaption
		Else
			pSchema.ItemCaption = "Guest Info List"
		End If
		pSchema.TableName = "USR_Y_GUEST_INFO"
		pSchema.UsePrimarySearchGroup = True
		pSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


		Dim pStringValuePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
		With pStringValuePropertyInfo
			.Name = "MasterCustomerId"
			.ColumnName = "MASTER_CUSTOMER_ID"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Master Customer Id"
			.IsValueType = True
			' Key positions 1 to 3 (MasterCustomerId, SubCustomerId, DRATATIXSequenceId) form the
			' composite key. These are the same three values Fill filters on.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' The maximum length comes from the cached CUS application parameter
			' CUSTOMER_ID_LENGTH when the schema is built; CInt throws if that value is not
			' numeric.
			.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		pSchema.Add(pStringValuePropertyInfo)

		Dim pIntegerValuePropertyInfo As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
		With pIntegerValuePropertyInfo
			.Name = "SubCustomerId"
			.ColumnName = "SUB_CUSTOMER_ID"
			.Type = GetType(System.Int32)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Subcustomer Id"
			.IsValueType = True
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public
			' Sub-customer ids are limited to 0 through 999.
			.MinValue = 0
			.MaxValue = 999
		End With
		pSchema.Add(pIntegerValuePropertyInfo)

		Dim pLongValuePropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo()
		With pLongValuePropertyInfo
			.Name = "DRATATIXSequenceId"
			.ColumnName = "USR_SEQUENCE_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Cmt Sequence Id"
			' This key part is auto-numbered and its number is produced before the record is
			' saved, unlike the first two key parts, which the caller supplies.
			.IsAutoNumbered = True
			.IsValueType = True
			.KeyPosition = 3
			.IsNumberGeneratedUpfront = True
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		pSchema.Add(pLongValuePropertyInfo)

		Dim pStringValuePropertyInfo2 As StringValuePropertyInfo = New StringValuePropertyInfo()
		With pStringValuePropertyInfo2
			.Name = "DRATATIXGuestName"
			.ColumnName = "USR_GUEST_NAME"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Guest Name"
			.IsValueType = True
			' The guest name, the date used and the count of guest passes used are the three
			' required non-key columns.
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 100
		End With
		pSchema.Add(pStringValuePropertyInfo2)

		Dim pDateValuePropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
		With pDateValuePropertyInfo
			.Name = "DRATATIXDateUsed"
			.ColumnName = "USR_DATE_USED"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Date Used"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		pSchema.Add(pDateValuePropertyInfo)

		Dim pIntegerValuePropertyInfo2 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
		With pIntegerValuePropertyInfo2
			.Name = "DRATATIXGuestPassedUsed"
			.ColumnName = "USR_GUEST_PASSED_USED"
			.Type = GetType(System.Int32)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Guest Passed Used"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "int"
			.AccessModifier = AccessModifiers.Public
			' The guest-pass count starts at 1 and may not go below 1, so a new row counts at
			' least one pass.
			.DefaultValue = 1
			.MinValue = 1
			.MaxValue = 999999999
		End With
		pSchema.Add(pIntegerValuePropertyInfo2)

		Dim pStringValuePropertyInfo3 As StringValuePropertyInfo = New StringValuePropertyInfo()
		With pStringValuePropertyInfo3
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		pSchema.Add(pStringValuePropertyInfo3)

		Dim pDateValuePropertyInfo2 As DateValuePropertyInfo = New DateValuePropertyInfo()
		With pDateValuePropertyInfo2
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
			' The server date is read once, when this schema is built, and the time of day is
			' dropped.
			.DefaultValue = [Global].App.ServerDateTime.Date
		End With
		pSchema.Add(pDateValuePropertyInfo2)

		Dim pStringValuePropertyInfo4 As StringValuePropertyInfo = New StringValuePropertyInfo()
		With pStringValuePropertyInfo4
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(System.String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		pSchema.Add(pStringValuePropertyInfo4)

		Dim pDateValuePropertyInfo3 As DateValuePropertyInfo = New DateValuePropertyInfo()
		With pDateValuePropertyInfo3
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		pSchema.Add(pDateValuePropertyInfo3)

		Dim pLongValuePropertyInfo2 As LongValuePropertyInfo = New LongValuePropertyInfo()
		With pLongValuePropertyInfo2
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(System.Int64)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Public
			' The concurrency id starts at 0 and is limited to 0 through 999999999999, the same
			' range as the sequence id.
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		pSchema.Add(pLongValuePropertyInfo2)

		Dim pListPropertyInfo As ListPropertyInfo = New ListPropertyInfo()
		With pListPropertyInfo
			.Name = "CustomerInfo"
			.Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
			.PropertyType = PropertyTypeEnum.List
			.Caption = "Customer Info"
			.IsValueType = False
			.AccessModifier = AccessModifiers.Public
			' The related collection is found through the Customers interface; the relationship
			' allows zero or one customer per guest record.
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
			' The two pairs match MasterCustomerId and SubCustomerId on both sides, and the Copy
			' flag carries those values between this record and its customer.
			.Relationship.Add(new RelationshipPair("MasterCustomerId","MasterCustomerId", True, ValuePropogationFlags.Copy))
			.Relationship.Add(new RelationshipPair("SubCustomerId","SubCustomerId", True, ValuePropogationFlags.Copy))
		End With
		pSchema.Add(pListPropertyInfo)

		' Schemas is a collection, so each call to this method adds one more schema.
		Me.Schemas.Add(pSchema)
		_logger.Debug("Exiting InitializeSchema")
	End Sub

	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		' Descriptors are taken from the concrete type registered for DRATATIXGuestInfo, not from the
		' interface.
		Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXGuestInfo))
		' FlattenHierarchy also finds a public shared PropertyDescriptors method inherited by the
		' concrete type.
		Dim m As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
		If m Is Nothing Then
			' With no such method, the descriptors come from standard reflection over the concrete
			' type's properties.
			Return TypeDescriptor.GetProperties(t)
		Else
			' The method is invoked as a shared method with no arguments, and its result is cast
			' to a descriptor collection.
			Return CType(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If
	End Function


End Class
End Namespace
