#Region "Imports statements"

Imports System.Runtime.Serialization
Imports System.Reflection

Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.ComponentModel
Imports Milerel.Logging

#End Region

Namespace FundRaisingInfo

	''' <summary>
	''' A collection of fundraising solicitor goals mapped to FND_SOLICITOR_GOAL. It supports
	''' finding, filling, adding and removing goals.
	''' </summary>
	<Serializable()> _
	<Description("FundRaisingSolicitorGoals")> _
	<Bindable(True), ListBindable(True)> _
	Public Class FundRaisingSolicitorGoals
		Inherits BusinessObjectCollection
		''' <summary>
		''' One logger is shared by every instance of this collection and writes the Debug entry,
		''' exit and execution traces in the methods below.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		''' <summary>
		''' Each constructor only forwards its arguments to the matching BusinessObjectCollection
		''' constructor and sets no state of its own.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit ids to the base constructor
		''' unchanged.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' A non-empty Name given here is kept, because InitializeClass applies the default name
		''' only when Name is empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' The runtime needs this constructor to deserialize the collection, because the class is
		''' marked Serializable.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Sets the name, the namespace and four type fields. _List and _Item hold the declared
		''' collection and item types, and _ListType and _ItemType hold the types App maps them to.
		''' InitializeSchema reads _List when no full name is passed to it.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' The default name is applied only when none was given to the constructor.
			If Me.Name.Length = 0 Then
				Me.Name = "FundRaisingSolicitorGoals"
			End If
			Me.MilerelNamespace = NamespaceEnum.CustomerInfo
			' _List keeps the declared type. Only _ListType receives the mapped type from App.
			_List = GetType(FundRaisingSolicitorGoals)
			' The list and item types are resolved through App.GetAPITypeForInterface rather than
			' being used directly.
			_ListType = App.GetAPITypeForInterface(_List)

			' The item types are set the same way as the list types: the declared goal type goes
			' in _Item and the mapped type goes in _ItemType.
			_Item = GetType(FundRaisingSolicitorGoal)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")

		End Sub

		''' <summary>
		''' Shadows the base indexer with a typed result. For example, with Count = 3, index 2
		''' returns the last item, while index 3 or -1 returns Nothing.
		''' </summary>
		Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingSolicitorGoal
			Get
				' An out-of-range index returns Nothing instead of throwing.
				If nIndex >= 0 And nIndex < MyBase.Count Then
					' CType throws InvalidCastException if the stored object is not a
					' FundRaisingSolicitorGoal. It does not return Nothing in that case.
					Return CType(MyBase.Item(nIndex), FundRaisingSolicitorGoal)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' The null check runs before Expand, so a missing predicate fails fast and nothing is
		''' loaded.
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of FundRaisingSolicitorGoal)) As FundRaisingSolicitorGoal
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingSolicitorGoal))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
		
			' Searches the collection returned by Expand() rather than only the items already in
			' this instance. Returns Nothing when no item matches.
			Dim collAllGoals As FundRaisingSolicitorGoals = Expand()
			' The query is lazy, and FirstOrDefault stops at the first hit. Match is therefore
			' called only until an item matches, and the item that is earliest in enumeration
			' order wins.
			Return (From obj As FundRaisingSolicitorGoal In collAllGoals Where Match(obj)).FirstOrDefault

		End Function

		''' <summary>
		''' Returns a new List(Of FundRaisingSolicitorGoal) and not a collection. Adding items to or
		''' removing items from the returned list does not change this collection or the expanded
		''' one.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of FundRaisingSolicitorGoal)) As List(Of FundRaisingSolicitorGoal)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingSolicitorGoal))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			
			' Searches the result of Expand(), like Find. Returns an empty list when nothing
			' matches.
			Dim collAllGoals As FundRaisingSolicitorGoals = Expand()
			' ToList runs the whole query, so Match is called once for each item in the expanded
			' collection.
			Return (From obj As FundRaisingSolicitorGoal In collAllGoals Where Match(obj)).ToList

		End Function
	
		''' <summary>
		''' Each Expand overload only logs and forwards to the base, returning the result typed as
		''' this collection. Find and FindAll both rely on this parameterless overload.
		''' </summary>
		Public Overloads Function Expand() As FundRaisingSolicitorGoals
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return MyBase.Expand()
		End Function

		''' <summary>
		''' The filter is passed to the base Expand unchanged.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter) As FundRaisingSolicitorGoals
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' The append flag is passed to the base Expand as given.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingSolicitorGoals
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function

		''' <summary>
		''' Overridable, so a subclass can change how a single goal is loaded. After the call,
		''' Filter still holds the id condition. For example, Fill(42) leaves
		''' FundRaisingSolicitorGoalId = 42 in Filter for any later Fill.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal FundRaisingSolicitorGoalId As Long)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal FundRaisingSolicitorGoalId As Long)")
			Me.Filter.Reset()
			' The filter key must match the schema property Name "FundRaisingSolicitorGoalId".
			' Reset first clears any earlier conditions so that only this single id is matched.
			Me.Filter.Add("FundRaisingSolicitorGoalId", FundRaisingSolicitorGoalId)
			' Runs the parameterless base Fill after the filter has been set to the single id.
			Fill()
		End Sub

		''' <summary>
		''' The cast to BusinessObject makes the call resolve to the base overload that takes a
		''' BusinessObject. Without the cast, the call could bind back to this typed overload.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As FundRaisingSolicitorGoal) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingSolicitorGoal)")
			Me.Add(CType(Item, BusinessObject))
			' Assumes the base Add appends, so the new item's index is Count - 1. For example,
			' adding to 3 items returns 3.
			Return (Me.Count - 1)
		End Function

		''' <summary>
		''' Lets the base create and add a new item, then casts it. The cast throws if the base
		''' returns an object of another type.
		''' </summary>
		Public Overridable Overloads Function Add() As FundRaisingSolicitorGoal
			_logger.Debug(BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), FundRaisingSolicitorGoal)
		End Function

		''' <summary>
		''' The cast to BusinessObject routes the call to the base Remove, for the same reason as in
		''' Add(Item).
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As FundRaisingSolicitorGoal)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingSolicitorGoal)")
			Me.Remove(CType(Item, BusinessObject))
		End Sub

		''' <summary>
		''' Builds a single Schema that maps each property Name to a column of the table, then
		''' registers it. The optional arguments override the default name and item caption, and an
		''' empty string counts as not given.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim sc As New Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				sc.Name = strFullName
			Else
				' _List is set in InitializeClass, so this fallback relies on InitializeClass
				' having run before InitializeSchema.
				sc.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				sc.ItemCaption = strItemCaption
			Else
				sc.ItemCaption = "Fundraising Solicitor Goal"
			End If
			
			' The table name and the Table object type tell the base which database object the
			' properties below map to.
			sc.TableName = "FND_SOLICITOR_GOAL"
			sc.UsePrimarySearchGroup = True
			
			sc.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' New goals start with ActiveFlag set to True.
			Dim objActiveFlag As New BooleanValuePropertyInfo With _
				{.Name = "ActiveFlag", .ColumnName = "ACTIVE_FLAG", .Type = GetType(Boolean), .PropertyType = PropertyTypeEnum.Value, .Caption = "Active Flag", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "YES_NO", .AccessModifier = AccessModifiers.Public, .DefaultValue = True}
			sc.Add(objActiveFlag)

			' The property Name is ActualDonationAmount, although the variable and caption say
			' giving. The range 0 to 9999999999999.99 allows 13 integer digits and 2 decimal
			' places, and negative amounts are rejected.
			Dim objActualGivingAmount As New DecimalValuePropertyInfo With _
				{.Name = "ActualDonationAmount", .ColumnName = "ACTUAL_DONATION_AMOUNT", .Type = GetType(Decimal), .PropertyType = PropertyTypeEnum.Value, .Caption = "Actual Giving Amount", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "AMOUNT", .AccessModifier = AccessModifiers.Public, .DefaultValue = 0, .MinValue = CDec(0), .MaxValue = 9999999999999.99D}
			' Actual giving is read-only on both insert and update, so it cannot be supplied
			' through this object. GoalAmount is the editable amount.
			objActualGivingAmount.IsReadOnly.OnInsert = True
			objActualGivingAmount.IsReadOnly.OnUpdate = True
			sc.Add(objActualGivingAmount)

			' Required, with a maximum of 20 characters, stored in ADDOPER.
			Dim objAddedBy As New StringValuePropertyInfo With _
				{.Name = "AddedBy", .ColumnName = "ADDOPER", .Type = GetType(String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Added By", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = 20}
			sc.Add(objAddedBy)

			' Today.Date is evaluated once, when the schema is built. The default is therefore the
			' local date at schema initialization, not the date the record is created.
			Dim objAddedOn As New DateValuePropertyInfo With _
				{.Name = "AddedOn", .ColumnName = "ADDDATE", .Type = GetType(Date), .PropertyType = PropertyTypeEnum.Value, .Caption = "Added On", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public, .DefaultValue = Today.Date}
			sc.Add(objAddedOn)

			Dim objAppeal As New StringValuePropertyInfo With _
				{.Name = "Appeal", .ColumnName = "APPEAL", .Type = GetType(String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Appeal", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "APPEAL_CODE", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = 24}
			sc.Add(objAppeal)

			' BeginDate is required but has no default, so it must be supplied before a new goal
			' is saved.
			Dim objBeginDate As New DateValuePropertyInfo With _
				{.Name = "BeginDate", .ColumnName = "BEGIN_DATE", .Type = GetType(Date), .PropertyType = PropertyTypeEnum.Value, .Caption = "Begin Date", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
			sc.Add(objBeginDate)

			Dim objCampaign As New StringValuePropertyInfo With _
				{.Name = "Campaign", .ColumnName = "CAMPAIGN", .Type = GetType(String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Campaign", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CAMPAIGN_CODE", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = 24}
			sc.Add(objCampaign)

			' ChangedBy and ChangedOn are optional and have no defaults, unlike AddedBy and
			' AddedOn.
			Dim objChangedBy As New StringValuePropertyInfo With _
				{.Name = "ChangedBy", .ColumnName = "MODOPER", .Type = GetType(String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Changed By", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = 20}
			sc.Add(objChangedBy)

			Dim objChangedOn As New DateValuePropertyInfo With _
				{.Name = "ChangedOn", .ColumnName = "MODDATE", .Type = GetType(Date), .PropertyType = PropertyTypeEnum.Value, .Caption = "Changed On", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
			sc.Add(objChangedOn)

			' Comments may be up to 2000 characters long.
			Dim objComments As New StringValuePropertyInfo With _
				{.Name = "Comments", .ColumnName = "COMMENTS", .Type = GetType(String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Comments", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "COMMENTS_LONG", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = 2000}
			sc.Add(objComments)

			' Required and starting at 0. The allowed range is -999999999999 to 999999999999,
			' which is 12 digits either way.
			Dim objConcurrencyId As New LongValuePropertyInfo With _
				{.Name = "ConcurrencyId", .ColumnName = "CONCURRENCY_ID", .Type = GetType(Long), .PropertyType = PropertyTypeEnum.Value, .Caption = "Concurrency Id", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CONCURRENCY_ID", .AccessModifier = AccessModifiers.Public, .DefaultValue = 0, .MinValue = -999999999999, .MaxValue = 999999999999}
			sc.Add(objConcurrencyId)

			' MinLength and MaxLength are both 4, so only a value of exactly four characters fits.
			' FiscalYear is the only property here marked for advanced search.
			Dim objFiscalYear As New StringValuePropertyInfo With _
				{.Name = "FiscalYear", .ColumnName = "FISCAL_YEAR", .Type = GetType(String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Fiscal Year", .IsValueType = True, .IsRequired = True, .IsAvailableforAdvancedSearch = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "varchar", .AccessModifier = AccessModifiers.Public, .MinLength = 4, .MaxLength = 4}
			sc.Add(objFiscalYear)

			Dim objFund As New StringValuePropertyInfo With _
				{.Name = "Fund", .ColumnName = "FUND", .Type = GetType(String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Fund", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "FUND_CODE", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = 24}
			sc.Add(objFund)

			' The single key column, at KeyPosition 1. It is auto-numbered and not generated up
			' front, so it has no default, and it is read-only on update. Fill(Long) filters on
			' this property's Name.
			Dim objFundRaisingSolicitorGoalId As New LongValuePropertyInfo With _
				{.Name = "FundRaisingSolicitorGoalId", .ColumnName = "FND_SOLICITOR_GOAL_ID", .Type = GetType(Long), .PropertyType = PropertyTypeEnum.Value, .Caption = "Fundraising Solicitor Goal Id", .IsAutoNumbered = True, .IsValueType = True, .IsRequired = True, .KeyPosition = 1, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "NUMERIC_ID", .AccessModifier = AccessModifiers.Public, .MinValue = -999999999999, .MaxValue = 999999999999}
			objFundRaisingSolicitorGoalId.IsReadOnly.OnUpdate = True
			sc.Add(objFundRaisingSolicitorGoalId)

			' Required, with a default of 0 and the same 0 to 9999999999999.99 range as the actual
			' amount.
			Dim objGoalAmount As New DecimalValuePropertyInfo With _
				{.Name = "GoalAmount", .ColumnName = "GOAL_AMOUNT", .Type = GetType(Decimal), .PropertyType = PropertyTypeEnum.Value, .Caption = "Goal Amount", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "AMOUNT", .AccessModifier = AccessModifiers.Public, .DefaultValue = 0, .MinValue = CDec(0), .MaxValue = 9999999999999.99D}
			sc.Add(objGoalAmount)

			' This default comes from App.ServerDateTime, while AddedOn uses the local Today. Both
			' are fixed at the moment the schema is built.
			Dim objGoalBeginDate As New DateValuePropertyInfo With _
				{.Name = "GoalBeginDate", .ColumnName = "GOAL_BEGIN_DATE", .Type = GetType(Date), .PropertyType = PropertyTypeEnum.Value, .Caption = "Goal Begin Date", .DefaultValue = App.ServerDateTime.Date, .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
			sc.Add(objGoalBeginDate)

			' GoalEndDate is optional and has no default.
			Dim objGoalEndDate As New DateValuePropertyInfo With _
				{.Name = "GoalEndDate", .ColumnName = "GOAL_END_DATE", .Type = GetType(Date), .PropertyType = PropertyTypeEnum.Value, .Caption = "Goal End Date", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = AccessModifiers.Public}
			sc.Add(objGoalEndDate)

			' No MaxLength is set for OrganizationId or OrganizationUnitId.
			Dim objOrganizationId As New StringValuePropertyInfo With _
				{.Name = "OrganizationId", .ColumnName = "ORG_ID", .Type = GetType(String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Organization ID", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ORG", .AccessModifier = AccessModifiers.Public}
			' The organization and organization unit are required and fixed once the record
			' exists.
			objOrganizationId.IsReadOnly.OnUpdate = True
			sc.Add(objOrganizationId)

			Dim objOrganizationUnitId As New StringValuePropertyInfo With _
				{.Name = "OrganizationUnitId", .ColumnName = "ORG_UNIT_ID", .Type = GetType(String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Organization Unit ID", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "ORG", .AccessModifier = AccessModifiers.Public}
			objOrganizationUnitId.IsReadOnly.OnUpdate = True
			sc.Add(objOrganizationUnitId)

			' MaxLength is read from the cached CUS / CUSTOMER_ID_LENGTH application parameter
			' while the schema is built. CInt throws if ParameterValue is not numeric, and schema
			' initialization fails as a result.
			Dim objSolicitorMasterCustomer As New StringValuePropertyInfo With _
				{.Name = "SolicitorMasterCustomer", .ColumnName = "SOLICITOR_MAST_CUST", .Type = GetType(String), .PropertyType = PropertyTypeEnum.Value, .Caption = "Solicitor Master Customer", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CUSTOMER_ID", .AccessModifier = AccessModifiers.Public, .MinLength = 0, .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)}
			' The solicitor's master and sub customer cannot change on update. Moving a goal to
			' another solicitor needs a new record.
			objSolicitorMasterCustomer.IsReadOnly.OnUpdate = True
			sc.Add(objSolicitorMasterCustomer)

			' Required, defaulting to 0, within -999 to 999.
			Dim objSolicitorSubCustomer As New IntegerValuePropertyInfo With _
				{.Name = "SolicitorSubCustomer", .ColumnName = "SOLICITOR_SUB_CUST", .Type = GetType(Integer), .PropertyType = PropertyTypeEnum.Value, .Caption = "Solicitor Sub Customer", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "SUB_SEQUENCE", .AccessModifier = AccessModifiers.Public, .DefaultValue = 0, .MinValue = -999, .MaxValue = 999}
			objSolicitorSubCustomer.IsReadOnly.OnUpdate = True
			sc.Add(objSolicitorSubCustomer)

			' A code property and not a plain value. Its valid values come from the AppCodeLookup
			' lookup and not from a fixed list.
			Dim objExpectedDonationTypeCode As New CodePropertyInfo() With _
				  {.LookupType = LookupEnums.LookupConfigType.AppCodeLookup, .LookupName = "AppCodeLookup", .Name = "ExpectedDonationTypeCode", .ColumnName = "EXPECTED_DONATION_TYPE_CODE", .Type = GetType(String), .PropertyType = PropertyTypeEnum.Code, .Caption = "Expected Donation Type", .IsValueType = True, .Unicode = False, .TypeRef = "CODE_CODE", .AccessModifier = AccessModifiers.Public}
			' The expected donation type codes come from the app-code lookup, scoped by the FND
			' subsystem and the PRODUCT_TYPE type.
			objExpectedDonationTypeCode.Parameters.Add(New CodeParameter("SubSystem", "FND", False))
			objExpectedDonationTypeCode.Parameters.Add(New CodeParameter("Type", "PRODUCT_TYPE", False))
			sc.Add(objExpectedDonationTypeCode)

			' The schema is registered only after every property has been added to it.
			Me.Schemas.Add(sc)

			_logger.Debug("Exiting InitializeSchema")

		End Sub

		''' <summary>
		''' Resolves the concrete item type through App, then asks it for its property descriptors.
		''' </summary>
		Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim bObjType As Type = App.GetAPITypeForInterface(GetType(FundRaisingSolicitorGoal))
			' FlattenHierarchy also finds a public shared PropertyDescriptors declared on a base
			' type. When none exists, the properties are reflected through TypeDescriptor.
			Dim mInfo As MethodInfo = bObjType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
			If mInfo Is Nothing Then
				Return TypeDescriptor.GetProperties(bObjType)
			Else
				' Invoked with Nothing as the target because the method is static, and with no
				' arguments. The result is cast to PropertyDescriptorCollection, so a method with
				' a different return type makes this throw.
				Return CType(mInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
