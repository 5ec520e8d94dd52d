' Defines a typed collection of transcript program records whose data layout is described at
' runtime by a schema mapped onto the TRN_PROGRAM table. InitializeClass records the collection
' and item types. InitializeSchema reads the collection type recorded there to name the schema, so
' it relies on InitializeClass having run first. Loading goes through Fill, which rebuilds the
' shared Filter from the three key fields before calling the base fill, while Find and FindAll run
' their predicates over whatever Expand returns. The typed Item, Add, Remove and Expand members
' wrap base-class calls and cast the results to the transcript program types.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports TIMSS

Namespace TranscriptInfo

	''' <summary>
	''' Collection class for TranscriptPrograms
	''' </summary>
	''' <remarks></remarks>
	<Serializable()> _
	<DescriptionAttribute("TranscriptPrograms")> _
	<Bindable(True)> _
	<ListBindable(True)> _
	Public Class TranscriptPrograms
		Inherits BusinessObjectCollection
		'Shadow this class needed for Codegen
		Private Shared Shadows ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

		''' <summary>
		''' initializes a new instance of the TranscriptPrograms class.
		''' </summary>
		''' <remarks></remarks>
		Public Sub New()
			' Nothing is set up here beyond the base constructor; the collection name and types
			' are assigned in InitializeClass, which supplies the name TranscriptPrograms when
			' none was given.
			MyBase.New()
		End Sub
		''' <summary>
		''' initializes a new instance of the TranscriptPrograms class with given id.
		''' </summary>
		''' <param name="UserId">user id of user</param>
		''' <param name="OrgId">organization id for the user's organization</param>
		''' <param name="OrgUnitId">organization unit id for the user's org unit</param>
		''' <remarks></remarks>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			' The user, organization and organization unit identifiers go straight to the base
			' constructor; nothing in this class stores or checks them.
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		''' <summary>
		''' initializes a new instance of the TranscriptPrograms class.
		''' </summary>
		''' <param name="Name">Name of collection</param>
		''' <param name="ParentObject">Parent object</param>
		''' <remarks></remarks>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			' Used when the collection belongs to a parent object; a non-empty Name given here
			' survives InitializeClass, which only fills in a default when Name is empty.
			MyBase.New(Name, ParentObject)
		End Sub
		''' <summary>
		'''     Initializes a new instance of the <see cref="TranscriptPrograms" /> class.
		''' </summary>
		''' <param name="info">The info.</param>
		''' <param name="context">The context.</param>
		''' <exclude />
		'''
		'''<excludexml>
		'''    <Project>Base</Project> 
		'''  </excludexml>
		'''
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			' Deserialization constructor in the SerializationInfo/StreamingContext pattern;
			' restoring state is left entirely to the base class.
			MyBase.New(info, context)
		End Sub
		''' <summary>
		''' initializes this class.
		''' </summary>
		''' <remarks></remarks>
		Protected Overrides Sub InitializeClass()
			' Records which collection and item types this instance represents. InitializeSchema
			' reads _List.FullName, so these assignments must come before it.
			_logger.Debug("Entering InitializeClass()")
			' Name is read through .Length, so it must not be Nothing at this point; an empty
			' string is replaced, and a name the caller supplied is kept.
			If Name.Length = 0 Then
				Name = "TranscriptPrograms"
			End If
			Me.MilerelNamespace = Enumerations.NamespaceEnum.TranscriptInfo
			' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
			' GetAPITypeForInterface maps them to. Each declared type is assigned before its
			' mapped type because the mapping call takes the declared field as its input.
			_List = GetType(TranscriptPrograms)
			_ListType = GetAPITypeForInterface(_List)
			_Item = GetType(TranscriptProgram)
			_ItemType = GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		''' <summary>
		''' gets the transcriptProgram at the given index.
		''' </summary>
		''' <param name="nIndex">integer as index</param>
		''' <value>transcriptProgram instance collection is holding</value>
		''' <returns>transcriptProgram instance at given index</returns>
		''' <remarks></remarks>
		'''
		Default Public Shadows ReadOnly Property Item(nIndex As Integer) As TranscriptProgram
			Get
				' Out-of-range indexes yield Nothing instead of an exception: with Count = 3,
				' indexes 0 to 2 return items, while -1 or 3 return Nothing. And evaluates both
				' comparisons, which has no effect here because neither comparison has side
				' effects.
				If nIndex >= 0 And nIndex < Count Then
					' The base item is cast with CType, so a stored element that is not a
					' TranscriptProgram raises InvalidCastException.
					Return CType(MyBase.Item(nIndex), TranscriptProgram)
				Else
					Return Nothing
				End If
			End Get
		End Property


		''' <summary>
		''' Finds the first item that satisfies the matching rule
		''' </summary>
		''' <param name="Match">lamda expression to match</param>
		''' <remarks>default instance of TranscriptProgram class if no item is matched</remarks>
		''' 
		Public Overloads Function Find(Match As Predicate(Of TranscriptProgram)) As TranscriptProgram
			' BusinessContext is passed to the logger in the public operations, unlike
			' InitializeClass and InitializeSchema, which log without it.
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of TranscriptProgram))")
			' A null predicate is rejected up front. Otherwise it would fail only inside the query
			' when Invoke is called on Nothing, and on an empty collection it would never be
			' called at all.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' The search runs over the collection returned by Expand, not directly over Me, so any
			' expansion the base performs happens before any matching.
			Dim expandedObject As TranscriptPrograms = Expand()
			' Each element is cast to TranscriptProgram before the predicate sees it.
			' FirstOrDefault stops at the first element for which the predicate returns True; with
			' no match it returns Nothing, the default for a class type.
			Return (From obj As BusinessObject In expandedObject Select CType(obj, TranscriptProgram)).Where(Function(n) Match.Invoke(n)).FirstOrDefault()
		End Function

		''' <summary>
		''' Retrieves all items those satisfies the matching rule
		''' </summary>
		''' <param name="Match">lamda expression to match</param>
		''' <remarks>List of TranscriptProgram type</remarks>
		''' 
		Public Overloads Function FindAll(Match As Predicate(Of TranscriptProgram)) As List(Of TranscriptProgram)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of TranscriptProgram))")
			' Same up-front null check as Find, for the same reason.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' As in Find, matching is done over the expanded collection rather than over Me.
			Dim expandedObject As TranscriptPrograms = Expand()
			' ToList copies every match into a new List. The result is therefore an empty list,
			' not Nothing, when nothing matches, and items added to the collection afterward do
			' not appear in it.
			Return (From obj As BusinessObject In expandedObject Select CType(obj, TranscriptProgram)).Where(Function(n) Match.Invoke(n)).ToList()
		End Function

		''' <summary>
	''' Expand a collection by filling the items in it with default values based on the filter
	''' </summary>
	''' 
	''' <returns>Reference to the expanded List</returns>
	''' <remarks></remarks>
	''' 
		Public Overloads Function Expand() As TranscriptPrograms
			_logger.Debug(BusinessContext, "Executing Expand()")
			' The base result is cast back to TranscriptPrograms with CType, which throws if the
			' base returns a different collection type; Find and FindAll depend on this overload.
			Return CType(MyBase.Expand(), TranscriptPrograms)
		End Function
		''' <summary>
		''' Expand a collection by filling the items in it with default values based on the filter
		''' </summary>
		''' <returns>Reference to the expanded List</returns>
		''' <remarks></remarks>
		''' 
		Public Overloads Function Expand(ByVal newFilter As Filter) As TranscriptPrograms
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			' Same cast as the parameterless overload; the filter is handed to the base unchanged.
			Return CType(MyBase.Expand(newFilter), TranscriptPrograms)
		End Function
		''' <summary>
		''' Expand a collection by filling the items in it with default values based on the filter and newFilter provided
		''' </summary>
		''' <param name="newFilter">The filter to be used for expanding the collection (in addition to the Filter property of the collection</param>
		''' <param name="append">Boolean flag indicating if the newFilter should be appended to the Filter property of the collection before Expand (Default True)</param>
		''' <returns>Reference to the expanded List</returns>
		''' <remarks></remarks>
		''' 
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As TranscriptPrograms
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' Both arguments go to the base untouched; the only thing added here is the cast of
			' the result to TranscriptPrograms.
			Return CType(MyBase.Expand(newFilter, append), TranscriptPrograms)
		End Function
		''' <summary>
		''' Fill this transcriptProgram collection
		''' </summary>
		''' <param name="OrganizationId">The OrganizationId of the collection to be filled</param>
		''' <param name="OrganizationUnitId">The OrganizationUnitId of the collection to be filled</param>
		''' <param name="ProgramId">The ProgramId of the collection to be filled</param>
		''' <remarks></remarks>
		''' 
		Public Overridable Overloads Sub Fill(
					ByVal OrganizationId As String,
		ByVal OrganizationUnitId As String,
		ByVal ProgramId As String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ProgramId As String)")
			' Resetting first keeps conditions left on Filter from earlier calls from combining
			' with the three added below.
			Filter.Reset()
			' These three names match the properties given KeyPosition 1 to 3 in InitializeSchema,
			' so the fill is keyed on the full composite key of a program.
			Filter.Add("OrganizationId", OrganizationId)
			Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Filter.Add("ProgramId", ProgramId)
			' The parameterless base Fill runs with the Filter just built. This overload is
			' Overridable, so a subclass that overrides it also replaces this filter setup.
			Fill()
		End Sub


		''' <summary>
		''' Add a new item to this collection
		''' </summary>
		''' <param name="Item">The item to be added</param>
		''' <returns>integer value if each item added successfully</returns>
		'''  
		Public Overridable Overloads Function Add(ByVal Item As TranscriptProgram) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As TranscriptInfo.TranscriptProgram)")
			' The item goes to the base Add. The returned Count - 1 is the index of the last
			' element afterward: with 2 items before the call it returns 2, which is the new
			' item's index when the base appends at the end.
			MyBase.Add(Item)
			Return Count - 1
		End Function


		''' <summary>
		''' Create a new item and add it to this collection
		''' </summary>
		''' <returns>Reference to the newly created and added item</returns>
		''' <remarks></remarks>
		''' 
		Public Overridable Overloads Function Add() As TranscriptProgram
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base returns the newly added item, and CType turns it into a TranscriptProgram,
			' throwing if it is any other type.
			Return CType(MyBase.Add(), TranscriptProgram)
		End Function

		''' <summary>
		''' Remove an item from the collection
		''' </summary>
		''' <param name="Item">Item to be removed</param>
		''' <remarks></remarks>
		''' 
		Public Overridable Overloads Sub Remove(ByVal Item As TranscriptProgram)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As TranscriptInfo.TranscriptProgram)")
			' Removal is passed to the base unchanged; nothing here checks whether the item was
			' present.
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' initializes schema for TranscriptProgram
		''' </summary>
		''' <param name="strFullName">fullname of schema</param>
		''' <param name="strItemCaption">item caption of schema</param>
		''' <remarks></remarks>
		''' 
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim newSchema As New Schema()

			' A blank or Nothing name falls back to _List.FullName, the full name of the type set
			' in InitializeClass. _List must therefore already be set, or this line throws
			' NullReferenceException.
			If Not String.IsNullOrEmpty(strFullName) Then
				newSchema.Name = strFullName
			Else
				newSchema.Name = _List.FullName
			End If

			' The same empty-or-Nothing test gives the caption its default of Transcript Program.
			If Not String.IsNullOrEmpty(strItemCaption) Then
				newSchema.ItemCaption = strItemCaption
			Else
				newSchema.ItemCaption = "Transcript Program"
			End If
			' Each value property below maps one property name to a column of this table; the two
			' List properties at the end have no column and describe child collections instead.
			newSchema.TableName = "TRN_PROGRAM"
			newSchema.UsePrimarySearchGroup = True
			newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' OrganizationId, OrganizationUnitId and ProgramId carry KeyPosition 1, 2 and 3.
			' Together they form the composite key that Fill filters on and that both child
			' relationships list; no other property sets a KeyPosition.
			Dim NewProperty_OrganizationId As New StringValuePropertyInfo()
			With NewProperty_OrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				' The organization key strings are limited to 0 to 8 characters and marked for
				' upper-case capitalization, as are the other identifier-style strings in this
				' schema.
				.MaxLength = 8
				.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(NewProperty_OrganizationId)

			Dim NewProperty_OrganizationUnitId As New StringValuePropertyInfo()
			With NewProperty_OrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(NewProperty_OrganizationUnitId)

			Dim NewProperty_ProgramId As New StringValuePropertyInfo()
			With NewProperty_ProgramId
				.Name = "ProgramId"
				.ColumnName = "PROGRAM_ID"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Program Id"
				.IsValueType = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				' ProgramId allows up to 24 characters, three times the width of the two
				' organization keys.
				.MaxLength = 24
				.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(NewProperty_ProgramId)

			Dim newProperty_ProgramTitle As New StringValuePropertyInfo()
			With newProperty_ProgramTitle
				.Name = "ProgramTitle"
				.ColumnName = "PROGRAM_TITLE"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Program Title"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				' Titles and descriptions allow up to 500 characters and, unlike the key fields,
				' set no Capitalization rule.
				.MaxLength = 500
			End With
			newSchema.Add(newProperty_ProgramTitle)

			' Date properties give only a type, a column and a TypeRef, with no length or range
			' limits.
			Dim newProperty_StartDate As New DateValuePropertyInfo()
			With newProperty_StartDate
				.Name = "StartDate"
				.ColumnName = "START_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Start Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			newSchema.Add(newProperty_StartDate)

			Dim newProperty_EndDate As New DateValuePropertyInfo()
			With newProperty_EndDate
				.Name = "EndDate"
				.ColumnName = "END_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "End Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			newSchema.Add(newProperty_EndDate)

			Dim newProperty_ValidUntilDate As New DateValuePropertyInfo()
			With newProperty_ValidUntilDate
				.Name = "ValidUntilDate"
				.ColumnName = "VALID_UNTIL_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Valid Until Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			newSchema.Add(newProperty_ValidUntilDate)

			Dim newProperty_ProductId As New LongValuePropertyInfo()
			With newProperty_ProductId
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(System.Int64)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Product Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				' ProductId, SubIssueSeq and ConcurrencyId share the range 0 to 999999999999
				' (twelve digits), which fits within the Int64 type they declare.
				.MinValue = CType(0, Long)
				.MaxValue = 999999999999
			End With
			newSchema.Add(newProperty_ProductId)

			Dim newProperty_Subsystem As New StringValuePropertyInfo()
			With newProperty_Subsystem
				.Name = "Subsystem"
				.ColumnName = "SUBSYSTEM"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Subsystem"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUBSYSTEM_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				' Subsystem is the narrowest string here, at most 4 characters.
				.MaxLength = 4
			End With
			newSchema.Add(newProperty_Subsystem)

			Dim newProperty_ParentProduct As New StringValuePropertyInfo()
			With newProperty_ParentProduct
				.Name = "ParentProduct"
				.ColumnName = "PARENT_PRODUCT"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Parent Product"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			newSchema.Add(newProperty_ParentProduct)

			Dim newProperty_ProductCode As New StringValuePropertyInfo()
			With newProperty_ProductCode
				.Name = "ProductCode"
				.ColumnName = "PRODUCT_CODE"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Product Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			newSchema.Add(newProperty_ProductCode)

			Dim newProperty_ExamCode As New StringValuePropertyInfo()
			With newProperty_ExamCode
				.Name = "ExamCode"
				.ColumnName = "EXAM_CODE"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Exam Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
				.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(newProperty_ExamCode)

			Dim newProperty_CourseCode As New StringValuePropertyInfo()
			With newProperty_CourseCode
				.Name = "CourseCode"
				.ColumnName = "COURSE_CODE"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Course Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
				.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(newProperty_CourseCode)

			Dim newProperty_ApprovedProgramFlag As New BooleanValuePropertyInfo()
			With newProperty_ApprovedProgramFlag
				.Name = "ApprovedProgramFlag"
				.ColumnName = "APPROVED_PROGRAM_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Approved Program Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = Enumerations.AccessModifiers.Public
				' The three YES_NO flags have different defaults: True here and for
				' RecordCEOnPurchaseFlag, False for IncludeSubProductFlag.
				.DefaultValue = True
			End With
			newSchema.Add(newProperty_ApprovedProgramFlag)

			Dim newProperty_RelatedProductDescription As New StringValuePropertyInfo()
			With newProperty_RelatedProductDescription
				.Name = "RelatedProductDescription"
				.ColumnName = "RELATED_PRODUCT_DESCRIPTION"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Related Product Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 500
			End With
			newSchema.Add(newProperty_RelatedProductDescription)

			Dim newProperty_SponsorMasterCustomer As New StringValuePropertyInfo()
			With newProperty_SponsorMasterCustomer
				.Name = "SponsorMasterCustomer"
				.ColumnName = "SPONSOR_MAST_CUST"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Sponsor Master Customer"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				' The maximum length is not fixed. It is read from the cached application
				' parameter CUSTOMER_ID_LENGTH under CUS, through a newly constructed
				' BusinessContext, each time the schema is built. Because the value is converted
				' with CType, a parameter value that cannot become an Integer makes schema
				' construction throw here.
				.MaxLength = CType(CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
				.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(newProperty_SponsorMasterCustomer)

			Dim newProperty_SponsorSubCustomer As New IntegerValuePropertyInfo()
			With newProperty_SponsorSubCustomer
				.Name = "SponsorSubCustomer"
				.ColumnName = "SPONSOR_SUB_CUST"
				.Type = GetType(System.Int32)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Sponsor Sub Customer"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				' Sub customer numbers are limited to 0 through 999 for the sponsor, joint sponsor
				' and location alike.
				.MinValue = 0
				.MaxValue = 999
			End With
			newSchema.Add(newProperty_SponsorSubCustomer)

			Dim newProperty_SponsorName As New StringValuePropertyInfo()
			With newProperty_SponsorName
				.Name = "SponsorName"
				.ColumnName = "SPONSOR_NAME"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Sponsor Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			newSchema.Add(newProperty_SponsorName)

			Dim newProperty_JointSponsorMasterCustomer As New StringValuePropertyInfo()
			With newProperty_JointSponsorMasterCustomer
				.Name = "JointSponsorMasterCustomer"
				.ColumnName = "JOINT_SPONSOR_MAST_CUST"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Joint Sponsor Master Customer"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				' The lookup is repeated for each customer id property rather than shared, so one
				' schema build performs it three times.
				.MaxLength = CType(CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
				.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(newProperty_JointSponsorMasterCustomer)

			Dim newProperty_JointSponsorSubCustomer As New IntegerValuePropertyInfo()
			With newProperty_JointSponsorSubCustomer
				.Name = "JointSponsorSubCustomer"
				.ColumnName = "JOINT_SPONSOR_SUB_CUST"
				.Type = GetType(System.Int32)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Joint Sponsor Sub Customer"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			newSchema.Add(newProperty_JointSponsorSubCustomer)

			Dim newProperty_JointSponsorName As New StringValuePropertyInfo()
			With newProperty_JointSponsorName
				.Name = "JointSponsorName"
				.ColumnName = "JOINT_SPONSOR_NAME"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Joint Sponsor Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			newSchema.Add(newProperty_JointSponsorName)

			Dim newProperty_LocationMasterCustomer As New StringValuePropertyInfo()
			With newProperty_LocationMasterCustomer
				.Name = "LocationMasterCustomer"
				.ColumnName = "LOCATION_MAST_CUST"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Location Master Customer"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				' Third copy of the same cached length lookup, for the location customer.
				.MaxLength = CType(CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
				.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(newProperty_LocationMasterCustomer)

			Dim newProperty_LocationSubCustomer As New IntegerValuePropertyInfo()
			With newProperty_LocationSubCustomer
				.Name = "LocationSubCustomer"
				.ColumnName = "LOCATION_SUB_CUST"
				.Type = GetType(System.Int32)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Location Sub Customer"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			newSchema.Add(newProperty_LocationSubCustomer)

			Dim newProperty_LocationName As New StringValuePropertyInfo()
			With newProperty_LocationName
				.Name = "LocationName"
				.ColumnName = "LOCATION_NAME"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Location Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			newSchema.Add(newProperty_LocationName)

			Dim newProperty_SubIssueDate As New DateValuePropertyInfo()
			With newProperty_SubIssueDate
				.Name = "SubIssueDate"
				.ColumnName = "SUB_ISSUE_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub Issue Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			newSchema.Add(newProperty_SubIssueDate)

			Dim newProperty_SubIssueSeq As New LongValuePropertyInfo()
			With newProperty_SubIssueSeq
				.Name = "SubIssueSeq"
				.ColumnName = "SUB_ISSUE_SEQ"
				.Type = GetType(System.Int64)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub Issue Seq"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinValue = CType(0, Long)
				.MaxValue = 999999999999
			End With
			newSchema.Add(newProperty_SubIssueSeq)

			Dim newProperty_RecordCEOnPurchaseFlag As New BooleanValuePropertyInfo()
			With newProperty_RecordCEOnPurchaseFlag
				.Name = "RecordCEOnPurchaseFlag"
				.ColumnName = "RECORD_CE_ON_PURCHASE_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Record CE On Purchase Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.DefaultValue = True
			End With
			newSchema.Add(newProperty_RecordCEOnPurchaseFlag)

			Dim newProperty_AddedBy As New StringValuePropertyInfo()
			With newProperty_AddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(newProperty_AddedBy)

			Dim newProperty_AddedOn As New DateValuePropertyInfo()
			With newProperty_AddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
				' The default is captured once, as the date part of the server time at the moment
				' the schema is built, not when an item is created. A schema built late on one day
				' keeps that day's date as the default for items created the next day.
				.DefaultValue = [Global].App.ServerDateTime.Date
			End With
			newSchema.Add(newProperty_AddedOn)

			Dim newProperty_ChangedBy As New StringValuePropertyInfo()
			With newProperty_ChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			newSchema.Add(newProperty_ChangedBy)

			Dim newProperty_ChangedOn As New DateValuePropertyInfo()
			With newProperty_ChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			newSchema.Add(newProperty_ChangedOn)

			Dim newProperty_ConcurrencyId As New LongValuePropertyInfo()
			With newProperty_ConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				' ConcurrencyId starts at 0 and is bounded like the other Int64 numbers.
				.DefaultValue = 0
				.MinValue = CType(0, Long)
				.MaxValue = 999999999999
			End With
			newSchema.Add(newProperty_ConcurrencyId)

			Dim newProperty_IncludeSubProductFlag As New BooleanValuePropertyInfo()
			With newProperty_IncludeSubProductFlag
				.Name = "IncludeSubProductFlag"
				.ColumnName = "INCLUDE_SUB_PRODUCT_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Include Sub Product Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.DefaultValue = False
			End With
			newSchema.Add(newProperty_IncludeSubProductFlag)

			Dim newProperty_ActivityTypeCode As New CodePropertyInfo()
			With newProperty_ActivityTypeCode
				' Code properties resolve their values through a named lookup. The four
				' Default-type ones all use AppCodeLookup with the fixed Subsystem TRN and a Type
				' naming the code list, here ACTIVITY_TYPE.
				.LookupType = LookupEnums.LookupConfigType.[Default]
				.LookupName = "AppCodeLookup"
				.Name = "ActivityTypeCode"
				.ColumnName = "ACTIVITY_TYPE_CODE"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Code
				.Caption = "Activity Type Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
				.Parameters.Add(New CodeParameter("Type", "ACTIVITY_TYPE", False))
			End With
			newSchema.Add(newProperty_ActivityTypeCode)

			Dim newProperty_ContentTypeCode As New CodePropertyInfo()
			With newProperty_ContentTypeCode
				.LookupType = LookupEnums.LookupConfigType.[Default]
				.LookupName = "AppCodeLookup"
				.Name = "ContentTypeCode"
				.ColumnName = "CONTENT_TYPE_CODE"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Code
				.Caption = "Content Type Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
				.Parameters.Add(New CodeParameter("Type", "CONTENT_TYPE", False))
			End With
			newSchema.Add(newProperty_ContentTypeCode)

			Dim newProperty_PassingGradeCode As New CodePropertyInfo()
			With newProperty_PassingGradeCode
				.LookupType = LookupEnums.LookupConfigType.[Default]
				.LookupName = "AppCodeLookup"
				.Name = "PassingGradeCode"
				.ColumnName = "PASSING_GRADE_CODE"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Code
				.Caption = "Passing Grade Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
				' The passing grade list is selected by the Type value GRADE.
				.Parameters.Add(New CodeParameter("Type", "GRADE", False))
			End With
			newSchema.Add(newProperty_PassingGradeCode)

			Dim newProperty_RelatedProductTypeCode As New CodePropertyInfo()
			With newProperty_RelatedProductTypeCode
				.LookupType = LookupEnums.LookupConfigType.[Default]
				.LookupName = "AppCodeLookup"
				.Name = "RelatedProductTypeCode"
				.ColumnName = "RELATED_PRODUCT_TYPE_CODE"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Code
				.Caption = "Related Product Type Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
				.Parameters.Add(New CodeParameter("Type", "RELATED_PRODUCT_TYPE", False))
			End With
			newSchema.Add(newProperty_RelatedProductTypeCode)

			Dim newProperty_TestCode As New CodePropertyInfo()
			With newProperty_TestCode
				' TestCode is the only property with a Custom lookup. Its parameters pair the
				' column names EXAM_CODE, ORG_ID and ORG_UNIT_ID with property names of this same
				' schema rather than with literal values like TRN. Their third argument is True,
				' where the AppCodeLookup parameters pass False.
				.LookupType = LookupEnums.LookupConfigType.Custom
				.LookupName = "TranscriptTestCodeLookup"
				.Name = "TestCode"
				.ColumnName = "TEST_CODE"
				.Type = GetType(System.String)
				.PropertyType = Enumerations.PropertyTypeEnum.Code
				.Caption = "Test Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("EXAM_CODE", "ExamCode", True))
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			newSchema.Add(newProperty_TestCode)

			Dim newProperty_CustomerTranscript As New ListPropertyInfo()
			With newProperty_CustomerTranscript
				' CustomerTranscript has no column; it describes a related collection of at most
				' one item (MinOccurs 0, MaxOccurs 1).
				.Name = "CustomerTranscript"
				.Type = GetType(TranscriptCustomerTranscript)
				.PropertyType = Enumerations.PropertyTypeEnum.List
				.Caption = "Customer Transcript"
				.IsValueType = False
				.AccessModifier = Enumerations.AccessModifiers.Public
				' TargetCollectionInterface names the collection type for the child side, while
				' .Type above names its item type.
				.Relationship.TargetCollectionInterface = GetType(TranscriptCustomerTranscripts)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.OneToOne
				' Each RelationshipPair links a key property here to the same-named property on
				' the child and is flagged Copy. All three key parts are listed, matching
				' KeyPosition 1 to 3 above.
				.Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("ProgramId", "ProgramId", True, Enumerations.ValuePropogationFlags.Copy))
			End With
			newSchema.Add(newProperty_CustomerTranscript)

			Dim newProperty_ProgramCE As New ListPropertyInfo()
			With newProperty_ProgramCE
				' ProgramCE is built the same way as CustomerTranscript, with the same three key
				' pairs, but points at TranscriptProgramCEs.
				.Name = "ProgramCE"
				.Type = GetType(TranscriptProgramCE)
				.PropertyType = Enumerations.PropertyTypeEnum.List
				.Caption = "ProgramCE"
				.IsValueType = False
				.AccessModifier = Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(TranscriptProgramCEs)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.OneToOne
				.Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("ProgramId", "ProgramId", True, Enumerations.ValuePropogationFlags.Copy))
			End With
			newSchema.Add(newProperty_ProgramCE)

			' The schema is registered only after every property has been added, so an exception
			' partway through, such as a failed customer id length conversion, leaves nothing
			' registered.
			Schemas.Add(newSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Gets list of properties with design time attributes
		''' </summary>
		''' <returns>List of PropertyDescriptor instances.</returns>
		''' <remarks></remarks>
		''' 
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' Resolves the concrete type mapped from TranscriptProgram through the same
			' GetAPITypeForInterface call InitializeClass uses for _ItemType. The method is
			' Shared, so it works without a collection instance.
			Dim apiType As Type = GetAPITypeForInterface(GetType(TranscriptProgram))
			' FlattenHierarchy with Static and Public finds a public shared PropertyDescriptors
			' method declared on the type or inherited from a base. GetMethod throws
			' AmbiguousMatchException if more than one overload of that name matches.
			Dim propertyDescriptorMethod As Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public)

			If (propertyDescriptorMethod Is Nothing) Then
				' With no such method, the component model's standard property list for the type
				' is returned instead.
				Return TypeDescriptor.GetProperties(apiType)
			Else
				' Invoke receives Nothing as its target because the method is shared, and Nothing
				' as its arguments, so a matching method that takes parameters throws
				' TargetParameterCountException. DirectCast throws if the result is not a
				' PropertyDescriptorCollection.
				Return DirectCast(propertyDescriptorMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function


	End Class


End Namespace
