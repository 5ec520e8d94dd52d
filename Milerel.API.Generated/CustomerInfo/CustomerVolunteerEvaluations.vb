' Defines a strongly typed collection of customer volunteer evaluation records on top of
' BusinessObjectCollection, wrapping each base call with a cast to CustomerVolunteerEvaluation and
' a debug log entry. InitializeClass maps the list and item interfaces to their concrete API
' types, and InitializeSchema builds the column metadata for table CUS_VOLUNTEER_EVALUATION,
' ending with a one-to-one link from the evaluator user ID to a security user record. Find and
' FindAll search the result of Expand, and Fill by ID replaces the current filter before loading.
' PropertyDescriptors resolves data-binding metadata from the concrete item type at run time.
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.API.Generated.PersonaSecurityInfo
Namespace CustomerInfo
<Serializable()>
<System.ComponentModel.Description("CustomerVolunteerEvaluations")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class CustomerVolunteerEvaluations
	Inherits BusinessObjectCollection

	''' <summary>
	''' Shared by every instance of the collection, so all of them log under one class logger.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Deserialization constructor required by the Serializable attribute; it hands the stored
	''' state straight to the base class.
	''' </summary>
	Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' Sets the default name only when none was given, so a name passed to the
		' Name/ParentObject constructor is kept.
		If Name.Length = 0 Then Name = "CustomerVolunteerEvaluations"

		MilerelNamespace = NamespaceEnum.CustomerInfo

		' _List and _Item hold the interface types, while _ListType and _ItemType hold the
		' concrete API types that Global.App resolves for them. InitializeSchema falls back to
		' _List.FullName, so _List must be set before the schema is built without an explicit
		' name.
		_List = GetType(CustomerVolunteerEvaluations)
		_ListType = [Global].App.GetAPITypeForInterface(_List)

		_Item = GetType(CustomerVolunteerEvaluation)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)


		_logger.Debug("Exiting InitializeClass()")
	End Sub

	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerVolunteerEvaluation
		Get
			' An out-of-range index returns Nothing instead of throwing. For example, with Count =
			' 3, indexes 0 to 2 return items, while 3 or -1 return Nothing, so callers must check
			' the result.
			If nIndex >= 0 And nIndex < MyBase.Count Then
				Return DirectCast(MyBase.Item(nIndex), CustomerVolunteerEvaluation)
			Else
				Return DirectCast(Nothing, CustomerVolunteerEvaluation)
			End If
		End Get
	End Property

	Public Function Find(ByVal Match As Predicate(Of CustomerVolunteerEvaluation)) As CustomerVolunteerEvaluation
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerVolunteerEvaluation))")
		' The null check runs before any expansion, so a missing predicate fails without touching
		' the data.
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' Searches the collection returned by Expand(), not only this instance's current items,
		' casting each element to the item type. The result is the first element the predicate
		' accepts, or Nothing when none match.
		Return Me.Expand().Select(Of CustomerVolunteerEvaluation)(Function(obj) DirectCast(obj, CustomerVolunteerEvaluation)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()
	End Function

	Public Function FindAll(ByVal Match As Predicate(Of CustomerVolunteerEvaluation)) As List(Of CustomerVolunteerEvaluation)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerVolunteerEvaluation))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' Same pipeline as Find, but it collects every match into a new List, which is empty
		' rather than Nothing when nothing matches.
		Return Me.Expand().Select(Of CustomerVolunteerEvaluation)(Function(obj) DirectCast(obj, CustomerVolunteerEvaluation)).Where(Function(obj) Match.Invoke(obj)).ToList
	End Function

	Public Overloads Function Expand() As CustomerVolunteerEvaluations
		_logger.Debug(BusinessContext, "Executing Expand()")
		' Each Expand overload only narrows the base result with DirectCast, which throws
		' InvalidCastException if the base returns a collection of another type.
		Return DirectCast(MyBase.Expand, CustomerVolunteerEvaluations)
	End Function

	Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerVolunteerEvaluations
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		Return DirectCast(MyBase.Expand(newFilter), CustomerVolunteerEvaluations)
	End Function

	Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerVolunteerEvaluations
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return DirectCast(MyBase.Expand(newFilter, append), CustomerVolunteerEvaluations)
	End Function

	Public Overridable Overloads Sub Fill(ByVal CustomerVolunteerEvaluationId as Long)
				_logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerVolunteerEvaluationId As Long)")
		' The reset must come first; otherwise the ID criterion would combine with whatever filter
		' was set earlier.
		Filter.Reset()
		' The filter takes string values, so the ID is converted, e.g. 42 becomes "42", before the
		' parameterless base Fill loads using it.
		Filter.Add("CustomerVolunteerEvaluationId", CStr(CustomerVolunteerEvaluationId))
		Fill()
	End Sub

	Public Overridable Overloads Function Add(ByVal Item As CustomerVolunteerEvaluation) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerVolunteerEvaluation)")
		MyBase.Add(Item)
		' Reports the position as Count - 1 after the base add; for example, adding to a
		' collection of 2 items returns 2.
		Return Count - 1
	End Function

	Public Overridable Overloads Function Add() As CustomerVolunteerEvaluation
		_logger.Debug(BusinessContext, "Executing Add()")
		' The base class creates the new item, and this overload only returns it as the typed
		' item.
		Return DirectCast(MyBase.Add(), CustomerVolunteerEvaluation)
	End Function

	Public Overridable Overloads Sub Remove(ByVal Item As CustomerVolunteerEvaluation)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerVolunteerEvaluation)")
		MyBase.Remove(Item)
	End Sub

	
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")


		Dim enumSchema As New Schema

		' An empty or Nothing argument falls back to the collection type's full name, and the item
		' caption falls back to a fixed label.
		If Not String.IsNullOrEmpty(strFullName) Then
			enumSchema.Name = strFullName
		Else
			enumSchema.Name = _List.FullName
		End If

		If Not String.IsNullOrEmpty(strItemCaption) Then
			enumSchema.ItemCaption = strItemCaption
		Else
			enumSchema.ItemCaption = "Customer Volunteer Evaluation"
		End If

		enumSchema.TableName = "CUS_VOLUNTEER_EVALUATION"

		enumSchema.UsePrimarySearchGroup = True
		enumSchema.DatabaseObjectType = DatabaseObjectTypeEnum.None

		Dim CustomerVolunteerEvaluationId As New LongValuePropertyInfo
		With CustomerVolunteerEvaluationId
			.Name = "CustomerVolunteerEvaluationId"
			.ColumnName = "CUS_VOLUNTEER_EVALUATION_ID"
			.Type = GetType(Long)
			 .PropertyType = PropertyTypeEnum.Value
			.Caption = "Customer Volunteer Evaluation Id"
			.IsAutoNumbered = True
			.IsValueType = True
			.IsRequired = True
			' KeyPosition 1 makes this ID the first key column. It is auto-numbered and generated
			' upfront, and its range runs from 0 to 999999999999, which is twelve nines.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = True
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		enumSchema.Add(CustomerVolunteerEvaluationId)

		Dim OrganizationId As New StringValuePropertyInfo
		With OrganizationId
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
		enumSchema.Add(OrganizationId)

		Dim OrganizationUnitId As New StringValuePropertyInfo
		With OrganizationUnitId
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
		enumSchema.Add(OrganizationUnitId)

		Dim MasterCustomerId As New StringValuePropertyInfo
		With MasterCustomerId
			.Name = "MasterCustomerId"
			.ColumnName = "MASTER_CUSTOMER_ID"
			.Type = GetType(String)
			 .PropertyType = PropertyTypeEnum.Value
			.Caption = "Master Customer Id"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' The maximum length comes from the cached application parameter
			' CUS/CUSTOMER_ID_LENGTH, read with a fresh BusinessContext when the schema is built.
			' CInt throws if that parameter value is not numeric.
			.MaxLength = CInt(CachedApplicationParameter.GetCachedData(New Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
		End With
		enumSchema.Add(MasterCustomerId)

		Dim SubCustomerId As New IntegerValuePropertyInfo
		With SubCustomerId
			.Name = "SubCustomerId"
			.ColumnName = "SUB_CUSTOMER_ID"
			.Type = GetType(Integer)
			 .PropertyType = PropertyTypeEnum.Value
			.Caption = "Sub Customer Id"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = 0
			' Sub customer IDs may be negative; the allowed range is -999 to 999 and the default
			' is 0.
			.MinValue = - 999
			.MaxValue = 999
		End With
		enumSchema.Add(SubCustomerId)

		Dim EvaluationDate As New DateValuePropertyInfo
		With EvaluationDate
			.Name = "EvaluationDate"
			.ColumnName = "EVALUATION_DATE"
			.Type = GetType(Date)
			 .PropertyType = PropertyTypeEnum.Value
			.Caption = "Evaluation Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		enumSchema.Add(EvaluationDate)

		Dim EvaluatedByUserId As New StringValuePropertyInfo
		With EvaluatedByUserId
			.Name = "EvaluatedByUserId"
			.ColumnName = "EVALUATED_BY_USER_ID"
			.Type = GetType(String)
			 .PropertyType = PropertyTypeEnum.Value
			' Its caption is "Assigned To" rather than one derived from the property name. The
			' EvaluatorInfo relationship below joins on this column.
			.Caption = "Assigned To"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
		End With
		enumSchema.Add(EvaluatedByUserId)

		Dim EvaluationPeriodBeginDate As New DateValuePropertyInfo
		With EvaluationPeriodBeginDate
			.Name = "EvaluationPeriodBeginDate"
			.ColumnName = "EVALUATION_PERIOD_BEGIN_DATE"
			.Type = GetType(Date)
			 .PropertyType = PropertyTypeEnum.Value
			.Caption = "Evaluation Period Begin Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		enumSchema.Add(EvaluationPeriodBeginDate)

		Dim EvaluationPeriodEndDate As New DateValuePropertyInfo
		With EvaluationPeriodEndDate
			.Name = "EvaluationPeriodEndDate"
			.ColumnName = "EVALUATION_PERIOD_END_DATE"
			.Type = GetType(Date)
			 .PropertyType = PropertyTypeEnum.Value
			.Caption = "Evaluation Period End Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		enumSchema.Add(EvaluationPeriodEndDate)

		Dim EvaluationComments As New StringValuePropertyInfo
		With EvaluationComments
			.Name = "EvaluationComments"
			.ColumnName = "EVALUATION_COMMENTS"
			.Type = GetType(String)
			 .PropertyType = PropertyTypeEnum.Value
			.Caption = "Comments"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "COMMENTS_LONG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 2000
		End With
		enumSchema.Add(EvaluationComments)

		Dim AddedBy As New StringValuePropertyInfo
		With AddedBy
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
		enumSchema.Add(AddedBy)

		Dim AddedOn As New DateValuePropertyInfo
		With AddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(Date)
			 .PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
			' ServerDateTime is read once, at the moment this schema is built, and that value
			' becomes the default.
			.DefaultValue = [Global].App.ServerDateTime
		End With
		enumSchema.Add(AddedOn)

		Dim ChangedBy As New StringValuePropertyInfo
		With ChangedBy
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
		enumSchema.Add(ChangedBy)

		Dim ChangedOn As New DateValuePropertyInfo
		With ChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(Date)
			 .PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		enumSchema.Add(ChangedOn)

		Dim ConcurrencyId As New LongValuePropertyInfo
		With ConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			 .PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Public
			' Defaults to 0 with a symmetric range of plus or minus 999999999999.
			.DefaultValue = 0
			.MinValue = - 999999999999
			.MaxValue = 999999999999
		End With
		enumSchema.Add(ConcurrencyId)

		Dim OverallEvaluationScoreCode As New CodePropertyInfo
		With OverallEvaluationScoreCode
			.LookupType = LookupEnums.LookupConfigType.Default
			.LookupName = "AppCodeLookup"
			.Name = "OverallEvaluationScoreCode"
			.ColumnName = "OVERALL_EVALUATION_SCORE_CODE"
			.Type = GetType(String)
			 ' Unlike the other columns, this one is a Code property, not a PersistentProperty.
			 .PropertyType = PropertyTypeEnum.Code
			.Caption = "Evaluation Score"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			' The two parameters narrow the AppCodeLookup to codes of subsystem VOL and type
			' EVALUATION_SCORE. Both are passed with False as the third argument.
			.Parameters.Add(New codeParameter("Subsystem", "VOL", False))
			.Parameters.Add(New CodeParameter("Type", "EVALUATION_SCORE", False))	
		End With
		enumSchema.Add(OverallEvaluationScoreCode)

		' add in the properties generated by the transforms
		Dim EvaluatorInfo As New ListPropertyInfo
		With EvaluatorInfo
			.Name = "EvaluatorInfo"
			.Type = GetType(PersonaSecurityUser)
			 .PropertyType = PropertyTypeEnum.List
			.IsValueType = False
			.AccessModifier = AccessModifiers.Public
			' Targets the PersonaSecurityUsers collection with zero or one occurrence and a
			' OneToOne type, so an evaluation may have no matching user.
			.Relationship.TargetCollectionInterface = GetType(PersonaSecurityUsers)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
			' Matches EvaluatedByUserId on this record to UserId on the user record. DoNotCopy
			' keeps values from being copied along the link.
			.Relationship.Add(New RelationshipPair("EvaluatedByUserId", "UserId", True, ValuePropogationFlags.DoNotCopy))
		End With
		enumSchema.Add(EvaluatorInfo)
		' The schema is registered only after every property has been added to it.
		Schemas.Add(enumSchema)
		_logger.Debug("Exiting InitializeSchema")
	End Sub

    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection 
    
	    ' Descriptors come from the concrete item type resolved through Global.App, not from the
	    ' CustomerVolunteerEvaluation interface itself.
	    Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerVolunteerEvaluation))
	    ' FlattenHierarchy lets an inherited public static PropertyDescriptors method be found.
	    ' Looking it up by name alone throws AmbiguousMatchException if several overloads share
	    ' that name.
	    Dim TypeInfo As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors",
	                                                           System.Reflection.BindingFlags.Static Or
	                                                           System.Reflection.BindingFlags.Public Or
	                                                           System.Reflection.BindingFlags.FlattenHierarchy)

	    ' When the item type defines no such method, standard TypeDescriptor reflection over its
	    ' properties is used instead.
	    If TypeInfo Is Nothing Then
		    Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
	    End If
	
	    ' Invoked with Nothing as both target and arguments, because the method is static and
	    ' takes no parameters.
	    Return TypeInfo.Invoke(Nothing, Nothing)
    
    End Function
    
End Class
End Namespace
