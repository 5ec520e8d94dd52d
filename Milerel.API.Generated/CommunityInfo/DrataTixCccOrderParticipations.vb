' Defines a typed, bindable collection of DRATATIXCccOrderParticipation items mapped to the
' USR_Y_CCC_ORD_PARTICIPATION table, built on BusinessObjectCollection. InitializeClass records
' the list and item types, and InitializeSchema describes each column, a three-part key and a
' cascading child list, then registers that schema in Schemas. Callers can narrow the rows with
' Fill by the three key values, then read them through the typed indexer or search them with Find
' and FindAll, which both run over the result of Expand. The shadowed members mostly write a debug
' log line and cast to the item or collection type before handing off to the base class.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Enumerations = TIMSS.Enumerations

Namespace CommunityInfo
	<Serializable()> _
	<System.ComponentModel.Description("DRATATIXCccOrderParticipations")> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.ListBindable(True)> _
	Public Class DRATATIXCccOrderParticipations
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger shared by every instance of this class; the members below log on entry so
		''' calls can be traced without a debugger.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		#Region "Constructors"
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organisation and org unit identifiers straight to the base constructor;
		''' nothing is stored here.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' The name given here survives InitializeClass, which only sets a default name when Name
		''' is still empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor for the Serializable attribute; it only forwards the
		''' serialized state to the base class.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		#End Region

		#Region " Schema Handling "

		''' <summary>
		''' Sets up the type information the base class works from: the collection type, the item
		''' type, and the concrete types resolved for each.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' Keeps any name already supplied, for example through the (Name, ParentObject)
			' constructor, and falls back to the class name only when none was given.
			If Me.Name.Length = 0 Then
				Me.Name = "DRATATIXCccOrderParticipations"
			End If
			Me.MilerelNamespace = Enumerations.NamespaceEnum.CommunityInfo
			_List = GetType(DRATATIXCccOrderParticipations)
			' The concrete list type comes from GetAPITypeForInterface rather than from _List
			' itself, so the runtime type may differ from the declared one.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(DRATATIXCccOrderParticipation)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		#End Region

		#Region "Public methods and operators"

		''' <summary>
		''' Typed indexer that hides the base one so callers get DRATATIXCccOrderParticipation
		''' without a cast.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXCccOrderParticipation
			Get
				' An index outside 0 to Count - 1 yields Nothing instead of throwing; with 3
				' items, indexes 0, 1 and 2 return items, while 3 or -1 return Nothing, so callers
				' must check for Nothing.
				If (nIndex >= 0 And nIndex < Count) Then
					Return CType(MyBase.Item(nIndex), DRATATIXCccOrderParticipation)
				Else
					Return Nothing
				End If
			End Get
		End Property

		#Region "Cache-enabled code"

		''' <summary>
		''' Returns the first item in Expand's result that the predicate accepts, or Nothing when
		''' none match or the result is empty.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of DRATATIXCccOrderParticipation)) As DRATATIXCccOrderParticipation
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCccOrderParticipation))")
			' The null check comes before Expand, so a missing predicate fails fast without
			' expanding the collection.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Dim oCollection As DRATATIXCccOrderParticipations
			' The search runs over the collection Expand returns, not over Me directly, so its
			' result decides which items can match.
			oCollection = Me.Expand()
			Return (From obj As DRATATIXCccOrderParticipation In oCollection _
					  Where Match.Invoke(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Like Find but collects every match into a new List; when nothing matches the list is
		''' empty, not Nothing.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of DRATATIXCccOrderParticipation)) As List(Of DRATATIXCccOrderParticipation)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCccOrderParticipation))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Dim oCollection As DRATATIXCccOrderParticipations
			oCollection = Me.Expand()
			Return (From obj As DRATATIXCccOrderParticipation In oCollection _
					  Where Match.Invoke(obj)).ToList()
		End Function

		''' <summary>
		''' The three Expand overloads only add a debug line and retype the base result as this
		''' collection type, so Find and FindAll can iterate it as DRATATIXCccOrderParticipation
		''' items.
		''' </summary>
		Public Shadows Function Expand() As DRATATIXCccOrderParticipations
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return MyBase.Expand()
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXCccOrderParticipations
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' The append flag is passed through unchanged; what it does is decided by the base Expand.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXCccOrderParticipations
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function

		#End Region

		''' <summary>
		''' Loads rows matching one full key. Earlier filter entries are cleared first, so
		''' conditions from a previous Fill do not carry over; the filter names must match the
		''' property names declared in InitializeSchema.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal, ByVal CmtParticipantId As Long)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal,ByVal CmtParticipantId As Long)")
			Filter.Reset()
			Me.Filter.Add("OrderNumber", OrderNumber)
			Me.Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
			Me.Filter.Add("CmtParticipantId", CStr(CmtParticipantId))
			' Calls the inherited parameterless Fill, which works from the Filter built just
			' above.
			Fill()
		End Sub

		''' <summary>
		''' Returns Count - 1, the position of the last element after the base Add; with three items
		''' before the call it returns 3.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As DRATATIXCccOrderParticipation) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCccOrderParticipation)")
			MyBase.Add(Item)
			Return Me.Count - 1
		End Function

		''' <summary>
		''' Lets the base class create and attach a new item, then casts it to the typed item; the
		''' DirectCast throws if the base returns another type.
		''' </summary>
		Public Overridable Shadows Function Add() As DRATATIXCccOrderParticipation
			_logger.Debug(BusinessContext, "Executing Add()")
			Return DirectCast(MyBase.Add(), DRATATIXCccOrderParticipation)
		End Function

		Public Overridable Sub Remove(ByVal Item As DRATATIXCccOrderParticipation)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCccOrderParticipation)")
			MyBase.Remove(Item)
		End Sub

		#End Region

		#Region "Private methods and operators"

		''' <summary>
		''' Builds the schema for this collection: table name, one property entry per column with
		''' its limits, and the child relationship. Non-empty arguments replace the default schema
		''' name and item caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As Schema
			objSchema = New Schema()
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				' With no name passed in, the schema is named after the collection type's full
				' name.
				objSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Cmt Y Ccc Order Participation"
			End If
			objSchema.TableName = "USR_Y_CCC_ORD_PARTICIPATION"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			Dim _OrderNumberPropertyInfo As StringValuePropertyInfo
			_OrderNumberPropertyInfo = New StringValuePropertyInfo()
			With _OrderNumberPropertyInfo
				.Name = "OrderNumber"
				.ColumnName = "ORDER_NO"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Number"
				.IsValueType = True
				' KeyPosition 1, 2 and 3 on OrderNumber, OrderLineNumber and CmtParticipantId make
				' up the composite key; the same three names are used by Fill and by the child
				' relationship pairs.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				' Order numbers are text of up to 10 characters; an empty string is within the
				' allowed length.
				.MaxLength = 10
			End With
			objSchema.Add(_OrderNumberPropertyInfo)

			Dim _OrderLineNumberPropertyInfo As DecimalValuePropertyInfo
			_OrderLineNumberPropertyInfo = New DecimalValuePropertyInfo()
			With _OrderLineNumberPropertyInfo
				.Name = "OrderLineNumber"
				.ColumnName = "ORDER_LINE_NO"
				.Type = GetType(Decimal)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Line Number"
				.IsValueType = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = Enumerations.AccessModifiers.Public
				' Order line numbers may be negative; the bounds are 18 nines either way.
				.MinValue = -999999999999999999D
				.MaxValue = 999999999999999999D
			End With
			objSchema.Add(_OrderLineNumberPropertyInfo)

			Dim _CmtParticipantIdPropertyInfo As LongValuePropertyInfo
			_CmtParticipantIdPropertyInfo = New LongValuePropertyInfo()
			With _CmtParticipantIdPropertyInfo
				.Name = "CmtParticipantId"
				.ColumnName = "USR_PARTICIPANT_ID"
				.Type = GetType(Long)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Cmt Participant Id"
				' CmtParticipantId is the only key part flagged as auto-numbered, within 0 to
				' 999999999999.
				.IsAutoNumbered = True
				.IsValueType = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(_CmtParticipantIdPropertyInfo)

			Dim _CmtNumberOfSessionsPropertyInfo As StringValuePropertyInfo
			_CmtNumberOfSessionsPropertyInfo = New StringValuePropertyInfo()
			With _CmtNumberOfSessionsPropertyInfo
				.Name = "CmtNumberOfSessions"
				.ColumnName = "USR_NO_OF_SESSIONS"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Cmt Number Of Sessions"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				' The session count is stored as text of up to 20 characters, not as a number.
				.MaxLength = 20
			End With
			objSchema.Add(_CmtNumberOfSessionsPropertyInfo)

			Dim _AddedByPropertyInfo As StringValuePropertyInfo
			_AddedByPropertyInfo = New StringValuePropertyInfo()
			With _AddedByPropertyInfo
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				' Capitalization is set to UpperCase for both user-id columns, AddedBy and
				' ChangedBy.
				.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
			End With
			objSchema.Add(_AddedByPropertyInfo)

			Dim _AddedOnPropertyInfo As DateValuePropertyInfo
			_AddedOnPropertyInfo = New DateValuePropertyInfo()
			With _AddedOnPropertyInfo
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
				' The default is the server date cut to midnight, read once when this schema is
				' built, not when each row is created.
				.DefaultValue = ([Global].App.ServerDateTime).Date
			End With
			objSchema.Add(_AddedOnPropertyInfo)

			Dim _ChangedByPropertyInfo As StringValuePropertyInfo
			_ChangedByPropertyInfo = New StringValuePropertyInfo()
			With _ChangedByPropertyInfo
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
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
			objSchema.Add(_ChangedByPropertyInfo)

			Dim _ChangedOnPropertyInfo As DateValuePropertyInfo
			_ChangedOnPropertyInfo = New DateValuePropertyInfo()
			With _ChangedOnPropertyInfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(_ChangedOnPropertyInfo)

			Dim _ConcurrencyIdPropertyInfo As LongValuePropertyInfo
			_ConcurrencyIdPropertyInfo = New LongValuePropertyInfo()
			With _ConcurrencyIdPropertyInfo
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = Enumerations.AccessModifiers.Public
				' ConcurrencyId defaults to 0 and must stay within 0 to 999999999999.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(_ConcurrencyIdPropertyInfo)

			Dim _CmtDraftDisplayDatePropertyInfo As DateValuePropertyInfo
			_CmtDraftDisplayDatePropertyInfo = New DateValuePropertyInfo()
			With _CmtDraftDisplayDatePropertyInfo
				.Name = "CmtDraftDisplayDate"
				.ColumnName = "USR_DRAFT_DISPLAY_DATE"
				.Type = GetType(DateTime)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Cmt Draft Display Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(_CmtDraftDisplayDatePropertyInfo)

			Dim _CmtNumberOfPaymentsPropertyInfo As IntegerValuePropertyInfo
			_CmtNumberOfPaymentsPropertyInfo = New IntegerValuePropertyInfo()
			With _CmtNumberOfPaymentsPropertyInfo
				.Name = "CmtNumberOfPayments"
				.ColumnName = "USR_NUMBER_OF_PAYMENTS"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.Caption = "Cmt Number Of Payments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Enumerations.AccessModifiers.Public
				.MinValue = 0
				' Payment counts are limited to 0 through 999.
				.MaxValue = 999
			End With
			objSchema.Add(_CmtNumberOfPaymentsPropertyInfo)

			Dim _CmtGradePropertyInfo As CodePropertyInfo
			_CmtGradePropertyInfo = New CodePropertyInfo()
			With _CmtGradePropertyInfo
				' Both code properties take their allowed values from a dynamic value group lookup
				' named by LookupName rather than from a fixed list.
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.DynamicValueGroup
				.LookupName = "ChildCareSchoolGradeLookup"
				.Name = "CmtGrade"
				.ColumnName = "USR_GRADE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Code
				.Caption = "Cmt Grade"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(_CmtGradePropertyInfo)

			Dim _CmtBillingCyclePropertyInfo As CodePropertyInfo
			_CmtBillingCyclePropertyInfo = New CodePropertyInfo()
			With _CmtBillingCyclePropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.DynamicValueGroup
				.LookupName = "ChildCareBillingCycleLookup"
				.Name = "CmtBillingCycle"
				.ColumnName = "USR_BILLING_CYCLE"
				.Type = GetType(String)
				.PropertyType = Enumerations.PropertyTypeEnum.Code
				.Caption = "Cmt Billing Cycle"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(_CmtBillingCyclePropertyInfo)
			Dim _DRATATIXMinSessionPropertyInfo As IntegerValuePropertyInfo
			_DRATATIXMinSessionPropertyInfo = New IntegerValuePropertyInfo()
			With _DRATATIXMinSessionPropertyInfo
				' Unlike the other properties, DRATATIXMinSession has no ColumnName, caption or
				' TypeRef set here.
				.Name = "DRATATIXMinSession"
				.Type = GetType(Integer)
				.PropertyType = Enumerations.PropertyTypeEnum.Value
				.IsValueType = True
				.AccessModifier = Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(_DRATATIXMinSessionPropertyInfo)

			Dim _CmtYccOrdParticipantDetailsPropertyInfo As ListPropertyInfo
			_CmtYccOrdParticipantDetailsPropertyInfo = New ListPropertyInfo()
			With _CmtYccOrdParticipantDetailsPropertyInfo
				' Declares the child collection of DRATATIXCccOrderCpartDetails items attached to
				' each participation.
				.Name = "CMTYCCCOrdParticipantDetails"
				.Type = GetType(DRATATIXCccOrderCpartDetails)
				.PropertyType = Enumerations.PropertyTypeEnum.List
				.IsValueType = False
				.AccessModifier = Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(DRATATIXCccOrderCpartDetails)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				' The relationship is marked Cascading, and MinOccurs and MaxOccurs are both set
				' to 0.
				.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
				' Each pair links the same-named property in parent and child and is flagged Copy,
				' so the three key values are shared with every child row.
				.Relationship.Add(New RelationshipPair("OrderNumber", "OrderNumber", True, Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("OrderLineNumber", "OrderLineNumber", True, Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("CmtParticipantId", "CmtParticipantId", True, Enumerations.ValuePropogationFlags.Copy))
			End With
			objSchema.Add(_CmtYccOrdParticipantDetailsPropertyInfo)

			' The finished schema is added to Schemas only after all properties and the
			' relationship are in place.
			Me.Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Gives binding code the property descriptors of the concrete item type without needing an
		''' instance.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXCccOrderParticipation))
			' Looks for a public static PropertyDescriptors method, FlattenHierarchy letting an
			' inherited one count too.
			Dim method = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public)
			If method IsNot Nothing Then
				' The static method is invoked with no target and no arguments, and its result is
				' returned as the descriptor collection.
				Return method.Invoke(Nothing, Nothing)
			Else
				' Without such a method, descriptors come from TypeDescriptor for the resolved
				' type.
				Return System.ComponentModel.TypeDescriptor.GetProperties(t)
			End If
		End Function

		#End Region

	End Class

End Namespace
