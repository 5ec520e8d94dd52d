' Defines a typed collection of customer household member business objects on top of a generic
' business object collection. InitializeClass records the list and item types, and
' InitializeSchema builds the property metadata that maps each member property to a column of
' CUS_HH_Member. The schema also adds computed values and a one-to-one link to the member's
' customer record. The accessors, Add, Remove and Expand overloads log each call, hand the work to
' the base, and return this file's types. Find and FindAll filter the expanded items in memory,
' Fill(Long) loads a single row by key, and PropertyDescriptors reports the bindable properties of
' the concrete item type.
Imports TIMSS
Imports System.Reflection

Namespace CustomerInfo
<System.Serializable()>
<System.ComponentModel.Description("CustomerHouseholdMembers")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class CustomerHouseholdMembers
	Inherits Milerel.API.Core.BusinessObjectCollection

	''' <summary>
	''' One shared logger serves every instance; calls that pass BusinessContext attach the caller's
	''' context to the log entry.
	''' </summary>
	Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' The constructors add nothing of their own, so any setup beyond the base constructor comes
	''' from the InitializeClass and InitializeSchema overrides below.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Deserialization constructor with the signature formatters use for custom serialization; it
	''' passes the stored data straight to the base.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' Name is assigned only when it is empty, so a non-empty name that is already present is never
	''' overwritten by the default.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		If Me.Name.Length = 0 Then
			Me.Name = "CustomerHouseholdMembers"
		End If
		Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
		' _List and _Item hold the declared types, while _ListType and _ItemType hold the types
		' that App.GetAPITypeForInterface resolves for them. InitializeSchema falls back to
		' _List.FullName, so _List must be set before it runs.
		_List = GetType(CustomerHouseholdMembers)
		_ListType = App.GetAPITypeForInterface(_List)
		_Item = GetType(CustomerHouseholdMember)
		_ItemType = App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub

	''' <summary>
	''' An out-of-range index returns Nothing instead of throwing: with three items, indexes 0 to 2
	''' return members, while -1 or 3 return Nothing.
	''' </summary>
	Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerHouseholdMember
		Get
			If (nIndex >= 0 And nIndex < Me.Count()) Then
				Return MyBase.Item(nIndex)
			Else
				Return Nothing
			End If
		End Get
	End Property
	''' <summary>
	''' A null predicate throws ArgumentNullException. Otherwise each expanded object is cast with
	''' DirectCast, so an element of another type raises InvalidCastException. The first match is
	''' returned, or Nothing when no item matches.
	''' </summary>
	Function Find(ByVal Match As Predicate(Of CustomerHouseholdMember)) As CustomerHouseholdMember

		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerHouseholdMember))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		Else
			Return Me.Expand().Select(Function(obj As Milerel.API.Core.BusinessObject) DirectCast(obj, CustomerHouseholdMember)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End If
	End Function

	''' <summary>
	''' This works like Find but collects every match, so no match gives an empty list, never
	''' Nothing.
	''' </summary>
	Function FindAll(ByVal Match As Predicate(Of CustomerHouseholdMember)) As List(Of CustomerHouseholdMember)

		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerHouseholdMember))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		Else
			Return Me.Expand().Select(Function(obj As Milerel.API.Core.BusinessObject) DirectCast(obj, CustomerHouseholdMember)).Where(Function(obj) Match(obj)).ToList()
		End If
	End Function

	''' <summary>
	''' The three Expand overloads only log and delegate, returning the base result as this
	''' collection type so Find and FindAll can chain on it.
	''' </summary>
	Public Overloads Function Expand() As CustomerHouseholdMembers
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		Return MyBase.Expand()
	End Function

	Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As CustomerHouseholdMembers
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return MyBase.Expand(newFilter)
	End Function

	''' <summary>
	''' The append flag goes to the base unchanged, together with the new filter.
	''' </summary>
	Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As CustomerHouseholdMembers
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return MyBase.Expand(newFilter, append)
	End Function

	''' <summary>
	''' Resetting first drops any earlier conditions, so only this key restricts the load. For
	''' example, key 42 becomes the filter value "42", and the parameterless Fill then runs with
	''' that one condition.
	''' </summary>
	Overridable Overloads Sub Fill(ByVal CustomerHouseholdMemberId As Long)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerHouseholdMemberId As Long)")
		Me.Filter.Reset()
		Me.Filter.Add("CustomerHouseholdMemberId", CStr(CustomerHouseholdMemberId))
		Me.Fill()
	End Sub

	''' <summary>
	''' Shadows hides every base overload named Add from callers using this type. The returned index
	''' is Count - 1 after the add, so adding to an empty collection returns 0. This assumes the
	''' base appends the item at the end.
	''' </summary>
	Public Overridable Shadows Function Add(ByVal Item As CustomerHouseholdMember) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerHouseholdMember)")
		MyBase.Add(Item)
		Return Me.Count() - 1
	End Function

	''' <summary>
	''' Creates the new item through the base and returns it typed as a household member.
	''' </summary>
	Public Overridable Shadows Function Add() As CustomerHouseholdMember
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		Return MyBase.Add()
	End Function

	Public Overridable Sub Remove(ByVal Item As CustomerHouseholdMember)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerHouseholdMember)")
		MyBase.Remove(Item)
	End Sub

	''' <summary>
	''' A non-empty strFullName or strItemCaption replaces the defaults; an empty string or Nothing
	''' falls back to _List.FullName and "Customer Household Member".
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")

		_logger.Debug("Entering InitializeSchema")
		Dim objSchema As New Milerel.API.Core.Schema

		If Not String.IsNullOrEmpty(strFullName) Then
			objSchema.Name = strFullName
		Else
			objSchema.Name = _List.FullName
		End If

		If Not String.IsNullOrEmpty(strItemCaption) Then
			objSchema.ItemCaption = strItemCaption
		Else
			objSchema.ItemCaption = "Customer Household Member"
		End If

		objSchema.TableName = "CUS_HH_Member"
		objSchema.UsePrimarySearchGroup = True
		objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.[Default]


		' This is the single key column (KeyPosition 1). It is auto-numbered, not generated
		' upfront, and read-only on update, limited to 0 through 999999999999.
		Dim objCustomerHouseholdMemberId As New Milerel.API.Core.LongValuePropertyInfo With
		   {
			  .Name = "CustomerHouseholdMemberId",
			  .ColumnName = "CUS_HH_Member_ID",
			  .Type = GetType(Long),
			  .PropertyType = Enumerations.PropertyTypeEnum.Value,
			  .Caption = "Household Member Id",
			  .IsAutoNumbered = True,
			  .IsValueType = True,
			  .IsRequired = True,
			  .KeyPosition = 1,
			  .IsNumberGeneratedUpfront = False,
			  .Unicode = False,
			  .TypeRef = "bigint",
			  .AccessModifier = Enumerations.AccessModifiers.Public,
			  .MinValue = 0,
			  .MaxValue = 999999999999
			  }
		objCustomerHouseholdMemberId.IsReadOnly.OnUpdate = True
		objSchema.Add(objCustomerHouseholdMemberId)


		' MaxLength comes from the cached CUS application parameter CUSTOMER_ID_LENGTH, read with
		' a new BusinessContext each time the schema is built. MasterCustomerId below uses the
		' same limit.
		Dim objCustomerHouseholdId As New Milerel.API.Core.StringValuePropertyInfo With
		   {
			  .Name = "CustomerHouseholdId",
			  .ColumnName = "CUS_Household_ID",
			  .Type = GetType(String),
			  .PropertyType = Enumerations.PropertyTypeEnum.Value,
			  .Caption = "Household Id",
			  .IsValueType = True,
			  .IsRequired = True,
			  .IsNumberGeneratedUpfront = False,
			  .Unicode = False,
			  .TypeRef = "CUSTOMER_ID",
			  .AccessModifier = Enumerations.AccessModifiers.Public,
			  .MinLength = 0,
			  .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
			  }
		objSchema.Add(objCustomerHouseholdId)

		Dim objMasterCustomerId As New Milerel.API.Core.StringValuePropertyInfo With
		   {
			  .Name = "MasterCustomerId",
			  .ColumnName = "Master_Customer_ID",
			  .Type = GetType(String),
			  .PropertyType = Enumerations.PropertyTypeEnum.Value,
			  .Caption = "Master Customer Id",
			  .IsValueType = True,
			  .IsRequired = True,
			  .IsNumberGeneratedUpfront = False,
			  .Unicode = False,
			  .TypeRef = "CUSTOMER_ID",
			  .AccessModifier = Enumerations.AccessModifiers.Public,
			  .MinLength = 0,
			  .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
			  }
		objSchema.Add(objMasterCustomerId)


		' The sub-customer number is limited to 0 through 999.
		Dim objSubCustomerId As New Milerel.API.Core.IntegerValuePropertyInfo With
		   {
			  .Name = "SubCustomerId",
			  .ColumnName = "Sub_Customer_ID",
			  .Type = GetType(Integer),
			  .PropertyType = Enumerations.PropertyTypeEnum.Value,
			  .Caption = "Sub Customer Id",
			  .IsValueType = True,
			  .IsRequired = True,
			  .IsNumberGeneratedUpfront = False,
			  .Unicode = False,
			  .TypeRef = "SUB_SEQUENCE",
			  .AccessModifier = Enumerations.AccessModifiers.Public,
			  .MinValue = 0,
			  .MaxValue = 999
			  }
		objSchema.Add(objSubCustomerId)

		' The default is evaluated once, while the schema is built, and .Date drops the time part.
		' AddedOn below keeps the full server date and time.
		Dim objBeginDate As New Milerel.API.Core.DateValuePropertyInfo With
		   {
			  .Name = "BeginDate",
			  .ColumnName = "Begin_Date",
			  .Type = GetType(DateTime),
			  .PropertyType = Enumerations.PropertyTypeEnum.Value,
			  .Caption = "Begin Date",
			  .IsValueType = True,
			  .IsRequired = True,
			  .IsNumberGeneratedUpfront = False,
			  .Unicode = False,
			  .TypeRef = "datetime",
			  .AccessModifier = Enumerations.AccessModifiers.Public,
			  .DefaultValue = [Global].App.ServerDateTime.Date
			  }
		objSchema.Add(objBeginDate)

		' Unlike BeginDate, EndDate is optional and has no default.
		Dim objEndDate As New Milerel.API.Core.DateValuePropertyInfo With
		   {
			  .Name = "EndDate",
			  .ColumnName = "End_Date",
			  .Type = GetType(DateTime),
			  .PropertyType = Enumerations.PropertyTypeEnum.Value,
			  .Caption = "End Date",
			  .IsValueType = True,
			  .IsNumberGeneratedUpfront = False,
			  .Unicode = False,
			  .TypeRef = "datetime",
			  .AccessModifier = Enumerations.AccessModifiers.Public
			  }
		objSchema.Add(objEndDate)


		Dim objActiveFlag As New Milerel.API.Core.BooleanValuePropertyInfo With
		   {
			  .Name = "ActiveFlag",
			  .ColumnName = "Active_Flag",
			  .Type = GetType(Boolean),
			  .PropertyType = Enumerations.PropertyTypeEnum.Value,
			  .Caption = "Active",
			  .IsValueType = True,
			  .IsNumberGeneratedUpfront = False,
			  .Unicode = False,
			  .TypeRef = "YES_NO",
			  .AccessModifier = Enumerations.AccessModifiers.Public
			  }
		objSchema.Add(objActiveFlag)

		' The added-by and added-on audit columns are required, while the changed-by and
		' changed-on columns that follow are not. Both user columns allow up to 20 characters.
		Dim objAddedBy As New Milerel.API.Core.StringValuePropertyInfo With
		   {
			  .Name = "AddedBy",
			  .ColumnName = "AddOper",
			  .Type = GetType(String),
			  .PropertyType = Enumerations.PropertyTypeEnum.Value,
			  .Caption = "Added By",
			  .IsValueType = True,
			  .IsRequired = True,
			  .IsNumberGeneratedUpfront = False,
			  .Unicode = False,
			  .TypeRef = "USER_ID",
			  .AccessModifier = Enumerations.AccessModifiers.Public,
			  .MinLength = 0,
			  .MaxLength = 20
			  }
		objSchema.Add(objAddedBy)

		Dim objAddedOn As New Milerel.API.Core.DateValuePropertyInfo With
		   {
			  .Name = "AddedOn",
			  .ColumnName = "AddDate",
			  .Type = GetType(DateTime),
			  .PropertyType = Enumerations.PropertyTypeEnum.Value,
			  .Caption = "Added On",
			  .IsValueType = True,
			  .IsRequired = True,
			  .IsNumberGeneratedUpfront = False,
			  .Unicode = False,
			  .TypeRef = "datetime",
			  .AccessModifier = Enumerations.AccessModifiers.Public,
			  .DefaultValue = [Global].App.ServerDateTime
			  }
		objSchema.Add(objAddedOn)

		Dim objChangedBy As New Milerel.API.Core.StringValuePropertyInfo With
		   {
			  .Name = "ChangedBy",
			  .ColumnName = "ModOper",
			  .Type = GetType(String),
			  .PropertyType = Enumerations.PropertyTypeEnum.Value,
			  .Caption = "Changed By",
			  .IsValueType = True,
			  .IsNumberGeneratedUpfront = False,
			  .Unicode = False,
			  .TypeRef = "USER_ID",
			  .AccessModifier = Enumerations.AccessModifiers.Public,
			  .MinLength = 0,
			  .MaxLength = 20
			  }
		objSchema.Add(objChangedBy)

		Dim objChangedOn As New Milerel.API.Core.DateValuePropertyInfo With
		   {
			  .Name = "ChangedOn",
			  .ColumnName = "ModDate",
			  .Type = GetType(DateTime),
			  .PropertyType = Enumerations.PropertyTypeEnum.Value,
			  .Caption = "Changed On",
			  .IsValueType = True,
			  .IsNumberGeneratedUpfront = False,
			  .Unicode = False,
			  .TypeRef = "datetime",
			  .AccessModifier = Enumerations.AccessModifiers.Public
			  }
		objSchema.Add(objChangedOn)

		' The concurrency column starts at 0 and shares the 0 to 999999999999 range of the key.
		Dim objConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo With
		   {
			  .Name = "ConcurrencyId",
			  .ColumnName = "Concurrency_ID",
			  .Type = GetType(Long),
			  .PropertyType = Enumerations.PropertyTypeEnum.Value,
			  .Caption = "Concurrency Id",
			  .IsValueType = True,
			  .IsRequired = True,
			  .IsNumberGeneratedUpfront = False,
			  .Unicode = False,
			  .TypeRef = "CONCURRENCY_ID",
			  .AccessModifier = Enumerations.AccessModifiers.Public,
			  .DefaultValue = 0,
			  .MinValue = 0,
			  .MaxValue = 999999999999
			  }
		objSchema.Add(objConcurrencyId)

		' The role is a code validated through AppCodeLookup against code master entries. The two
		' parameters below restrict that lookup to subsystem CUS and type HOUSEHOLD_MEMBER_ROLE.
		Dim objHouseholdRoleCode As New Milerel.API.Core.CodePropertyInfo With
		{
			.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeMaster,
			.LookupName = "AppCodeLookup",
			.Name = "HouseholdRoleCode",
			.ColumnName = "Household_Role_Code",
			.Type = GetType(String),
			.PropertyType = Enumerations.PropertyTypeEnum.Code,
			.Caption = "Household Role",
			.IsValueType = True,
			.IsRequired = True,
			.Unicode = False,
			.TypeRef = "CODE_CODE",
			.AccessModifier = Enumerations.AccessModifiers.Public
		}
		objHouseholdRoleCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
		objHouseholdRoleCode.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "HOUSEHOLD_MEMBER_ROLE", False))

		objSchema.Add(objHouseholdRoleCode)

		'Computed Columns - Age and Customer Inactive Status Code Desc
		Dim objAge As New Milerel.API.Core.StringValuePropertyInfo With
		   {
			   .Name = "Age",
			   .Type = GetType(String),
			   .PropertyType = Enumerations.PropertyTypeEnum.Value,
			   .Caption = "Age",
			   .IsValueType = True,
			   .AccessModifier = Enumerations.AccessModifiers.Public
		   }
		objSchema.Add(objAge)

		' This property and those after it have no ColumnName, TypeRef or IsRequired, so no table
		' column backs them. AgeYear and MemberRoleDisplayOrder default to 0.
		Dim objAgeYear As New Milerel.API.Core.IntegerValuePropertyInfo With
		   {
			   .Name = "AgeYear",
			   .Type = GetType(Integer),
			   .PropertyType = Enumerations.PropertyTypeEnum.Value,
			   .IsValueType = True,
			   .AccessModifier = Enumerations.AccessModifiers.Public,
			   .DefaultValue = 0
		   }
		objSchema.Add(objAgeYear)

		' The declared Type is String, but the metadata class is ObjectValuePropertyInfo rather
		' than the string variant used elsewhere.
		Dim objCustomerInactiveStatusCodeDesc As New Milerel.API.Core.ObjectValuePropertyInfo With
		   {
			   .Name = "CustomerInactiveStatusCodeDesc",
			   .Type = GetType(String),
			   .PropertyType = Enumerations.PropertyTypeEnum.Value,
			   .Caption = "CustomerInactiveStatusCodeDesc",
			   .IsValueType = True,
			   .AccessModifier = Enumerations.AccessModifiers.Public
		   }
		objSchema.Add(objCustomerInactiveStatusCodeDesc)

		Dim objMemberName As New Milerel.API.Core.StringValuePropertyInfo With
			{
				.Name = "MemberName",
				.Type = GetType(String),
				.PropertyType = Enumerations.PropertyTypeEnum.Value,
				.Caption = "Member Name",
				.IsValueType = True,
				.AccessModifier = Enumerations.AccessModifiers.Public
			}
		objSchema.Add(objMemberName)

		Dim objMemberRoleDisplayOrder As New Milerel.API.Core.IntegerValuePropertyInfo With
			{
				.Name = "MemberRoleDisplayOrder",
				.Type = GetType(Integer),
				.PropertyType = Enumerations.PropertyTypeEnum.Value,
				.Caption = "MemberRoleDisplayOrder",
				.IsValueType = True,
				.AccessModifier = Enumerations.AccessModifiers.Public,
				.DefaultValue = 0
			}
		objSchema.Add(objMemberRoleDisplayOrder)

		' The reciprocal and relationship-to-head-of-household codes are plain strings, with no
		' code lookup attached.
		Dim objReciprocalCode As New Milerel.API.Core.StringValuePropertyInfo With
			{
				.Name = "ReciprocalCode",
				.Type = GetType(String),
				.PropertyType = Enumerations.PropertyTypeEnum.Value,
				.Caption = "Family Reciprocal Code for Head of Household",
				.IsValueType = True,
				.AccessModifier = Enumerations.AccessModifiers.Public
			}
		objSchema.Add(objReciprocalCode)

		Dim objRelationshipToHOHCode As New Milerel.API.Core.StringValuePropertyInfo With
			{
				.Name = "RelationshipToHOHCode",
				.Type = GetType(String),
				.PropertyType = Enumerations.PropertyTypeEnum.Value,
				.Caption = "Family Relationship to Head of Household",
				.IsValueType = True,
				.AccessModifier = Enumerations.AccessModifiers.Public
			}
		objSchema.Add(objRelationshipToHOHCode)

		' This links each member to at most one Customer, matched on both SubCustomerId and
		' MasterCustomerId. The Copy flag on each pair propagates those values between the two
		' sides.
		Dim objCustomerInfo As New Milerel.API.Core.ListPropertyInfo With
		{
			.Name = "CustomerInfo",
			.Type = GetType(Customer),
			.PropertyType = Enumerations.PropertyTypeEnum.Value,
			.Caption = "Customer Info",
			.IsValueType = False,
			.AccessModifier = Enumerations.AccessModifiers.Public
			}
		objCustomerInfo.Relationship.TargetCollectionInterface = GetType(Customers)
		objCustomerInfo.Relationship.MinOccurs = 0
		objCustomerInfo.Relationship.MaxOccurs = 1
		objCustomerInfo.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.OneToOne
		objCustomerInfo.Relationship.Add(New Milerel.API.Core.RelationshipPair("SubCustomerId", "SubCustomerId", True, Enumerations.ValuePropogationFlags.Copy))
		objCustomerInfo.Relationship.Add(New Milerel.API.Core.RelationshipPair("MasterCustomerId", "MasterCustomerId", True, Enumerations.ValuePropogationFlags.Copy))
		objSchema.Add(objCustomerInfo)

		' The schema is registered only after every property and relationship has been added to
		' it.
		MyBase.Schemas.Add(objSchema)

		_logger.Debug("Exiting InitializeSchema")

	End Sub

	''' <summary>
	''' This resolves the concrete type behind the item interface and looks for a public static
	''' method named PropertyDescriptors, including inherited ones through FlattenHierarchy. If
	''' found, it is invoked with no instance and no arguments and its result is cast. Otherwise
	''' TypeDescriptor reflects the properties of that type.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim types As Type = [Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.CustomerInfo.CustomerHouseholdMember))
		Dim propertiesMethod As MethodInfo = types.GetMethod("PropertyDescriptors", ((BindingFlags.Public _
						  Or (BindingFlags.Static Or BindingFlags.FlattenHierarchy))))
		If (propertiesMethod Is Nothing) Then
			Return System.ComponentModel.TypeDescriptor.GetProperties(types)
		Else
			Return CType(propertiesMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function

End Class
End Namespace
