' Defines a typed, bindable collection of AbstractReviewerSubmissionsView items backed by the
' ABS_REVIEWER_SUBMISSIONS_VW database view, built on the BusinessObjectCollection base.
' InitializeClass records the object name, namespace and the declared and resolved list and item
' types. InitializeSchema then describes each column of the view with its type, limits, required
' flag and code lookup. The typed members wrap base-class calls so callers get
' AbstractReviewerSubmissionsView results without casting. A typical path is Fill with a
' reviewer-assignment id, which rebuilds the shared Filter before the base Fill runs, followed by
' indexing, Find or FindAll over the expanded contents.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.API.Generated.GlobalDataCacheInfo


Namespace AbstractInfo
	''' <summary>
	''' Serializable together with the SerializationInfo constructor lets instances be serialized,
	''' and Bindable with ListBindable marks the list for component-model data binding.
	''' </summary>
	<Serializable(), Description("AbstractReviewerSubmissionsViewList")> <Bindable(True), ListBindable(True)> Public Class AbstractReviewerSubmissionsViewList
			Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance. InitializeClass and InitializeSchema log without
		''' a BusinessContext, while the instance search, fill, add and remove methods pass
		''' Me.BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit through to the base constructor
		''' unchanged.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Ties this list to a named parent business object through the base constructor.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		''' <summary>
		''' Deserialization constructor for the Serializable attribute; the base class restores
		''' state from the stream data.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub


#Region " InitializeClass  code"
		''' <summary>
		''' Sets the identity the base class works from: the object name, the namespace used for
		''' record definitions, and the list and item types. InitializeSchema reads _List.FullName
		''' when it is given no name, so it depends on _List having been set here.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' Only a blank name is replaced, so a name that is already set is kept.
			If (Name.Length = 0) Then
				Me.Name = "AbstractReviewerSubmissionsViewList" ' BusinessObject name is used to form SQL object (for stored procedure generation for example)
			End If

			Me.MilerelNamespace = NamespaceEnum.AbstractInfo	' This property is the entry point for obtaining Milerel table record definitions from TIMSS

			'Determine what type of BO we are dealing with. Procedural is one where we use the business logic at this level and manipulate the Presentation Layer (this)
			'and Data Abstraction Layer seperately
			'Determine the business object type to be created	    - We can create business object types other than our self
			Me._List = GetType(AbstractReviewerSubmissionsViewList)
			' The declared types stay in _List and _Item, while the types returned by
			' App.GetAPITypeForInterface go into _ListType and _ItemType, so both the declared and
			' the resolved type are available.
			Me._ListType = App.GetAPITypeForInterface(Me._List)
			Me._Item = GetType(AbstractReviewerSubmissionsView)
			Me._ItemType = App.GetAPITypeForInterface(Me._Item)

			_logger.Debug("Exiting InitializeClass()")

		End Sub
#End Region ' InitializeClass  code

#Region " Collection Indexer (s) "
		''' <summary>
		''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, index 2 returns
		''' the third item, while 3 or -1 return Nothing, so callers must check the result. VB's And
		''' evaluates both comparisons here, which has no effect because neither comparison has side
		''' effects.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As AbstractReviewerSubmissionsView
			Get
				If (nIndex >= 0 And nIndex < MyBase.Count()) Then
					Return MyBase.Item(nIndex)
				End If
				Return Nothing
			End Get
		End Property


#End Region

