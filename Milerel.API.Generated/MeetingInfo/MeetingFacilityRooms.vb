' Defines a typed, bindable collection of meeting facility room business objects built on
' BusinessObjectCollection. InitializeClass records the list and item interface types and resolves
' their concrete API types through [Global].App. InitializeSchema then builds the column metadata
' for the MTG_FACILITY_ROOM table and appends it to Schemas. The indexer, Add, Remove and Expand
' wrappers forward to the base and cast results to MeetingFacilityRoom or MeetingFacilityRooms,
' and Find and FindAll run a predicate over Expand(). The keyed Fill overload loads the shared
' Filter with the three key columns before calling the base Fill.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace MeetingInfo
<Serializable()>
<Description("MeetingFacilityRooms")>
<Bindable(True)>
<ListBindable(True)>
Public Class MeetingFacilityRooms
	Inherits BusinessObjectCollection

	''' <summary>
	''' One logger shared by every instance; it is used only for debug tracing of entry and exit.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	''' <summary>
	''' An empty Sub New implicitly calls the base parameterless constructor.
	''' </summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' Passes the user, organization and organization unit identifiers straight to the base for
	''' context.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	''' <summary>
	''' Builds a collection named and owned by a parent business object, as when it hangs off
	''' another object.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Deserialization constructor for a class marked Serializable, letting the serializer rebuild
	''' instances; it only forwards the serialization data to the base.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' Override of the base setup hook. It keeps any name already set and falls back to the class
	''' name only when Name is empty.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		If MyBase.Name.Length = 0 Then MyBase.Name = "MeetingFacilityRooms"
		MyBase.MilerelNamespace = NamespaceEnum.MeetingInfo
		' _List and _Item hold the interface types, and _ListType and _ItemType hold whatever
		' concrete types the application maps them to. InitializeSchema reads _List.FullName for
		' its default schema name, so it depends on this assignment.
		_List = GetType(MeetingFacilityRooms)
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(MeetingFacilityRoom)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub

	''' <summary>
	''' Shadows the base indexer to return the typed item. An out-of-range index yields Nothing
	''' instead of raising: with Count = 3, indexes 3 and -1 both return Nothing.
	''' </summary>
	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As MeetingFacilityRoom
		Get
			If nIndex >= 0 And nIndex < Me.Count Then
				' DirectCast raises InvalidCastException if the base holds an object that is not a
				' MeetingFacilityRoom.
				Return DirectCast(MyBase.Item(nIndex), MeetingFacilityRoom)
			Else
				Return Nothing
			End If
		End Get
	End Property

	''' <summary>
	''' Matches the first item with the criteria that are passed.
	''' </summary>
	Public Function Find(ByVal Match As Predicate(Of MeetingFacilityRoom)) As MeetingFacilityRoom
		' Logged with BusinessContext, unlike the setup methods, which log without it.
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MeetingFacilityRoom))")

		' A missing predicate is rejected before Expand is called, so no expansion happens on bad
		' input.
		If Match Is Nothing Then Throw New ArgumentNullException("Match")

		' Searches the collection returned by Expand() rather than Me, and returns the first match
		' in that order. It returns Nothing when nothing matches or the expansion is empty.
		Return (From obj As MeetingFacilityRoom In Expand() Where Match.Invoke(obj)).FirstOrDefault()
	End Function

	''' <summary>
	''' Retrieves all the items that matches the criteria that are passed.
	''' </summary>
	Public Function FindAll(ByVal Match As Predicate(Of MeetingFacilityRoom)) As List(Of MeetingFacilityRoom)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingFacilityRoom))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")

		' Returns a new List, which is empty when nothing matches. Adding to or removing from it
		' does not change this collection.
		Return (From obj As MeetingFacilityRoom In Expand() Where Match.Invoke(obj)).ToList()
	End Function

	''' <summary>
	''' returns a collection of MeetingFacilityRooms
	''' </summary>
	Public Shadows Function Expand() As MeetingFacilityRooms
		_logger.Debug(BusinessContext, "Executing Expand()")
		' Each Expand overload casts the base result back to this collection type, so a base
		' result of another type raises InvalidCastException.
		Return DirectCast(MyBase.Expand(), MeetingFacilityRooms)
	End Function

	''' <summary>
	''' returns a collection of MeetingFacilityRooms
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter) As MeetingFacilityRooms
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		' The filter is passed to the base unchanged; this wrapper adds no criteria of its own.
		Return DirectCast(MyBase.Expand(newFilter), MeetingFacilityRooms)
	End Function

	''' <summary>
	''' returns a collection of MeetingFacilityRooms
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MeetingFacilityRooms
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		' The append flag is forwarded as given; how it combines with existing items is decided by
		' the base Expand.
		Return DirectCast(MyBase.Expand(newFilter, append), MeetingFacilityRooms)
	End Function

	''' <summary>
	''' Fills all the facility room records belong to given facility and SubCode
	''' </summary>
	''' <param name="FacilityMasterCustomer">(MTG_FACILITY_ROOM.FACILITY_MAST_CUST)</param>
	''' <param name="FacilitySubCustomer">(MTG_FACILITY_ROOM.FACILITY_SUB_CUST)</param>
	''' <param name="FacilityRoomId">(MTG_FACILITY_ROOM.FACILITY_ROOM_ID)</param>
	Public Overridable Overloads Sub Fill(ByVal FacilityMasterCustomer As String, ByVal FacilitySubCustomer As Integer, ByVal FacilityRoomId As String)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal FacilityMasterCustomer As String,ByVal FacilitySubCustomer As Integer,ByVal FacilityRoomId As String)")
		' Filter is reset before the three criteria are added. The names used match the schema
		' properties with KeyPosition 1, 2 and 3, so a call names one room by its full key.
		Filter.Reset()
		Filter.Add("FacilityMasterCustomer", FacilityMasterCustomer)
		' The integer sub customer is passed as text, so 5 becomes "5".
		Filter.Add("FacilitySubCustomer", CStr(FacilitySubCustomer))
		Filter.Add("FacilityRoomId", FacilityRoomId)
		' The parameterless base Fill runs with the Filter just built.
		Fill()
	End Sub

	''' <summary>
	''' Adds the item to the current member collection
	''' </summary>
	Public Overridable Shadows Function Add(ByVal Item As MeetingFacilityRoom) As Integer
		' Calls the base Add with the item viewed as a BusinessObject.
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingFacilityRoom)")
		MyBase.Add(DirectCast(Item, BusinessObject))
		' Reports Count - 1 after the base add, the index of the new item if it was appended at
		' the end. For example, 4 items after adding gives 3.
		Return Me.Count - 1
	End Function

	''' <summary>
	''' Creates a new item and adds it to the current member collection
	''' </summary>
	Public Overridable Shadows Function Add() As MeetingFacilityRoom
		_logger.Debug(BusinessContext, "Executing Add()")
		' The base creates the new item; the cast raises InvalidCastException if it is not a
		' MeetingFacilityRoom.
		Return DirectCast(MyBase.Add(), MeetingFacilityRoom)
	End Function

	''' <summary>
	''' Removes the item from the current member collection
	''' </summary>
	Public Overridable Shadows Sub Remove(ByVal Item As MeetingFacilityRoom)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingFacilityRoom)")
		' The cast is an upcast only, so Remove behaves exactly as the base Remove.
		MyBase.Remove(DirectCast(Item, BusinessObject))
	End Sub

	''' <summary>
	''' Each call builds one new Schema and appends it to Schemas. The optional arguments override
	''' the schema name and item caption.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")

		Dim newSchema As Schema = New Schema

		' An empty or Nothing argument falls back to _List.FullName for the name and "Meeting
		' Facility Room" for the caption.
		If Not String.IsNullOrEmpty(strFullName) Then newSchema.Name = strFullName Else newSchema.Name = _List.FullName
		If Not String.IsNullOrEmpty(strItemCaption) Then newSchema.ItemCaption = strItemCaption Else newSchema.ItemCaption = "Meeting Facility Room"

		' Binds the schema to the MTG_FACILITY_ROOM table as a plain table object.
		newSchema.TableName = "MTG_FACILITY_ROOM"
		newSchema.UsePrimarySearchGroup = True
		newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

		' Only addedByProperty is created here; each later property info is created just before
		' its With block.
		Dim addedByProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
		Dim addedOnProperty As DateValuePropertyInfo
		Dim changedByProperty As StringValuePropertyInfo
		Dim changedOnProperty As DateValuePropertyInfo
		Dim commentsProperty As StringValuePropertyInfo
		Dim concurrencyIdProperty As LongValuePropertyInfo
		Dim defaultBreakDownTimeProperty, defaultSetUpTimeProperty As IntegerValuePropertyInfo
		Dim descriptionProperty As StringValuePropertyInfo
		Dim enforceConflictCheckFlagProperty As BooleanValuePropertyInfo
		Dim facilityMasterCustomerProperty, facilityRoomIdProperty As StringValuePropertyInfo
		Dim facilitySubCustomerProperty, lengthProperty, widthProperty As IntegerValuePropertyInfo
		Dim roomTypeCodeProperty As CodePropertyInfo

		' Each block maps an API property Name to a ColumnName and sets its CLR Type, caption,
		' TypeRef and limits before adding it to the schema.
		With addedByProperty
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

			' At most 20 characters, the same limit as ChangedBy.
			.MaxLength = 20
		End With
		newSchema.Add(DirectCast(addedByProperty, PropertyInfo))

		addedOnProperty = New DateValuePropertyInfo()
		With addedOnProperty
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added on"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		newSchema.Add(DirectCast(addedOnProperty, PropertyInfo))

		changedByProperty = New StringValuePropertyInfo()
		With changedByProperty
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
		newSchema.Add(DirectCast(changedByProperty, PropertyInfo))

		changedOnProperty = New DateValuePropertyInfo()
		With changedOnProperty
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
		newSchema.Add(DirectCast(changedOnProperty, PropertyInfo))

		commentsProperty = New StringValuePropertyInfo()
		With commentsProperty
			.Name = "Comments"
			.ColumnName = "COMMENTS"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Comments"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "COMMENTS_LONG"
			.AccessModifier = AccessModifiers.Public

			.MaxLength = 2000
		End With
		newSchema.Add(DirectCast(commentsProperty, PropertyInfo))

		concurrencyIdProperty = New LongValuePropertyInfo()
		With concurrencyIdProperty
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency ID"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Public

			' Concurrency ID is bounded to 0 through 999999999999, which fits in a Long.
			.MinValue = 0L
			.MaxValue = 999999999999L
		End With
		newSchema.Add(DirectCast(concurrencyIdProperty, PropertyInfo))

		defaultBreakDownTimeProperty = New IntegerValuePropertyInfo()
		With defaultBreakDownTimeProperty
			.Name = "DefaultBreakDownTime"
			.ColumnName = "DEFAULT_BREAKDOWN_TIME"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Default Break Down Time"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "numeric"
			.AccessModifier = AccessModifiers.Public

			' Break down time defaults to 0 and is bounded to 0 through 999.
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 999
		End With
		newSchema.Add(DirectCast(defaultBreakDownTimeProperty, PropertyInfo))

		defaultSetUpTimeProperty = New IntegerValuePropertyInfo()
		With defaultSetUpTimeProperty
			.Name = "DefaultSetUpTime"
			.ColumnName = "DEFAULT_SETUP_TIME"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Defaul tSet UpTime"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "numeric"
			.AccessModifier = AccessModifiers.Public

			' Set-up time has the same 0 to 999 range as break down time.
			.MinValue = 0
			.MaxValue = 999
		End With
		newSchema.Add(DirectCast(defaultSetUpTimeProperty, PropertyInfo))

		descriptionProperty = New StringValuePropertyInfo()
		With descriptionProperty
			.Name = "Description"
			.ColumnName = "DESCRIPTION"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Room Description"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "MEDIUM_DESCRIPTION"
			.AccessModifier = AccessModifiers.Public

			' Description is required and limited to 50 characters.
			.MaxLength = 50
		End With
		newSchema.Add(DirectCast(descriptionProperty, PropertyInfo))

		enforceConflictCheckFlagProperty = New BooleanValuePropertyInfo()
		With enforceConflictCheckFlagProperty
			.Name = "EnforceConflictCheckFlag"
			.ColumnName = "FAC_ENFORCE_CONFLICT_CHECKING_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Enforce Conflict Check"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public

			' Conflict checking is off unless set.
			.DefaultValue = False
		End With
		newSchema.Add(DirectCast(enforceConflictCheckFlagProperty, PropertyInfo))

		facilityMasterCustomerProperty = New StringValuePropertyInfo()
		With facilityMasterCustomerProperty
			.Name = "FacilityMasterCustomer"
			.ColumnName = "FACILITY_MAST_CUST"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Facility ID"
			.IsValueType = True
			.IsRequired = True
			' The three key columns (FacilityMasterCustomer, FacilitySubCustomer, FacilityRoomId)
			' are required and read-only on update, so a saved room keeps its key.
			.IsReadOnly.OnUpdate = True
			' First part of the composite key; FacilitySubCustomer is 2 and FacilityRoomId is 3.
			' Both master and sub customer are offered for advanced search.
			.KeyPosition = 1
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public

			' The length limit is read when the schema is built, from the cached application
			' parameter CUS / CUSTOMER_ID_LENGTH through a fresh BusinessContext. CInt raises an
			' exception if that parameter value is not numeric.
			.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
		End With
		newSchema.Add(DirectCast(facilityMasterCustomerProperty, PropertyInfo))

		facilityRoomIdProperty = New StringValuePropertyInfo()
		With facilityRoomIdProperty
			.Name = "FacilityRoomId"
			.ColumnName = "FACILITY_ROOM_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Facility Room ID"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 3
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Public

			.MinLength = 0
			' Room IDs may be 0 to 24 characters.
			.MaxLength = 24
		End With
		newSchema.Add(DirectCast(facilityRoomIdProperty, PropertyInfo))

		facilitySubCustomerProperty = New IntegerValuePropertyInfo()
		With facilitySubCustomerProperty
			.Name = "FacilitySubCustomer"
			.ColumnName = "FACILITY_SUB_CUST"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Sub ID"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 2
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public

			' The sub customer is an integer from 0 to 999 and defaults to 0.
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 999
		End With
		newSchema.Add(DirectCast(facilitySubCustomerProperty, PropertyInfo))

		lengthProperty = New IntegerValuePropertyInfo()
		With lengthProperty
			.Name = "Length"
			.ColumnName = "LENGTH"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Length"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "numeric"
			.AccessModifier = AccessModifiers.Public

			' Length and Width are required, default to 0 and accept 0 through 99999.
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 99999
		End With
		newSchema.Add(DirectCast(lengthProperty, PropertyInfo))

		widthProperty = New IntegerValuePropertyInfo()
		With widthProperty
			.Name = "Width"
			.ColumnName = "WIDTH"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Width"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "numeric"
			.AccessModifier = AccessModifiers.Public

			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 99999
		End With
		newSchema.Add(DirectCast(widthProperty, PropertyInfo))

		roomTypeCodeProperty = New CodePropertyInfo()
		With roomTypeCodeProperty
			' Room type values are looked up through the application-level AppCodeLookup rather
			' than stored free-form.
			.LookupType = LookupEnums.LookupConfigType.Application
			.LookupName = "AppCodeLookup"
			.Name = "RoomTypeCode"
			.ColumnName = "ROOM_TYPE_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Room Type"
			.IsValueType = True
			.IsRequired = True
			' Unlike the other non-key columns, room type cannot be changed on update.
			.IsReadOnly.OnUpdate = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public

			' The lookup parameters restrict valid codes to subsystem MTG, type ROOM_TYPE.
			.Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
			.Parameters.Add(New CodeParameter("Type", "ROOM_TYPE", False))
		End With
		newSchema.Add(DirectCast(roomTypeCodeProperty, PropertyInfo))

		' The finished schema is appended to Schemas once all property infos are in it.
		Schemas.Add(newSchema)

		_logger.Debug("Exiting InitializeSchema")
	End Sub

	''' <summary>
	''' Shared, so it needs no instance. It resolves the concrete type behind the
	''' MeetingFacilityRoom interface and asks that type for its property descriptors.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(MeetingFacilityRoom))

		' FlattenHierarchy lets a public static PropertyDescriptors inherited from a base class of
		' the API type be found too.
		Dim method As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
		' When the API type has no such method, the standard TypeDescriptor properties of that
		' type are returned instead.
		If method Is Nothing Then Return System.ComponentModel.TypeDescriptor.GetProperties(apiType)

		' Invoked with no target, as a static method, and no arguments; the result is cast to
		' PropertyDescriptorCollection.
		Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
	End Function
End Class
End Namespace
