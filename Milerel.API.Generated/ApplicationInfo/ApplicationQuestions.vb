' A typed collection of application question records stored in the APP_QUESTION table.
' InitializeClass names the collection and records the list and item types, both declared and as
' resolved through App. InitializeSchema then builds the column map, which holds captions,
' lengths, defaults, the key and code lookups, and registers it with the collection. The Item,
' Add, Remove, Expand and Fill wrappers call the base collection and cast its results to
' ApplicationQuestion or ApplicationQuestions. Find and FindAll apply a predicate to the result of
' Expand(), and PropertyDescriptors asks the resolved item type for its descriptors.
Imports TIMSS
Imports TIMSS.Enumerations
Imports System
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.API.Core.GenerationEnums
Imports System.Runtime.Serialization
Imports Milerel.Common.Core
Imports System.Collections.Generic
Imports Milerel.Logging

Namespace ApplicationInfo

<Serializable()>
<Description("ApplicationQuestions")>
<Bindable(True)>
<ListBindable(True)>
Public Class ApplicationQuestions
	Inherits BusinessObjectCollection
	''' <summary>
	''' One logger is shared by all instances, and every method below uses it for debug tracing.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		
#Region "Constructors"

	''' <summary>
	''' The parameterless constructor adds nothing beyond the base class's default construction.
	''' </summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' The user, organization and organization unit ids are passed unchanged to the base
	''' constructor.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	''' <summary>
	''' Builds a collection with the given name under a parent business object; InitializeClass
	''' keeps that name as long as it is not empty.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' This is the deserialization constructor that goes with the Serializable attribute; the base
	''' class restores the state from info.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