#Region " Search by key code"
		''' <summary>
		''' Returns the first element, in list order, for which Match is True, or Nothing if no
		''' element matches or the list is empty. The scan runs over the list returned by Expand()
		''' rather than over Me directly.
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of AbstractReviewerSubmissionsView)) As AbstractReviewerSubmissionsView
			_logger.Debug(Me.BusinessContext,"Executing Find(Match As Predicate(Of AbstractReviewerSubmissionsView))")

			' Checked before Expand runs, so a null predicate fails at once without touching the
			' list.
			If (Match Is Nothing) Then Throw New ArgumentNullException("Match")

			Dim tList As AbstractReviewerSubmissionsViewList = Expand()
			' Each element is cast to the item type before the predicate sees it, so an element of
			' another type would raise InvalidCastException. Because LINQ evaluates lazily,
			' FirstOrDefault stops the scan at the first match.
			Return tList.Select(Function(obj) CType(obj, AbstractReviewerSubmissionsView)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function
#End Region ' Search by key code

#Region " Find all code"

		''' <summary>
		''' Uses the same scan as Find but collects every match into a new List. No match yields an
		''' empty list, not Nothing. Adding or removing entries in the returned List leaves this
		''' collection unchanged.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of AbstractReviewerSubmissionsView)) As List(Of AbstractReviewerSubmissionsView)
			_logger.Debug(Me.BusinessContext,"Executing FindAll(Match As Predicate(Of AbstractReviewerSubmissionsView))")

			If (Match Is Nothing) Then Throw New ArgumentNullException("Match")

			Dim tList As AbstractReviewerSubmissionsViewList = Expand()
			Return tList.Select(Function(obj) CType(obj, AbstractReviewerSubmissionsView)).Where(Function(obj) Match(obj)).ToList()
		End Function
#End Region ' Find all code

#Region " Expand code"
		''' <summary>
		''' Typed wrappers: each Expand overload forwards its arguments to the base Expand and
		''' returns the result as this list type, which is what lets Find and FindAll work on it
		''' directly.
		''' </summary>
		Public Overloads Function Expand() As AbstractReviewerSubmissionsViewList
			_logger.Debug(Me.BusinessContext,"Executing Expand()")
			Return MyBase.Expand()
		End Function

		Public Overloads Function Expand(ByVal newFilter As Filter) As AbstractReviewerSubmissionsViewList
			_logger.Debug(Me.BusinessContext,"Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' The append flag is passed through unchanged; the base class decides what happens to the
		''' existing contents.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AbstractReviewerSubmissionsViewList
			_logger.Debug(Me.BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function
#End Region ' Expand code

#Region " Fill code "
		''' <summary>
		''' Loads the rows for one reviewer assignment by filtering on AbstractSubmissionReviewerId,
		''' the only column given a KeyPosition in the schema. For example, Fill(42) leaves the
		''' Filter holding just AbstractSubmissionReviewerId = 42 when the parameterless Fill runs.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal AbstractSubmissionReviewerId As Long)
			_logger.Debug(Me.BusinessContext,"Executing Fill(ByVal AbstractSubmissionReviewerId As Long)")

			' Reset must come first. Without it, criteria left by an earlier Fill or by the caller
			' would stay in the Filter and be combined with the new id.
			Me.Filter.Reset()
			Me.Filter.Add("AbstractSubmissionReviewerId", AbstractSubmissionReviewerId)
			Me.Fill()
		End Sub
#End Region ' Fill code

#Region " AddNew builder code "

		''' <summary>
		''' Shadows hides the base Add, so a call made through a BusinessObjectCollection reference
		''' reaches the base member instead. The return value is Count - 1 after the add: a list of
		''' 3 becomes 4 and the call returns 3, the index of the last element.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As AbstractReviewerSubmissionsView) As Integer
			_logger.Debug(Me.BusinessContext,"Execuint Add(ByVal Item As AbstractInfo.AbstractReviewerSubmissionsView)")
			MyBase.Add(Item)
			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' Returns the element produced by the base Add(), typed as the item, so the caller can set
		''' its properties directly.
		''' </summary>
		Public Overridable Shadows Function Add() As AbstractReviewerSubmissionsView
			_logger.Debug(Me.BusinessContext,"Executing Add()")
			Return MyBase.Add()
		End Function
#End Region ' AddNew builder code


#Region " Remove "
		''' <summary>
		''' Typed pass-through to the base Remove. Because of Shadows, callers holding a base-typed
		''' reference bypass this overload and its logging.
		''' </summary>
		Public Overridable Shadows Sub Remove(ByVal Item As AbstractReviewerSubmissionsView)
			_logger.Debug(Me.BusinessContext,"Executing Remove(ByVal Item As AbstractInfo.AbstractReviewerSubmissionsView)")
			MyBase.Remove(Item)
		End Sub

