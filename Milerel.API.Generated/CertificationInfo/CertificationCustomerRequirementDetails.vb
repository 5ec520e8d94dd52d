' Defines a typed collection of certification customer requirement detail records stored in the
' CRT_CUS_REQUIREMENT_DETAIL table, built on the shared BusinessObjectCollection base.
' InitializeClass records the interface types for the list and its items and asks the application
' for the concrete API types mapped to them. InitializeSchema builds the column map, the
' eight-part key, the code lookups and a link to the matching certification requirement detail.
' Fill loads rows by setting a filter on all eight key values and then calling the base Fill.
' Find, FindAll, the indexer and the Add, Remove and Expand overloads wrap base members so callers
' get typed results instead of casting.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports TIMSS.Shared.Core
Imports Milerel.API.Core.SearchAttributes
Imports System.ComponentModel
Imports Milerel.Common.Core

Imports TIMSS.Enumerations
Imports Milerel.Logging

Imports System.Reflection


Namespace CertificationInfo
	''' <summary>
	''' Serializable works together with the SerializationInfo constructor below so the collection
	''' can be serialized, and the binding attributes let data-binding tools treat it as a bindable
	''' list.
	''' </summary>
	<Serializable()> _
	<Description("CertificationCustomerRequirementDetails")> _
	<Bindable(True), ListBindable(True)> _
	Public Class CertificationCustomerRequirementDetails
		Inherits BusinessObjectCollection
		''' <summary>
		''' One logger is shared by every instance; the methods below use it only for debug trace
		''' messages on entry and exit.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' The parameterless constructor does no work of its own, so all setup comes from the base
		''' class and the overrides below.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit identity straight to the base
		''' collection.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Creates the collection as a named child of a parent business object; that name is kept
		''' by InitializeClass because it only fills in a name when none is set.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor; a serializable type with custom serialization needs this
		''' signature so the runtime can rebuild the object, and it leaves all reading of the stored
		''' state to the base class.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Sets the collection's identity: a default name, the namespace, and the list and item
		''' types that the base class uses to create and cast items.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' Only an empty name is replaced, so a name given earlier, for example through the
			' Name and ParentObject constructor, survives this step.
			If Name.Length = 0 Then
				Name = "CertificationCustomerRequirementDetails"
			End If

			MilerelNamespace = NamespaceEnum.CertificationInfo
			' _List and _Item hold the interface types, while _ListType and _ItemType hold the
			' concrete types the application maps them to. InitializeSchema falls back to
			' _List.FullName for the schema name, so it depends on _List having been set here.
			_List = GetType(CertificationCustomerRequirementDetails)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(CertificationCustomerRequirementDetail)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Typed indexer that returns Nothing for an index outside the range instead of throwing;
		''' with Count = 3, indexes 0 to 2 return items while -1 or 3 return Nothing.
		''' </summary>
		Public Default ReadOnly Property Item(ByVal nIndex As Integer) As CertificationCustomerRequirementDetail
			Get
				If nIndex >= 0 And nIndex < Count Then
					Return MyBase.Item(nIndex)
				End If
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' Returns the first item, in the order Expand yields them, for which Match is true, or
		''' Nothing when no item matches. A null predicate is rejected before Expand runs, so no
		''' expansion work happens for a bad argument.
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of CertificationCustomerRequirementDetail)) As CertificationCustomerRequirementDetail
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CertificationCustomerRequirementDetail))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' Each element is cast to the item type before the predicate sees it, so an element of
			' any other type would raise an InvalidCastException here.
			Return Expand().Select(Function(obj) DirectCast(obj, CertificationCustomerRequirementDetail)).Where(Function(obj) Match(obj)).FirstOrDefault
		End Function

		''' <summary>
		''' Same search as Find, but it collects every match into a new List, which is empty rather
		''' than Nothing when no item matches; changing that list does not change the collection.
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of CertificationCustomerRequirementDetail)) As List(Of CertificationCustomerRequirementDetail)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CertificationCustomerRequirementDetail))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			Return Expand().Select(Function(obj) DirectCast(obj, CertificationCustomerRequirementDetail)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Shadows hides the base Expand so callers get this collection type back without casting.
		''' DirectCast throws InvalidCastException if the base ever returns an object that is not
		''' this type.
		''' </summary>
		Public Shadows Function Expand() As CertificationCustomerRequirementDetails
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return DirectCast(MyBase.Expand(), CertificationCustomerRequirementDetails)
		End Function

		''' <summary>
		''' Typed wrapper for expanding with a new filter; the filter is handed to the base
		''' unchanged.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As CertificationCustomerRequirementDetails
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), CertificationCustomerRequirementDetails)
		End Function

		''' <summary>
		''' Typed wrapper for the filter-and-append form; the append flag is handed to the base
		''' unchanged.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CertificationCustomerRequirementDetails
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return DirectCast(MyBase.Expand(newFilter, append), CertificationCustomerRequirementDetails)
		End Function

		''' <summary>
		''' Loads by the full key. The eight arguments are the eight columns with key positions 1 to
		''' 8 in InitializeSchema (organization, unit, certification code, requirement, option
		''' number, master customer, subcustomer, application date).
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal CertificationCode As String, ByVal RequirementId As String, ByVal OptionNumber As Decimal, ByVal MasterCustomerId As String, ByVal SubcustomerId As Integer, ByVal ApplicationDate As Date)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CertificationCode As String,ByVal RequirementId As String,ByVal OptionNumber As Decimal,ByVal MasterCustomerId As String,ByVal SubcustomerId As Integer,ByVal ApplicationDate As Date)")
			' Reset clears any earlier filter conditions first; without it, conditions from an
			' earlier Fill or search would still narrow this load.
			Filter.Reset()
			Filter.Add("OrganizationId", OrganizationId)
			Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Filter.Add("CertificationCode", CertificationCode)
			Filter.Add("RequirementId", RequirementId)
			' The filter takes string values, so the numeric and date key parts are turned into
			' text with CStr; for example, OptionNumber 2D becomes "2" and SubcustomerId 0 becomes
			' "0".
			Filter.Add("OptionNumber", CStr(OptionNumber))
			Filter.Add("MasterCustomerId", MasterCustomerId)
			Filter.Add("SubcustomerId", CStr(SubcustomerId))
			Filter.Add("ApplicationDate", CStr(ApplicationDate))
			' Runs the base load with the filter just built, so the filter must be complete before
			' this call.
			Fill()
		End Sub

		''' <summary>
		''' Returns the position of the added item, worked out as Count - 1 after the base Add; with
		''' 4 items before the call, Count becomes 5 and the method returns 4, which is the new
		''' item's index when it is appended at the end.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As CertificationCustomerRequirementDetail) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CertificationInfo.CertificationCustomerRequirementDetail)")
			MyBase.Add(Item)
			Return Count - 1
		End Function

		''' <summary>
		''' The base Add creates the new item, and the result is cast to the typed item so callers
		''' can set its fields directly.
		''' </summary>
		Public Overridable Overloads Function Add() As CertificationCustomerRequirementDetail
			_logger.Debug(BusinessContext, "Executing Add()")
			Return DirectCast(MyBase.Add(), CertificationCustomerRequirementDetail)
		End Function

		''' <summary>
		''' Typed wrapper so only this item type is accepted for removal; the removal itself is done
		''' by the base.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As CertificationCustomerRequirementDetail)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CertificationInfo.CertificationCustomerRequirementDetail)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Builds the schema for this collection and registers it. Each property info links a
		''' property name to a column and adds type-specific limits (string length and case, numeric
		''' range, defaults, lookups), and only properties given a KeyPosition form the key.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim newSchema As New Schema
			' The schema name and item caption use the caller's values when they are not empty and
			' otherwise fall back to the list type's full name and a fixed caption.
			If Not String.IsNullOrEmpty(strFullName) Then
				newSchema.Name = strFullName
			Else
				newSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				newSchema.ItemCaption = strItemCaption
			Else
				newSchema.ItemCaption = "Certification Customer Requirement Detail"
			End If
			newSchema.TableName = "CRT_CUS_REQUIREMENT_DETAIL"
			newSchema.UsePrimarySearchGroup = True

			newSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.BusinessObject

			' Key position 1; stored in upper case with at most 8 characters, the same limits as
			' the organization unit that follows.
			Dim OrganizationIdPropertyInfo As New StringValuePropertyInfo
			With OrganizationIdPropertyInfo
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(OrganizationIdPropertyInfo)


			' Key position 2; together with OrganizationId it feeds the certification code lookups
			' further down.
			Dim OrganizationUnitIdPropertyInfo As New StringValuePropertyInfo
			With OrganizationUnitIdPropertyInfo
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(OrganizationUnitIdPropertyInfo)


			' Key position 5, a decimal that allows up to 18 digits either side of zero, from
			' -999999999999999999 to 999999999999999999.
			Dim OptionNumberPropertyInfo As New DecimalValuePropertyInfo
			With OptionNumberPropertyInfo
				.Name = "OptionNumber"
				.ColumnName = "OPTION_NUMBER"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Option Number"
				.IsValueType = True
				.KeyPosition = 5
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Private
				.MinValue = -999999999999999999D
				.MaxValue = 999999999999999999D
			End With
			newSchema.Add(OptionNumberPropertyInfo)


			' Key position 6. Its length limit is not fixed in this file but read from an
			' application parameter when the schema is built.
			Dim MasterCustomerIdPropertyInfo As New StringValuePropertyInfo
			With MasterCustomerIdPropertyInfo
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType = True
				.KeyPosition = 6
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				' Reads the cached "CUSTOMER_ID_LENGTH" parameter of the "CUS" group with a fresh
				' BusinessContext; CInt throws if the stored value is not numeric text, so schema
				' building fails in that case.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(MasterCustomerIdPropertyInfo)


			' Key position 7, limited to whole numbers from 0 to 999.
			Dim SubcustomerIdPropertyInfo As New IntegerValuePropertyInfo
			With SubcustomerIdPropertyInfo
				.Name = "SubcustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Subcustomer Id"
				.IsValueType = True
				.KeyPosition = 7
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Private
				.MinValue = 0
				.MaxValue = 999
			End With
			newSchema.Add(SubcustomerIdPropertyInfo)


			' RegistrationDate has no KeyPosition, so it is an ordinary column; its only limits
			' are the date type and type reference.
			Dim RegistrationDatePropertyInfo As New DateValuePropertyInfo
			With RegistrationDatePropertyInfo
				.Name = "RegistrationDate"
				.ColumnName = "REGISTRATION_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Registration Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Private
			End With
			newSchema.Add(RegistrationDatePropertyInfo)


			' CourseCode, ExamCode and ProgramId below share the same rules: upper case, at most
			' 24 characters, type reference CODE_CODE.
			Dim CourseCodePropertyInfo As New StringValuePropertyInfo
			With CourseCodePropertyInfo
				.Name = "CourseCode"
				.ColumnName = "COURSE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Course Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 24
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(CourseCodePropertyInfo)


			Dim ExamCodePropertyInfo As New StringValuePropertyInfo
			With ExamCodePropertyInfo
				.Name = "ExamCode"
				.ColumnName = "EXAM_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Exam Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 24
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(ExamCodePropertyInfo)


			Dim ProgramIdPropertyInfo As New StringValuePropertyInfo
			With ProgramIdPropertyInfo
				.Name = "ProgramId"
				.ColumnName = "PROGRAM_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Program Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 24
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(ProgramIdPropertyInfo)


			' A long value limited to 18 digits on either side of zero, the same range
			' TranscriptCustomerTranscriptId uses further down.
			Dim ProductIdPropertyInfo As New LongValuePropertyInfo
			With ProductIdPropertyInfo
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Private
				.MinValue = -999999999999999999
				.MaxValue = 999999999999999999
			End With
			newSchema.Add(ProductIdPropertyInfo)


			Dim ParentProductPropertyInfo As New StringValuePropertyInfo
			With ParentProductPropertyInfo
				.Name = "ParentProduct"
				.ColumnName = "PARENT_PRODUCT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Parent Product"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 24
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(ParentProductPropertyInfo)


			Dim ProductCodePropertyInfo As New StringValuePropertyInfo
			With ProductCodePropertyInfo
				.Name = "ProductCode"
				.ColumnName = "PRODUCT_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 24
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(ProductCodePropertyInfo)


			' Subsystem is limited to 4 characters, shorter than the other code fields.
			Dim SubsystemPropertyInfo As New StringValuePropertyInfo
			With SubsystemPropertyInfo
				.Name = "Subsystem"
				.ColumnName = "SUBSYSTEM"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Subsystem"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUBSYSTEM_CODE"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 4
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(SubsystemPropertyInfo)


			' Description is up to 50 characters and is also stored in upper case.
			Dim DescriptionPropertyInfo As New StringValuePropertyInfo
			With DescriptionPropertyInfo
				.Name = "Description"
				.ColumnName = "DESCRIPTION"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 50
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(DescriptionPropertyInfo)


			' CECredits defaults to 0 and allows two decimal places in the range -99999999.99 to
			' 99999999.99; CEEarned uses the same range but has no default.
			Dim CECreditsPropertyInfo As New DecimalValuePropertyInfo
			With CECreditsPropertyInfo
				.Name = "CECredits"
				.ColumnName = "CE_CREDITS"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "CE Credits"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CE_CREDIT"
				.AccessModifier = AccessModifiers.Private
				.DefaultValue = 0
				.MinValue = -99999999.99D
				.MaxValue = 99999999.99D
			End With
			newSchema.Add(CECreditsPropertyInfo)


			Dim CECreditDatePropertyInfo As New DateValuePropertyInfo
			With CECreditDatePropertyInfo
				.Name = "CECreditDate"
				.ColumnName = "CE_CREDIT_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "CE Credit Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Private
			End With
			newSchema.Add(CECreditDatePropertyInfo)


			' OrderNumber is a string of up to 10 characters, while the order line number after it
			' is a decimal.
			Dim OrderNumberPropertyInfo As New StringValuePropertyInfo
			With OrderNumberPropertyInfo
				.Name = "OrderNumber"
				.ColumnName = "ORDER_NO"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Order Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 10
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(OrderNumberPropertyInfo)


			Dim OrderLineNumberPropertyInfo As New DecimalValuePropertyInfo
			With OrderLineNumberPropertyInfo
				.Name = "OrderLineNumber"
				.ColumnName = "ORDER_LINE_NO"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Order Line Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Private
				.MinValue = -999999999999999999D
				.MaxValue = 999999999999999999D
			End With
			newSchema.Add(OrderLineNumberPropertyInfo)


			Dim OrderDatePropertyInfo As New DateValuePropertyInfo
			With OrderDatePropertyInfo
				.Name = "OrderDate"
				.ColumnName = "ORDER_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Order Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Private
			End With
			newSchema.Add(OrderDatePropertyInfo)


			' CompletedFlag, AcceptedFlag and AddToTranscriptFlag are Boolean values that default
			' to False.
			Dim CompletedFlagPropertyInfo As New BooleanValuePropertyInfo
			With CompletedFlagPropertyInfo
				.Name = "CompletedFlag"
				.ColumnName = "COMPLETED_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Completed Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Private
				.DefaultValue = False
			End With
			newSchema.Add(CompletedFlagPropertyInfo)


			Dim CompletedDatePropertyInfo As New DateValuePropertyInfo
			With CompletedDatePropertyInfo
				.Name = "CompletedDate"
				.ColumnName = "COMPLETED_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Completed Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Private
			End With
			newSchema.Add(CompletedDatePropertyInfo)


			Dim AcceptedFlagPropertyInfo As New BooleanValuePropertyInfo
			With AcceptedFlagPropertyInfo
				.Name = "AcceptedFlag"
				.ColumnName = "ACCEPTED_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Accepted Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Private
				.DefaultValue = False
			End With
			newSchema.Add(AcceptedFlagPropertyInfo)


			Dim TranscriptCustomerTranscriptIdPropertyInfo As New LongValuePropertyInfo
			With TranscriptCustomerTranscriptIdPropertyInfo
				.Name = "TranscriptCustomerTranscriptId"
				.ColumnName = "TRN_CUS_TRANSCRIPT_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Transcript Customer Transcript Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Private
				.MinValue = -999999999999999999
				.MaxValue = 999999999999999999
			End With
			newSchema.Add(TranscriptCustomerTranscriptIdPropertyInfo)


			Dim UploadBatchIdPropertyInfo As New StringValuePropertyInfo
			With UploadBatchIdPropertyInfo
				.Name = "UploadBatchId"
				.ColumnName = "UPLOAD_BATCH_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Upload Batch Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BATCH_ID"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 10
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(UploadBatchIdPropertyInfo)


			Dim AddedByPropertyInfo As New StringValuePropertyInfo
			With AddedByPropertyInfo
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(AddedByPropertyInfo)


			' The default is the server's date with the time removed. It is read once when this
			' schema is built, so it is the date on which the schema was created, not the date on
			' which a record is created.
			Dim AddedOnPropertyInfo As New DateValuePropertyInfo
			With AddedOnPropertyInfo
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Private
				.DefaultValue = [Global].App.ServerDateTime.Date
			End With
			newSchema.Add(AddedOnPropertyInfo)


			Dim ChangedByPropertyInfo As New StringValuePropertyInfo
			With ChangedByPropertyInfo
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(ChangedByPropertyInfo)


			Dim ChangedOnPropertyInfo As New DateValuePropertyInfo
			With ChangedOnPropertyInfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Private
			End With
			newSchema.Add(ChangedOnPropertyInfo)


			' ConcurrencyId defaults to 0 and is limited to 0 through 999999999999; it cannot be
			' negative.
			Dim ConcurrencyIdPropertyInfo As New LongValuePropertyInfo
			With ConcurrencyIdPropertyInfo
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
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
			newSchema.Add(ConcurrencyIdPropertyInfo)


			Dim CEEarnedPropertyInfo As New DecimalValuePropertyInfo
			With CEEarnedPropertyInfo
				.Name = "CEEarned"
				.ColumnName = "CE_EARNED"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "CE Earned"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CE_CREDIT"
				.AccessModifier = AccessModifiers.Private
				.MinValue = -99999999.99D
				.MaxValue = 99999999.99D
			End With
			newSchema.Add(CEEarnedPropertyInfo)


			' Key position 8, the only date in the key, which matches the ApplicationDate argument
			' Fill puts into the filter.
			Dim ApplicationDatePropertyInfo As New DateValuePropertyInfo
			With ApplicationDatePropertyInfo
				.Name = "ApplicationDate"
				.ColumnName = "APPLICATION_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Application Date"
				.IsValueType = True
				.KeyPosition = 8
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Private
			End With
			newSchema.Add(ApplicationDatePropertyInfo)


			Dim AddToTranscriptFlagPropertyInfo As New BooleanValuePropertyInfo
			With AddToTranscriptFlagPropertyInfo
				.Name = "AddToTranscriptFlag"
				.ColumnName = "ADD_TO_TRANSCRIPT_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Add To Transcript Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Private
				.DefaultValue = False
			End With
			newSchema.Add(AddToTranscriptFlagPropertyInfo)


			' Key position 3, checked against the certification code lookup. The lookup is scoped
			' by the record's organization and unit, passed under their property names.
			Dim CertificationCodePropertyInfo As New CodePropertyInfo
			With CertificationCodePropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeLookup
				.LookupName = "CertificationCodeLookup"
				.Name = "CertificationCode"
				.ColumnName = "CERTIFICATION_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Certification Code"
				.IsValueType = True
				.KeyPosition = 3
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private

				' In this schema, a True third argument goes with values named after the record's
				' properties, while the AppCodeLookup entries below pass False with fixed text.
				.Parameters.Add(New CodeParameter("OrganizationId", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("OrganizationUnitId", "OrganizationUnitId", True))

			End With
			newSchema.Add(CertificationCodePropertyInfo)


			Dim RequirementIdPropertyInfo As New CodePropertyInfo
			With RequirementIdPropertyInfo
				' Key position 4, using a dependent lookup, so the valid requirement IDs depend on
				' the other key parts passed below.
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.DependentCodeLookup
				.LookupName = "RequirementId"
				.Name = "RequirementId"
				.ColumnName = "REQUIREMENT_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Requirement Id"
				.IsValueType = True
				.KeyPosition = 4
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private

				' A dependent lookup. Its parameter names are column names, whereas the
				' CertificationCode lookup uses property names. The values resolve from this
				' record's certification, organization, unit and requirement.
				.Parameters.Add(New CodeParameter("CERTIFICATION_CODE", "CertificationCode", True))
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
				.Parameters.Add(New CodeParameter("REQUIREMENT_ID", "RequirementId", True))

			End With
			newSchema.Add(RequirementIdPropertyInfo)


			' The type code, grade, CE credit type and course type all use the same general
			' lookup; only the fixed Subsystem and Type values differ, with CRT for the
			' requirement type and TRN for the other three.
			Dim RequirementTypeCodePropertyInfo As New CodePropertyInfo
			With RequirementTypeCodePropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "RequirementTypeCode"
				.ColumnName = "REQUIREMENT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Requirement Type Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private

				.Parameters.Add(New CodeParameter("Subsystem", "CRT", False))
				.Parameters.Add(New CodeParameter("Type", "REQUIREMENT_TYPE", False))

			End With
			newSchema.Add(RequirementTypeCodePropertyInfo)


			Dim GradeCodePropertyInfo As New CodePropertyInfo
			With GradeCodePropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "GradeCode"
				.ColumnName = "GRADE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Grade Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private

				.Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
				.Parameters.Add(New CodeParameter("Type", "GRADE", False))

			End With
			newSchema.Add(GradeCodePropertyInfo)


			Dim CECreditTypeCodePropertyInfo As New CodePropertyInfo
			With CECreditTypeCodePropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "CECreditTypeCode"
				.ColumnName = "CE_CREDIT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "CE Credit Type Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private

				.Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
				.Parameters.Add(New CodeParameter("Type", "CE_CREDIT_TYPE", False))

			End With
			newSchema.Add(CECreditTypeCodePropertyInfo)


			Dim CourseTypeCodePropertyInfo As New CodePropertyInfo
			With CourseTypeCodePropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "CourseTypeCode"
				.ColumnName = "COURSE_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Course Type Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private

				.Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
				.Parameters.Add(New CodeParameter("Type", "COURSE_TYPE", False))

			End With
			newSchema.Add(CourseTypeCodePropertyInfo)


			' Validated against the same certification lookup as CertificationCode, but it also
			' passes the current CertificationCode along with the organization and unit.
			Dim PreviousCertificationPropertyInfo As New CodePropertyInfo
			With PreviousCertificationPropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeLookup
				.LookupName = "CertificationCodeLookup"
				.Name = "PreviousCertification"
				.ColumnName = "PREVIOUS_CERTIFICATION"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Previous Certification"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private

				.Parameters.Add(New CodeParameter("CertificationCode", "CertificationCode", True))
				.Parameters.Add(New CodeParameter("OrganizationId", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("OrganizationUnitId", "OrganizationUnitId", True))

			End With
			newSchema.Add(PreviousCertificationPropertyInfo)


			' A list property with no column of its own. It links each record to at most one
			' certification requirement detail (MinOccurs 0, MaxOccurs 1), matched on key parts 3
			' to 5: certification code, requirement ID and option number.
			Dim CRTRequirementDetailInfoPropertyInfo As New ListPropertyInfo
			With CRTRequirementDetailInfoPropertyInfo
				.Name = "CRTRequirementDetailInfo"
				.Type = GetType(CertificationRequirementDetail)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "CRTRequirementDetailInfo"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Private
				.Relationship.TargetCollectionInterface = GetType(CertificationRequirementDetails)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
				' Each pair copies the value between same-named properties, so the linked
				' requirement detail shares this record's certification code, requirement ID and
				' option number.
				.Relationship.Add(New RelationshipPair("CertificationCode", "CertificationCode", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("RequirementId", "RequirementId", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("OptionNumber", "OptionNumber", True, ValuePropogationFlags.Copy))
			End With
			newSchema.Add(CRTRequirementDetailInfoPropertyInfo)

			' The schema is registered only after every property has been added, so a schema with
			' only some of its properties is never added.
			Me.Schemas.Add(newSchema)
			_logger.Debug("Exiting InitializeSchema")

		End Sub

		''' <summary>
		''' Returns the property descriptors for the concrete item type. It prefers a public static
		''' PropertyDescriptors method on that type or any of its bases, and falls back to
		''' TypeDescriptor.GetProperties when no such method exists.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim oType As Type = [Global].App.GetAPITypeForInterface(GetType(CertificationCustomerRequirementDetail))
			' FlattenHierarchy lets an inherited static method be found; if the type declares more
			' than one public static overload with this name, GetMethod throws an
			' AmbiguousMatchException.
			Dim _Method As MethodInfo = oType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
			If _Method Is Nothing Then
				Return TypeDescriptor.GetProperties(oType)
			End If

			' The method is called with no instance and no arguments, so the method that is found
			' must be static and take no parameters, and its result must be a
			' PropertyDescriptorCollection for the cast to work.
			Return DirectCast(_Method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End Function
	End Class

End Namespace
