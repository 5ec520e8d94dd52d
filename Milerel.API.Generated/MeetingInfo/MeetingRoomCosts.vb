' Provides a typed, bindable collection of meeting room cost items on top of
' BusinessObjectCollection. InitializeClass records the collection and item types, mapped to
' implementation types through [Global].App.GetAPITypeForInterface. InitializeSchema maps each
' property to a column of MTG_ROOM_COST and gives five of them key positions 1 to 5. Fill loads
' data by putting those five key values into the filter. Find and FindAll first expand the
' collection and then apply a caller's predicate to the expanded items.
Imports System
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Runtime.Serialization

Imports Legacy = System.Data

Imports TIMSS.Enumerations

Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Common.Core
Imports Milerel.Logging


Namespace MeetingInfo
	
	''' <summary>
	''' Serializable works together with the serialization constructor below. Bindable and
	''' ListBindable expose the collection to designer data binding, and PropertyDescriptors at the
	''' end supplies the columns for that binding.
	''' </summary>
	<Serializable(), Description("MeetingRoomCosts"), Bindable(True), ListBindable(True)> _
	Public Class MeetingRoomCosts
		Inherits BusinessObjectCollection
		''' <summary>
		''' The logger is shared by every instance of the class and is used only for debug tracing
		''' of method entry and exit.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
		Public Sub New()
			MyBase.New
		End Sub
		
		''' <summary>
		''' The user, organization and organization unit identifiers are passed to the base
		''' unchanged; this class adds no handling of its own.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		
		''' <summary>
		''' .NET calls this signature when rebuilding a Serializable type from a SerializationInfo.
		''' All restored state comes from the base class.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		''' <summary>
		''' Initialization method to set the defaults of the collection object..
		''' </summary>
		Protected Overrides Sub InitializeClass()
			
			_logger.Debug("Entering InitializeClass()")
			
			' The default name "MeetingRoomCosts" is used only when no name has been set yet, so a
			' name passed to a constructor is not overwritten here.
			If (Me.Name.Length = 0) Then
				Me.Name = "MeetingRoomCosts"
			End If
			
			Me.MilerelNamespace = NamespaceEnum.MilerelCustom
			
			' _List and _Item hold this collection type and its item type, and each is mapped to
			' its API implementation type. InitializeSchema uses _List.FullName as the schema name
			' when it is given none.
			_List = GetType(MeetingRoomCosts)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			
			_Item = GetType(MeetingRoomCost)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			
			_logger.Debug("Exiting InitializeClass()")
			
		End Sub
		
		''' <summary>
		''' Retrieves the specified item.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As MeetingRoomCost
			Get
				' An out-of-range index returns Nothing instead of raising an exception. For
				' example, with Count = 3, the indexes 0 to 2 return items, while 3 or -1 return
				' Nothing.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), MeetingRoomCost)				
				Else
					Return Nothing
				End If
			End Get
		End Property
		
		''' <summary>
		''' Searches for an item matching the specified search predicate.
		''' </summary>
		''' <param name="Match">The condition under which a match is made.</param>
		<Category("Find")> _
		Public Function Find(ByVal Match As Predicate(Of MeetingRoomCost)) As MeetingRoomCost
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MeetingRoomCost))")
			' A null predicate is rejected before Expand runs, so no expansion work is done for an
			' invalid call.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			
			' The search runs over the result of Expand(), not over the items already held. Each
			' item is cast with DirectCast, which throws if an item is not a MeetingRoomCost. The
			' first item in enumeration order that matches is returned, or Nothing if none match.
			Return Me.Expand().Select(Function(obj As Milerel.API.Core.BusinessObject) DirectCast(obj, MeetingRoomCost)).Where(Function(obj As MeetingRoomCost) Match(obj)).FirstOrDefault()
		End Function
		
		''' <summary>
		''' Finds and returns a list of items matching the specified search predicate.
		''' </summary>
		''' <param name="Match">The condition under which a match is made.</param>
		<Category("Find")> _
		Public Function FindAll(ByVal Match As Predicate(Of MeetingRoomCost)) As List(Of MeetingRoomCost)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingRoomCost))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			
			' This works like Find, but it collects every match in enumeration order. When nothing
			' matches, it returns an empty list, not Nothing.
			Return Me.Expand().Select(Function(obj As Milerel.API.Core.BusinessObject) DirectCast(obj, MeetingRoomCost)).Where(Function(obj As MeetingRoomCost) Match(obj)).ToList()
		End Function
		
		''' <summary>
		''' Expands the filter for the collection based on the filter property of the collection.
		''' </summary>
		Public Shadows Function Expand() As MeetingRoomCosts
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			' Shadows hides the base Expand so that callers get a typed MeetingRoomCosts. CType
			' throws if the base returns some other collection type.
			Return CType(MyBase.Expand, MeetingRoomCosts)			
		End Function
		
		''' <summary>
		''' Expands the filter for the collection based on the specified filter.
		''' </summary>
		''' <param name="newFilter">The filter to apply.</param>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As MeetingRoomCosts
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			' The new filter is passed to the base unchanged, and the result is cast back to this
			' collection type.
			Return CType(MyBase.Expand(newFilter), MeetingRoomCosts)			
		End Function
		
		''' <summary>
		''' Expands the filter for the collection based on the specified filter, optionally appending to the current items.
		''' </summary>
		''' <param name="newFilter">The filter to apply.</param>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As MeetingRoomCosts
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag is passed through as given. Whether existing items are kept depends
			' on how the base handles it.
			Return CType(MyBase.Expand(NewFilter, append), MeetingRoomCosts)
		End Function
		
		''' <summary>
		''' Sets the filter from the specified key values and fills the collection.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal FacilityMasterCustomer As String, ByVal FacilitySubCustomer As Integer, ByVal FacilityRoomId As String, ByVal ConfigurationCode As String, ByVal EffectiveBeginDate As Date)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal FacilityMasterCustomer As String,ByVal FacilitySubCustomer As Integer,ByVal FacilityRoomId As String,ByVal ConfigurationCode As String,ByVal EffectiveBeginDate As Date)")
			' The filter is reset before the key values are added. The five conditions then follow
			' the schema's key positions 1 to 5 in order, and the parameterless Fill loads data
			' with them.
			Me.Filter.Reset()
			Me.Filter.Add("FacilityMasterCustomer", FacilityMasterCustomer)
			' Filter values are strings, so the Integer is converted; for example, 7 becomes "7".
			Me.Filter.Add("FacilitySubCustomer", CType(FacilitySubCustomer,String))
			Me.Filter.Add("FacilityRoomId", FacilityRoomId)
			Me.Filter.Add("ConfigurationCode", ConfigurationCode)
			' CType from Date to String formats the date with the current culture, so the filter
			' text depends on the thread's culture settings.
			Me.Filter.Add("EffectiveBeginDate", CType(EffectiveBeginDate,String))
			Me.Fill()
		End Sub
		
		''' <summary>
		''' Adds the specified item to the collection with default properties.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As MeetingRoomCost) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingRoomCost)")
			MyBase.Add(Item)
			' The returned index is worked out as Count - 1 after the base Add, which is the last
			' position. For example, adding to a collection of two items returns 2.
			Return MyBase.Count - 1
		End Function
		
		''' <summary>
		''' Adds an item with the default properties to the collection.
		''' </summary>
		Public Overridable Overloads Function Add() As MeetingRoomCost
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The base Add creates the new item; this overload only casts it to MeetingRoomCost.
			Return CType(MyBase.Add(), MeetingRoomCost)			
		End Function
		
		''' <summary>
		''' Removes the specified item from the collection.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As MeetingRoomCost)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingRoomCost)")
			' Removal is delegated to the base, and the item is passed through unchanged.
			MyBase.Remove(Item)
		End Sub
		
		''' <summary>
		''' Initialization method to set up the schema definition for the collection of meeting room cost objects.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			
			Dim newSchema As Schema = New Schema()
			' A caller-supplied name wins; otherwise the full name of the type stored in _List by
			' InitializeClass is used.
			If Not String.IsNullOrEmpty(strFullName) Then
				newSchema.Name = strFullName
			Else
				newSchema.Name = _List.FullName
			End If
			
			If Not String.IsNullOrEmpty(strItemCaption) Then
				newSchema.ItemCaption = strItemCaption
			Else
				newSchema.ItemCaption = "Meeting Room Cost"
			End If
			
			' Each property info below links a property Name to a ColumnName in this table and
			' gives its type, caption, TypeRef and limits.
			newSchema.TableName = "MTG_ROOM_COST"
			newSchema.UsePrimarySearchGroup = True
			newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.None
			
			' AddedBy, AddedOn, ChangedBy and ChangedOn are audit columns. Among them, only
			' AddedBy is marked required.
			Dim addedByInfo As New StringValuePropertyInfo()
			With addedByInfo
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
			newSchema.Add(addedByInfo)
			
			Dim addedOnInfo As New DateValuePropertyInfo()
			With addedOnInfo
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
			newSchema.Add(addedOnInfo)
			
			Dim changedByInfo As New StringValuePropertyInfo()
			With changedByInfo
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
			newSchema.Add(changedByInfo)
			
			Dim changedOnInfo As New DateValuePropertyInfo()
			With changedOnInfo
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
			newSchema.Add(changedOnInfo)
			
			Dim concurrencyIdInfo As New LongValuePropertyInfo()
			With concurrencyIdInfo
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
				' ConcurrencyId may range from 0 to 999999999999, that is, twelve digits.
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			newSchema.Add(concurrencyIdInfo)
			
			Dim costInfo As New DecimalValuePropertyInfo()
			With costInfo
				.Name = "Cost"
				.ColumnName = "COST"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cost"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRICE"
				.AccessModifier = AccessModifiers.Public
				' Cost defaults to 0 and may range from 0 to 9999999999.99, which allows ten whole
				' digits and two decimal places.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999.99D
			End With
			newSchema.Add(costInfo)
			
			Dim effectiveBeginDateInfo As New DateValuePropertyInfo()
			With effectiveBeginDateInfo
				.Name = "EffectiveBeginDate"
				.ColumnName = "EFFECTIVE_BEGIN_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Valid from"
				.IsValueType = True
				.IsRequired = True
				' EffectiveBeginDate is key position 5 and comes last in the key. The order is
				' FacilityMasterCustomer 1, FacilitySubCustomer 2, FacilityRoomId 3,
				' ConfigurationCode 4, which is the same order Fill uses.
				.KeyPosition = 5
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(effectiveBeginDateInfo)
			
			Dim effectiveEndDateInfo As New DateValuePropertyInfo()
			With effectiveEndDateInfo
				.Name = "EffectiveEndDate"
				.ColumnName = "EFFECTIVE_END_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Valid thru"
				.IsValueType = True
				' EffectiveEndDate is read-only on both insert and update, so this schema does not
				' let it be written on either.
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(effectiveEndDateInfo)
			
			Dim facilityMasterCustomerInfo As New StringValuePropertyInfo()
			With facilityMasterCustomerInfo
				.Name = "FacilityMasterCustomer"
				.ColumnName = "FACILITY_MAST_CUST"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Facility ID"
				.IsValueType = True
				.IsRequired = True
				' Key columns 1 to 4 are read-only on update, so a saved row keeps its facility,
				' sub ID, room and configuration.
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				' The maximum length is read each time the schema is built, from the cached
				' application parameter "CUS"/"CUSTOMER_ID_LENGTH", using a new BusinessContext.
				' CInt throws if that parameter value is not numeric.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			newSchema.Add(facilityMasterCustomerInfo)
			
			Dim facilityRoomIdInfo As New StringValuePropertyInfo()
			With facilityRoomIdInfo
				.Name = "FacilityRoomId"
				.ColumnName = "FACILITY_ROOM_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Room Type"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				' The room ID may be from 0 to 24 characters long.
				.MinLength = 0
				.MaxLength = 24
			End With
			newSchema.Add(facilityRoomIdInfo)
			
			Dim facilitySubCustomerInfo As New IntegerValuePropertyInfo()
			With facilitySubCustomerInfo
				.Name = "FacilitySubCustomer"
				.ColumnName = "FACILITY_SUB_CUST"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				' FacilitySubCustomer is limited to 0 through 999.
				.MaxValue = 999
			End With
			newSchema.Add(facilitySubCustomerInfo)
			
			Dim configurationCodeInfo As New CodePropertyInfo()
			With configurationCodeInfo
				' The configuration code goes through the application code lookup. Its two
				' parameters, Subsystem "MTG" and Type "ROOM_CONFIGURATION", are passed to that
				' lookup.
				.LookupType = LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "ConfigurationCode"
				.ColumnName = "CONFIGURATION_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Configuration"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 4
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
				.Parameters.Add(New CodeParameter("Type", "ROOM_CONFIGURATION", False))
			End With
			newSchema.Add(configurationCodeInfo)
			
			Dim currencyCodeInfo As New CodePropertyInfo()
			With currencyCodeInfo
				' CurrencyCode is required but is not part of the key and is not read-only on
				' update, so it can change on an existing row.
				.LookupType = LookupConfigType.CurrencyCodeLookup
				.LookupName = "CurrencyCodeLookup"
				.Name = "CurrencyCode"
				.ColumnName = "CURRENCY_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Currency"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CURRENCY"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(currencyCodeInfo)
			
			' The schema is used only after it is added to Schemas; until then, none of the
			' property definitions above take effect.
			Me.Schemas.Add(newSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub
		
		''' <summary>
		''' Property Descriptors. Useful for binding a collection object.
		''' Based on legacy approach. If implementation class contains static property 
		''' descriptor implementation it will be invoked.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
			' The descriptors come from the implementation type of MeetingRoomCost, not from the
			' interface type, so binding shows the concrete type's properties.
			Dim _implType As Type = [Global].App.GetAPITypeForInterface(GetType(MeetingRoomCost))
			' FlattenHierarchy with Static and Public also finds a public shared
			' PropertyDescriptors method declared on a base class of the implementation type.
			Dim pdMethod As System.Reflection.MethodInfo = _implType.[GetMethod]("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
			If pdMethod Is Nothing Then
				' If no such method exists, TypeDescriptor.GetProperties is the fallback and
				' builds the descriptors from the implementation type's public properties.
				Return TypeDescriptor.GetProperties(_implType)
			Else
				' The static method is invoked with no target and no arguments, and its result is
				' cast directly. It throws if it does not return a PropertyDescriptorCollection.
				Return DirectCast(pdMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
		
	End Class
	
End Namespace
