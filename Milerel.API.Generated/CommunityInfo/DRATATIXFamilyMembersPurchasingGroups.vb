' A typed collection of DRATATIXFamilyMembersPurchasingGroup items, built on
' BusinessObjectCollection and mapped to the database view
' USR_VW_Y_FAMILY_MEMBERS_PURCHASING_GROUP. InitializeClass records the list and item types and
' resolves them through App.GetAPITypeForInterface, and InitializeSchema then describes each
' column, its limits and its place in a six-part key. Fill takes one value for each key column,
' loads them into the shared Filter and runs the base Fill. Find, FindAll and the Expand overloads
' wrap the base members so callers get typed results without casting.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Linq


Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo

Namespace CommunityInfo
	''' <summary>
	''' Serializable lets the collection be persisted through the SerializationInfo constructor
	''' below, and Bindable and ListBindable let data-binding designers treat it as a bindable list.
	''' </summary>
	<Serializable(),System.ComponentModel.Description("DRATATIXFamilyMembersPurchasingGroups"),System.ComponentModel.Bindable(true),System.ComponentModel.ListBindable(true)> _
	Public Class DRATATIXFamilyMembersPurchasingGroups
		Inherits Milerel.API.Core.BusinessObjectCollection

			''' <summary>
			''' One shared logger serves every instance, and most members write a Debug entry when
			''' they are called.
			''' </summary>
			Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Each constructor only forwards to the matching base constructor, so any setup that
		''' follows construction comes from the base class.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Used during deserialization; the base class restores state from info.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub


		''' <summary>
		''' Sets the name, namespace and the generic and concrete list and item types.
		''' InitializeSchema reads _List, so these fields must be set before the schema is built.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' The default name is used only when Name is empty, so a name passed to the (Name,
			' ParentObject) constructor is kept.
			If Me.Name.Length = 0 Then Me.Name = "DRATATIXFamilyMembersPurchasingGroups"
			MilerelNamespace = NamespaceEnum.CustomerInfo

			_List = GetType(DRATATIXFamilyMembersPurchasingGroups)
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(DRATATIXFamilyMembersPurchasingGroup)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub


		'****************************************

		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXFamilyMembersPurchasingGroup
			Get
				' An index outside the range gives Nothing instead of an exception. With three
				' items, indexes 0 to 2 return items, and both -1 and 3 return Nothing. The count
				' is read through the List(Of BusinessObject) view of the collection.
				If nIndex >= 0 And nIndex < CType(Me, List(Of BusinessObject)).Count Then
					Return CType(MyBase.Item(nIndex), DRATATIXFamilyMembersPurchasingGroup)
				End If
				Return Nothing
			End Get
		End Property


		''' <summary>
		''' Searches the result of Expand() rather than only the items held directly, and returns
		''' the first item the predicate accepts, or Nothing if none does.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of DRATATIXFamilyMembersPurchasingGroup)) As DRATATIXFamilyMembersPurchasingGroup
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXFamilyMembersPurchasingGroup))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' Each expanded object is cast to the item type, so an object of any other type in the
			' expansion would raise InvalidCastException here.
			Return (From obj In Me.Expand() Select CType(obj, DRATATIXFamilyMembersPurchasingGroup)).Where( _
				Function(obj As DRATATIXFamilyMembersPurchasingGroup) Match(obj)).FirstOrDefault()

		End Function


		''' <summary>
		''' Works like Find but collects every match into a new List. The list is empty, not
		''' Nothing, when nothing matches.
		''' </summary>
		Public Shadows Function FindAll(Byval Match As Predicate(Of DRATATIXFamilyMembersPurchasingGroup)) As List(Of DRATATIXFamilyMembersPurchasingGroup)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXFamilyMembersPurchasingGroup))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			Return (From obj In Me.Expand() Select CType(obj, DRATATIXFamilyMembersPurchasingGroup)).Where( _
				Function(obj As DRATATIXFamilyMembersPurchasingGroup) Match(obj)).ToList()

		End Function


		''' <summary>
		''' Shadows the base Expand so the caller gets this collection type. The cast succeeds only
		''' if the base returns an instance of this class.
		''' </summary>
		Public Shadows Function Expand() As DRATATIXFamilyMembersPurchasingGroups
			_logger.Debug(Me.BusinessContext, "Executing Expand()")

			Return CType(MyBase.Expand(), DRATATIXFamilyMembersPurchasingGroups)

		End Function


		''' <summary>
		''' Same as Expand() but passes newFilter to the base expansion.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXFamilyMembersPurchasingGroups
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

			Return CType(MyBase.Expand(newFilter), DRATATIXFamilyMembersPurchasingGroups)

		End Function

		''' <summary>
		''' The append flag is passed unchanged to the base Expand, which decides whether new
		''' results are added to the existing items.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXFamilyMembersPurchasingGroups
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			Return CType(MyBase.Expand(newFilter, append), DRATATIXFamilyMembersPurchasingGroups)
		End Function


		''' <summary>
		''' Loads the rows that match one full key. The filter entries are added in KeyPosition
		''' order: EffectiveBeginDate 1, MasterCustomerId 2, PurchasingGroup 3,
		''' RelatedMasterCustomerId 4, RelatedSubCustomerId 5 and SubCustomerId 6.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal EffectiveBeginDate As Date, ByVal MasterCustomerId As String, ByVal PurchasingGroup As String, ByVal RelatedMasterCustomerId As String, ByVal RelatedSubCustomerId As Integer, ByVal SubCustomerId As Integer)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal EffectiveBeginDate As Date,ByVal MasterCustomerId As String,ByVal PurchasingGroup As String,ByVal RelatedMasterCustomerId As String,ByVal RelatedSubCustomerId As Integer,ByVal SubCustomerId As Integer)")

			' Clears earlier criteria so they are not combined with the six key values below.
			Filter.Reset()
			Filter.Add("EffectiveBeginDate", EffectiveBeginDate)
			Filter.Add("MasterCustomerId", MasterCustomerId)
			Filter.Add("PurchasingGroup", PurchasingGroup)
			Filter.Add("RelatedMasterCustomerId", RelatedMasterCustomerId)
			Filter.Add("RelatedSubCustomerId", RelatedSubCustomerId)
			Filter.Add("SubCustomerId", SubCustomerId)
			' The parameterless Fill runs against the Filter just built.
			Fill()
		End Sub

		''' <summary>
		''' Appends straight to the underlying list, bypassing MyBase.Add, and does not check for
		''' duplicates. It returns the new item's index: if the list held 3 items, the count becomes
		''' 4 and the method returns 3.
		''' </summary>
		Public Overridable Function Add(ByVal Item As DRATATIXFamilyMembersPurchasingGroup) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXFamilyMembersPurchasingGroup)")
			CType(Me, List(Of BusinessObject)).Add(Item)
			Return CType(Me, List(Of BusinessObject)).Count - 1
	    	
		End Function

		''' <summary>
		''' Lets the base class create and attach a new item, then returns it cast to the item type.
		''' </summary>
		Public Overridable Function Add() As DRATATIXFamilyMembersPurchasingGroup
			_logger.Debug(Me.BusinessContext, "Executing Add()")

			Return CType(MyBase.Add(), DRATATIXFamilyMembersPurchasingGroup)
		End Function

		''' <summary>
		''' Removal is handled entirely by the base Remove.
		''' </summary>
		Public Overridable Sub Remove(ByVal Item As DRATATIXFamilyMembersPurchasingGroup)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXFamilyMembersPurchasingGroup)")
			MyBase.Remove(Item)
		End Sub

		'****************************************
		'Schema definition
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			' Builds one Schema that maps each property to a column of the view, then registers it
			' in Schemas. The optional arguments override the schema name and caption.
			_logger.Debug("Entering InitializeSchema")

			Dim objSchema As New Schema
			' Without an explicit name, the schema takes the full type name stored in _List by
			' InitializeClass.
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If
			'If we have been passed an explicit name to use for the ItemCaption (generally by a generated class calling this function), use that
			' Otherwise, use the generation caption
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Cmt View Y Family Members Purchasing Group"
			End If
			' The schema is marked as a view, not a table.
			objSchema.TableName = "USR_VW_Y_FAMILY_MEMBERS_PURCHASING_GROUP"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

			' OrganizationId and OrganizationUnitId have no KeyPosition, so they are not part of
			' the key that Fill filters on. Both are limited to 8 characters and stored in upper
			' case.
			Dim propOrganizationId As New StringValuePropertyInfo
			With propOrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Id"
	        	.IsValueType = True
				.MinLength = 0
				.MaxLength = 8
	        	.IsNumberGeneratedUpfront = False
	        	.Unicode = False
	        	.Capitalization = CapitalizationRuleEnum.UpperCase
	        	.TypeRef = "ORG"
	        	.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(propOrganizationId)

			Dim propOrganizationUnitId As New StringValuePropertyInfo
			With propOrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
	        	.IsValueType = True
				.MinLength = 0
				.MaxLength = 8
	        	.IsNumberGeneratedUpfront = False
	        	.Unicode = False
	        	.Capitalization = CapitalizationRuleEnum.UpperCase
	        	.TypeRef = "ORG"
	        	.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(propOrganizationUnitId)

			Dim propMasterCustomerId As New StringValuePropertyInfo
			With propMasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
	        	.IsValueType = True
				' Second key column.
				.KeyPosition = 2
				.MinLength = 0
				' The maximum length comes from the cached CUS application parameter
				' CUSTOMER_ID_LENGTH, which is read each time the schema is built, each time with
				' a new BusinessContext.
				.MaxLength = CachedApplicationParameter.GetCachedData(new BusinessContext(),"CUS", "CUSTOMER_ID_LENGTH").ParameterValue
	        	.IsNumberGeneratedUpfront = False
	        	.Unicode = False
	        	.Capitalization = CapitalizationRuleEnum.UpperCase
	        	.TypeRef = "CUSTOMER_ID"
	        	.AccessModifier = AccessModifiers.Public

			            End With
			objSchema.Add(propMasterCustomerId)

			Dim propSubCustomerId As New IntegerValuePropertyInfo
			With propSubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(System.Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Subcustomer Id"
	        	.IsValueType = True
				' Sixth and last key column.
				.KeyPosition = 6
				' Subcustomer numbers are kept within 0 to 999.
				.MinValue = 0
				.MaxValue = 999
	        	.IsNumberGeneratedUpfront = False
	        	.Unicode = False
	        	.TypeRef = "SUB_SEQUENCE"
	        	.AccessModifier = AccessModifiers.Public

			            End With
			objSchema.Add(propSubCustomerId)

			Dim propRelatedMasterCustomerId As New StringValuePropertyInfo
			With propRelatedMasterCustomerId
				.Name = "RelatedMasterCustomerId"
				.ColumnName = "RELATED_MASTER_CUSTOMER_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Related Master Customer Id"
	        	.IsValueType = True
				' Fourth key column. Its length limit comes from the same cached parameter as
				' MasterCustomerId.
				.KeyPosition = 4
				.MinLength = 0
				.MaxLength = CachedApplicationParameter.GetCachedData(new BusinessContext(),"CUS", "CUSTOMER_ID_LENGTH").ParameterValue
	        	.IsNumberGeneratedUpfront = False
	        	.Unicode = False
	        	.Capitalization = CapitalizationRuleEnum.UpperCase
	        	.TypeRef = "CUSTOMER_ID"
	        	.AccessModifier = AccessModifiers.Public

			            End With
			objSchema.Add(propRelatedMasterCustomerId)

			Dim propRelatedSubCustomerId As New IntegerValuePropertyInfo
			With propRelatedSubCustomerId
				.Name = "RelatedSubCustomerId"
				.ColumnName = "RELATED_SUB_CUSTOMER_ID"
				.Type = GetType(System.Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Related Subcustomer Id"
	        	.IsValueType = True
				' Fifth key column, with the same 0 to 999 range as SubCustomerId.
				.KeyPosition = 5
				.MinValue = 0
				.MaxValue = 999
	        	.IsNumberGeneratedUpfront = False
	        	.Unicode = False
	        	.TypeRef = "SUB_SEQUENCE"
	        	.AccessModifier = AccessModifiers.Public

			            End With
			objSchema.Add(propRelatedSubCustomerId)

			Dim propRelatedName As New StringValuePropertyInfo
			With propRelatedName
				.Name = "RelatedName"
				.ColumnName = "RELATED_NAME"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Related Name"
	        	.IsValueType = True
				.MinLength = 0
				.MaxLength = 80
	        	.IsNumberGeneratedUpfront = False
	        	.Unicode = False
	        	.TypeRef = "FULL_NAME"
	        	.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(propRelatedName)

			' Age is held as a Unicode string of up to 30 characters, not as a number, so numeric
			' comparisons need a conversion first.
			Dim propAge As New StringValuePropertyInfo
			With propAge
				.Name = "Age"
				.ColumnName = "AGE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Age"
	        	.IsValueType = True
				.MinLength = 0
				.MaxLength = 30
	        	.IsNumberGeneratedUpfront = False
	        	.Unicode = True
	        	.TypeRef = "nvarchar"
	        	.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(propAge)

			' ActiveFlag and Active are separate one-character columns with identical limits.
			Dim propActiveFlag As New StringValuePropertyInfo
			With propActiveFlag
				.Name = "ActiveFlag"
				.ColumnName = "ACTIVE_FLAG"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Active Flag"
	        	.IsValueType = True
				.MinLength = 0
				.MaxLength = 1
	        	.IsNumberGeneratedUpfront = False
	        	.Unicode = False
	        	.TypeRef = "varchar"
	        	.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(propActiveFlag)

			Dim propActive As New StringValuePropertyInfo
			With propActive
				.Name = "Active"
				.ColumnName = "ACTIVE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Active"
	        	.IsValueType = True
				.MinLength = 0
				.MaxLength = 1
	        	.IsNumberGeneratedUpfront = False
	        	.Unicode = False
	        	.TypeRef = "varchar"
	        	.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(propActive)

			Dim propEffectiveBeginDate As New DateValuePropertyInfo
			With propEffectiveBeginDate
				.Name = "EffectiveBeginDate"
				.ColumnName = "EFFECTIVE_BEGIN_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Effective Begin Date"
	        	.IsValueType = True
				' First key column. It is a date, so Fill needs an exact Date value for it.
				.KeyPosition = 1
	        	.IsNumberGeneratedUpfront = False
	        	.Unicode = False
	        	.TypeRef = "datetime"
	        	.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(propEffectiveBeginDate)

			' A code property whose values come from the CRM lookup
			' CustomerRelationshipCodeListLookup. It has no KeyPosition.
			Dim propReciprocalCode As New CodePropertyInfo
			With propReciprocalCode
				.LookupType = LookupEnums.LookupConfigType.CRM
				.LookupName = "CustomerRelationshipCodeListLookup"
				.Name = "ReciprocalCode"
				.ColumnName = "RECIPROCAL_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Reciprocal Code"
	        	.IsValueType = True
	        	.Unicode = False
	        	.TypeRef = "CODE_CODE"
	        	.AccessModifier = AccessModifiers.Public
				' Passes RELATIONSHIP_TYPE with the value FAMILY to the lookup.
				.Parameters.Add(New CodeParameter("RELATIONSHIP_TYPE", "FAMILY", False))
			End With
			objSchema.Add(propReciprocalCode)

			Dim propPurchasingGroup As New CodePropertyInfo
			With propPurchasingGroup
				.LookupType = LookupEnums.LookupConfigType.CRM
				.LookupName = "PurchasingGroupLookup"
				.Name = "PurchasingGroup"
				.ColumnName = "PURCHASING_GROUP"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Purchasing Group"
	        	.IsValueType = True
				' Third key column, also backed by a CRM code lookup.
				.KeyPosition = 3
	        	.Unicode = False
	        	.TypeRef = "CODE_CODE"
	        	.AccessModifier = AccessModifiers.Public

			            End With
			objSchema.Add(propPurchasingGroup)

			' The finished schema becomes available only after this Add, once every property has
			' been attached.
			Schemas.Add(objSchema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub


		''' <summary>
		''' Returns property descriptors for the concrete item type. If that type has a public
		''' static PropertyDescriptors method, including one inherited, because of FlattenHierarchy,
		''' that method supplies the descriptors. Otherwise TypeDescriptor reflects over the type.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim APIType as system.Type = App.GetAPITypeForInterface(getType(DRATATIXFamilyMembersPurchasingGroup))
			Dim MI As System.Reflection.MethodInfo = APIType.GetMethod("PropertyDescriptors", Global.System.Reflection.BindingFlags.Static Or Global.System.Reflection.BindingFlags.Public Or Global.System.Reflection.BindingFlags.FlattenHierarchy)
			If MI is nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(APIType)
			Else
				' The method is static, so it is invoked with no target and no arguments.
				Return MI.Invoke(Nothing, Nothing)
			End If
		End Function 'PropertyDescriptors

	End Class 'DRATATIXFamilyMembersPurchasingGroups

End Namespace
