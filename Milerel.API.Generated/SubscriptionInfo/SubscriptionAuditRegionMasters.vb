' Provides a typed, bindable collection of SubscriptionAuditRegionMaster objects backed by the
' SUB_AUDIT_REGION_MASTER table, built on BusinessObjectCollection. InitializeClass records the
' list and item types, resolved through [Global].App.GetAPITypeForInterface, and InitializeSchema
' describes each column, with AuditAgencyCode and AuditRegionCode as key positions 1 and 2.
' Fill(agency, region) clears the shared Filter, sets both key values and then loads through the
' base Fill. Find and FindAll first call Expand and then search what it returns. The Item, Add,
' Remove and Expand wrappers cast to and from the base BusinessObject types.
Imports System
Imports System.Reflection
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Common.Core
Imports TIMSS.Enumerations


Namespace SubscriptionInfo
	''' <summary>
	''' <para/>DB Table: <b><i>SUB_AUDIT_REGION_MASTER</i></b>
	''' <para/>Collection of SubscriptionAuditRegionMaster objects
	''' </summary>
	<Serializable(), System.ComponentModel.Description("SubscriptionAuditRegionMasters"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>
	Public Class SubscriptionAuditRegionMasters
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance of the collection and only writes Debug entries
		''' on entry to, and exit from, its members.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
		#Region "Constructors"

		''' <summary>
		''' Standard constructor.
		''' </summary>
		Public Sub New()

			MyBase.New()
		End Sub

		''' <summary>
		''' Constructor used to set the BusinessContext of this instance.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' constructor with name specified
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

			' Gives the collection a name and a parent object; InitializeClass keeps a name that
			' is already set rather than overwriting it.
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Serialization constructor
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

			' Passes the serialization data to the base, so the serializable collection can be
			' rebuilt from a stream.
			MyBase.New(info, context)
		End Sub
		#End Region

		''' <summary>
		''' This is where the object list's name and item type
		''' are initially set.
		''' </summary>
		Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
			' The default name is applied only when Name is empty, so a name that was set earlier
			' survives.
			If Name.Length = 0 Then
				Name = "SubscriptionAuditRegionMasters"
			End If
			MilerelNamespace = NamespaceEnum.SubscriptionInfo
			_List = GetType(SubscriptionAuditRegionMasters)
			' The list and item types stored here are whatever the application maps these types
			' to, so the runtime types may be different from the ones declared in this file.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(SubscriptionAuditRegionMaster)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		'''  The default Item property.
		''' </summary>
		''' <param name="nIndex">Ordinal value of item to return</param>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionAuditRegionMaster
			Get
				' An index outside the collection returns Nothing instead of throwing; with Count
				' = 3, both 3 and -1 return Nothing and only 0 to 2 return an item.
				Return If(nIndex >= 0 And nIndex < Me.Count, DirectCast(MyBase.Item(nIndex), SubscriptionAuditRegionMaster), Nothing)
			End Get
		End Property

		''' <summary>
		''' Finds a specific object in a BusinessObjectCollection. Note: The find only applies to objects which have already been expanded.
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of SubscriptionAuditRegionMaster)) As SubscriptionAuditRegionMaster
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionAuditRegionMaster))")
			' The argument is checked before Expand runs, so a missing predicate never starts a
			' load.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' Every expanded item is cast to the item type and then tested in order; the first
			' item that matches is returned, or Nothing when none match.
			Return Expand().Select(Of SubscriptionAuditRegionMaster)(Function(obj) DirectCast(obj, SubscriptionAuditRegionMaster)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Finds a selected set of objects in the collection that meet above criteira. NOTE: The find only applies to objects which have already been expanded.
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of SubscriptionAuditRegionMaster)) As List(Of SubscriptionAuditRegionMaster)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionAuditRegionMaster))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' The result is a new list and is empty when nothing matches; adding items to it or
			' removing them does not change the collection.
			Return Expand().Select(Of SubscriptionAuditRegionMaster)(Function(obj) DirectCast(obj, SubscriptionAuditRegionMaster)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Each Expand overload only narrows the base result to this collection type; if the base
		''' returned a different type, DirectCast would throw InvalidCastException.
		''' </summary>
		Overloads Function Expand() As SubscriptionAuditRegionMasters
            _logger.Debug(BusinessContext, "Executing Expand()")
			Return DirectCast(MyBase.Expand(), SubscriptionAuditRegionMasters)
		End Function

		Overloads Function Expand(ByVal newFilter As Filter) As SubscriptionAuditRegionMasters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), SubscriptionAuditRegionMasters)
		End Function

		''' <summary>
		''' The append flag is passed on unchanged, and the base decides whether the new filter's
		''' rows are added to the current contents or replace them.
		''' </summary>
		Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionAuditRegionMasters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return DirectCast(MyBase.Expand(newFilter, append), SubscriptionAuditRegionMasters)
		End Function

		''' <summary>
		''' Fills the collection, replacing any data currently in the collection, if any.
		''' </summary>
		Overridable Overloads Sub Fill(ByVal AuditAgencyCode As String, ByVal AuditRegionCode As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal AuditAgencyCode As String,ByVal AuditRegionCode As String)")
			' Resetting the filter first stops criteria from an earlier query combining with the
			' new ones. The two names added below match the schema's key properties, so each Fill
			' asks for a single agency and region pair.
			Filter.Reset()
			Filter.Add("AuditAgencyCode", AuditAgencyCode)
			Filter.Add("AuditRegionCode", AuditRegionCode)
			Fill()
		End Sub

		''' <summary>
		''' Returns Count - 1, which is the new item's index when the base adds items at the end;
		''' adding to a 4-item collection returns 4.
		''' </summary>
		Overridable Overloads Function Add(ByVal Item As SubscriptionAuditRegionMaster) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionAuditRegionMaster)")
			' MyClass binds to the inherited Add(BusinessObject) directly, so an override in a
			' derived class is not called from here.
			MyClass.Add(CType(Item, BusinessObject))
			Return Count - 1
		End Function

		''' <summary>
		''' Adds an instance to the collection
		''' </summary>
		Overridable Overloads Function Add() As SubscriptionAuditRegionMaster
            _logger.Debug(BusinessContext, "Executing Add()")
			' The base creates and adds the new instance, and this call returns it typed as the
			' item class.
			Return DirectCast(MyBase.Add(), SubscriptionAuditRegionMaster)
		End Function

		Overridable Overloads Sub Remove(ByVal Item As SubscriptionAuditRegionMaster)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionAuditRegionMaster)")
			MyBase.Remove(CType(Item, BusinessObject))
		End Sub

		''' <summary>
		''' Override for InitializeSchema
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
			Dim schema As New Schema()
			' An empty or Nothing argument falls back to the list type's full name, and the same
			' rule gives the caption a default further down.
			If (Not String.IsNullOrEmpty(strFullName)) Then
				schema.Name = strFullName
			Else
				schema.Name = _List.FullName
			End If
			If (Not String.IsNullOrEmpty(strItemCaption)) Then
				schema.ItemCaption = strItemCaption
			Else
				schema.ItemCaption = "Subscription Audit Region Master"
			End If
			schema.TableName = "SUB_AUDIT_REGION_MASTER"
			schema.UsePrimarySearchGroup = True
			schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' AddedBy and AddedOn are required audit columns, while ChangedBy and ChangedOn,
			' defined below, do not set IsRequired.
			Dim addedByProperty As New StringValuePropertyInfo
			with addedByProperty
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
				.MinLength = 0
				.MaxLength = 20
			end with
			schema.Add(addedByProperty)
			Dim addedOnProperty As New DateValuePropertyInfo
			with addedOnProperty
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			end with
			schema.Add(addedOnProperty)
			Dim auditRegionBreakCodeProperty As New StringValuePropertyInfo
			with auditRegionBreakCodeProperty
				.Name = "AuditRegionBreakCode"
				.ColumnName = "AUDIT_REGION_BREAK_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Audit Region Break"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "char"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' AuditRegionBreakCode may hold at most one character.
				.MaxLength = 1
			end with
			schema.Add(auditRegionBreakCodeProperty)
			Dim auditRegionCodeProperty As New StringValuePropertyInfo
			with auditRegionCodeProperty
				.Name = "AuditRegionCode"
				.ColumnName = "AUDIT_REGION_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Audit Region"
				.IsValueType = True
				.IsRequired = True
				' As key part 2, the region code is read-only on update, so an existing row's key
				' can't change; a different region means a new row.
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 24
			end with
			schema.Add(auditRegionCodeProperty)
			Dim changedByProperty As New StringValuePropertyInfo
			with changedByProperty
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
				.MinLength = 0
				.MaxLength = 20
			end with
			schema.Add(changedByProperty)
			Dim changedOnProperty As New DateValuePropertyInfo
			with changedOnProperty
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			end with
			schema.Add(changedOnProperty)
			' ConcurrencyId defaults to 0 and is limited to ±999999999999, which is twelve digits
			' either way.
			Dim concurrencyIdProperty As New LongValuePropertyInfo
			with concurrencyIdProperty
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
				.DefaultValue = 0
				.MinValue = -999999999999
				.MaxValue = 999999999999
			end with
			schema.Add(concurrencyIdProperty)
			Dim descriptionProperty As New StringValuePropertyInfo
			with descriptionProperty
				.Name = "Description"
				.ColumnName = "DESCR"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Description"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			end with
			schema.Add(descriptionProperty)
			Dim sortOrderProperty As New IntegerValuePropertyInfo
			with sortOrderProperty
				.Name = "SortOrder"
				.ColumnName = "SORT_ORDER"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sort Order"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SORT_ORDER"
				.AccessModifier = AccessModifiers.Public
				' SortOrder accepts only values from -999 to 999.
				.MinValue = -999
				.MaxValue = 999
			end with
			schema.Add(sortOrderProperty)
			' The agency code is key part 1 and its valid values come from AppCodeLookup, filtered
			' by the parameters Subsystem = SUB and Type = AUDIT_AGENCY. Together with the region
			' code, it identifies a row.
			Dim auditAgencyCodeProperty As New CodePropertyInfo
			with auditAgencyCodeProperty
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "AuditAgencyCode"
				.ColumnName = "AUDIT_AGENCY_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Audit Agency"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
				.Parameters.Add(New CodeParameter("Type", "AUDIT_AGENCY", False))
			end with
			schema.Add(auditAgencyCodeProperty)
			' The schema is registered only after all of its properties have been added to it.
			Me.Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		'''  Provides a collection of property information as typical .NET propertydescriptor objects
		''' </summary>
		''' <returns>PropertyDescriptorCollection</returns>
		Public Shared Overloads Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' Descriptors come from the mapped item type, not from SubscriptionAuditRegionMaster
			' itself.
			Dim t as Type = [Global].App.GetAPITypeForInterface(GetType(SubscriptionAuditRegionMaster))
			' FlattenHierarchy also finds a public static PropertyDescriptors method that the
			' mapped type inherits.
			Dim MethodInfo As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
			If MethodInfo Is Nothing Then
				' When the mapped type has no such method, TypeDescriptor reflects over its
				' properties instead.
				Return System.ComponentModel.TypeDescriptor.GetProperties(t)
			Else
				' Both Invoke arguments are Nothing: no instance is needed because the method is
				' static, and no arguments are passed.
				Return DirectCast(MethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