#End Region

	'Overrides this method to configure the collection.
	Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name supplied through a constructor is kept, and only an empty name is replaced with
        ' the default.
        If Name.Length = 0 Then Name = "ApplicationQuestions"
		MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
		' _List holds the declared collection type and _ListType holds the type App resolves for
		' it; InitializeSchema uses _List.FullName as the default schema name.
		_List = GetType(ApplicationQuestions)
		_ListType = App.GetAPITypeForInterface(_List)

		' The item type is resolved in the same way, and PropertyDescriptors performs the same
		' resolution for ApplicationQuestion.
		_Item = GetType(ApplicationQuestion)
		_ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

	''' <summary>
	''' Shadows the base indexer so callers get an ApplicationQuestion directly, and an out-of-range
	''' index returns Nothing instead of throwing. With Count = 3, indexes 0 to 2 return items,
	''' while 3 or -1 return Nothing.
	''' </summary>
	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Global.Milerel.API.Generated.ApplicationInfo.ApplicationQuestion
		Get
			If (nIndex >= 0 And nIndex < Me.Count) Then
				' DirectCast throws InvalidCastException if the stored item is not an
				' ApplicationQuestion.
				Return DirectCast(MyBase.Item(nIndex), ApplicationQuestion)
			Else
				Return Nothing
			End If
		End Get
	End Property

	''' <summary>
	''' Returns the first element accepted by Match, or Nothing when none is accepted; a Nothing
	''' predicate raises ArgumentNullException before any search.
	''' </summary>
	Public Overloads Function Find(ByVal Match As System.Predicate(Of ApplicationQuestion)) As ApplicationQuestion
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationQuestion))")
			If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
			' The search runs over the collection returned by Expand(), not over Me directly, and
			' each element is cast before it reaches the predicate.
			Return (From obj In Me.Expand() Where Match(DirectCast(obj, ApplicationQuestion)) Select DirectCast(obj, ApplicationQuestion)).FirstOrDefault
	End Function

	''' <summary>
	''' Returns a new List holding every element accepted by Match, in the order Expand() yields
	''' them; when nothing matches the list is empty, not Nothing.
	''' </summary>
	Public Function FindAll(ByVal Match As System.Predicate(Of ApplicationQuestion)) As List(Of ApplicationQuestion)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationQuestion))")
			If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
			Return (From obj In Me.Expand() Where Match(DirectCast(obj, ApplicationQuestion)) Select DirectCast(obj, ApplicationQuestion)).ToList
	End Function

	Public Overloads Function Expand() As ApplicationQuestions
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		' The Expand overloads differ only in what they pass to the base class; each casts the
		' base result back to ApplicationQuestions so callers keep the typed API.
		Return DirectCast(MyBase.Expand(), ApplicationQuestions)
	End Function

	Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationQuestions
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return DirectCast(MyBase.Expand(newFilter), ApplicationQuestions)
	End Function

	Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationQuestions
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		' The append flag goes unchanged to the base Expand together with the filter.
		Return DirectCast(MyBase.Expand(newFilter, append), ApplicationQuestions)
	End Function

	''' <summary>
	''' Loads the records whose ApplicationQuestionId equals the argument, the column the schema
	''' marks as key position 1. For example, Fill(42) resets the filter, adds ApplicationQuestionId
	''' = 42 and then calls the parameterless Fill.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal ApplicationQuestionId As Long)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ApplicationQuestionId As Long)")
		' The filter is reset first so that criteria left by an earlier Fill or by the caller are
		' not included in this query.
		Me.Filter.Reset()
        Me.Filter.Add("ApplicationQuestionId", ApplicationQuestionId)
        Me.Fill()
	End Sub


	'Create a new Add method that provides better type checking.
	Public Overridable Overloads Function Add(ByVal Item As ApplicationQuestion) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationQuestion)")
        ' Casting to BusinessObject makes the call bind to the base overload; without the cast the
        ' call would resolve back to this method.
        Me.Add(CType(Item, BusinessObject))
		Return Me.Count - 1
	End Function

	''' <summary>
	''' The base class creates and adds the new item; this overload only casts it to
	''' ApplicationQuestion.
	''' </summary>
	Public Overridable Overloads Function Add() As ApplicationQuestion
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		Return DirectCast(MyBase.Add(), ApplicationQuestion)
	End Function

	Public Overridable Overloads Sub Remove(ByVal Item As ApplicationQuestion)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationQuestion)")
		MyBase.Remove(Item)
	End Sub

	''' <summary>
	''' Builds the schema that maps each ApplicationQuestion property to APP_QUESTION. Each of the
	''' two optional parameters replaces a default only when it is neither Nothing nor empty.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim ns As New Schema()
		'Use the List class' full name for the schema name unless a full name is passed in as a parameter
		If String.IsNullOrEmpty(strFullName) Then
			ns.Name = Me._List.FullName
        Else
            ns.Name = strFullName
		End If

		'Use "Application Question" as the caption for this list's Items unless an item caption is passed in as a parameter
		If String.IsNullOrEmpty(strItemCaption) Then
			ns.ItemCaption = "Application Question"
        Else
            ns.ItemCaption = strItemCaption
        End If

		' The collection reads from the APP_QUESTION table directly, and the primary search group
		' is enabled.
		ns.TableName = "APP_QUESTION"
		ns.UsePrimarySearchGroup = True
		ns.DatabaseObjectType = DatabaseObjectTypeEnum.Table

		Dim prop As BooleanValuePropertyInfo
		Dim prop0 As StringValuePropertyInfo
		Dim prop1 As DateValuePropertyInfo
		Dim prop2 As BooleanValuePropertyInfo
		Dim prop3 As BooleanValuePropertyInfo
		Dim prop4 As StringValuePropertyInfo
		Dim prop5 As LongValuePropertyInfo
		Dim prop6 As StringValuePropertyInfo
		Dim prop7 As DateValuePropertyInfo
		Dim prop8 As StringValuePropertyInfo
		Dim prop9 As DateValuePropertyInfo
		Dim prop10 As StringValuePropertyInfo
		Dim prop11 As StringValuePropertyInfo
		Dim prop12 As StringValuePropertyInfo
		Dim prop13 As LongValuePropertyInfo
		Dim prop14 As DateValuePropertyInfo
		Dim prop15 As StringValuePropertyInfo
		Dim codeProp16 As CodePropertyInfo
		Dim codeProp17 As CodePropertyInfo
		Dim codeProp18 As CodePropertyInfo
		Dim codeProp19 As CodePropertyInfo
		Dim codeProp20 As CodePropertyInfo

		' Each block below fills one property descriptor and adds it to ns; a property that sets
		' no DefaultValue, such as ActiveFlag here, gets no schema default.
		prop = New BooleanValuePropertyInfo()
		With prop
			.Name = "ActiveFlag"
			.ColumnName = "ACTIVE_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Active"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
		End With
		ns.Add(prop)

		' AddedBy is required and limited to 20 characters; ChangedBy below has the same limit but
		' is not required.
		prop0 = New StringValuePropertyInfo()
		With prop0
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
		End With
		ns.Add(prop0)

		prop1 = New DateValuePropertyInfo()
		With prop1
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
            ' Date.Today is evaluated when this method runs, so the default is the date on which
            ' the schema was built, not the date a record is added.
            .DefaultValue = Date.Today.Date
        End With
		ns.Add(prop1)

		prop2 = New BooleanValuePropertyInfo()
		With prop2
			.Name = "AllowMultipleAnswersFlag"
			.ColumnName = "ALLOW_MULTIPLE_ANSWERS_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Allow Multiple Answers"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			' AllowMultipleAnswersFlag defaults to False, while AnswerRequiredFlag below defaults
			' to True.
			.DefaultValue = False
		End With
		ns.Add(prop2)

		prop3 = New BooleanValuePropertyInfo()
		With prop3
			.Name = "AnswerRequiredFlag"
			.ColumnName = "ANSWER_REQUIRED_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Answer Required"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = True
		End With
		ns.Add(prop3)

		prop4 = New StringValuePropertyInfo()
		With prop4
			.Name = "ApplicationQuestionCode"
			.ColumnName = "APP_QUESTION_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Application Question"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "PRODUCT_CODE"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' The question code allows at most 24 characters and is required.
			.MaxLength = 24
		End With
		ns.Add(prop4)

		' The identifier is the first key column. It is auto-numbered with the number generated
		' upfront, it is read-only on update, and its range runs from 0 to 999999999999, which is
		' twelve digits.
		prop5 = New LongValuePropertyInfo()
		With prop5
			.Name = "ApplicationQuestionId"
			.ColumnName = "APP_QUESTION_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Application Question Id"
			.IsAutoNumbered = True
			.IsValueType = True
			.IsRequired = True
			' Because the key is read-only on update, an existing record cannot be moved to a
			' different ApplicationQuestionId.
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = True
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		ns.Add(prop5)

		prop6 = New StringValuePropertyInfo()
		With prop6
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
		End With
		ns.Add(prop6)

		prop7 = New DateValuePropertyInfo()
		With prop7
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		ns.Add(prop7)

		' The concurrency value is stored as a string of at most 9 characters, is required, and
		' defaults to "0".
		prop8 = New StringValuePropertyInfo()
		With prop8
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = "0"
			.MinLength = 0
			.MaxLength = 9
		End With
		ns.Add(prop8)

		' EndDate is optional, while StartDate below is required; the schema sets no rule between
		' the two dates.
		prop9 = New DateValuePropertyInfo()
		With prop9
			.Name = "EndDate"
			.ColumnName = "END_DATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "End Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		ns.Add(prop9)

		' Organization and organization unit both use the ORG type reference, are required, and
		' allow at most 8 characters each.
		prop10 = New StringValuePropertyInfo()
		With prop10
			.Name = "OrganizationId"
			.ColumnName = "ORG_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Id"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 8
		End With
		ns.Add(prop10)

		prop11 = New StringValuePropertyInfo()
		With prop11
			.Name = "OrganizationUnitId"
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Unit Id"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 8
		End With
		ns.Add(prop11)

		prop12 = New StringValuePropertyInfo()
		With prop12
			.Name = "QuestionText"
			.ColumnName = "QUESTION_TEXT"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Question Text"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "LONG_DESCRIPTION"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Question text is required and allows at most 255 characters.
			.MaxLength = 255
		End With
		ns.Add(prop12)

		prop13 = New LongValuePropertyInfo()
		With prop13
			.Name = "SortOrder"
			.ColumnName = "SORT_ORDER"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Sort Order"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SORT_ORDER"
			.AccessModifier = AccessModifiers.Public
			' SortOrder is required and defaults to 0.
			.DefaultValue = 0
		End With
		ns.Add(prop13)

		prop14 = New DateValuePropertyInfo()
		With prop14
			.Name = "StartDate"
			.ColumnName = "START_DATE"
			.Type = GetType(DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Start Date"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		ns.Add(prop14)

		' Subsystem values are upper-cased and limited to 4 characters; AnswerValidationCode and
		' QuestionCategoryCode name this property in their lookup parameters.
		prop15 = New StringValuePropertyInfo()
		With prop15
			.Name = "Subsystem"
			.ColumnName = "SUBSYSTEM"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Subsystem"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUBSYSTEM_CODE"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 4
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		ns.Add(prop15)

		' The answer type comes from the AppCodeLookup list with a fixed subsystem of "APP" and a
		' fixed type of QUESTION_ANSWER_TYPE, and it is required.
		codeProp16 = New CodePropertyInfo()
		With codeProp16
			.LookupType = LookupConfigType.LookupList
			.LookupName = "AppCodeLookup"
			.Name = "AnswerTypeCode"
			.ColumnName = "ANSWER_TYPE_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Answer Type"
			.IsValueType = True
			.IsRequired = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "APP"))
			.Parameters.Add(New CodeParameter("Type", "QUESTION_ANSWER_TYPE"))
		End With
		ns.Add(codeProp16)

		codeProp17 = New CodePropertyInfo()
		With codeProp17
			.LookupType = LookupConfigType.LookupList
			.LookupName = "AppCodeLookup"
			.Name = "AnswerValidationCode"
			.ColumnName = "ANSWER_VALIDATION_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Answer Validation"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			' Unlike AnswerTypeCode, this Subsystem parameter carries the name of the Subsystem
			' property with a True flag instead of the fixed "APP" value, so this lookup is tied
			' to that property.
			.Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
			.Parameters.Add(New CodeParameter("Type", "QUESTION_ANSWER"))
		End With
		ns.Add(codeProp17)

		' The default answer subcode uses AppSubcodeLookup, and its Code parameter names
		' AnswerValidationCode in the same flagged way, so the lookup depends on the validation
		' code chosen above.
		codeProp18 = New CodePropertyInfo()
		With codeProp18
			.LookupType = LookupConfigType.LookupList
			.LookupName = "AppSubcodeLookup"
			.Name = "DefaultAnswerSubcode"
			.ColumnName = "DEFAULT_ANSWER_SUBCODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Default Answer Subcode"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Code", "AnswerValidationCode", True))
			.Parameters.Add(New CodeParameter("Subsystem", "APP"))
			.Parameters.Add(New CodeParameter("Type", "QUESTION_ANSWER"))
		End With
		ns.Add(codeProp18)

		' When-to-present is required and uses the fixed APP subsystem with the PRESENTATION type.
		codeProp19 = New CodePropertyInfo()
		With codeProp19
			.LookupType = LookupConfigType.LookupList
			.LookupName = "AppCodeLookup"
			.Name = "PresentationCode"
			.ColumnName = "PRESENTATION_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "When to Present"
			.IsValueType = True
			.IsRequired = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "APP"))
			.Parameters.Add(New CodeParameter("Type", "PRESENTATION"))
		End With
		ns.Add(codeProp19)

		' Question category follows the AnswerValidationCode pattern: the Subsystem parameter
		' names the record's Subsystem property, and the type is fixed to QUESTION_CATEGORY.
		codeProp20 = New CodePropertyInfo()
		With codeProp20
			.LookupType = LookupConfigType.LookupList
			.LookupName = "AppCodeLookup"
			.Name = "QuestionCategoryCode"
			.ColumnName = "QUESTION_CATEGORY_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Question Category"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
			.Parameters.Add(New CodeParameter("Type", "QUESTION_CATEGORY"))
		End With
		ns.Add(codeProp20)

		' The schema takes effect only once it is added to Schemas, so any property added after
		' this line would not be part of it.
		Me.Schemas.Add(ns)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

	''' <summary>
	''' Gets the item descriptors from the type App resolves for ApplicationQuestion.
	''' FlattenHierarchy lets GetMethod find a public static PropertyDescriptors method that the
	''' type inherits, and Invoke receives Nothing as its target because the method is static. If no
	''' such method exists, the descriptors come from TypeDescriptor.GetProperties on the resolved
	''' type.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim objAPIType As Type = App.GetAPITypeForInterface(GetType(ApplicationQuestion))
		Dim mi As MethodInfo = objAPIType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
		If mi Is Nothing Then Return TypeDescriptor.GetProperties(objAPIType)
		Return DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
	End Function

End Class

End Namespace
