' Holds the meeting product location records of table MTG_PRODUCT_LOCATION as a typed collection
' over the base business collection. InitializeClass records the interface and concrete types, and
' InitializeSchema uses them to describe the columns, the three-part key and two child
' room-schedule lists. Fill builds a filter from the key values and then calls the base Fill. Find
' and FindAll search the expanded collection in memory, and the Expand overloads only cast the
' base result to this type.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports System.Reflection
Imports Milerel.Common.Core

Namespace MeetingInfo
<Serializable()> _
<System.ComponentModel.Description("MeetingProductLocations")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> Public Class MeetingProductLocations
	Inherits BusinessObjectCollection
	''' <summary>
	''' Shared by every instance, so log lines from all collections of this type go through one
	''' logger.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	Public Sub New()
	End Sub

	''' <summary>
	''' Hands the user, organization and organization-unit identifiers to the base unchanged.
	''' </summary>
	Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	''' <summary>
	''' Creates the collection under a parent business object with the given name.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Restores an instance from serialized state by passing both arguments to the base.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' Only an empty name is replaced, so a name that is already set is kept.
		If Me.Name.Length = 0 Then
			Me.Name = "MeetingProductLocations"
		End If
		Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MeetingInfo

		' _List and _Item hold the interface types, and _ListType and _ItemType hold the API types
		' that Global.App resolves for them. InitializeSchema reads _List.FullName, so this must
		' run before a schema is built without an explicit name.
		_List = GetType(MeetingProductLocations)
		_ListType = [Global].App.GetAPITypeForInterface(_List)

		_Item = GetType(MeetingProductLocation)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)

		_logger.Debug("Exiting InitializeClass()")
	End Sub

	''' <summary>
	''' An out-of-range index returns Nothing instead of throwing. With Count = 3, both index 3 and
	''' index -1 give Nothing, so callers must check the result.
	''' </summary>
	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As MeetingProductLocation
		Get
			If nIndex >= 0 And nIndex < Me.Count Then
				Return CType(MyBase.Item(nIndex), MeetingProductLocation)
			Else
				Return Nothing
			End If
		End Get
	End Property

	''' <summary>
	''' A null predicate throws before any expansion. Otherwise each item of Expand() is cast and
	''' tested in order, and the first match is returned, or Nothing when none matches.
	''' </summary>
	Public Shadows Function Find(ByVal Match As Predicate(Of MeetingProductLocation)) As MeetingProductLocation
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MeetingProductLocation))")
		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If
		Dim collection As MeetingProductLocations = Me.Expand()
		Return collection.Select(Of MeetingProductLocation)(Function(obj) CType(obj, MeetingProductLocation)).Where(Function(obj) Match(obj)).FirstOrDefault()
	End Function

	''' <summary>
	''' Works like Find but collects every match into a new List. The list is empty, not Nothing,
	''' when nothing matches.
	''' </summary>
	Public Shadows Function FindAll(ByVal Match As Predicate(Of MeetingProductLocation)) As List(Of MeetingProductLocation)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingProductLocation))")

		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If
		Dim collection As MeetingProductLocations = Me.Expand()
		Return collection.Select(Of MeetingProductLocation)(Function(obj) CType(obj, MeetingProductLocation)).Where(Function(obj) Match(obj)).ToList()
	End Function

	''' <summary>
	''' All three overloads only log and cast what the base Expand returns. The filter and append
	''' arguments pass through untouched.
	''' </summary>
	Public Shadows Function Expand() As MeetingProductLocations
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		Return CType(MyBase.Expand(), MeetingProductLocations)
	End Function

	Public Shadows Function Expand(ByVal newFilter As Filter) As MeetingProductLocations
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return CType(MyBase.Expand(newFilter), MeetingProductLocations)
	End Function

	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MeetingProductLocations
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return CType(MyBase.Expand(newFilter, append), MeetingProductLocations)
	End Function

	''' <summary>
	''' Builds the filter from the composite key and loads through the parameterless Fill. For
	''' example, (1001, "000123", 0) adds ProductId "1001", MasterCustomerId "000123" and
	''' SubCustomerId "0".
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")

		' Clears earlier conditions so that conditions from a previous Fill do not combine with
		' this key.
		Me.Filter.Reset()
		Me.Filter.Add("ProductId", CStr(ProductId))
		Me.Filter.Add("MasterCustomerId", MasterCustomerId)
		Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
		Fill()
	End Sub

	''' <summary>
	''' Returns Count - 1 after the base add, which is the new item's index when the base appends at
	''' the end. Adding to a collection of 4 returns 4.
	''' </summary>
	Public Overridable Shadows Function Add(ByVal Item As MeetingProductLocation) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingProductLocation)")
		MyBase.Add(Item)
		Return Me.Count - 1
	End Function

	''' <summary>
	''' The base creates the new item, and this overload casts it to the item type.
	''' </summary>
	Public Overridable Shadows Function Add() As MeetingProductLocation
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		Return CType(MyBase.Add(), MeetingProductLocation)
	End Function

	Public Overridable Shadows Sub Remove(ByVal Item As MeetingProductLocation)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingProductLocation)")
		MyBase.Remove(Item)
	End Sub

	''' <summary>
	''' Describes the table, its columns and its child lists in one Schema, which is registered only
	''' at the end. Non-empty arguments override the default schema name and item caption.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		Dim s As New Schema
		If Not String.IsNullOrEmpty(strFullName) Then
			s.Name = strFullName
		Else
			' Falls back to the interface type's full name set in InitializeClass.
			s.Name = Me._List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			s.ItemCaption = strItemCaption
		Else
			s.ItemCaption = "Meeting Product Location"
		End If
		s.TableName = "MTG_PRODUCT_LOCATION"
		s.UsePrimarySearchGroup = True
		s.DatabaseObjectType = DatabaseObjectTypeEnum.None
		' The four audit columns come first. AddedBy is required and, like ChangedBy, is limited
		' to 20 characters.
		Dim pAddedBy As New StringValuePropertyInfo With 
		{
			.Name = "AddedBy",
			.ColumnName = "ADDOPER",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Added by",
			.IsValueType = True,
			.IsRequired = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "USER_ID",
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
			.MaxLength = 20
		}
		s.Add(pAddedBy)
		Dim pAddedOn As New DateValuePropertyInfo With 
		{
			.Name = "AddedOn",
			.ColumnName = "ADDDATE",
			.Type = GetType(Date),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Added on",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "datetime",
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		}
		s.Add(pAddedOn)
		Dim pChangedBy As New StringValuePropertyInfo With 
		{
			.Name = "ChangedBy",
			.ColumnName = "MODOPER",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Modified by",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "USER_ID",
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
			.MaxLength = 20
		}
		s.Add(pChangedBy)
		Dim pChangedOn As New DateValuePropertyInfo With 
		{
			.Name = "ChangedOn",
			.ColumnName = "MODDATE",
			.Type = GetType(Date),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Modified on",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "datetime",
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		}
		s.Add(pChangedOn)
		' The concurrency value is bounded from 0 to 999999999999, the same range as ProductId.
		Dim pConcurrencyId As New LongValuePropertyInfo With 
		{
			.Name = "ConcurrencyId",
			.ColumnName = "CONCURRENCY_ID",
			.Type = GetType(Long),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Concurrency ID",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "CONCURRENCY_ID",
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
			.MinValue = 0,
			.MaxValue = 999999999999
		}
		s.Add(pConcurrencyId)
		' Location is optional and holds between 0 and 24 characters.
		Dim pLocation As New StringValuePropertyInfo With 
		{
			.Name = "Location",
			.ColumnName = "LOCATION",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Location",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "varchar",
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
			.MinLength = 0,
			.MaxLength = 24
		}
		s.Add(pLocation)
		' Key position 2, captioned Facility ID, and read-only on update. Its maximum length comes
		' from the cached CUS application parameter CUSTOMER_ID_LENGTH each time the schema is
		' built, and CInt throws if that value is not numeric.
		Dim pMasterCustomerId As New StringValuePropertyInfo
		With pMasterCustomerId
			.Name = "MasterCustomerId"
			.ColumnName = "MASTER_CUSTOMER_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Facility ID"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 2
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
		End With
		s.Add(pMasterCustomerId)
		' A new row's primary-location flag starts as False.
		Dim pPrimaryLocationFlag As New BooleanValuePropertyInfo With 
		{
			.Name = "PrimaryLocationFlag",
			.ColumnName = "PRIMARY_LOCATION_FLAG",
			.Type = GetType(Boolean),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Primary Location",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "YES_NO",
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
			.DefaultValue = False
		}
		s.Add(pPrimaryLocationFlag)
		' Key position 1, range 0 to 999999999999. Together with MasterCustomerId and
		' SubCustomerId it forms the three-part key, which is the same set of columns that Fill
		' filters on.
		Dim pProductId As New LongValuePropertyInfo
		With pProductId
			.Name = "ProductId"
			.ColumnName = "PRODUCT_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Product ID"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		s.Add(pProductId)
		' Key position 3, limited to 0 through 999, and read-only on update like the other key
		' columns.
		Dim pSubCustomerId As New IntegerValuePropertyInfo
		With pSubCustomerId
			.Name = "SubCustomerId"
			.ColumnName = "SUB_CUSTOMER_ID"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Sub ID"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 3
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999
		End With
		s.Add(pSubCustomerId)
		Dim pRoomScheduleDetails As New ListPropertyInfo With 
		{
			.Name = "RoomScheduleDetails",
			.Type = GetType(MeetingRoomScheduleDetails),
			.PropertyType = PropertyTypeEnum.List,
			.Caption = "Room Schedule Details",
			.IsValueType = False,
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		}
		' Links each detail row by matching this record's key to ProductId, FacilityMasterCustomer
		' and FacilitySubCustomer. DoNotCopy is the only difference from the masters relationship
		' below.
		With pRoomScheduleDetails.Relationship
			.TargetCollectionInterface = GetType(MeetingRoomScheduleDetails)
			.MinOccurs = 0
			.MaxOccurs = 0
			.RelationshipType = RelationshipTypeEnum.ManyToMany
			.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.DoNotCopy))
			.Add(New RelationshipPair("MasterCustomerId", "FacilityMasterCustomer", True, ValuePropogationFlags.DoNotCopy))
			.Add(New RelationshipPair("SubCustomerId", "FacilitySubCustomer", True, ValuePropogationFlags.DoNotCopy))
		End With
		s.Add(pRoomScheduleDetails)
		Dim pRoomScheduleMasters As New ListPropertyInfo With 
		{
			.Name = "RoomScheduleMasters",
			.Type = GetType(MeetingRoomScheduleMasters),
			.PropertyType = PropertyTypeEnum.List,
			.Caption = "Room Schedule Masters",
			.IsValueType = False,
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		}
		' Uses the same three key pairs as the details list, but with the Copy flag on every pair.
		With pRoomScheduleMasters.Relationship
			.TargetCollectionInterface = GetType(MeetingRoomScheduleMasters)
			.MinOccurs = 0
			.MaxOccurs = 0
			.RelationshipType = RelationshipTypeEnum.ManyToMany
			.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
			.Add(New RelationshipPair("MasterCustomerId", "FacilityMasterCustomer", True, ValuePropogationFlags.Copy))
			.Add(New RelationshipPair("SubCustomerId", "FacilitySubCustomer", True, ValuePropogationFlags.Copy))
		End With
		s.Add(pRoomScheduleMasters)
		Me.Schemas.Add(s)
		_logger.Debug("Exiting InitializeSchema")
	End Sub

	''' <summary>
	''' Resolves the concrete item type and calls its public static PropertyDescriptors method if it
	''' has one. FlattenHierarchy lets an inherited static method count too. If no such method
	''' exists, the descriptors come from TypeDescriptor.GetProperties on that type.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim APIType As Type = [Global].App.GetAPITypeForInterface(GetType(MeetingProductLocation))
		Dim method As MethodInfo = APIType.GetMethod("PropertyDescriptors",BindingFlags.FlattenHierarchy Or BindingFlags.Public Or BindingFlags.Static)
		If method Is Nothing Then
			Return TypeDescriptor.GetProperties(APIType)
		Else
			Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If
	End Function

End Class
End Namespace
