' Defines a strongly typed, serializable collection of ProductRelatedCustomer items, and the
' schema that maps those items onto the PRODUCT_RELATED_CUSTOMER table. InitializeClass registers
' the list and item types. InitializeSchema then builds one Schema of column, code-lookup and
' relationship properties and appends it to Schemas. Fill(four keys) rewrites the shared Filter
' with the four key columns that the schema marks as KeyPosition 1 to 4, then runs the
' parameterless Fill. Find and FindAll search the result of Expand(), not the raw items, and the
' Item, Add and Expand shadows cast base results to the typed item or collection. The
' System.Data.SqlClient import is compiled in only when the TARGET_DB constant is not "INFORMIX".
#Region "Option Statements"

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region "Imports"

#If TARGET_DB <> "INFORMIX" Then
Imports System.Data.SqlClient
#End If
Imports Milerel.API.Core
Imports Milerel.API.Generated.CustomerInfo
Imports Milerel.API.Generated.LookupInfo
Imports Milerel.API.Generated.DonorInfo
Imports TIMSS.Enumerations
Imports TIMSS.Shared
Imports Microsoft.VisualBasic.CompilerServices
Imports Milerel.Logging

#End Region

Namespace ProductInfo


	''' <summary>
	''' The Bindable and ListBindable attributes let designers and data-binding code treat the
	''' collection as a bindable list, and the Description attribute carries the class name.
	''' </summary>
	<Serializable(), ComponentModel.Description("ProductRelatedCustomers"), ComponentModel.Bindable(True), ComponentModel.ListBindable(True)>
	Public Class ProductRelatedCustomers
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by all instances, so the Debug entry and exit messages from every
		''' collection of this type go to the same class logger.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		''' <summary>
		''' Each constructor forwards straight to the BusinessObjectCollection constructor with the
		''' same arguments and adds no state of its own.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Takes user, organization and organization-unit identifiers and hands them unchanged to
		''' the base.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Creates the collection under a given name as a child of ParentObject.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		' Deserialization Constructor.
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' Passes the serialization info and context to the base so that it can rebuild the
			' collection's state.
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Sets the metadata that the base collection reads to know which list and item types it
		''' manages.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' Only an empty Name is replaced, so a name passed to the (Name, ParentObject)
			' constructor is kept.
			If Name.Length = 0 Then
				Name = "ProductRelatedCustomers"
			End If

			MilerelNamespace = NamespaceEnum.ProductInfo

			'Set the list and collection classes
			_List = GetType(ProductRelatedCustomers)
			' The interface types are mapped to concrete API types through Global.App, so
			' _ListType and _ItemType can name a different class than GetType gives here.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			' _Item is the type that Add() and the casts in Item, Find and FindAll rely on.
			_Item = GetType(ProductRelatedCustomer)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Shadows hides the base indexer by name, so callers holding a base-typed reference still
		''' get the untyped base version.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductRelatedCustomer
			Get
				' An out-of-range index returns Nothing instead of throwing. With Count = 3,
				' indexes 0 to 2 return items, while 3 or -1 return Nothing. And is not
				' short-circuiting, but both comparisons are side-effect free.
				If (nIndex >= 0 And nIndex < Count) Then
					Return CType(MyBase.Item(nIndex), ProductRelatedCustomer)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Returns the first item for which Match is True, or Nothing when no item matches.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of ProductRelatedCustomer)) As ProductRelatedCustomer
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductRelatedCustomer))")

			' The null check runs before Expand so that a missing predicate fails fast with the
			' parameter name.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' The search runs over the collection returned by Expand(), not over this instance's
			' own items.
			Dim expandedCollection As ProductRelatedCustomers = Expand()
			' Each element is cast to ProductRelatedCustomer, so an element of another type raises
			' InvalidCastException before the predicate sees it.
			Return expandedCollection.Select(Function(obj) CType(obj, ProductRelatedCustomer)).Where(Function(obj) Match(obj)).FirstOrDefault
		End Function

		''' <summary>
		''' Same search as Find, but it collects every match into a new List. No match gives an
		''' empty list, never Nothing.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of ProductRelatedCustomer)) As List(Of ProductRelatedCustomer)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductRelatedCustomer))")

			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Dim expandedCollection As ProductRelatedCustomers = Expand()
			' ToList copies the matches, so later changes to the collection do not alter the
			' returned list.
			Return expandedCollection.Select(Function(obj) CType(obj, ProductRelatedCustomer)).Where(Function(obj) Match(obj)).ToList
		End Function

		''' <summary>
		''' The three Expand overloads only log and cast the base result to this collection type. A
		''' base result of another type makes CType throw.
		''' </summary>
		Public Shadows Function Expand() As ProductRelatedCustomers
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand, ProductRelatedCustomers)
		End Function

		''' <summary>
		''' Forwards the filter to the base Expand and returns the typed result.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As ProductRelatedCustomers
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), ProductRelatedCustomers)
		End Function

		''' <summary>
		''' Passes append through unchanged, and its effect is decided by the base Expand.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductRelatedCustomers
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), ProductRelatedCustomers)
		End Function
		'Fill Method
		Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal CusrelationCode As String)
			' The four arguments match the schema's key columns: ProductId (KeyPosition 1),
			' MasterCustomerId (2), SubCustomerId (3) and CusrelationCode (4).
			_logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal CusrelationCode As String)")

			' Reset must come first. Without it, criteria from an earlier Fill or Filter.Add would
			' be combined with the new keys.
			Filter.Reset()
			' Numeric keys are turned into strings for the filter. For example, ProductId 1234
			' becomes "1234" and SubCustomerId 0 becomes "0".
			Filter.Add("ProductId", CStr(ProductId))
			Filter.Add("MasterCustomerId", MasterCustomerId)
			Filter.Add("SubCustomerId", CStr(SubCustomerId))
			Filter.Add("CusrelationCode", CusrelationCode)

			' The parameterless Fill loads using the Filter built above, so the order of these
			' calls matters.
			Fill()
		End Sub

		''' <summary>
		''' Returns the collection's last position after the base Add. With five items afterwards,
		''' the result is 4.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As ProductInfo.ProductRelatedCustomer) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductRelatedCustomer)")

			MyBase.Add(Item)
			Return Count - 1
		End Function

		''' <summary>
		''' Lets the base create and add a new item of the registered item type, then casts it to
		''' ProductRelatedCustomer.
		''' </summary>
		Public Overridable Overloads Function Add() As ProductRelatedCustomer
			_logger.Debug(BusinessContext, "Executing Add()")
			Return CType(MyBase.Add, ProductRelatedCustomer)
		End Function

		''' <summary>
		''' Delegates removal to the base with no extra checks.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As ProductInfo.ProductRelatedCustomer)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductRelatedCustomer)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Builds the single Schema for this collection. The optional arguments override the schema
		''' name and the item caption, and empty or null values fall back to the defaults.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			' Every property info below is added to s in sequence, and s is registered only once,
			' at the end.
			Dim s As New Milerel.API.Core.Schema

			'Assign the core properties for this object
			If Not String.IsNullOrEmpty(strFullName) Then
				' A caller-supplied full name replaces the list type's FullName as the schema
				' name.
				s.Name = strFullName
			Else
				' _List is set in InitializeClass, so that must run before this line.
				s.Name = _List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				s.ItemCaption = strItemCaption
			Else
				' This is the default caption, used when no item caption is passed in.
				s.ItemCaption = "Product Related Customer"
			End If

			' Maps the collection to the PRODUCT_RELATED_CUSTOMER table, and DatabaseObjectType
			' below declares it a table rather than another database object.
			s.TableName = "PRODUCT_RELATED_CUSTOMER"
			s.UsePrimarySearchGroup = True

			s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' Id-style Long properties are limited to 0 through 999999999999, the largest 12-digit
			' value.
			Dim piAbstractId As New LongValuePropertyInfo()
			With piAbstractId
				.Name = "AbstractId"
				.ColumnName = "ABSTRACT_ID"
				.Type = GetType(Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Abstract Id"
				.IsValueType = True
				.MinValue = 0
				.MaxValue = 999999999999L
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piAbstractId)

			' AbstractSubmissionAuthorId and AbstractSubmissionId are marked read-only on both
			' insert and update, unlike AbstractId.
			Dim piAbstractSubmissionAuthorId As New LongValuePropertyInfo()

			With piAbstractSubmissionAuthorId
				.Name = "AbstractSubmissionAuthorId"
				.ColumnName = "ABS_SUBMISSION_AUTHOR_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Abstract Submission Author Id"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.MinValue = 0
				.MaxValue = 999999999999L
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piAbstractSubmissionAuthorId)

			Dim piAbstractSubmissionId As New LongValuePropertyInfo()

			With piAbstractSubmissionId
				.Name = "AbstractSubmissionId"
				.ColumnName = "ABS_SUBMISSION_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Abstract Submission Id"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.MinValue = 0
				.MaxValue = 999999999999L
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piAbstractSubmissionId)

			' Codes of type CODE_CODE, such as the abstract version, may hold up to 24 characters.
			Dim piAbstractVersionCode As New StringValuePropertyInfo()

			With piAbstractVersionCode
				.Name = "AbstractVersionCode"
				.ColumnName = "ABSTRACT_VERSION_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Abstract Version"
				.IsValueType = True
				.MinLength = 0
				.MaxLength = 24
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piAbstractVersionCode)

			' AddedBy is required and limited to 20 characters, the same limit as ChangedBy, which
			' is not required.
			Dim piAddedBy As New StringValuePropertyInfo()

			With piAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.MaxLength = 20
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piAddedBy)

			' The audit dates AddedOn and ChangedOn carry no range limits and use the datetime
			' type reference.
			Dim piAddedOn As New DateValuePropertyInfo()

			With piAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piAddedOn)

			Dim piChangedBy As New StringValuePropertyInfo()

			With piChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.MaxLength = 20
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piChangedBy)

			Dim piChangedOn As New DateValuePropertyInfo()

			With piChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piChangedOn)

			' ConcurrencyId uses the same 0 to 999999999999 range as the ids but has its own
			' CONCURRENCY_ID type reference.
			Dim piConcurrencyId As New LongValuePropertyInfo()

			With piConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.MinValue = 0
				.MaxValue = 999999999999L
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piConcurrencyId)

			' Duration and StartTimeOffset both accept signed values from -999 to 999, so negative
			' offsets are valid.
			Dim piDuration As New IntegerValuePropertyInfo()

			With piDuration
				.Name = "Duration"
				.ColumnName = "DURATION"
				.Type = GetType(System.Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Duration"
				.IsValueType = True
				.MinValue = -999
				.MaxValue = 999
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piDuration)

			Dim piEvaluation As New StringValuePropertyInfo()

			With piEvaluation
				.Name = "Evaluation"
				.ColumnName = "EVALUATION"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Evaluation"
				.IsValueType = True
				.MaxLength = 50
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piEvaluation)

			' Customer key column, second in key order and required.
			Dim piMasterCustomerId As New StringValuePropertyInfo()

			With piMasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Customer ID"
				.IsValueType = True
				.IsRequired = True
				' The maximum length is read from the cached CUS / CUSTOMER_ID_LENGTH application
				' parameter each time the schema is built. A non-numeric ParameterValue makes CInt
				' throw InvalidCastException, and that stops schema initialization.
				.MaxLength = CInt(Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				' This key part may be set on insert but not changed on update. SubCustomerId and
				' CusrelationCode follow the same rule.
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piMasterCustomerId)

			' Both flags default to False and use the YES_NO type reference.
			Dim piPresentingAuthorFlag As New BooleanValuePropertyInfo()

			With piPresentingAuthorFlag
				.Name = "PresentingAuthorFlag"
				.ColumnName = "PRESENTING_AUTHOR_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Presenting Author Flag"
				.IsValueType = True
				.DefaultValue = False
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piPresentingAuthorFlag)

			Dim piPresentingTitle As New StringValuePropertyInfo()

			With piPresentingTitle
				.Name = "PresentingTitle"
				.ColumnName = "PRESENTATION_TITLE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Presenting Title"
				.IsValueType = True
				.MinLength = 0
				.MaxLength = 500
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piPresentingTitle)

			' ProductId is the first key part. Unlike the other three key parts, it is not marked
			' read-only on update.
			Dim piProductId As New LongValuePropertyInfo()

			With piProductId
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product ID"
				.IsValueType = True
				.IsRequired = True
				.MinValue = 0
				.MaxValue = 999999999999L
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piProductId)

			Dim piStartTimeOffset As New IntegerValuePropertyInfo()

			With piStartTimeOffset
				.Name = "StartTimeOffset"
				.ColumnName = "START_TIME_OFFSET"
				.Type = GetType(System.Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Start Time Offset"
				.IsValueType = True
				.MinValue = -999
				.MaxValue = 999
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piStartTimeOffset)

			' SubCustomerId is the third key part, limited to 0 through 999.
			Dim piSubCustomerId As New IntegerValuePropertyInfo()

			With piSubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(System.Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.MinValue = 0
				.MaxValue = 999
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piSubCustomerId)

			' Subsystem is required and holds at most 4 characters.
			Dim piSubsystem As New StringValuePropertyInfo()

			With piSubsystem
				.Name = "Subsystem"
				.ColumnName = "SUBSYSTEM"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Subsystem"
				.IsValueType = True
				.IsRequired = True
				.MinLength = 0
				.MaxLength = 4
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUBSYSTEM_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piSubsystem)

			Dim piWebEnabled As New BooleanValuePropertyInfo()

			With piWebEnabled
				.Name = "WebEnabled"
				.ColumnName = "WEB_ENABLED_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Web Enabled"
				.IsValueType = True
				.DefaultValue = False
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(piWebEnabled)

			' Code properties resolve their values through the AppCodeLookup lookup, using the
			' parameter pairs added to each one.
			Dim piCusRelationCategoryCode As New CodePropertyInfo()

			With piCusRelationCategoryCode
				.Name = "CusRelationCategoryCode"
				.LookupName = "AppCodeLookup"
				.LookupType = LookupEnums.LookupConfigType.Direct
				.ColumnName = "CUSRELATION_CATEGORY_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Customer Relation Category"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' This category code is looked up with a SUBSYSTEM parameter of "MTG" and a TYPE
				' of "CUSRELATION_CATEGORY".
				.Parameters.Add(New CodeParameter("SUBSYSTEM", "MTG", False))
				.Parameters.Add(New CodeParameter("TYPE", "CUSRELATION_CATEGORY", False))
			End With
			s.Add(piCusRelationCategoryCode)

			' CusrelationCode is the fourth key part and is required.
			Dim piCusrelationCode As New CodePropertyInfo()

			With piCusrelationCode
				.Name = "CusrelationCode"
				.LookupName = "AppCodeLookup"
				.LookupType = LookupEnums.LookupConfigType.Direct
				.ColumnName = "CUSRELATION_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Customer Relationship"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Unlike the other lookup parameters, the Subsystem parameter passes "Subsystem",
				' the name of the Subsystem property defined above, with the flag set to True.
				.Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
				.Parameters.Add(New CodeParameter("Type", "CUSRELATION", False))
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 4
			End With
			s.Add(piCusrelationCode)

			' The grade lookup uses the MTG subsystem, while RelationStatusCode uses ORD.
			Dim piGradeCode As New CodePropertyInfo()

			With piGradeCode
				.Name = "GradeCode"
				.LookupName = "AppCodeLookup"
				.LookupType = LookupEnums.LookupConfigType.Direct
				.ColumnName = "GRADE_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Grade"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
				.Parameters.Add(New CodeParameter("Type", "GRADE", False))
			End With
			s.Add(piGradeCode)

			Dim piRelationStatusCode As New CodePropertyInfo()

			With piRelationStatusCode
				.Name = "RelationStatusCode"
				.LookupName = "AppCodeLookup"
				.LookupType = LookupEnums.LookupConfigType.Direct
				.ColumnName = "RELATION_STATUS_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Relation Status"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
				.Parameters.Add(New CodeParameter("Type", "RELATION_STATUS", False))
			End With
			s.Add(piRelationStatusCode)

			' The Customer relationship is a prerequisite link to the Customers collection,
			' holding zero or one customer per row.
			Dim piCustomer As New ListPropertyInfo()

			With piCustomer
				.Name = "Customer"
				.Type = GetType(Global.Milerel.API.Generated.CustomerInfo.Customer)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Customer"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

				'Add the relationship details
				.Relationship.TargetCollectionInterface = GetType(Global.Milerel.API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				' The customer is matched on both MasterCustomerId and SubCustomerId, and each
				' pair is created with the Copy propagation flag.
				.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
			End With
			s.Add(piCustomer)

			' The Product relationship links to Products by ProductId alone, again with zero or
			' one match.
			Dim piProduct As New ListPropertyInfo()

			With piProduct
				.Name = "Product"
				.Type = GetType(Global.Milerel.API.Generated.ProductInfo.Product)
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Customer"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

				'Add the relationship details
				.Relationship.TargetCollectionInterface = GetType(Global.Milerel.API.Generated.ProductInfo.Products)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))

			End With
			s.Add(piProduct)

			' The schema takes effect only when it is added here, after every property has been
			' appended.
			Me.Schemas.Add(s)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Returns the property descriptors for the concrete item type. These come from the item's
		''' own static PropertyDescriptors method when it has one, and from TypeDescriptor
		''' otherwise.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

			' Resolves the item interface to its registered API type first, so the descriptors
			' describe the type that is actually created.
			Dim ProductRelatedCustomerType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductRelatedCustomer))
			' FlattenHierarchy lets a public shared PropertyDescriptors method inherited from a
			' base class be found too. More than one public static overload with that name would
			' make GetMethod throw AmbiguousMatchException.
			Dim ProductRelatedCustomerMethod As Reflection.MethodInfo = ProductRelatedCustomerType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)

			' With no such method, the descriptors come from standard component-model reflection
			' over the resolved type.
			If ProductRelatedCustomerMethod Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(ProductRelatedCustomerType)
			Else
				' The method is static, so it is invoked with no target and no arguments, and its
				' result is cast to PropertyDescriptorCollection.
				Return CType(ProductRelatedCustomerMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If

		End Function

	End Class

End Namespace
