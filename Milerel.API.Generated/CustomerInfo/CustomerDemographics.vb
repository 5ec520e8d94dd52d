' A typed collection of customer demographic records, layered over BusinessObjectCollection.
' InitializeClass records the interface types for the list and the item and resolves each to a
' concrete API type through Global.App. InitializeSchema then describes how every item property
' maps to a column of the CUS_DEMOGRAPHIC table, including key, range, length and code-lookup
' settings. The query members (Find, FindAll, Expand, Fill) and the Add and Remove members pass
' through to the base collection and return results typed to the demographic item. The shared
' PropertyDescriptors function gives binding code the item's property list by reflecting on the
' resolved concrete item type.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace CustomerInfo
	''' <summary>
	''' Serializable works with the SerializationInfo constructor below, and the Bindable and
	''' ListBindable attributes mark the collection for ComponentModel data binding.
	''' </summary>
	<Serializable()>
	<Description("CustomerDemographics")>
	<Bindable(True)>
	<ListBindable(True)>
	Public Class CustomerDemographics
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger shared by every instance; methods use it for entry, exit and execution trace
		''' messages.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		''' <summary>
		''' Each constructor only forwards its arguments to the matching base constructor, and none
		''' adds setup of its own.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub

		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor: together with the Serializable attribute it lets an
		''' instance be rebuilt from serialized state by the base class.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' A Name that is already set is kept, and only an empty one gets the default. _List must
		''' be set here before InitializeSchema runs, because that method reads _List.FullName when
		''' it is given no name.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			If Me.Name.Length = 0 Then
				Me.Name = "CustomerDemographics"
			End If
			Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.CustomerInfo
			' _List and _Item hold the interface-level types, while _ListType and _ItemType hold
			' the concrete types Global.App resolves from them.
			_List = GetType(CustomerDemographics)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(CustomerDemographic)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Shadows the base indexer to return a typed item, and returns Nothing rather than
		''' throwing when the index is out of range. For example, with Count 3, indexes 3 and -1
		''' both yield Nothing, while index 2 yields the last item.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerDemographic
			Get
				If nIndex >= 0 And nIndex < MyBase.Count Then
					Return CType(MyBase.Item(nIndex), CustomerDemographic)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Rejects a null predicate up front. It then searches the result of Expand() rather than
		''' the current contents and returns the first item the predicate accepts, or Nothing when
		''' none does.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of CustomerDemographic)) As CustomerDemographic
			_logger.Debug(MyBase.BusinessContext, "Executing Find(Match As Predicate(Of CustomerDemographic))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Dim o As CustomerDemographics = Expand()
			Return (From obj As CustomerDemographic In o Where Match(obj)).FirstOrDefault
		End Function

		''' <summary>
		''' Same search as Find, but it collects every match into a new List, which is empty when
		''' nothing matches. Adding to or removing from that list does not change this collection.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of CustomerDemographic)) As List(Of CustomerDemographic)
			_logger.Debug(MyBase.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerDemographic))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Dim o As CustomerDemographics = Expand()
			Return (From obj As CustomerDemographic In o Where Match(obj)).ToList
		End Function

		''' <summary>
		''' These Expand overloads only log, then return the base result typed as this collection,
		''' so callers such as Find and FindAll can enumerate CustomerDemographic items.
		''' </summary>
		Public Shadows Function Expand() As CustomerDemographics
			_logger.Debug(MyBase.BusinessContext, "Executing Expand()")
			Return MyBase.Expand
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerDemographics
			_logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' The append flag is passed through unchanged; its effect is decided in the base Expand.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerDemographics
			_logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function

		''' <summary>
		''' Reset clears any earlier criteria, so the fill is narrowed by this one id alone. The id
		''' is added under the property name CustomerDemographicId, not the column name, as text;
		''' for example 42 becomes "42". The parameterless Fill then loads using that filter.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal CustomerDemographicId As Long)
			_logger.Debug(MyBase.BusinessContext, "Executing Fill(ByVal CustomerDemographicId As Long)")

			MyBase.Filter.Reset()
			MyBase.Filter.Add("CustomerDemographicId", CStr(CustomerDemographicId))

			Fill()
		End Sub

		''' <summary>
		''' Returns Count - 1 after the base add, which is the new item's position when the base
		''' appends at the end. For example, with two items already present, it returns 2.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerDemographic) As Integer
			_logger.Debug(MyBase.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerDemographic)")
			MyBase.Add(Item)
			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' The base creates and adds the new item, and this overload hands it back typed as
		''' CustomerDemographic.
		''' </summary>
		Public Overridable Shadows Function Add() As CustomerInfo.CustomerDemographic
			_logger.Debug(MyBase.BusinessContext, "Executing Add()")
			Return MyBase.Add()
		End Function

		Public Overridable Sub Remove(ByVal Item As CustomerInfo.CustomerDemographic)
			_logger.Debug(MyBase.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerDemographic)")
			MyBase.Remove(Item)
		End Sub


		''' <summary>
		''' Builds one Schema describing every item property and adds it to Schemas, so each call
		''' adds another Schema. The optional arguments override the schema name and item caption;
		''' when they are empty, _List.FullName and "Customer Demographic" are used instead.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			Dim objSchema As New Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Customer Demographic"
			End If

			objSchema.TableName = "CUS_DEMOGRAPHIC"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.BaseTable
			' The record id is the only property with a KeyPosition, so the key has a single
			' column. It is auto-numbered but not generated upfront, and its range is 0 to
			' 999999999999, which fits in a Long.
			Dim propertyCustomerDemographicId As New LongValuePropertyInfo

			With propertyCustomerDemographicId
				.Name = "CustomerDemographicId"
				.ColumnName = "CUS_DEMOGRAPHIC_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Demographic ID"
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.PropertySequenceNumber = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(propertyCustomerDemographicId)
			Dim propertyMasterCustomerId As New StringValuePropertyInfo

			With propertyMasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Customer ID"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The maximum customer id length comes from a cached application parameter read
				' while the schema is built, using a fresh BusinessContext. CInt throws if that
				' parameter value is not numeric.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			objSchema.Add(propertyMasterCustomerId)

			Dim propertySubCustomerId As New IntegerValuePropertyInfo

			With propertySubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

				' The sub id is limited to the range 0 to 999.
				.MinValue = 0
				.MaxValue = 999
			End With
			objSchema.Add(propertySubCustomerId)

			Dim propertyUserD1 As New DateValuePropertyInfo

			With propertyUserD1
				.Name = "UserD1"
				.ColumnName = "USER_D1"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Begin Date"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(propertyUserD1)

			' Unlike the begin date UserD1, the end date does not set IsRequired.
			Dim propertyUserD2 As New DateValuePropertyInfo

			With propertyUserD2
				.Name = "UserD2"
				.ColumnName = "USER_D2"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "End Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(propertyUserD2)

			Dim propertyUserN1 As New LongValuePropertyInfo

			With propertyUserN1
				.Name = "UserN1"
				.ColumnName = "USER_N1"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(propertyUserN1)

			Dim propertyComments As New StringValuePropertyInfo

			With propertyComments
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Comments are capped at 2000 characters.
				.MaxLength = 2000
			End With
			objSchema.Add(propertyComments)

			' These are the audit columns ADDOPER, ADDDATE, MODOPER and MODDATE. Of the four, only
			' AddedBy is marked required, and both user-id fields are capped at 20 characters.
			Dim propertyAddedBy As New StringValuePropertyInfo

			With propertyAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			objSchema.Add(propertyAddedBy)

			Dim propertyAddedOn As New DateValuePropertyInfo

			With propertyAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(propertyAddedOn)

			Dim propertyChangedBy As New StringValuePropertyInfo

			With propertyChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			objSchema.Add(propertyChangedBy)

			Dim propertyChangedOn As New DateValuePropertyInfo

			With propertyChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(propertyChangedOn)

			' The concurrency id uses the same 0 to 999999999999 range as the record id.
			Dim propertyConcurrencyId As New LongValuePropertyInfo

			With propertyConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(propertyConcurrencyId)

			' A code property resolved through the AppCodeLookup configuration, with fixed
			' Subsystem "CUS" and Type "DEMOGRAPHIC" parameters flagged False.
			' PropertySequenceNumber runs 1, 2, 3 across the id, this code and the subcode.
			Dim propertyDemographicCode As New CodePropertyInfo

			With propertyDemographicCode
				.LookupType = Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
					.Name = "DemographicCode"
					.ColumnName = "DEMOGRAPHIC_CODE"
					.Type = GetType(String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
					.Caption = "Demographics"
					.IsValueType = True
					.IsRequired = True
					.PropertySequenceNumber = 2
					.IsAvailableforAdvancedSearch = True
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New CodeParameter("Type", "DEMOGRAPHIC", False))
			End With
			objSchema.Add(propertyDemographicCode)

			' Has the same fixed Subsystem and Type parameters as DemographicCode, plus an extra
			' Code parameter. Unlike the fixed values, that parameter carries the name of the
			' DemographicCode property and is flagged True.
			Dim propertyDemographicSubcode As New CodePropertyInfo

			With propertyDemographicSubcode
				.LookupType = Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppSubcodeLookup"
					.Name = "DemographicSubcode"
					.ColumnName = "DEMOGRAPHIC_SUBCODE"
					.Type = GetType(String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
					.Caption = "Sub-Demographics"
					.IsValueType = True
					.IsRequired = True
					.PropertySequenceNumber = 3
					.IsAvailableforAdvancedSearch = True
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Code", "DemographicCode", True))
				.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New CodeParameter("Type", "DEMOGRAPHIC", False))
			End With
			objSchema.Add(propertyDemographicSubcode)

			' Unlike every other property in this schema, this one sets no ColumnName and no
			' Caption.
			Dim propertySelectConnectionForWalker As New BooleanValuePropertyInfo

			With propertySelectConnectionForWalker
				.Name = "SelectConnectionForWalker"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(propertySelectConnectionForWalker)

			Me.Schemas.Add(objSchema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Resolves the concrete item type and looks for a public static PropertyDescriptors
		''' method, including inherited ones because of FlattenHierarchy. If it finds one, it
		''' invokes it with no instance and no arguments and returns its result. Otherwise it falls
		''' back to TypeDescriptor.GetProperties on that concrete type.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerDemographic))
			Dim method As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
			If method Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
			Else
				Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class
End Namespace
