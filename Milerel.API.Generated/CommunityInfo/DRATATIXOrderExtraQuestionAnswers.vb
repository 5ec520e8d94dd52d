' A typed collection over BusinessObjectCollection for rows of the USR_Y_ORD_EXTRA_QUESTION_ANS
' table. Each row is keyed by order number and order line number and holds five question codes,
' five answers, audit columns and a concurrency id. InitializeClass records the declared list and
' item types and the types the application resolves for them. InitializeSchema maps each property
' to its column, and its default schema name is read from the _List field that InitializeClass
' sets. Fill narrows the base filter to one order line before loading, and the Find, Expand, Add
' and Remove wrappers pass through to the base and cast results to the typed forms.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Shared.Extensions

Namespace CommunityInfo

	''' <summary>
	''' Serializable works together with the constructor that takes SerializationInfo and
	''' StreamingContext, which the runtime calls when deserializing. Bindable and ListBindable
	''' expose the collection to component-model data binding.
	''' </summary>
	<Serializable(), Description("DRATATIXOrderExtraQuestionAnswers"), Bindable(True), ListBindable(True)>
	Public Class DRATATIXOrderExtraQuestionAnswers

		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger shared by all instances. Each wrapper below writes a debug entry through it
		''' before delegating to the base class.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		' default constructor
		Sub New()

			MyBase.New
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit straight to the base constructor.
		''' This class itself stores none of them.
		''' </summary>
		Sub New(UserId As String, OrgId As String, OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Passes a collection name and parent object to the base. InitializeClass replaces only an
		''' empty Name, so a non-empty name set before it runs is kept.
		''' </summary>
		Sub New(Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor. All restoring of state is left to the base class.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Sets the default name, the CommunityInfo namespace and the four type fields.
		''' InitializeSchema reads _List, so it relies on this method having run first.
		''' </summary>
		Protected Overloads Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			If Me.Name.Length = 0 Then
				Me.Name = "DRATATIXOrderExtraQuestionAnswers"
			End If
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo

			' _List and _Item hold the declared types. _ListType and _ItemType hold whatever
			' GetApiTypeForInterface returns for them, so both the declared and the resolved type
			' are stored.
			_List = GetType(DRATATIXOrderExtraQuestionAnswers)
			_ListType = [Global].App.GetApiTypeForInterface(_List)
			_Item = GetType(DRATATIXOrderExtraQuestionAnswer)
			_ItemType = [Global].App.GetApiTypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Returns Nothing for an out-of-range index instead of throwing. With Count = 3, indexes 0
		''' to 2 return items, while 3 or -1 return Nothing. An in-range item is cast to
		''' DRATATIXOrderExtraQuestionAnswer.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXOrderExtraQuestionAnswer
			Get
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), DRATATIXOrderExtraQuestionAnswer)
				Else
					Return Nothing
				End If
			End Get
		End Property
