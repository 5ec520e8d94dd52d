' Holds a typed collection of subscription qualification master records on top of the framework's
' BusinessObjectCollection. InitializeClass binds the collection to the SubscriptionQualMaster
' item type and its mapped concrete types. InitializeSchema describes the backing table: its
' columns, a four-part key, code lookups and a product relationship. Most members pass through to
' the base class and cast the result back to the typed collection or item. Fill turns four key
' values into filter criteria before loading, and Find/FindAll run a predicate in memory over what
' Expand returns.
Imports System.Linq
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports System.Reflection
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.API.Generated.GlobalDataCacheInfo

Namespace SubscriptionInfo
	''' <summary>
	''' Serializable pairs with the (SerializationInfo, StreamingContext) constructor so instances
	''' can be serialized. Bindable and ListBindable mark the collection for data-binding designers.
	''' </summary>
	<Serializable(), _
		Description("SubscriptionQualMasters"), Bindable(True), ListBindable(True)> _
	Public Class SubscriptionQualMasters
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance; each public member writes a Debug line on entry,
		''' mostly tagged with the instance's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Parameterless constructor; all setup is left to the base class.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes user and organization identity to the base so the collection is created for that
		''' user, organization and organization unit.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Creates the collection as a named child of ParentObject; the name given here survives
		''' InitializeClass, which only replaces an empty name.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.new(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor with the signature .NET serialization formatters call; all
		''' state goes straight to the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Keeps any name already set and only fills in the class name when Name is empty. Then it
		''' records the list and item interface types together with the concrete types the
		''' application maps them to.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			If (Me.Name.Length = 0) Then
				Me.Name = "SubscriptionQualMasters"
			End If

			Me.MilerelNameSpace = TIMSS.Enumerations.NamespaceEnum.SubscriptionInfo
			' _List holds the collection interface type; InitializeSchema uses its FullName as the
			' default schema name.
			_List = GetType(SubscriptionQualMasters)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(SubscriptionQualMaster)
			' _ItemType is whatever concrete class [Global].App registers for
			' SubscriptionQualMaster, which may differ from the interface type itself.
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes 0 to 2
		''' return items, while -1 or 3 return Nothing, so callers must check for Nothing.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionQualMaster
			Get
				If (nIndex >= 0 And nIndex < Me.Count) Then
					Return CType(MyBase.Item(nIndex), SubscriptionQualMaster)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Checks Match before doing any work, so a missing predicate throws ArgumentNullException
		''' without expanding. Returns the first matching item in collection order, or Nothing when
		''' no item matches.
		''' </summary>
		Public Function Find(Match As Predicate(Of SubscriptionQualMaster)) As SubscriptionQualMaster
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionQualMaster))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' The search runs over the collection returned by Expand, not only the items currently
			' held in Me.
			Dim list As SubscriptionQualMasters = Me.Expand()
			Return list.Select(Function(obj) CType(obj, SubscriptionQualMaster)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Same null check and expansion as Find, but it collects every match into a new List. When
		''' nothing matches, the result is an empty list, not Nothing.
		''' </summary>
		Public Function FindAll(Match As Predicate(Of SubscriptionQualMaster)) As List(Of SubscriptionQualMaster)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionQualMaster))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Dim list As SubscriptionQualMasters = Me.Expand()
			Return list.Select(Function(obj) CType(obj, SubscriptionQualMaster)).Where(Function(obj) Match.Invoke(obj)).ToList()
		End Function

		''' <summary>
		''' Shadows hides the base Expand, so a caller holding this object through a
		''' BusinessObjectCollection reference gets the untyped base method. The CType throws
		''' InvalidCastException if the base returns an object that is not a
		''' SubscriptionQualMasters.
		''' </summary>
		Public Shadows Function Expand() As SubscriptionQualMasters
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), SubscriptionQualMasters)
		End Function

		''' <summary>
		''' Typed pass-through that hands newFilter to the base Expand unchanged.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As SubscriptionQualMasters
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), SubscriptionQualMasters)
		End Function

		''' <summary>
		''' The append flag goes to the base as-is; this method adds no logic of its own.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionQualMasters
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), SubscriptionQualMasters)
		End Function

		''' <summary>
		''' Loads records by the full key. The four filter names match the schema properties with
		''' KeyPosition 1 to 4, in that order.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal ProductId As Long, ByVal QualificationDate As Date)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal ProductId As Long,ByVal QualificationDate As Date)")
			' Reset clears earlier criteria so they cannot narrow this load; without it, filters
			' from a previous Fill would stay in effect.
			Me.Filter.Reset()
			Me.Filter.Add("MasterCustomerId", MasterCustomerId)
			' Non-string keys become text with CStr. For example, SubCustomerId 0 becomes "0" and
			' ProductId 12345 becomes "12345". CStr on QualificationDate uses the current
			' culture's date format.
			Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
			Me.Filter.Add("ProductId", CStr(ProductId))
			Me.Filter.Add("QualificationDate", CStr(QualificationDate))
			' Runs the parameterless Fill after the filter has been set up through Me.Filter.
			Me.Fill()
		End Sub

		''' <summary>
		''' Returns Count - 1 after the base add. That is the new item's index when the base appends
		''' at the end; adding to a 2-item collection returns 2.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As SubscriptionQualMaster) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionQualMaster)")
			MyBase.Add(CType(Item, BusinessObject))
			Return Me.Count - 1
		End Function

		''' <summary>
		''' The base creates the new item; this method only casts it to the typed item.
		''' </summary>
		Public Overridable Shadows Function Add() As SubscriptionQualMaster
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), SubscriptionQualMaster)
		End Function

		''' <summary>
		''' Typed wrapper; removal itself is done by the base collection.
		''' </summary>
		Public Overridable Sub Remove(ByVal Item As SubscriptionQualMaster)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionQualMaster)")
			MyBase.Remove(CType(Item, BusinessObject))
		End Sub

		''' <summary>
		''' Builds a single Schema describing SUB_QUAL_MASTER and registers it on Schemas. Name and
		''' caption arguments that are empty or Nothing fall back to _List.FullName and
		''' "Subscription Qual Master".
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim oSchema As New Schema
			If (Not (String.IsNullOrEmpty(strFullName))) Then
				oSchema.Name = strFullName
			Else
				oSchema.Name = _List.FullName
			End If
			If (Not (String.IsNullOrEmpty(strItemCaption))) Then
				oSchema.ItemCaption = strItemCaption
			Else
				oSchema.ItemCaption = "Subscription Qual Master"
			End If
			oSchema.TableName = "SUB_QUAL_MASTER"
			' The schema maps to a database table rather than another kind of database object.
			oSchema.UsePrimarySearchGroup = true
			oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' Audit columns come first. Only AddedBy is marked required; AddedBy and ChangedBy
			' share the USER_ID type with a 20-character limit.
			Dim property_AddedBy As New StringValuePropertyInfo
			With property_AddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = true
				.IsRequired = true
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20

			End With
			oSchema.Add(property_AddedBy)

			Dim property_AddedOn As New DateValuePropertyInfo
			With property_AddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = true
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

			End With
			oSchema.Add(property_AddedOn)

			Dim property_ChangedBy As New StringValuePropertyInfo
			With property_ChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = true
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20

			End With
			oSchema.Add(property_ChangedBy)

			Dim property_ChangedOn As New DateValuePropertyInfo
			With property_ChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = true
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

			End With
			oSchema.Add(property_ChangedOn)

			' ConcurrencyId accepts 0 to 999999999999, a range of up to twelve digits.
			Dim property_ConcurrencyId As New LongValuePropertyInfo
			With property_ConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = true
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999

			End With
			oSchema.Add(property_ConcurrencyId)

			' MasterCustomerId is key part 1. The full key is MasterCustomerId (1), SubCustomerId
			' (2), ProductId (3) and QualificationDate (4).
			Dim property_MasterCustomerId As New StringValuePropertyInfo
			With property_MasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Customer ID"
				.IsValueType = true
				.IsRequired = true
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The maximum length comes from the cached CUS/CUSTOMER_ID_LENGTH application
				' parameter, read through a new BusinessContext whenever the schema is built. CInt
				' throws if that parameter value is not numeric.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)

			End With
			oSchema.Add(property_MasterCustomerId)

			' OrganizationId and OrganizationUnitId both use the ORG type and allow 0 to 8
			' characters.
			Dim property_OrganizationId As New StringValuePropertyInfo
			With property_OrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = true
				.IsRequired = true
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8

			End With
			oSchema.Add(property_OrganizationId)

			Dim property_OrganizationUnitId As New StringValuePropertyInfo
			With property_OrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Org Unit"
				.IsValueType = true
				.IsRequired = true
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8

			End With
			oSchema.Add(property_OrganizationUnitId)

			' ParentProduct and ProductCode share the PRODUCT_CODE type and a 24-character limit;
			' both are required.
			Dim property_ParentProduct As New StringValuePropertyInfo
			With property_ParentProduct
				.Name = "ParentProduct"
				.ColumnName = "PARENT_PRODUCT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Parent Product"
				.IsValueType = true
				.IsRequired = true
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24

			End With
			oSchema.Add(property_ParentProduct)

			Dim property_PersonalInfo As New StringValuePropertyInfo
			With property_PersonalInfo
				.Name = "PersonalInfo"
				.ColumnName = "PERSONAL_INFO"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Personal Info"
				.IsValueType = true
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 100

			End With
			oSchema.Add(property_PersonalInfo)

			Dim property_ProductCode As New StringValuePropertyInfo
			With property_ProductCode
				.Name = "ProductCode"
				.ColumnName = "PRODUCT_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product Code"
				.IsValueType = true
				.IsRequired = true
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24

			End With
			oSchema.Add(property_ProductCode)

			' ProductId is key part 3. It has the same 0 to 999999999999 range as ConcurrencyId,
			' and ProductInfo joins on it below.
			Dim property_ProductId As New LongValuePropertyInfo
			With property_ProductId
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product ID"
				.IsValueType = true
				.IsRequired = true
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999

			End With
			oSchema.Add(property_ProductId)

			' QualificationBatch is required and limited to 10 characters of the BATCH_ID type.
			Dim property_QualificationBatch As New StringValuePropertyInfo
			With property_QualificationBatch
				.Name = "QualificationBatch"
				.ColumnName = "QUALIFICATION_BATCH"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Qualification Batch"
				.IsValueType = true
				.IsRequired = true
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "BATCH_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 10

			End With
			oSchema.Add(property_QualificationBatch)

			' QualificationDate is key part 4 and cannot be changed on update, so a stored record
			' keeps its key date.
			Dim property_QualificationDate As New DateValuePropertyInfo
			With property_QualificationDate
				.Name = "QualificationDate"
				.ColumnName = "QUALIFICATION_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Qualification Date"
				.IsValueType = true
				.IsRequired = true
				.IsReadOnly.OnUpdate = true
				.KeyPosition = 4
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The default is the server's current date with the time removed. It is evaluated
				' once, when the schema is built, not each time a record is created.
				.DefaultValue = [Global].App.ServerDateTime.Date

			End With
			oSchema.Add(property_QualificationDate)

			Dim property_ResponderName As New StringValuePropertyInfo
			With property_ResponderName
				.Name = "ResponderName"
				.ColumnName = "RESPONDER_NAME"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Responder"
				.IsValueType = true
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "FULL_NAME"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 80

			End With
			oSchema.Add(property_ResponderName)

			' SubCustomerId is key part 2, limited to 0 to 999.
			Dim property_SubCustomerId As New IntegerValuePropertyInfo
			With property_SubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = true
				.IsRequired = true
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = false
				.Unicode = false
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999

			End With
			oSchema.Add(property_SubCustomerId)

			' AuditAgencyCode is the only code property that uses the AppCode lookup, scoped by
			' both Subsystem SUB and Type AUDIT_AGENCY. The other code properties use custom
			' lookups filtered by Type alone.
			Dim property_AuditAgencyCode As New CodePropertyInfo
			With property_AuditAgencyCode
				.LookupType = LookupEnums.LookupConfigType.AppCode
				.LookupName = "AppCodeLookup"
				.Name = "AuditAgencyCode"
				.ColumnName = "AUDIT_AGENCY_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Audit Agency"
				.IsValueType = true
				.Unicode = false
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "SUB", false))
				.Parameters.Add(New CodeParameter("Type", "AUDIT_AGENCY", false))
			End With
			oSchema.Add(property_AuditAgencyCode)

			' CompanySizeCode, IndustryCode, JobFunctionCode, JobTitleCode,
			' QualificationSourceCode and SicCode all use SubQualificationSectionLookup and differ
			' only in their Type parameter.
			Dim property_CompanySizeCode As New CodePropertyInfo
			With property_CompanySizeCode
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "SubQualificationSectionLookup"
				.Name = "CompanySizeCode"
				.ColumnName = "COMPANY_SIZE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Company Size"
				.IsValueType = true
				.Unicode = false
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "COMPANY_SIZE", false))
			End With
			oSchema.Add(property_CompanySizeCode)

			Dim property_IndustryCode As New CodePropertyInfo
			With property_IndustryCode
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "SubQualificationSectionLookup"
				.Name = "IndustryCode"
				.ColumnName = "INDUSTRY_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Industry"
				.IsValueType = true
				.Unicode = false
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "INDUSTRY", false))
			End With
			oSchema.Add(property_IndustryCode)

			Dim property_JobFunctionCode As New CodePropertyInfo
			With property_JobFunctionCode
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "SubQualificationSectionLookup"
				.Name = "JobFunctionCode"
				.ColumnName = "JOB_FUNCTION_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Job Function"
				.IsValueType = true
				.Unicode = false
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "JOB_FUNCTION", false))
			End With
			oSchema.Add(property_JobFunctionCode)

			Dim property_JobTitleCode As New CodePropertyInfo
			With property_JobTitleCode
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "SubQualificationSectionLookup"
				.Name = "JobTitleCode"
				.ColumnName = "JOB_TITLE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Job Title"
				.IsValueType = true
				.Unicode = false
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "JOB_TITLE", false))
			End With
			oSchema.Add(property_JobTitleCode)

			' QualificationMethodCode uses the option lookup, not the section lookup. Along with
			' QualificationSourceCode, it is one of the two required code properties.
			Dim property_QualificationMethodCode As New CodePropertyInfo
			With property_QualificationMethodCode
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "SubQualificationSectionOptionLookup"
				.Name = "QualificationMethodCode"
				.ColumnName = "QUALIFICATION_METHOD_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Qualification Method"
				.IsValueType = true
				.IsRequired = true
				.Unicode = false
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Unlike the literal parameters, this one is flagged True, and its value is the
				' name of the QualificationSourceCode property rather than a code. The method
				' lookup is therefore configured in terms of that sibling field.
				.Parameters.Add(New CodeParameter("OPTION_2", "QualificationSourceCode", true))
				.Parameters.Add(New CodeParameter("Type", "QUALIFICATION_METHOD", false))
			End With
			oSchema.Add(property_QualificationMethodCode)

			Dim property_QualificationSourceCode As New CodePropertyInfo
			With property_QualificationSourceCode
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "SubQualificationSectionLookup"
				.Name = "QualificationSourceCode"
				.ColumnName = "QUALIFICATION_SOURCE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Qualification Source"
				.IsValueType = true
				.IsRequired = true
				.Unicode = false
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "QUALIFICATION_SOURCE", false))
			End With
			oSchema.Add(property_QualificationSourceCode)

			Dim property_SicCode As New CodePropertyInfo
			With property_SicCode
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "SubQualificationSectionLookup"
				.Name = "SicCode"
				.ColumnName = "SIC_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "SIC Code"
				.IsValueType = true
				.Unicode = false
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "SIC", false))
			End With
			oSchema.Add(property_SicCode)

			' ProductInfo links each record to at most one Product, as a Prerequisite relationship
			' with zero or one occurrences.
			Dim property_ProductInfo As New ListPropertyInfo
			With property_ProductInfo
				.Name = "ProductInfo"
				.Type = GetType(Milerel.API.Generated.ProductInfo.Product)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Product Info"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				' Records are joined to products on ProductId, and the pair carries the Copy
				' propagation flag.
				.Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			oSchema.Add(property_ProductInfo)

			' None of the property definitions take effect until the finished schema is added to
			' Schemas.
			Me.Schemas.Add(oSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Shared, so it can be called without an instance. It resolves the concrete item type and
		''' prefers that type's own public static PropertyDescriptors method, including one
		''' inherited through FlattenHierarchy.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
			' the type of the object managed by the ObjectDataSource
			Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(SubscriptionQualMaster))

			Dim methodInfo As MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or _
			System.Reflection.BindingFlags.Static Or _
			System.Reflection.BindingFlags.FlattenHierarchy)

			If (methodInfo Is Nothing) Then
				' If the item type has no such method, the standard TypeDescriptor properties of
				' the concrete type are returned.
				Return TypeDescriptor.GetProperties(t)
			Else
				' call the PropertyDescriptors property
				Return CType(methodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
	End Class
End Namespace