#End Region ' Remove

#Region " InitializeSchema Code "

		''' <summary>
		''' Builds the single Schema for the view: its name, caption, table, object type and one
		''' property entry per column, 28 in all (member0 to member27). Both parameters are
		''' optional, and an empty or Nothing value falls back to the defaults below.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim List As New Schema()

			' Used by TypeBuilder. FullName has different contexts depending on how the DataObject is used, ie. in the contest of a particular project file
			' or namspace context
			If Not String.IsNullOrEmpty(strFullName) Then
				List.Name = strFullName
			Else
				List.Name = Me._List.FullName
			End If

			' ItemCaption is the descriptive name for the object that should be used in messages being sent to the user
			If Not String.IsNullOrEmpty(strItemCaption) Then
				List.ItemCaption = strItemCaption
			Else
				List.ItemCaption = "Abstract Reviewer Submissions View"
			End If

			'TableName used by Data Access components as the entity to manipulate (Insert into, Update, Delete from, Select from)
			List.TableName = "ABS_REVIEWER_SUBMISSIONS_VW"
			List.UsePrimarySearchGroup = True

			List.DatabaseObjectType = DatabaseObjectTypeEnum.View

			' AbstractSubmissionReviewerId is the only member given a KeyPosition, so it is the
			' one-column key that Fill filters on. Its range of 0 to 999999999999 allows up to
			' twelve digits.
			Dim member0 As PropertyInfo = New LongValuePropertyInfo()
			With (CType(member0, LongValuePropertyInfo))
				.Name = "AbstractSubmissionReviewerId"
				.ColumnName = "ABS_SUBMISSION_REVIEWER_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Abstract Submission Reviewer Id"
				.IsValueType = True
				.IsRequired = True
				CType(member0, ValuePropertyInfo).KeyPosition = 1
				CType(member0, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member0, ValuePropertyInfo).Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.minValue = 0L
				.maxValue = 999999999999L
			End With
			List.Add(member0)

			Dim member1 As New StringValuePropertyInfo()
			With (CType(member1, StringValuePropertyInfo))
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType = True
				CType(member1, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member1, ValuePropertyInfo).Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' The maximum length is not fixed here. It is read from the cached application
				' parameter CUS / CUSTOMER_ID_LENGTH each time the schema is built, using a fresh
				' BusinessContext rather than Me.BusinessContext. CInt converts ParameterValue, so
				' a value that cannot convert to Integer makes InitializeSchema throw
				' InvalidCastException.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				' Upper-case capitalization is set only on MasterCustomerId, OrganizationId and
				' OrganizationUnitId. MasterCustomerId is also not marked required.
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			List.Add(member1)

			' SubCustomerId accepts 0 through 999, so three digits at most, and is optional.
			Dim member2 As New IntegerValuePropertyInfo()
			With (CType(member2, IntegerValuePropertyInfo))
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sub Customer Id"
				.IsValueType = True
				CType(member2, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member2, ValuePropertyInfo).Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.minValue = 0
				.maxValue = 999
			End With
			List.Add(member2)

			' Date members carry no min or max. Of the seven dates, AssignmentDate,
			' AssignmentStatusDate, ReviewDueDate and ExternalStatusDate are required, while
			' ReviewReceivedDate, SubmissionDate and InternalStatusDate are not.
			Dim member3 As New DateValuePropertyInfo()
			With (CType(member3, DateValuePropertyInfo))
				.Name = "AssignmentDate"
				.ColumnName = "ASSIGNMENT_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Assignment Date"
				.IsValueType = True
				.IsRequired = True
				CType(member3, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member3, ValuePropertyInfo).Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			List.Add(member3)

			Dim member4 As New DateValuePropertyInfo()
			With (CType(member4, DateValuePropertyInfo))
				.Name = "AssignmentStatusDate"
				.ColumnName = "ASSIGNMENT_STATUS_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Assignment Status Date"
				.IsValueType = True
				.IsRequired = True
				CType(member4, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member4, ValuePropertyInfo).Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			List.Add(member4)

			Dim member5 As New DateValuePropertyInfo()
			With (CType(member5, DateValuePropertyInfo))
				.Name = "ReviewDueDate"
				.ColumnName = "REVIEW_DUE_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Review Due Date"
				.IsValueType = True
				.IsRequired = True
				CType(member5, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member5, ValuePropertyInfo).Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			List.Add(member5)

			Dim member6 As New DateValuePropertyInfo()
			With (CType(member6, DateValuePropertyInfo))
				.Name = "ReviewReceivedDate"
				.ColumnName = "REVIEW_RECEIVED_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Review Received Date"
				.IsValueType = True
				CType(member6, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member6, ValuePropertyInfo).Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			List.Add(member6)

			' Scores allow -999.999 to 999.999, so 87.5 fits while 1000 is out of range.
			' ReviewerAverageScore and SubmissionAverageScore share these limits, and neither is
			' required.
			Dim member7 As New DecimalValuePropertyInfo()
			With (CType(member7, DecimalValuePropertyInfo))
				.Name = "ReviewerAverageScore"
				.ColumnName = "REVIEWER_AVERAGE_SCORE"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Reviewer Average Score"
				.IsValueType = True
				CType(member7, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member7, ValuePropertyInfo).Unicode = False
				.TypeRef = "PERCENTAGE"
				.AccessModifier = AccessModifiers.Public
				.minValue = -999.999D
				.maxValue = 999.999D
			End With
			List.Add(member7)

			' AbstractSubmissionId has the same NUMERIC_ID type and twelve-digit range as the key
			' column, but it has no KeyPosition, so it is not part of the key.
			Dim member8 As New LongValuePropertyInfo()
			With (CType(member8, LongValuePropertyInfo))
				.Name = "AbstractSubmissionId"
				.ColumnName = "ABS_SUBMISSION_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Abstract Submission Id"
				.IsValueType = True
				.IsRequired = True
				CType(member8, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member8, ValuePropertyInfo).Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.minValue = 0L
				.maxValue = 999999999999L
			End With
			List.Add(member8)

			' OrganizationId and OrganizationUnitId are both required and capped at 8 characters.
			Dim member9 As New StringValuePropertyInfo()
			With (CType(member9, StringValuePropertyInfo))
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.IsRequired = True
				CType(member9, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member9, ValuePropertyInfo).Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			List.Add(member9)

			Dim member10 As New StringValuePropertyInfo()
			With (CType(member10, StringValuePropertyInfo))
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.IsRequired = True
				CType(member10, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member10, ValuePropertyInfo).Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			List.Add(member10)

			' The two PRODUCT_CODE strings, AbstractCallCode and SubmissionTypeCode, are required
			' and allow up to 24 characters each.
			Dim member11 As New StringValuePropertyInfo()
			With (CType(member11, StringValuePropertyInfo))
				.Name = "AbstractCallCode"
				.ColumnName = "ABS_CALL_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Abstract Call Code"
				.IsValueType = True
				.IsRequired = True
				CType(member11, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member11, ValuePropertyInfo).Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			List.Add(member11)

			Dim member12 As New StringValuePropertyInfo()
			With (CType(member12, StringValuePropertyInfo))
				.Name = "SubmissionTypeCode"
				.ColumnName = "SUBMISSION_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Submission Type Code"
				.IsValueType = True
				.IsRequired = True
				CType(member12, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member12, ValuePropertyInfo).Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			List.Add(member12)

			Dim member13 As New DateValuePropertyInfo()
			With (CType(member13, DateValuePropertyInfo))
				.Name = "SubmissionDate"
				.ColumnName = "SUBMISSION_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Submission Date"
				.IsValueType = True
				CType(member13, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member13, ValuePropertyInfo).Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			List.Add(member13)

			Dim member14 As New DateValuePropertyInfo()
			With (CType(member14, DateValuePropertyInfo))
				.Name = "ExternalStatusDate"
				.ColumnName = "EXTERNAL_STATUS_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "External Status Date"
				.IsValueType = True
				.IsRequired = True
				CType(member14, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member14, ValuePropertyInfo).Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			List.Add(member14)

			Dim member15 As New DateValuePropertyInfo()
			With (CType(member15, DateValuePropertyInfo))
				.Name = "InternalStatusDate"
				.ColumnName = "INTERNAL_STATUS_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Internal Status Date"
				.IsValueType = True
				CType(member15, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member15, ValuePropertyInfo).Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			List.Add(member15)

			' Like MasterCustomerId, AlternateSubmissionNumber is not required; its cap is 12
			' characters.
			Dim member16 As New StringValuePropertyInfo()
			With (CType(member16, StringValuePropertyInfo))
				.Name = "AlternateSubmissionNumber"
				.ColumnName = "ALTERNATE_SUBMISSION_NUMBER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Alternate Submission Number"
				.IsValueType = True
				CType(member16, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member16, ValuePropertyInfo).Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 12
			End With
			List.Add(member16)

			' LengthInMinutes is required and limited to 0 through 99999.
			Dim member17 As New IntegerValuePropertyInfo()
			With (CType(member17, IntegerValuePropertyInfo))
				.Name = "LengthInMinutes"
				.ColumnName = "LENGTH_IN_MINUTES"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Length In Minutes"
				.IsValueType = True
				.IsRequired = True
				CType(member17, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member17, ValuePropertyInfo).Unicode = False
				.TypeRef = "COUNT_SMALL"
				.AccessModifier = AccessModifiers.Public
				.minValue = 0
				.maxValue = 99999
			End With
			List.Add(member17)

			' Title is required and holds up to 500 characters.
			Dim member18 As New StringValuePropertyInfo()
			With (CType(member18, StringValuePropertyInfo))
				.Name = "Title"
				.ColumnName = "TITLE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Title"
				.IsValueType = True
				.IsRequired = True
				CType(member18, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member18, ValuePropertyInfo).Unicode = False
				.TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 500
			End With
			List.Add(member18)

			Dim member19 As New DecimalValuePropertyInfo()
			With (CType(member19, DecimalValuePropertyInfo))
				.Name = "SubmissionAverageScore"
				.ColumnName = "SUBMISSION_AVERAGE_SCORE"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Submission Average Score"
				.IsValueType = True
				CType(member19, ValuePropertyInfo).IsNumberGeneratedUpfront = False
				CType(member19, ValuePropertyInfo).Unicode = False
				.TypeRef = "PERCENTAGE"
				.AccessModifier = AccessModifiers.Public
				.minValue = -999.999D
				.maxValue = 999.999D
			End With
			List.Add(member19)

			' The code members (member20 to member27) take their values through the AppCodeLookup
			' lookup. Each adds a Type parameter with its own value, here CALL_TYPE. Unlike the
			' value members, they do not set IsNumberGeneratedUpfront.
			Dim member20 As New CodePropertyInfo()
			With (CType(member20, CodePropertyInfo))
				.LookupType = LookupConfigType.Default
				.LookupName = "AppCodeLookup"
				.Name = "CallTypeCode"
				.ColumnName = "CALL_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Call Type Code"
				.IsValueType = True
				CType(member20, ValuePropertyInfo).Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "CALL_TYPE", False))
			End With
			List.Add(member20)

			' Among the code columns, AssignmentStatusCode, ReviewerRoleCode, ExternalStatusCode
			' and PrimaryTopicCode are required. CallTypeCode, AssignmentStatusReasonCode,
			' InternalStatusCode and CategoryCode are optional.
			Dim member21 As New CodePropertyInfo()
			With (CType(member21, CodePropertyInfo))
				.LookupType = LookupConfigType.Default
				.LookupName = "AppCodeLookup"
				.Name = "AssignmentStatusCode"
				.ColumnName = "ASSIGNMENT_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Assignment Status Code"
				.IsValueType = True
				.IsRequired = True
				CType(member21, ValuePropertyInfo).Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "ASSIGNMENT_STATUS", False))
			End With
			List.Add(member21)

			Dim member22 As New CodePropertyInfo()
			With (CType(member22, CodePropertyInfo))
				.LookupType = LookupConfigType.Default
				.LookupName = "AppCodeLookup"
				.Name = "AssignmentStatusReasonCode"
				.ColumnName = "ASSIGNMENT_STATUS_REASON_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Assignment Status Reason Code"
				.IsValueType = True
				CType(member22, ValuePropertyInfo).Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "ASSIGNMENT_STATUS_REASON", False))
			End With
			List.Add(member22)

			Dim member23 As New CodePropertyInfo()
			With (CType(member23, CodePropertyInfo))
				.LookupType = LookupConfigType.Default
				.LookupName = "AppCodeLookup"
				.Name = "ReviewerRoleCode"
				.ColumnName = "REVIEWER_ROLE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Reviewer Role Code"
				.IsValueType = True
				.IsRequired = True
				CType(member23, ValuePropertyInfo).Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "REVIEWER_ROLE", False))
			End With
			List.Add(member23)

			Dim member24 As New CodePropertyInfo()
			With (CType(member24, CodePropertyInfo))
				.LookupType = LookupConfigType.Default
				.LookupName = "AppCodeLookup"
				.Name = "ExternalStatusCode"
				.ColumnName = "EXTERNAL_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "External Status Code"
				.IsValueType = True
				.IsRequired = True
				CType(member24, ValuePropertyInfo).Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "EXTERNAL_STATUS", False))
			End With
			List.Add(member24)

			Dim member25 As New CodePropertyInfo()
			With (CType(member25, CodePropertyInfo))
				.LookupType = LookupConfigType.Default
				.LookupName = "AppCodeLookup"
				.Name = "InternalStatusCode"
				.ColumnName = "INTERNAL_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Internal Status Code"
				.IsValueType = True
				CType(member25, ValuePropertyInfo).Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "INTERNAL_STATUS", False))
			End With
			List.Add(member25)

			Dim member26 As New CodePropertyInfo()
			With (CType(member26, CodePropertyInfo))
				.LookupType = LookupConfigType.Default
				.LookupName = "AppCodeLookup"
				.Name = "PrimaryTopicCode"
				.ColumnName = "PRIMARY_TOPIC_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Primary Topic Code"
				.IsValueType = True
				.IsRequired = True
				CType(member26, ValuePropertyInfo).Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "PRIMARY_TOPIC", False))
			End With
			List.Add(member26)

			Dim member27 As New CodePropertyInfo()
			With (CType(member27, CodePropertyInfo))
				.LookupType = LookupConfigType.Default
				.LookupName = "AppCodeLookup"
				.Name = "CategoryCode"
				.ColumnName = "CATEGORY_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Category Code"
				.IsValueType = True
				CType(member27, ValuePropertyInfo).Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "CATEGORY", False))
			End With
			List.Add(member27)

			' The schema is added only after all 28 members are attached, so it is complete when
			' it reaches Schemas.
			Me.Schemas.Add(List)
			_logger.Debug("Exiting InitializeSchema")

		End Sub
#End Region ' InitializeSchema Code 

#Region " Public static methods"

		''' <summary>
		''' Returns the property descriptors of the item type, not of the list. It resolves the
		''' runtime item type through App and looks for a public static PropertyDescriptors method,
		''' including inherited ones through FlattenHierarchy. If one exists it is invoked;
		''' otherwise TypeDescriptor supplies the descriptors.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
			' This function is setup to first search through the child classes with the same name as the current class. If it does
			' not find one then it searches through the base classes until it finds one. This allows any class in the hierarchy to override a base
			' class instance of this function.

			Dim tSourceType As Type = App.GetAPITypeForInterface(GetType(AbstractReviewerSubmissionsView))
			Dim tMethodInfo As Reflection.MethodInfo = tSourceType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

			If (tMethodInfo Is Nothing) Then
				' Fallback path: the standard component-model descriptors of the resolved item
				' type.
				Return TypeDescriptor.GetProperties(tSourceType)
			Else
				' The target is Nothing because the method is static, and no arguments are passed,
				' so the found method must be parameterless. Its Object result is converted to
				' PropertyDescriptorCollection on return, so it must return that type.
				Return tMethodInfo.Invoke(Nothing, Nothing)
			End If

		End Function

#End Region
	End Class
End Namespace