#Region "Find Wrappers"

		''' <summary>
		''' Rejects a null predicate with ArgumentNullException. Otherwise it returns the first item
		''' of the expanded collection that satisfies Match, in the order Expand yields them.
		''' </summary>
		Public Shadows Function Find(Match As Predicate(Of DRATATIXOrderExtraQuestionAnswer)) As DRATATIXOrderExtraQuestionAnswer
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXOrderExtraQuestionAnswer))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' The search runs over the typed result of Expand, not directly over the items held in
			' this instance.
			Dim i As DRATATIXOrderExtraQuestionAnswers = Me.Expand()
			' Every item is cast to DRATATIXOrderExtraQuestionAnswer, so an item of another type
			' throws InvalidCastException. No match returns Nothing.
			Return i.Select(Function(obj As BusinessObject) CType(obj, DRATATIXOrderExtraQuestionAnswer)).Where(Function(obj As DRATATIXOrderExtraQuestionAnswer) Match(obj)).FirstOrDefault
		End Function

		''' <summary>
		''' Like Find, but it collects every match into a new List. The list is empty when nothing
		''' matches and keeps the order of the expanded collection. Items are cast the same way, so
		''' an item of another type throws InvalidCastException.
		''' </summary>
		Public Shadows Function FindAll(Match As Predicate(Of DRATATIXOrderExtraQuestionAnswer)) As List(Of DRATATIXOrderExtraQuestionAnswer)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXOrderExtraQuestionAnswer))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Dim i As DRATATIXOrderExtraQuestionAnswers = Me.Expand()
			Return i.Select(Function(obj As BusinessObject) CType(obj, DRATATIXOrderExtraQuestionAnswer)).Where(Function(obj As DRATATIXOrderExtraQuestionAnswer) Match(obj)).ToList
		End Function

#End Region
#Region "Expand Wrappers"

		''' <summary>
		''' Calls the base Expand and casts the result to this collection type. Callers such as Find
		''' and FindAll can then work with the typed form.
		''' </summary>
		Public Shadows Function Expand() As DRATATIXOrderExtraQuestionAnswers
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), DRATATIXOrderExtraQuestionAnswers)
		End Function

		''' <summary>
		''' Passes the given filter to the base Expand and returns the result cast to this
		''' collection type.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter) As DRATATIXOrderExtraQuestionAnswers
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), DRATATIXOrderExtraQuestionAnswers)
		End Function

		''' <summary>
		''' Passes both the filter and the append flag unchanged to the base Expand. The return
		''' value gets the same typed cast as the other overloads.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter, append As Boolean) As DRATATIXOrderExtraQuestionAnswers
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), DRATATIXOrderExtraQuestionAnswers)
		End Function

#End Region
#Region "Fill"
		''' <summary>
		''' Loads the rows for one order line. It clears the filter, adds the two key columns as
		''' conditions, then calls the parameterless base Fill, which works from that filter.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal)")
			' Resetting first keeps conditions from an earlier Fill or filter from combining with
			' the new key. Without it, results could come from a narrower or conflicting filter.
			Me.Filter.Reset()
			Me.Filter.Add("OrderNumber", OrderNumber)
			' The filter takes strings, so CStr converts the decimal using the current culture.
			' For example, 3D becomes "3", and 2.5D becomes "2.5" in a culture that uses a period
			' as its decimal separator.
			Me.Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
			Me.Fill()
		End Sub
#End Region

#Region "Add Methods"

		''' <summary>
		''' Adds the given item through the base and reports its position as Count - 1. This matches
		''' the item's index only when the base appends at the end: with 4 items before the call, it
		''' returns 4.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As DRATATIXOrderExtraQuestionAnswer) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXOrderExtraQuestionAnswer)")
			MyBase.Add(Item)
			Return Me.Count - 1
		End Function
		''' <summary>
		''' Lets the base create and add a new item, then returns it cast to
		''' DRATATIXOrderExtraQuestionAnswer.
		''' </summary>
		Public Overridable Overloads Function Add() As DRATATIXOrderExtraQuestionAnswer
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), DRATATIXOrderExtraQuestionAnswer)
		End Function
#End Region

#Region "Remove"
		''' <summary>
		''' Delegates removal of the given item to the base Remove, with no checks here.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As DRATATIXOrderExtraQuestionAnswer)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXOrderExtraQuestionAnswer)")
			MyBase.Remove(Item)
		End Sub
