' Defines a typed collection of application product question records stored in the table
' APP_PRODUCT_QUESTION, built on a generic business-object collection. InitializeClass records the
' list and item types and resolves their concrete runtime types. InitializeSchema builds the
' column-to-property schema kept in Schemas, and it reads _List, so it depends on InitializeClass
' having run. Callers load rows by setting the shared Filter and calling Fill, or by calling
' Fill(id), which does both steps. Items are read through the typed indexer, Find, FindAll or the
' Expand overloads, and each of these casts base results to this file's types. Members log through
' one logger shared by the whole class.
Imports Milerel.API.Core
Imports TIMSS
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.API.Core.LookupEnums

Namespace ApplicationInfo
    
    ''' <summary>
    ''' Typed collection whose elements are ApplicationProductQuestion items. Serializable works
    ''' together with the deserialization constructor below. Bindable and ListBindable mark the
    ''' collection for data binding, and PropertyDescriptors at the end supplies the item properties
    ''' that binding shows.
    ''' </summary>
    <Serializable(),  _
     System.ComponentModel.Description("ApplicationProductQuestions"), _
    	System.ComponentModel.Bindable(True), _
    	System.ComponentModel.ListBindable(True) _
    >  _
    Public Class ApplicationProductQuestions
        Inherits Milerel.API.Core.BusinessObjectCollection
        ''' <summary>
        ''' One logger for the whole class, shared by every instance; the Debug calls trace entry
        ''' into and exit from each operation.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        
        
#Region " Constructors "
        ''' <summary>
        ''' Parameterless constructor; all setup is left to the base class and to the
        ''' InitializeClass and InitializeSchema overrides below.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Passes the user, organization and organization unit straight to the base constructor;
        ''' nothing is stored here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        
        ''' <summary>
        ''' Passes Name and ParentObject to the base constructor unchanged; this class adds no
        ''' handling of its own.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        
        ''' <summary>
        ''' Deserialization constructor with the signature the runtime serializer looks for; it
        ''' forwards info and context to the base and restores nothing itself.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
        
        ''' <summary>
        ''' Sets the collection's identity: a default name, the namespace enum value and the four
        ''' type fields used for typed access. InitializeSchema reads _List.FullName when no name is
        ''' passed, so this method must have run before it.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Keeps any name already set, such as "OpenQuestions"; only an empty name is replaced
            ' with the class name.
            If (Me.Name.Length = 0) Then
                Me.Name = "ApplicationProductQuestions"
            End If
            Me.MilerelNamespace = Enumerations.NamespaceEnum.ApplicationInfo
            _List = GetType(ApplicationProductQuestions)
            ' _List holds the declared collection type, and _ListType holds whatever type
            ' GetAPITypeForInterface returns for it.
            _ListType = [Global].App.GetAPITypeForInterface(Me._List)
            _Item = GetType(ApplicationProductQuestion)
            ' The same pairing for items: _Item is the declared item type, and _ItemType is the
            ' type resolved for it.
            _ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region
        
#Region " Object Properties and Methods "
        ''' <summary>
        ''' Typed indexer that hides the base indexer. An index outside 0..Count-1 yields Nothing
        ''' instead of an exception: with 3 items, Item(2) returns the last one, while Item(3) and
        ''' Item(-1) both return Nothing, so callers must check the result.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationProductQuestion
            Get
                If ((nIndex >= 0)  _
                            And (nIndex < Me.Count)) Then
                    ' The cast assumes the stored element is an ApplicationProductQuestion; any
                    ' other object makes CType throw InvalidCastException.
                    Return CType(MyBase.Item(nIndex), ApplicationProductQuestion)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        
        ''' <summary>
        ''' Returns the first item, in enumeration order, for which Match returns True, or Nothing
        ''' if no item matches or the collection is empty.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of ApplicationProductQuestion)) As ApplicationProductQuestion
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationProductQuestion))")
            ' The check happens up front, so a missing predicate fails with a named argument
            ' before Expand runs, not as a NullReferenceException inside the lambda.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' Searches the result of Expand() instead of the items directly. Each element is cast
            ' to the item type before the predicate sees it, and FirstOrDefault stops at the first
            ' match.
            Return Me.Expand().Select(Function(obj As BusinessObject) CType(obj, ApplicationProductQuestion)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function
        
        ''' <summary>
        ''' Runs the same search as Find but collects every match into a new List; the result is an
        ''' empty list, not Nothing, when nothing matches.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of ApplicationProductQuestion)) As System.Collections.Generic.List(Of ApplicationProductQuestion)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationProductQuestion))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' ToList runs the whole query at once, so the predicate is called for each element
            ' before the method returns. Later additions to or removals from the collection do not
            ' change the returned list's membership.
            Return Me.Expand().Select(Function(obj As BusinessObject) CType(obj, ApplicationProductQuestion)).Where(Function(obj) Match(obj)).ToList()
        End Function
        
        ''' <summary>
        ''' Shadows the base Expand so callers get this collection type back. CType throws
        ''' InvalidCastException if the base returns a different collection type, and it passes
        ''' Nothing through unchanged.
        ''' </summary>
        Public Shadows Function Expand() As ApplicationProductQuestions
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(),ApplicationProductQuestions)
        End Function
        
        ''' <summary>
        ''' Expands with newFilter through the base and returns the result typed as this collection.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationProductQuestions
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter),ApplicationProductQuestions)
        End Function
        
        ''' <summary>
        ''' Passes the append flag to the base unchanged; this overload adds only logging and the
        ''' typed cast.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationProductQuestions
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter,append),ApplicationProductQuestions)
        End Function
        
        ''' <summary>
        ''' Loads rows by primary key: it clears the shared Filter, adds one criterion on
        ''' ApplicationProductQuestionId, then runs the parameterless Fill. For an id of 42, the
        ''' filter holds ApplicationProductQuestionId = "42" when Fill runs.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ApplicationProductQuestionId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ApplicationProductQuestionId As Long)")
            ' Reset must come first, or criteria left from earlier calls would still be on the
            ' Filter when Fill runs. The single criterion stays on the Filter afterwards, so a
            ' later plain Fill uses it again.
            Me.Filter.Reset
            ' The Filter takes its value as a string, so CStr converts the Long id.
            Me.Filter.Add("ApplicationProductQuestionId", CStr(ApplicationProductQuestionId))
            Me.Fill
        End Sub
        
        ''' <summary>
        ''' Adds Item through the base and reports its index as Count - 1, the last position. With
        ''' two items already present, the result is 2; that number is the new item's index only if
        ''' the base call places it at the end.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As ApplicationProductQuestion) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationProductQuestion)")
            MyBase.Add(Item)
            Return (Me.Count - 1)
        End Function
        
        ''' <summary>
        ''' Returns the object produced by the parameterless base Add, cast to the item type; CType
        ''' throws InvalidCastException if that object has another type.
        ''' </summary>
        Public Overridable Overloads Function Add() As ApplicationProductQuestion
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add,ApplicationProductQuestion)
        End Function
        
        ''' <summary>
        ''' Typed wrapper over the base Remove; the base decides what happens when Item is not in
        ''' the collection.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationProductQuestion)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationProductQuestion)")
            MyBase.Remove(Item)
        End Sub
