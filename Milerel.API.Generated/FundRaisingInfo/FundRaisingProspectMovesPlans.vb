' Holds a typed, data-bound list of fund raising prospect moves plan records on top of the
' business-object collection base. InitializeClass records the list and item types and resolves
' the API type for each through App.GetAPITypeForInterface. InitializeSchema later reads the list
' type as the default schema name and builds one property description per column of
' FND_PROSPECT_MOVES_PLAN. Find and FindAll call Expand first and then filter its result with the
' caller's predicate. Fill by id rewrites the shared Filter before loading. The typed Add, Remove,
' Item and Expand members cast to or from the base types and forward to the base collection.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Core.ConfigManagementUtility
Imports Milerel.Logging

Imports TIMSS.Enumerations

Namespace FundRaisingInfo

''' <summary>
''' Serializable and the component-model Bindable and ListBindable attributes let this collection be
''' serialized and bound as a list; the SerializationInfo constructor below pairs with Serializable.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("FundRaisingProspectMovesPlans")> _
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class FundRaisingProspectMovesPlans
	Inherits Milerel.API.Core.BusinessObjectCollection
	
	''' <summary>
	''' One logger is shared by every instance of the class. InitializeClass and InitializeSchema
	''' log without a context, while the public members pass BusinessContext to each Debug call.
	''' </summary>
	Private Shared ReadOnly _logger  As Logger = LogManager.GetCurrentClassLogger()
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	''' <summary>
	''' Passes the user, organization and organization unit unchanged to the base constructor; this
	''' class adds no state of its own.
	''' </summary>
	Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	
	''' <summary>
	''' InitializeClass sets Name only when it is empty, so a name given here is not replaced by the
	''' class default.
	''' </summary>
	Public Sub New(Name As String, ParentObject As Milerel.API.Core.BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	
	''' <summary>
	''' This deserialization constructor goes with the Serializable attribute above. Without it, the
	''' runtime has no way to rebuild this type from a serialization stream.
	''' </summary>
	Public Sub New( info As SerializationInfo,  context As StreamingContext)
        MyBase.New(info,context)
	End Sub
	
	''' <summary>
	''' InitializeSchema reads _List when it gets no full name, so this method must have set _List
	''' before then. Otherwise sm.Name would be taken from an unset type.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' Fills in the default name only when none was given. A caller-supplied name such as one
		' from the name/parent constructor is kept.
		If Name.Length = 0 Then
			Name = "FundRaisingProspectMovesPlans"
		End If
		
		MilerelNamespace = NamespaceEnum.FundRaisingInfo
		_List = GetType(FundRaisingProspectMovesPlans)
		' Each declared type is mapped to the API type resolved for it, and the result is kept in
		' its own field. _List and _ListType can therefore differ, and so can _Item and
		' _ListType's item counterpart.
		_ListType = App.GetAPITypeForInterface(_List)
		_Item = GetType(FundRaisingProspectMovesPlan)
		_ItemType = App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub
	
	
	''' <summary>
	''' Shadows hides the base indexer only when the collection is used through this type. An index
	''' outside 0 to Count-1 returns Nothing instead of throwing. For example, with Count 3, index 3
	''' or -1 gives Nothing and index 2 gives the last item.
	''' </summary>
	Default Public Shadows Readonly Property Item(nIndex As Integer) As FundRaisingProspectMovesPlan
		Get
			If (nIndex >= 0 And nIndex < Count) Then
				return MyBase.Item(nIndex)
			Else
				return Nothing
			End If
		End Get
	End Property
	
	Public Shadows Function Find(Match As Predicate(Of FundRaisingProspectMovesPlan)) As FundRaisingProspectMovesPlan
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingProspectMovesPlan))")
		' The null check runs before Expand, so a missing predicate never triggers the expansion.
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		
		' The search runs over the collection that Expand returns, not directly over Me.
		Dim listObj As FundRaisingProspectMovesPlans = Me.Expand()
		' Cast throws InvalidCastException if any element is not a FundRaisingProspectMovesPlan.
		' FirstOrDefault returns Nothing when no element matches.
		Return listObj.Cast(Of FundRaisingProspectMovesPlan).Where(Function(obj) (Match(obj))).FirstOrDefault		
	End Function
	
	Public Shadows Function FindAll(Match As Predicate(Of FundRaisingProspectMovesPlan)) As List(Of FundRaisingProspectMovesPlan)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingProspectMovesPlan))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		
		' As in Find, the predicate sees the items of the expanded collection rather than Me.
		Dim listObj As FundRaisingProspectMovesPlans = Me.Expand()
		' ToList builds a new list, so adding to or removing from the result leaves this
		' collection unchanged. When nothing matches, the result is an empty list, not Nothing.
		Return listObj.Cast(Of FundRaisingProspectMovesPlan).Where(Function(obj) (Match(obj))).ToList
	End Function
	
	''' <summary>
	''' These Expand overloads only narrow the base return type to this collection type and log the
	''' call. Any loading or filtering is done by the base.
	''' </summary>
	Public Shadows Function Expand() As FundRaisingProspectMovesPlans	
		_logger.Debug(BusinessContext,"Executing Expand()")
		Return MyBase.Expand()
	End Function
	
	Public Shadows Function Expand(newFilter As Filter) As FundRaisingProspectMovesPlans	
		_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter)")
		Return MyBase.Expand(newFilter)	
	End Function
	
	''' <summary>
	''' The append flag goes to the base unchanged; its meaning lives in MyBase.Expand.
	''' </summary>
	Public Shadows Function Expand(newFilter As Filter, append As Boolean) As FundRaisingProspectMovesPlans	
		_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return MyBase.Expand(newFilter, append)	
	End Function
	
	''' <summary>
	''' Loads the record whose key equals the given id. The filter name matches the property marked
	''' KeyPosition 1 in InitializeSchema.
	''' </summary>
	Public Overridable Overloads Sub Fill(FundRaisingProspectMovesPlanId As Long)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal FundRaisingProspectMovesPlanId As Long)")
		' Reset clears conditions left over from earlier calls. Without it, Fill(42) would AND the
		' id condition with any older filters. The filter is not cleared afterwards, so a later
		' plain Fill reuses the id condition.
		Filter.Reset
		Filter.Add("FundRaisingProspectMovesPlanId", FundRaisingProspectMovesPlanId)
		Fill
	End Sub
	
	''' <summary>
	''' The returned index assumes the base appends at the end. For example, Count 4 before the call
	''' gives Count 5 afterwards, and the method returns 4.
	''' </summary>
	Public Overridable Overloads Function Add(Item As FundRaisingProspectMovesPlan) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingProspectMovesPlan)")
		' The cast to BusinessObject makes overload resolution pick the base Add(BusinessObject).
		' Without it, this call would resolve to this same method and recurse without end.
		Me.Add(CType(Item, BusinessObject))
			Return(Me.Count - 1)	
	End Function
	
	''' <summary>
	''' Creates the new item through the base and returns it typed as the item class.
	''' </summary>
	Public Overridable Overloads Function Add() As FundRaisingProspectMovesPlan	
		_logger.Debug(BusinessContext,"Executing Add()")	
		Return MyBase.Add()	
	End Function
	
	Public Overridable Overloads Sub Remove(Item As FundRaisingProspectMovesPlan)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingProspectMovesPlan)")
		' The cast selects the base Remove(BusinessObject) for the same reason as in Add(Item),
		' rather than calling this overload again.
		MyBase.Remove(CType(Item, BusinessObject))
	End Sub
	
	
	''' <summary>
	''' A Nothing or empty argument falls back to the default: _List.FullName for the name and a
	''' fixed caption. Properties are added to sm in the order they are built, and sm is registered
	''' in Schemas only after the last one.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		Dim sm As New Schema()
		If Not String.IsNullOrEmpty(strFullName) Then 
			sm.Name = strFullName 
		Else
			sm.Name = _List.FullName
		End if 
		If Not String.IsNullOrEmpty(strItemCaption) Then 
			sm.ItemCaption = strItemCaption 
		Else 
			sm.ItemCaption = "Fund Raising Prospect Moves Plan"
		end if 
		
		sm.TableName = "FND_PROSPECT_MOVES_PLAN"
		' A PrimarySearchGroup column is declared further down in this schema.
		sm.UsePrimarySearchGroup = True
		sm.DatabaseObjectType = DatabaseObjectTypeEnum.Table
		' Each property info pairs an API property Name with a database ColumnName. TypeRef names
		' a shared domain type, and MinLength and MaxLength bound string length. IsRequired marks
		' the values that must be present.
		Dim pi As New StringValuePropertyInfo	

		With pi		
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
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= 20


		End With
		sm.Add(pi)
		Dim pi1 As New DateValuePropertyInfo	

		With pi1		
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
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


		End With
		sm.Add(pi1)
		Dim pi2 As New StringValuePropertyInfo	

		With pi2		
			.Name = "Campaign"
			.ColumnName = "CAMPAIGN"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Campaign"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CAMPAIGN_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= 24


		End With
		sm.Add(pi2)
		Dim pi3 As New StringValuePropertyInfo	

		With pi3		
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= 20


		End With
		sm.Add(pi3)
		Dim pi4 As New DateValuePropertyInfo	

		With pi4		
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


		End With
		sm.Add(pi4)
		Dim pi5 As New BooleanValuePropertyInfo	

		With pi5		
			.Name = "CompletedFlag"
			.ColumnName = "MOVES_PLAN_COMPLETED_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Completed Flag"
			.IsValueType = True
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


		End With
		sm.Add(pi5)
		' Required, and bounded to twelve digits either side of zero: -999999999999 to
		' 999999999999.
		Dim pi6 As New LongValuePropertyInfo	

		With pi6		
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
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue= -999999999999
			.MaxValue= 999999999999


		End With
		sm.Add(pi6)
		Dim pi7 As New StringValuePropertyInfo	

		With pi7		
			.Name = "Fund"
			.ColumnName = "FUND"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Fund"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "FUND_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= 24


		End With
		sm.Add(pi7)
		' The template id is optional and limited to 0 through 999999999999, so negative ids fall
		' outside its range.
		Dim pi8 As New LongValuePropertyInfo	

		With pi8		
			.Name = "FundRaisingMovesPlanTemplateId"
			.ColumnName = "FND_MOVES_PLAN_TEMPLATE_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Fund Raising Moves Plan Template Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue= 0
			.MaxValue= 999999999999
		

		End With
		sm.Add(pi8)
		' This is the record key. It is the only property here with KeyPosition, IsAutoNumbered or
		' IsNumberGeneratedUpfront set to True. Fill(id) filters on this name.
		Dim pi9 As New LongValuePropertyInfo	

		With pi9		
			.Name = "FundRaisingProspectMovesPlanId"
			.ColumnName = "FND_PROSPECT_MOVES_PLAN_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Fund Raising Prospect Moves Plan Id"
			.IsAutoNumbered = True
			.IsValueType = True
			.IsRequired = True
			.KeyPosition = 1
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = True
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue= 0
			.MaxValue= 999999999999
		

		End With
		sm.Add(pi9)
		' Unlike GiftGoalAmount below, GiftAmount is neither required nor given a MinValue or
		' MaxValue.
		Dim pi10 As New DecimalValuePropertyInfo	

		With pi10		
			.Name = "GiftAmount"
			.ColumnName = "GIFT_AMOUNT"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "GiftAmount"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "AMOUNT"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


		End With
		sm.Add(pi10)
		Dim pi11 As New DateValuePropertyInfo	

		With pi11		
			.Name = "GiftDate"
			.ColumnName = "GIFT_DATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Gift Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


		End With
		sm.Add(pi11)
		' Required, with a range of plus or minus 9999999999999.99: up to thirteen integer digits
		' and two decimals.
		Dim pi12 As New DecimalValuePropertyInfo	

		With pi12		
			.Name = "GiftGoalAmount"
			.ColumnName = "GIFT_GOAL_AMOUNT"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Gift Goal Amount"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "AMOUNT"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue= -9999999999999.99D
			.MaxValue= 9999999999999.99D


		End With
		sm.Add(pi12)
		' Customer id columns have no fixed length. Their MaxLength comes from the cached CUS
		' application parameter CUSTOMER_ID_LENGTH.
		Dim pi13 As New StringValuePropertyInfo	

		With pi13		
			.Name = "LeadVolunteerMasterCustomerId"
			.ColumnName = "LEAD_VOLUNTEER_MAST_CUST_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Lead Volunteer Master Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			' The parameter lookup runs at schema build time with a fresh BusinessContext and is
			' repeated for each of the four customer id properties. CType throws if the cached
			' value cannot be converted to an Integer.
			.MaxLength= CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)


		End With
		sm.Add(pi13)
		' Sub customer ids default to 0 and range from -999 to 999. SolicitorSubCustId below is
		' limited to 0 through 999, and PrimaryContactSubCustomerId has no default.
		Dim pi14 As New IntegerValuePropertyInfo	

		With pi14		
			.Name = "LeadVolunteerSubCustomerId"
			.ColumnName = "LEAD_VOLUNTEER_SUB_CUST_ID"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Lead Volunteer Sub Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue= 0
			.MinValue= -999
			.MaxValue= 999


		End With
		sm.Add(pi14)
		' ListCode and MovesPlanStageCode are limited to 24 characters. MovesPlanType, though also
		' CODE_CODE, has no length bounds set.
		Dim pi15 As New StringValuePropertyInfo	

		With pi15		
			.Name = "ListCode"
			.ColumnName = "LIST_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "List Code"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= 24


		End With
		sm.Add(pi15)
		' Required, and its maximum length comes from the same cached customer id parameter as the
		' other customer id columns.
		Dim pi16 As New StringValuePropertyInfo	

		With pi16		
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
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)


		End With
		sm.Add(pi16)
		Dim pi17 As New StringValuePropertyInfo	

		With pi17		
			.Name = "MovesPlanStageCode"
			.ColumnName = "MOVES_STAGE_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Moves Plan Stage"
			.IsValueType = True
			.IsRequired = True
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= 24


		End With
		sm.Add(pi17)
		Dim pi18 As New DateValuePropertyInfo	

		With pi18		
			.Name = "MovesPlanStatusDate"
			.ColumnName = "MOVES_PLAN_STATUS_DATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Moves Plan Status Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


		End With
		sm.Add(pi18)
		Dim pi19 As New StringValuePropertyInfo	

		With pi19		
			.Name = "MovesPlanType"
			.ColumnName = "MOVES_PLAN_TYPE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Moves Plan Type"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


		End With
		sm.Add(pi19)
		Dim pi20 As New StringValuePropertyInfo	

		' The organization and organization unit columns are both required and limited to 8
		' characters.
		With pi20		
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
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= 8


		End With
		sm.Add(pi20)
		Dim pi21 As New StringValuePropertyInfo	

		With pi21		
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
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= 8


		End With
		sm.Add(pi21)
		Dim pi22 As New StringValuePropertyInfo	

		With pi22		
			.Name = "PrimaryContactMasterCustomerId"
			.ColumnName = "PRIMARY_CONTACT_MAST_CUST_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Primary Contact Master Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)


		End With
		sm.Add(pi22)
		Dim pi23 As New IntegerValuePropertyInfo	

		With pi23		
			.Name = "PrimaryContactSubCustomerId"
			.ColumnName = "PRIMARY_CONTACT_SUB_CUST_ID"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Primary Contact Sub Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinValue= -999
			.MaxValue= 999


		End With
		sm.Add(pi23)
		' Carries the caption "Group" and is open to advanced search, with the same 24-character
		' limit as the code columns.
		Dim pi24 As New StringValuePropertyInfo	

		With pi24		
			.Name = "PrimarySearchGroup"
			.ColumnName = "PRIMARY_SEARCH_GROUP"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Group"
			.IsValueType = True
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SHORT_DESCRIPTION"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= 24


		End With
		sm.Add(pi24)
		Dim pi25 As New DateValuePropertyInfo	

		With pi25		
			.Name = "ProjectedPlanCompletionDate"
			.ColumnName = "PROJECTED_PLAN_COMPLETION_DATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Projected Completion Date"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


		End With
		sm.Add(pi25)
		Dim pi26 As New StringValuePropertyInfo	

		With pi26		
			.Name = "ProspectSource"
			.ColumnName = "PROSPECT_SOURCE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Prospect Source"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "COMMENTS_SHORT"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= 100


		End With
		sm.Add(pi26)
		Dim pi27 As New StringValuePropertyInfo	

		' The solicitor columns differ from the other contact pairs. The master id is required and
		' searchable, and the sub id cannot be negative.
		With pi27		
			.Name = "SolicitorMastCustId"
			.ColumnName = "SOLICITOR_MAST_CUST_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Solicitor Master Customer Id"
			.IsValueType = True
			.IsRequired = True
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength= 0
			.MaxLength= CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)


		End With
		sm.Add(pi27)
		Dim pi28 As New IntegerValuePropertyInfo	

		With pi28		
			.Name = "SolicitorSubCustId"
			.ColumnName = "SOLICITOR_SUB_CUST_ID"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Solicitor Sub Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue= 0
			.MinValue= 0
			.MaxValue= 999


		End With
		sm.Add(pi28)
		Dim pi29 As New IntegerValuePropertyInfo	

		With pi29		
			.Name = "SubCustomerId"
			.ColumnName = "SUB_CUSTOMER_ID"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Sub Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue= 0
			.MinValue= -999
			.MaxValue= 999


		End With
		sm.Add(pi29)
		' Unlike the value properties, this is a Code property whose allowed values come from the
		' AppCodeLookup lookup. The two CodeParameters restrict that lookup to subsystem FND and
		' code type MOVES_PLAN_STATUS. No length bounds are set.
		Dim pi30 As New CodePropertyInfo	

		With pi30
			.LookupType= Milerel.API.Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"	
			.Name = "MovesPlanStatusCode"
			.ColumnName = "MOVES_PLAN_STATUS_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Moves Plan Status"
			.IsValueType = True
			.IsRequired = True
			.IsAvailableforAdvancedSearch = True			
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


			.Parameters.Add(New CodeParameter("Subsystem","FND",False))
			.Parameters.Add (New CodeParameter ("Type","MOVES_PLAN_STATUS",False))
		End With
		sm.Add(pi30)
		' Built the same way as the status code but with code type PRIORITY_RATING. It is neither
		' required nor marked for advanced search.
		Dim pi31 As New CodePropertyInfo	

		With pi31
			.LookupType= Milerel.API.Core.LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"	
			.Name = "PriorityRatingCode"
			.ColumnName = "PRIORITY_RATING_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Priority Rating Code"
			.IsValueType = True			
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


			.Parameters.Add(New CodeParameter("Subsystem","FND",False))
			.Parameters.Add (New CodeParameter ("Type","PRIORITY_RATING",False))
		End With
		sm.Add(pi31)
		
		' The schema is registered only once it is complete, so nothing reads it through Schemas
		' while properties are still being added.
		Schemas.Add(sm)	
		_logger.Debug("Exiting InitializeSchema")
	End Sub
	
	''' <summary>
	''' Returns property descriptors for the resolved item type. If that type or one of its bases
	''' has a public shared PropertyDescriptors method, that method's result is used. Otherwise the
	''' descriptors come from TypeDescriptor.GetProperties.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection	
		Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingProspectMovesPlan))	
		' FlattenHierarchy lets a shared method inherited from a base type be found too. If more
		' than one public shared overload has this name, GetMethod throws AmbiguousMatchException.
		Dim method As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)	
		If method Is Nothing Then
			Return System.ComponentModel.TypeDescriptor.GetProperties(type)
		Else
			' Invoke passes no target and no arguments, which fits only a shared method without
			' parameters. The result is cast to PropertyDescriptorCollection, and the cast throws
			' if the method returns any other type.
			Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function
End Class
End Namespace