#End Region

		''' <summary>
		''' Builds one Schema for the table and adds it to Schemas. A non-empty strFullName or
		''' strItemCaption overrides the default. Nothing or an empty string falls back to
		''' _List.FullName and the caption "Order Extra Question Answer".
		''' </summary>
		Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As New Schema

			If (Not String.IsNullOrEmpty(strFullName)) Then
				objSchema.Name = strFullName
			Else
				' _List is set in InitializeClass. If this runs before InitializeClass, _List is
				' Nothing and reading FullName throws NullReferenceException.
				objSchema.Name = _List.FullName
			End If
			If (Not String.IsNullOrEmpty(strItemCaption)) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Order Extra Question Answer"
			End If

			' Binds the schema to a database table rather than another kind of object, under the
			' table name given here.
			objSchema.TableName = "USR_Y_ORD_EXTRA_QUESTION_ANS"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

			'#Region "Order Number Property Info"
			Dim pi_OrderNumber As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "OrderNumber",
						.ColumnName = "ORDER_NO",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Order Number",
						.IsValueType = True,
						.KeyPosition = 1,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "ORDER_NO",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 10}
			' KeyPosition 1 here and 2 on OrderLineNumber form the composite key. These are the
			' same two columns that Fill puts into the filter. Order numbers are limited to 10
			' characters.
			objSchema.PropertyInfoList.Add(pi_OrderNumber)
			'#End Region

			'#Region "Order Line Number Property Info"
			Dim pi_OrderLineNumber As New Milerel.API.Core.DecimalValuePropertyInfo With
						{.Name = "OrderLineNumber",
						.ColumnName = "ORDER_LINE_NO",
						.Type = GetType(System.Decimal),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Order Line Number",
						.IsValueType = True,
						.KeyPosition = 2,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "numeric",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinValue = -999999999999999999D,
						.MaxValue = 999999999999999999D}
			' The order line number is a decimal ranging from minus to plus eighteen nines. This
			' matches the Decimal argument that Fill accepts for the same column.
			objSchema.PropertyInfoList.Add(pi_OrderLineNumber)
			'#End Region

			'#Region "Cmt Y Question1 Property Info"
			Dim pi_DRATATIXQuestion1 As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "DRATATIXQuestion1",
						.ColumnName = "USR_Y_QUESTION1",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Cmt Y Question1",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "CODE_CODE",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 24,
						.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase}
			' The question fields are CODE_CODE strings of up to 24 characters with the uppercase
			' capitalization rule. Questions 2 through 5 repeat this definition with only their
			' name, column and caption changed.
			objSchema.PropertyInfoList.Add(pi_DRATATIXQuestion1)
			'#End Region

			'#Region "Cmt Y Question2 Property Info"
			Dim pi_DRATATIXQuestion2 As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "DRATATIXQuestion2",
						.ColumnName = "USR_Y_QUESTION2",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Cmt Y Question2",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "CODE_CODE",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 24,
						.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase}
			' Same definition as question 1, mapped to USR_Y_QUESTION2.
			objSchema.PropertyInfoList.Add(pi_DRATATIXQuestion2)
			'#End Region

			'#Region "Cmt Y Question3 Property Info"
			Dim pi_DRATATIXQuestion3 As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "DRATATIXQuestion3",
						.ColumnName = "USR_Y_QUESTION3",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Cmt Y Question3",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "CODE_CODE",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 24,
						.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase}
			' Same definition as question 1, mapped to USR_Y_QUESTION3.
			objSchema.PropertyInfoList.Add(pi_DRATATIXQuestion3)
			'#End Region

			'#Region "Cmt Y Question4 Property Info"
			Dim pi_DRATATIXQuestion4 As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "DRATATIXQuestion4",
						.ColumnName = "USR_Y_QUESTION4",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Cmt Y Question4",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "CODE_CODE",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 24,
						.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase}
			' Same definition as question 1, mapped to USR_Y_QUESTION4.
			objSchema.PropertyInfoList.Add(pi_DRATATIXQuestion4)
			'#End Region

			'#Region "Cmt Y Question5 Property Info"
			Dim pi_DRATATIXQuestion5 As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "DRATATIXQuestion5",
						.ColumnName = "USR_Y_QUESTION5",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Cmt Y Question5",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "CODE_CODE",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 24,
						.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase}
			' Same definition as question 1, mapped to USR_Y_QUESTION5.
			objSchema.PropertyInfoList.Add(pi_DRATATIXQuestion5)
			'#End Region

			'#Region "Cmt Y Answer1 Property Info"
			Dim pi_DRATATIXAnswer1 As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "DRATATIXAnswer1",
						.ColumnName = "USR_Y_ANSWER1",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Cmt Y Answer1",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "CODE_CODE",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 24,
						.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase}
			' Answers 1 to 3 use the same 24-character uppercase CODE_CODE form as the questions.
			objSchema.PropertyInfoList.Add(pi_DRATATIXAnswer1)
			'#End Region

			'#Region "Cmt Y Answer2 Property Info"
			Dim pi_DRATATIXAnswer2 As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "DRATATIXAnswer2",
						.ColumnName = "USR_Y_ANSWER2",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Cmt Y Answer2",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "CODE_CODE",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 24,
						.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase}
			' Same definition as answer 1, mapped to USR_Y_ANSWER2.
			objSchema.PropertyInfoList.Add(pi_DRATATIXAnswer2)
			'#End Region

			'#Region "Cmt Y Answer3 Property Info"
			Dim pi_DRATATIXAnswer3 As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "DRATATIXAnswer3",
						.ColumnName = "USR_Y_ANSWER3",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Cmt Y Answer3",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "CODE_CODE",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 24,
						.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase}
			' Same definition as answer 1, mapped to USR_Y_ANSWER3.
			objSchema.PropertyInfoList.Add(pi_DRATATIXAnswer3)
			'#End Region

			'#Region "Cmt Y Answer4 Property Info"
			Dim pi_DRATATIXAnswer4 As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "DRATATIXAnswer4",
						.ColumnName = "USR_Y_ANSWER4",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Cmt Y Answer4",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "varchar",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 250}
			' Answers 4 and 5 differ from the first three. They are varchar fields of up to 250
			' characters with no capitalization rule.
			objSchema.PropertyInfoList.Add(pi_DRATATIXAnswer4)
			'#End Region

			'#Region "Cmt Y Answer5 Property Info"
			Dim pi_DRATATIXAnswer5 As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "DRATATIXAnswer5",
						.ColumnName = "USR_Y_ANSWER5",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Cmt Y Answer5",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "varchar",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 250}
			' Same definition as answer 4, mapped to USR_Y_ANSWER5.
			objSchema.PropertyInfoList.Add(pi_DRATATIXAnswer5)
			'#End Region

			'#Region "Added On Property Info"
			Dim pi_AddedOn As New Milerel.API.Core.DateValuePropertyInfo With
						{.Name = "AddedOn",
						.ColumnName = "ADDDATE",
						.Type = GetType(System.DateTime),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Added On",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "datetime",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.DefaultValue = [Global].App.ServerDateTime.Date}
			' The default is read once, when the schema is built. Taking .Date drops the time of
			' day, so the default is the server's date at midnight, not the moment a row is added.
			objSchema.PropertyInfoList.Add(pi_AddedOn)
			'#End Region

			'#Region "Added By Property Info"
			Dim pi_AddedBy As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "AddedBy",
						.ColumnName = "ADDOPER",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Added By",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "USER_ID",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 20,
						.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase}
			' Records the adding user as an uppercase USER_ID of up to 20 characters.
			objSchema.PropertyInfoList.Add(pi_AddedBy)
			'#End Region

			'#Region "Changed On Property Info"
			Dim pi_ChangedOn As New Milerel.API.Core.DateValuePropertyInfo With
						{.Name = "ChangedOn",
						.ColumnName = "MODDATE",
						.Type = GetType(System.DateTime),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Changed On",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "datetime",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
			' Unlike AddedOn, the changed date has no default value in this schema.
			objSchema.PropertyInfoList.Add(pi_ChangedOn)
			'#End Region

			'#Region "Changed By Property Info"
			Dim pi_ChangedBy As New Milerel.API.Core.StringValuePropertyInfo With
						{.Name = "ChangedBy",
						.ColumnName = "MODOPER",
						.Type = GetType(System.String),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Changed By",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "USER_ID",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.MinLength = 0,
						.MaxLength = 20,
						.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase}
			' Same USER_ID form as AddedBy, mapped to MODOPER.
			objSchema.PropertyInfoList.Add(pi_ChangedBy)
			'#End Region

			'#Region "Concurrency Id Property Info"
			Dim pi_ConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo With
						{.Name = "ConcurrencyId",
						.ColumnName = "CONCURRENCY_ID",
						.Type = GetType(System.Int64),
						.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
						.Caption = "Concurrency Id",
						.IsValueType = True,
						.IsNumberGeneratedUpfront = False,
						.Unicode = False,
						.TypeRef = "CONCURRENCY_ID",
						.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
						.DefaultValue = 0,
						.MinValue = 0,
						.MaxValue = 999999999999}
			' Defaults to 0 and is bounded from 0 to twelve nines. It is held as Int64.
			objSchema.PropertyInfoList.Add(pi_ConcurrencyId)
			'#End Region

			Me.Schemas.Add(objSchema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub
		''' <summary>
		''' Shared, so it is called on the class rather than on an instance. It resolves the
		''' registered item type and looks for a public static PropertyDescriptors method on it,
		''' including inherited ones through FlattenHierarchy. If found, it invokes that method with
		''' no instance and no arguments. If not, it falls back to TypeDescriptor.GetProperties for
		''' the resolved type.
		''' </summary>
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim apiType As Type = [Global].App.GetApiTypeForInterface(GetType(DRATATIXOrderExtraQuestionAnswer))
			Dim mi_PropertyDescriptors As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			If mi_PropertyDescriptors Is Nothing Then
				Return TypeDescriptor.GetProperties(apiType)
			Else
				Return CType(mi_PropertyDescriptors.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function

	End Class
End Namespace