#End Region
        
        ''' <summary>
        ''' Builds one Schema for this collection and adds it to Schemas. Each property description
        ''' maps a property name to a column, CLR type, caption, type reference and limits. Plain
        ''' value columns come first, then code columns tied to named lookups.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema
            ' Empty or Nothing in either optional argument falls back to a default: the full name
            ' of _List, set in InitializeClass, or the fixed caption text.
            If (Not (String.IsNullOrEmpty(strFullName)) = True) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            If (Not (String.IsNullOrEmpty(strItemCaption)) = True) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Application Product Question"
            End If
            ' Every ColumnName set below refers to a column of this table.
            objSchema.TableName = "APP_PRODUCT_QUESTION"
            objSchema.UsePrimarySearchGroup = true
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' Flag columns are Boolean properties tagged with the YES_NO type reference.
            ' ActiveFlag sets no DefaultValue, unlike the other three flags.
            Dim ActiveFlagPropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With ActiveFlagPropertyInfo
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(ActiveFlagPropertyInfo)
            ' AddedBy and ChangedBy share the USER_ID type reference and a limit of 0 to 20
            ' characters; only AddedBy is required.
            Dim AddedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
            With AddedByPropertyInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "USER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.PropertyInfos.Add(AddedByPropertyInfo)
            Dim AddedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo
            With AddedOnPropertyInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Today.Date is read each time this method runs, so the default is the date on
                ' which the schema was built, at midnight, and not the moment a row is added.
                .DefaultValue = Today.Date
            End With
            objSchema.PropertyInfos.Add(AddedOnPropertyInfo)
            Dim AllowMultipleAnswersFlagPropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With AllowMultipleAnswersFlagPropertyInfo
                .Name = "AllowMultipleAnswersFlag"
                .ColumnName = "ALLOW_MULTIPLE_ANSWERS_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Allow Multiple Answers"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = false
            End With
            objSchema.PropertyInfos.Add(AllowMultipleAnswersFlagPropertyInfo)
            Dim AnswerRequiredFlagPropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With AnswerRequiredFlagPropertyInfo
                .Name = "AnswerRequiredFlag"
                .ColumnName = "ANSWER_REQUIRED_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Answer Required"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = true
            End With
            objSchema.PropertyInfos.Add(AnswerRequiredFlagPropertyInfo)
            ' Primary key: it has KeyPosition 1 and is the only property here with IsAutoNumbered
            ' and IsNumberGeneratedUpfront set to True, and IsReadOnly.OnUpdate is set on it. The
            ' range 0..999999999999 allows up to 12 digits and fits easily in Int64.
            Dim ApplicationProductQuestionIdPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo
            With ApplicationProductQuestionIdPropertyInfo
                .Name = "ApplicationProductQuestionId"
                .ColumnName = "APP_PRODUCT_QUESTION_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Application Product Question Id"
                .IsAutoNumbered = true
                .IsValueType = true
                .IsRequired = true
                .IsReadOnly.OnUpdate = true
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = true
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.PropertyInfos.Add(ApplicationProductQuestionIdPropertyInfo)
            ' Required string tagged with PRODUCT_CODE; unlike the other string properties, it
            ' sets no length limit.
            Dim ApplicationQuestionCodePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
            With ApplicationQuestionCodePropertyInfo
                .Name = "ApplicationQuestionCode"
                .ColumnName = "APP_QUESTION_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Application Queston"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(ApplicationQuestionCodePropertyInfo)
            ' Required Int64 with the NUMERIC_ID type reference but, unlike the key, with no
            ' MinValue or MaxValue.
            Dim ApplicationQuestionIdPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo
            With ApplicationQuestionIdPropertyInfo
                .Name = "ApplicationQuestionId"
                .ColumnName = "APP_QUESTION_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Application Question Id"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(ApplicationQuestionIdPropertyInfo)
            Dim ChangedByPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
            With ChangedByPropertyInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "USER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.PropertyInfos.Add(ChangedByPropertyInfo)
            ' ChangedOn is optional and has no default, while AddedOn above is required and
            ' defaults to the build date.
            Dim ChangedOnPropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo
            With ChangedOnPropertyInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(ChangedOnPropertyInfo)
            ' Optional flag that defaults to False, like AllowMultipleAnswersFlag.
            Dim DRATATIXAnswerRequiredMILEREL360FlagPropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With DRATATIXAnswerRequiredMILEREL360FlagPropertyInfo
                .Name = "DRATATIXAnswerRequiredMILEREL360Flag"
                .ColumnName = "USR_Y_ANSWER_REQUIRED_MILEREL360_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Cmt Y Answer Required MILEREL360 Flag"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = false
            End With
            objSchema.PropertyInfos.Add(DRATATIXAnswerRequiredMILEREL360FlagPropertyInfo)
            ' Int32 limited to -999999999..999999999, nine digits on either side, which lies
            ' inside the Int32 range; no default is set.
            Dim DRATATIXMaxTextLengthPropertyInfo As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
            With DRATATIXMaxTextLengthPropertyInfo
                .Name = "DRATATIXMaxTextLength"
                .ColumnName = "USR_Y_MAX_TEXT_LENGTH"
                .Type = GetType(System.Int32)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Cmt Y Max Text Length"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "int"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinValue = -999999999
                .MaxValue = 999999999
            End With
            objSchema.PropertyInfos.Add(DRATATIXMaxTextLengthPropertyInfo)
            ' Defaults to 0, the bottom of its 0..999999999999 range, so a new item carries 0
            ' until it is set.
            Dim DRATATIXProductClassQuestionIdPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo
            With DRATATIXProductClassQuestionIdPropertyInfo
                .Name = "DRATATIXProductClassQuestionId"
                .ColumnName = "USR_Y_PRODUCT_CLASS_QUESTION_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Cmt Y Product Class Question Id"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.PropertyInfos.Add(DRATATIXProductClassQuestionIdPropertyInfo)
            ' Required string that defaults to "0" and is limited to 9 characters.
            Dim ConcurrencyIdPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
            With ConcurrencyIdPropertyInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = "0"
                .MinLength = 0
                .MaxLength = 9
            End With
            objSchema.PropertyInfos.Add(ConcurrencyIdPropertyInfo)
            ' EndDate is optional while StartDate below is required, so an item can have a start
            ' date without an end date.
            Dim EndDatePropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo
            With EndDatePropertyInfo
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(EndDatePropertyInfo)
            ' Required product id; the RateStructure lookup below passes this property as its
            ' PRODUCT_ID parameter.
            Dim ProductIdPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo
            With ProductIdPropertyInfo
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(ProductIdPropertyInfo)
            ' Required text with at most 255 characters, tagged LONG_DESCRIPTION.
            Dim QuestionTextPropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo
            With QuestionTextPropertyInfo
                .Name = "QuestionText"
                .ColumnName = "QUESTION_TEXT"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Question Text"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            objSchema.PropertyInfos.Add(QuestionTextPropertyInfo)
            ' Required Int64 that defaults to 0, so items that never set it all share the value 0.
            Dim SortOrderPropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo
            With SortOrderPropertyInfo
                .Name = "SortOrder"
                .ColumnName = "SORT_ORDER"
                .Type = GetType(System.Int64)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Sort Order"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "SORT_ORDER"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            objSchema.PropertyInfos.Add(SortOrderPropertyInfo)
            Dim StartDatePropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo
            With StartDatePropertyInfo
                .Name = "StartDate"
                .ColumnName = "START_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Start Date"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(StartDatePropertyInfo)
            ' Code properties follow; each names a lookup through LookupType and LookupName and
            ' carries a list of CodeParameter entries. AnswerTypeCode passes the fixed values APP
            ' for Subsystem and QUESTION_ANSWER_TYPE for Type, each with False as the third
            ' argument.
            Dim AnswerTypeCodePropertyInfo As CodePropertyInfo = new CodePropertyInfo
            With AnswerTypeCodePropertyInfo
                .LookupType = LookupConfigType.Application
                .LookupName = "AppCodeLookup"
                .Name = "AnswerTypeCode"
                .ColumnName = "ANSWER_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Answer Type"
                .IsValueType = true
                .IsRequired = true
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem","APP",false))
                .Parameters.Add(New CodeParameter("Type","QUESTION_ANSWER_TYPE",false))
            End With
            objSchema.PropertyInfos.Add(AnswerTypeCodePropertyInfo)
            Dim AnswerValidationCodePropertyInfo As CodePropertyInfo = new CodePropertyInfo
            With AnswerValidationCodePropertyInfo
                .LookupType = LookupConfigType.Application
                .LookupName = "AppCodeLookup"
                .Name = "AnswerValidationCode"
                .ColumnName = "ANSWER_VALIDATION_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Answer Validation"
                .IsValueType = true
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Here the Subsystem parameter is passed with True and the value "Subsystem", the
                ' name of the property defined last in this schema. Across this schema, parameters
                ' whose values name properties of this file are the ones passed True.
                .Parameters.Add(New CodeParameter("Subsystem","Subsystem",true))
                .Parameters.Add(New CodeParameter("Type","QUESTION_ANSWER",false))
            End With
            objSchema.PropertyInfos.Add(AnswerValidationCodePropertyInfo)
            Dim DefaultAnswerSubcodePropertyInfo As CodePropertyInfo = new CodePropertyInfo
            With DefaultAnswerSubcodePropertyInfo
                .LookupType = LookupConfigType.Application
                .LookupName = "AppSubcodeLookup"
                .Name = "DefaultAnswerSubcode"
                .ColumnName = "DEFAULT_ANSWER_SUBCODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Default Answer Subcode"
                .IsValueType = true
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' The only property using AppSubcodeLookup and the only one with three parameters.
                ' Its Code parameter names the AnswerValidationCode property, and its Subsystem
                ' and Type parameters match those of the AnswerValidationCode lookup.
                .Parameters.Add(New CodeParameter("Code","AnswerValidationCode",true))
                .Parameters.Add(New CodeParameter("Subsystem","Subsystem",true))
                .Parameters.Add(New CodeParameter("Type","QUESTION_ANSWER",false))
            End With
            objSchema.PropertyInfos.Add(DefaultAnswerSubcodePropertyInfo)
            Dim PresentationCodePropertyInfo As CodePropertyInfo = new CodePropertyInfo
            With PresentationCodePropertyInfo
                .LookupType = LookupConfigType.Application
                .LookupName = "AppCodeLookup"
                .Name = "PresentationCode"
                .ColumnName = "PRESENTATION_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "When to Present"
                .IsValueType = true
                .IsRequired = true
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Required code with fixed parameters, APP and PRESENTATION, following the same
                ' pattern as AnswerTypeCode.
                .Parameters.Add(New CodeParameter("Subsystem","APP",false))
                .Parameters.Add(New CodeParameter("Type","PRESENTATION",false))
            End With
            objSchema.PropertyInfos.Add(PresentationCodePropertyInfo)
            Dim QuestionCategoryCodePropertyInfo As CodePropertyInfo = new CodePropertyInfo
            With QuestionCategoryCodePropertyInfo
                .LookupType = LookupConfigType.Application
                .LookupName = "AppCodeLookup"
                .Name = "QuestionCategoryCode"
                .ColumnName = "QUESTION_CATEGORY_CODE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Question Category"
                .IsValueType = true
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Optional code whose Subsystem parameter names the Subsystem property, like
                ' AnswerValidationCode.
                .Parameters.Add(New CodeParameter("Subsystem","Subsystem",true))
                .Parameters.Add(New CodeParameter("Type","QUESTION_CATEGORY",false))
            End With
            objSchema.PropertyInfos.Add(QuestionCategoryCodePropertyInfo)
            Dim RateStructurePropertyInfo As CodePropertyInfo = new CodePropertyInfo
            With RateStructurePropertyInfo
                ' Uses a List lookup rather than an Application lookup; its single parameter ties
                ' it to the ProductId property.
                .LookupType = LookupConfigType.List
                .LookupName = "QuestionnaireRateStructureListLookup"
                .Name = "RateStructure"
                .ColumnName = "RATE_STRUCTURE"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Rate Structure"
                .IsValueType = true
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("PRODUCT_ID","ProductId",true))
            End With
            objSchema.PropertyInfos.Add(RateStructurePropertyInfo)
            Dim SubsystemPropertyInfo As CodePropertyInfo = new CodePropertyInfo
            With SubsystemPropertyInfo
                ' List lookup with no parameters; several code properties above name this property
                ' in their Subsystem parameter.
                .LookupType = LookupConfigType.List
                .LookupName = "AppSubsystemLookup"
                .Name = "Subsystem"
                .ColumnName = "Subsystem"
                .Type = GetType(System.String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Subsystem"
                .IsValueType = true
                .Unicode = false
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(SubsystemPropertyInfo)
            ' Added once per call; the schema keeps the property descriptions in the order they
            ' were added above.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        
#Region " System.ComponentModel Support "
        ''' <summary>
        ''' Shared, so it needs no instance. It resolves the concrete item type through
        ''' GetAPITypeForInterface and returns that type's property descriptors, for example so a
        ''' bound grid can build its columns.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim apiType As System.Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationProductQuestion))
            ' Looks for a public Shared method named PropertyDescriptors, including one inherited
            ' from a base type, because FlattenHierarchy is set.
            Dim dynMethodInfo As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            If (dynMethodInfo Is Nothing) Then
                ' When no such method exists, falls back to standard TypeDescriptor reflection
                ' over the concrete type.
                Return System.ComponentModel.TypeDescriptor.GetProperties(apiType)
            Else
                ' The method is invoked with no target and no arguments, so the one found must be
                ' Shared and parameterless. Its result must be a PropertyDescriptorCollection, or
                ' CType throws InvalidCastException.
                Return CType(dynMethodInfo.Invoke(Nothing, Nothing),  _
                        System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region
        
    End Class
    
End Namespace
