' Typed collection of product class question business objects stored in the
' USR_Y_PRODUCT_CLASS_QUESTION table. InitializeClass records the list and item interface types
' and resolves each to its concrete API type through App.GetAPITypeForInterface. InitializeSchema
' describes every mapped column in a Schema and registers it in Schemas. Fill by id, Find, FindAll
' and the typed Add, Remove, Item and Expand members wrap the base collection, adding argument
' checks, casts and debug tracing. PropertyDescriptors gives data binding the property list of the
' resolved item type.
Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Logging
Namespace CommunityInfo
	<Serializable, Description("DRATATIXProductClassQuestions"), Bindable(True), ListBindable(True)> _
	Partial Public Class DRATATIXProductClassQuestions
		Inherits Milerel.API.Core.BusinessObjectCollection
		''' <summary>
		''' One logger is shared by all instances, and every member writes a debug trace through it
		''' when it runs.
		''' </summary>
		Shared ReadOnly _logger As Logger = Logging.LogManager.GetCurrentClassLogger()
#Region "Constructors"
			Public Sub New()
				MyBase.New()
			End Sub
		''' <summary>
		''' The user, organization and organization unit ids go unchanged to the base collection.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

    ''' <summary>
    ''' The name and parent object go to the base. InitializeClass keeps this name unless it is
    ''' empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region
    ''' <summary>
    ''' Only an empty Name is replaced with the class name, so a name that is already set survives.
    ''' </summary>
    Protected Overrides Sub InitializeClass()

        _logger.Debug("Entering InitializeClass()")
        If (Name.Length = 0) Then
            Name = "DRATATIXProductClassQuestions"
        End If
        MilerelNamespace = NamespaceEnum.CommunityInfo
        ' _List and _Item hold the interface types, and _ListType and _ItemType hold the concrete
        ' API types mapped to them. InitializeSchema reads _List.FullName, so _List must be set
        ' before the schema is built without a name.
        _List = GetType(CommunityInfo.DRATATIXProductClassQuestions)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(CommunityInfo.DRATATIXProductClassQuestion)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' An out-of-range index returns Nothing instead of throwing. With Count = 3, index 3 or -1
    ''' gives Nothing, and index 2 gives the last item. Both bounds are evaluated because And does
    ''' not short-circuit.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CommunityInfo.DRATATIXProductClassQuestion
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return MyBase.Item(nIndex)
            Else
                Return Nothing
            End If
        End Get
    End Property

		''' <summary>
		''' A null predicate throws ArgumentNullException. Otherwise each element returned by
		''' Expand() is cast with DirectCast, which throws InvalidCastException for any other type,
		''' and the first match is returned, or Nothing when none match.
		''' </summary>
		Public Function Find(Match As Predicate(Of DRATATIXProductClassQuestion)) As DRATATIXProductClassQuestion
			_logger.Debug(BusinessContext,"Executing Find(Match As Predicate(Of DRATATIXProductClassQuestion))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match" )
		Return Me.Expand().Select(Function (obj) DirectCast(obj, DRATATIXProductClassQuestion)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Filters the same way as Find but collects every match into a new list, which is empty
		''' rather than Nothing when no element matches.
		''' </summary>
		Public Function FindAll(Match As Predicate(Of DRATATIXProductClassQuestion)) As List(Of DRATATIXProductClassQuestion)
			_logger.Debug(BusinessContext,"Executing FindAll(Match As Predicate(Of DRATATIXProductClassQuestion))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			Return Me.Expand().Select(Function (obj) DirectCast(obj, DRATATIXProductClassQuestion)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Shadows hides the base Expand so callers get this collection type back. The base result
		''' is converted on return, so a result of another type fails the conversion at run time.
		''' </summary>
		Public Shadows Function Expand() As DRATATIXProductClassQuestions
			_logger.Debug(BusinessContext,"Executing Expand()")
			Return MyBase.Expand()
		End Function

		Public Shadows Function Expand(newFilter As Filter) As DRATATIXProductClassQuestions
			_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' The append flag is passed straight to the base, which decides whether the new results
		''' are added to or replace the current contents.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXProductClassQuestions
			_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function

		''' <summary>
		''' Filter.Reset clears any earlier conditions, so only the key condition applies to the
		''' load. The id is turned into text with CStr, so 42 becomes "42", before the parameterless
		''' Fill runs.
		''' </summary>
		Overridable Overloads Sub Fill(ByVal ProductClassQuestionId As Long)
			_logger.Debug(BusinessContext,"Executing Fill(ByVal ProductClassQuestionId As Long)")
			Filter.Reset()
			Filter.Add("ProductClassQuestionId", CStr(ProductClassQuestionId))
			Fill()
		End Sub
		''' <summary>
		''' The returned index is computed as Count - 1 after the base add. When the base appends at
		''' the end, two existing items give a return value of 2.
		''' </summary>
		Overridable Function Add(ByVal Item As CommunityInfo.DRATATIXProductClassQuestion) As Integer
			_logger.Debug(BusinessContext,"Execuint Add(ByVal Item As CommunityInfo.DRATATIXProductClassQuestion)")
			MyBase.Add(Item)
			Return Me.Count - 1

		End Function

		''' <summary>
		''' Returns whatever object the base Add() creates and adds.
		''' </summary>
		Overridable Function Add() As DRATATIXProductClassQuestion
			_logger.Debug(BusinessContext,"Executing Add()")
			Return MyBase.Add()
		End Function

		Overridable Sub Remove(ByVal Item As CommunityInfo.DRATATIXProductClassQuestion)
			_logger.Debug(BusinessContext,"Executing Remove(ByVal Item As CommunityInfo.DRATATIXProductClassQuestion)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' A non-empty strFullName or strItemCaption overrides the defaults. Nothing or an empty
		''' string falls back to _List.FullName and "Product Class Question".
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			' Build Schema 
			Dim schema As Schema = New Schema()
			If (Not String.IsNullOrEmpty(strFullName)) Then
				schema.Name = strFullName
			Else
				schema.Name = _List.FullName
			End If
			If (Not String.IsNullOrEmpty(strItemCaption)) Then
				schema.ItemCaption = strItemCaption
			Else
				schema.ItemCaption = "Product Class Question"
			End If
			' The schema maps to a table, not a view, and turns on the primary search group.
			schema.TableName = "USR_Y_PRODUCT_CLASS_QUESTION"
			schema.UsePrimarySearchGroup = True
			schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
			' Each property info links a property Name to a ColumnName and gives its .NET type,
			' TypeRef, length or value range and capitalization rule. Properties go into the
			' schema in this order.
			Dim pi As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi
        .Name = "OrganizationId"
        .ColumnName = "ORG_ID"
        .Type = GetType(System.String)
        .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization Id"
        .IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 8
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		schema.Add(pi)
	

			' The organization unit uses the same ORG type reference, 8-character limit and
			' upper-case rule as the organization id.
			Dim pi1 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi1
        .Name = "OrganizationUnitId"
        .ColumnName = "ORG_UNIT_ID"
        .Type = GetType(System.String)
        .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
        .IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 8
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		schema.Add(pi1)
	

			' KeyPosition 1 makes this the first key column, and this is the column that
			' Fill(Long) filters on. It is auto-numbered, but IsNumberGeneratedUpfront is False.
			' Values must lie between 0 and 999999999999, which is twelve nines.
			Dim pi2 As LongValuePropertyInfo = New LongValuePropertyInfo()
			With pi2
        .Name = "ProductClassQuestionId"
        .ColumnName = "PRODUCT_CLASS_QUESTION_ID"
        .Type = GetType(System.Int64)
        .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Class Question Id"
		.IsAutoNumbered = True
        .IsValueType = True
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Private
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		schema.Add(pi2)
	

			' The description has no capitalization rule, unlike the code and user columns, so its
			' text keeps its case, up to 100 characters.
			Dim pi3 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi3
        .Name = "FormDescription"
        .ColumnName = "FORM_DESCRIPTION"
        .Type = GetType(System.String)
        .PropertyType = PropertyTypeEnum.Value
            .Caption = "Form Description"
        .IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 100
		End With
		schema.Add(pi3)
	

			Dim pi4 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi4
        .Name = "ProductSubclassCode"
        .ColumnName = "PRODUCT_SUBCLASS_CODE"
        .Type = GetType(System.String)
        .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Subclass Code"
        .IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 24
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		schema.Add(pi4)
	

			' New rows start with IsActive = True.
			Dim pi5 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With pi5
        .Name = "IsActive"
        .ColumnName = "IS_ACTIVE"
        .Type = GetType(System.Boolean)
        .PropertyType = PropertyTypeEnum.Value
            .Caption = "Is Active"
        .IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Private
			.DefaultValue = True
		End With
		schema.Add(pi5)
	

			' The user who added the row is stored upper case, up to 20 characters.
			Dim pi6 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi6
        .Name = "AddedBy"
        .ColumnName = "ADDOPER"
        .Type = GetType(System.String)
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
		schema.Add(pi6)
	

			' The default is read from App.ServerDateTime when InitializeSchema runs and is cut to
			' its date part, so the time of day is midnight.
			Dim pi7 As DateValuePropertyInfo = New DateValuePropertyInfo()
			With pi7
        .Name = "AddedOn"
        .ColumnName = "ADDDATE"
        .Type = GetType(System.DateTime)
        .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
        .IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
			.DefaultValue = App.ServerDateTime.Date
		End With
		schema.Add(pi7)
	

			Dim pi8 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi8
        .Name = "ChangedBy"
        .ColumnName = "MODOPER"
        .Type = GetType(System.String)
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
		schema.Add(pi8)
	

			' Unlike AddedOn, ChangedOn has no default value.
			Dim pi9 As DateValuePropertyInfo = New DateValuePropertyInfo()
			With pi9
        .Name = "ChangedOn"
        .ColumnName = "MODDATE"
        .Type = GetType(System.DateTime)
        .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
        .IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Private
		End With
		schema.Add(pi9)
	

			' ConcurrencyId starts at 0 and shares the key's range of 0 to 999999999999.
			Dim pi10 As LongValuePropertyInfo = New LongValuePropertyInfo()
			With pi10
        .Name = "ConcurrencyId"
        .ColumnName = "CONCURRENCY_ID"
        .Type = GetType(System.Int64)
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
		schema.Add(pi10)
	

			' The product class code follows the same CODE_CODE rules as the subclass code: up to
			' 24 characters, upper case.
			Dim pi11 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With pi11
        .Name = "ProductClassCode"
        .ColumnName = "PRODUCT_CLASS_CODE"
        .Type = GetType(System.String)
        .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Class Code"
        .IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Private
			.MinLength = 0
			.MaxLength = 24
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		schema.Add(pi11)
	

			' Subsystem is a Code property whose allowed values come from the AppSubsystemLookup
			' lookup. Unlike the other CODE_CODE columns, it sets no length limit or
			' capitalization rule.
			Dim pi12 As CodePropertyInfo = New CodePropertyInfo()
			With pi12
        .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Code
        .LookupName = "AppSubsystemLookup"
        .Name = "Subsystem" 
        .ColumnName = "SUBSYSTEM"
        .Type = GetType(System.String)
        .PropertyType = PropertyTypeEnum.Code
            .Caption = "Subsystem"
        .IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Private
		End With
		schema.Add(pi12)
	

			
			' The schema takes effect only once it is added to Schemas, after all of its
			' properties are in place.
			Schemas.Add(schema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub
	

		''' <summary>
		''' Resolves the concrete type mapped to the item interface. GetMethod with Public, Static
		''' and FlattenHierarchy finds a static PropertyDescriptors method declared on that type or
		''' inherited from a base class. When there is no such method, TypeDescriptor.GetProperties
		''' reflects over the type, and otherwise the method is invoked with no instance and no
		''' arguments.
		''' </summary>
		Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim retVal As PropertyDescriptorCollection
			Dim t As Type = App.GetAPITypeForInterface(GetType(DRATATIXProductClassQuestion))
			Dim pi = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
			If pi Is Nothing Then
				retVal = TypeDescriptor.GetProperties(t)
			Else
				retVal = pi.Invoke(Nothing, Nothing)
			End If
			Return retVal
		End Function
	End Class

End Namespace
