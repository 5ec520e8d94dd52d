' Holds a typed collection of meeting product records mapped to the MTG_PRODUCT table, and
' configures the generic BusinessObjectCollection base with its own list and item types. It also
' builds the schema of column mappings, defaults, ranges and related lists that ends up in
' Schemas. Fill(ProductId) rewrites the collection's shared Filter and then loads. The
' bounds-checked indexer reads single rows, while Find and FindAll search whatever Expand returns.
' InitializeClass has to run before InitializeSchema, because the schema's fallback name comes
' from the _List type that InitializeClass assigns.
Imports System
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace MeetingInfo
	''' <summary>
	''' The ComponentModel attributes mark the class as bindable and list-bindable for data binding.
	''' The Description string is the same text InitializeClass uses as the fallback Name.
	''' </summary>
	<Serializable(), System.ComponentModel.Description("MeetingProducts"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> Public Class MeetingProducts
		Inherits BusinessObjectCollection
  ''' <summary>
  ''' There is one logger per class, shared by every instance. Shadows hides any inherited member
  ''' named _logger, so every reference inside this class resolves to this field.
  ''' </summary>
  Shared Shadows ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "
		''' <summary>
		''' Everything is delegated to the base constructor, and no field of this class is set here.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' The three identifiers go straight to the base constructor, and this class keeps no copy
		''' of them.
		''' </summary>
		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' The collection is built as a named child of ParentObject. InitializeClass replaces Name
		''' only when it is empty, so a non-empty name stored by the base from this argument is
		''' kept.
		''' </summary>
		Public Sub New(Name As String, ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

#If (SILVERLIGHT <> True) Then
		''' <summary>
		''' This is the deserialization constructor used with the Serializable attribute. It exists
		''' only when SILVERLIGHT is not defined, like PropertyDescriptors further down.
		''' </summary>
		Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
#End If

#End Region
		''' <summary>
		''' Wires the generic base to this concrete pair of types. _List and _Item hold the declared
		''' types, and App.GetAPITypeForInterface resolves each one to the type stored in _ListType
		''' and _ItemType. The name and MeetingInfo namespace are set first.
		''' </summary>
		Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
			' Only a blank Name is overwritten, so a caller-supplied name such as one passed
			' through the Name/ParentObject constructor survives this call.
			If (Me.Name.Length = 0) Then
				Me.Name = "MeetingProducts"
			End If
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MeetingInfo
			' _List has to be assigned here before InitializeSchema runs. InitializeSchema falls
			' back to _List.FullName for the schema name when no full name is passed, and this is
			' the only place in the class that sets _List.
			Me._List = GetType(MeetingProducts)
			' The resolved type is what _ListType holds, and it need not be
			' GetType(MeetingProducts) itself. PropertyDescriptors resolves the item type through
			' the same App call.
			Me._ListType = App.GetAPITypeForInterface(Me._List)
			Me._Item = GetType(MeetingProduct)
			Me._ItemType = App.GetAPITypeForInterface(Me._Item)
      _logger.Debug("Exiting InitializeClass()")
		End Sub


#Region " Aggregate Functions "

#End Region

#Region " Properties "
		''' <summary>
		''' Shadows the base indexer so callers get a MeetingProduct without casting. An index
		''' outside 0 to Count-1 returns Nothing instead of throwing. For example, with three items,
		''' indexes 0, 1 and 2 return products while -1 or 3 return Nothing, so callers must test
		''' the result for Nothing.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(nIndex As Integer) As MeetingProduct
			Get
				If nIndex >= 0 And nIndex < Me.Count Then
					' CType throws InvalidCastException if the stored BusinessObject is not a
					' MeetingProduct.
					Return CType(MyBase.Item(nIndex), MeetingProduct)
				Else
					Return Nothing
				End If
			End Get
		End Property
#End Region

#Region " Methods "

#Region "Find"
		''' <summary>
		''' Returns the first product, in collection order, for which Match returns True, or Nothing
		''' when none does. A null Match throws ArgumentNullException before Expand is called, so no
		''' expansion happens for a bad argument.
		''' </summary>
		Public Shadows Function Find(Match As Predicate(Of MeetingProduct)) As MeetingProduct
      _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MeetingProduct))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' The search runs over the MeetingProducts that Expand returns, not over Me directly,
			' so its result depends on what that call yields.
			Dim oMeetingProducts As MeetingProducts = Me.Expand()
			' Each element is cast to MeetingProduct before Match sees it. FirstOrDefault stops
			' enumerating at the first hit, so Match is not called on later elements, and a cast
			' that would fail after the hit is never reached.
			Return oMeetingProducts.Select(Function(obj As BusinessObject) CType(obj, MeetingProduct)).Where(Function(obj As MeetingProduct) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Does the same search as Find but collects every match into a new List in collection
		''' order. With no matches it returns an empty list rather than Nothing, and a null Match
		''' throws before Expand runs.
		''' </summary>
		Public Shadows Function FindAll(Match As Predicate(Of MeetingProduct)) As List(Of MeetingProduct)
      _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingProduct))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Dim oMeetingProducts As MeetingProducts = Me.Expand()
			' ToList enumerates the whole expanded collection, so Match runs once per element, and
			' any element that is not a MeetingProduct makes the cast throw.
			Return oMeetingProducts.Select(Function(obj As BusinessObject) CType(obj, MeetingProduct)).Where(Function(obj As MeetingProduct) Match(obj)).ToList()
		End Function
#End Region

#Region "Expand"
		''' <summary>
		''' Returns the base Expand result typed as MeetingProducts so that Find, FindAll and
		''' callers get the concrete collection type. The conversion relies on the base result being
		''' a MeetingProducts at run time.
		''' </summary>
		Public Shadows Function Expand() As MeetingProducts
      _logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return MyBase.Expand()
		End Function

		''' <summary>
		''' Same as the parameterless Expand, but newFilter is handed to the base unchanged.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter) As MeetingProducts
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' Both newFilter and append go to the base untouched. What append changes is decided
		''' entirely by the base Expand.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter, append As Boolean) As MeetingProducts
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function
#End Region

#Region "Fill"
		''' <summary>
		''' Loads products for a single ProductId by rewriting the collection's own Filter and then
		''' calling the parameterless Fill. The filter is not reset again afterwards, so the
		''' ProductId condition is still on it when this method returns.
		''' </summary>
		Public Overridable Overloads Sub Fill(ProductId As Long)
      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")
			' Reset comes before Add, so the ProductId condition goes onto a freshly reset filter
			' rather than onto whatever an earlier call left there.
			Me.Filter.Reset()
			' The key "ProductId" is the Name of the key property declared in InitializeSchema
			' (column PRODUCT_ID). For example, Fill(42) leaves the filter with ProductId set to
			' 42.
			Me.Filter.Add("ProductId", ProductId)
			Me.Fill()
		End Sub
#End Region

#Region " Add "
		''' <summary>
		''' Appends Item and returns its index. The DirectCast calls List(Of BusinessObject).Add,
		''' which is not overridable, so it binds to the list's own Add rather than to any Add
		''' declared lower in the hierarchy. Count - 1 after the append is the new position: 0 when
		''' the collection was empty, 5 when it held five items.
		''' </summary>
		Public Overridable Shadows Function Add(Item As MeetingProduct) As Integer
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingProduct)")
			DirectCast(Me, List(Of BusinessObject)).Add(Item)
			Return Me.Count - 1
		End Function

    ''' <summary>
    ''' Creating the new item is left to the base Add, and the result is handed back as a
    ''' MeetingProduct, converted on return.
    ''' </summary>
    Public Overridable Shadows Function Add() As MeetingProduct
      _logger.Debug(Me.BusinessContext, "Executing Add()")
      Return MyBase.Add()
    End Function
#End Region

#Region " Remove "
    ''' <summary>
    ''' Removal is left entirely to the base. Overloads adds this typed form next to the inherited
    ''' Remove overloads rather than hiding them.
    ''' </summary>
    Public Overridable Overloads Sub Remove(Item As MeetingProduct)
      _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingProduct)")
      MyBase.Remove(Item)
    End Sub
#End Region

#End Region

#Region " Schema "
		''' <summary>
		''' Builds one Schema for the MTG_PRODUCT table and adds it to Schemas only after every
		''' property and relationship has been attached. A null or empty strFullName falls back to
		''' _List.FullName, which InitializeClass must already have set, and a null or empty
		''' strItemCaption falls back to "Meeting Product".
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName as string = "", Optional strItemCaption as string = "")
      _logger.Debug("Entering InitializeSchema")
			Dim oSchema As New Schema
      If (Not String.IsNullOrEmpty(strFullName)) Then
        oSchema.Name = strFullName
      Else
        oSchema.Name = Me._List.FullName
      End If
      If (Not String.IsNullOrEmpty(strItemCaption)) Then
        oSchema.ItemCaption = strItemCaption
      Else
        oSchema.ItemCaption = "Meeting Product"
      End If
			oSchema.TableName = "MTG_PRODUCT"
			oSchema.UsePrimarySearchGroup = True
			oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.None


				' The audit columns AddedBy and ChangedBy take USER_ID values of at most 20
				' characters, and only AddedBy is required. The matching date columns AddedOn and
				' ChangedOn get no DefaultValue in this schema.
				Dim AddedByProp As New StringValuePropertyInfo()
				With AddedByProp
					.Name = "AddedBy"
					.ColumnName = "ADDOPER"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Added by"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "USER_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MaxLength = 20
				End With
				oSchema.Add(AddedByProp)

				Dim AddedOnProp As New DateValuePropertyInfo()
				With AddedOnProp
					.Name = "AddedOn"
					.ColumnName = "ADDDATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Added on"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				oSchema.Add(AddedOnProp)

				' The Boolean flags all use the YES_NO type reference. Their DefaultValue differs
				' by flag: AllowCapacityOverride gets False, while AllowRegistrationOfOthersFlag
				' and AttendanceDefaultFlag get True.
				Dim AllowCapacityOverrideProp As New BooleanValuePropertyInfo()
				With AllowCapacityOverrideProp
					.Name = "AllowCapacityOverride"
					.ColumnName = "ALLOW_CAPACITY_OVERRIDE_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Allow Capacity Override"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(AllowCapacityOverrideProp)

				Dim AllowRegistrationOfOthersFlagProp As New BooleanValuePropertyInfo()
				With AllowRegistrationOfOthersFlagProp
					.Name = "AllowRegistrationOfOthersFlag"
					.ColumnName = "ALLOW_REGISTRATION_OF_OTHERS_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Allow Registrant to Register Others"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = True
				End With
				oSchema.Add(AllowRegistrationOfOthersFlagProp)

				Dim AllowSessionConflictFlagProp As New BooleanValuePropertyInfo()
				With AllowSessionConflictFlagProp
					.Name = "AllowSessionConflictFlag"
					.ColumnName = "ALLOW_SESSION_CONFLICT_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Allow Registration Time Conflicts"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(AllowSessionConflictFlagProp)

				Dim AttendanceDefaultFlagProp As New BooleanValuePropertyInfo()
				With AttendanceDefaultFlagProp
					.Name = "AttendanceDefaultFlag"
					.ColumnName = "ATTENDANCE_DEFAULT_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Default attendance to 'Y'"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = True
				End With
				oSchema.Add(AttendanceDefaultFlagProp)

				Dim AvailableForDailyRatesFlagProp As New BooleanValuePropertyInfo()
				With AvailableForDailyRatesFlagProp
					.Name = "AvailableForDailyRatesFlag"
					.ColumnName = "AVAILABLE_FOR_ALL_DAILY_RATES_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Available to All Daily Registrants"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(AvailableForDailyRatesFlagProp)

				' Capacity is required, with range 0 to 99999, and its default is the top of that
				' range. A product whose capacity is never set therefore carries 99999 rather than
				' 0.
				Dim CapacityProp As New IntegerValuePropertyInfo()
				With CapacityProp
					.Name = "Capacity"
					.ColumnName = "CAPACITY"
					.Type = GetType(Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Capacity"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = 99999
					.MinValue = 0
					.MaxValue = 99999
				End With
				oSchema.Add(CapacityProp)

				Dim ChangedByProp As New StringValuePropertyInfo()
				With ChangedByProp
					.Name = "ChangedBy"
					.ColumnName = "MODOPER"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Modified by"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "USER_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MaxLength = 20
				End With
				oSchema.Add(ChangedByProp)

				Dim ChangedOnProp As New DateValuePropertyInfo()
				With ChangedOnProp
					.Name = "ChangedOn"
					.ColumnName = "MODDATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Modified on"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				oSchema.Add(ChangedOnProp)

				Dim DRATATIXBillingEligibleFlagProp As New BooleanValuePropertyInfo()
				With DRATATIXBillingEligibleFlagProp
					.Name = "DRATATIXBillingEligibleFlag"
					.ColumnName = "USR_Y_BILLING_ELIGIBLE_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Cmt Y Billing Eligible Flag"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(DRATATIXBillingEligibleFlagProp)

				Dim DRATATIXCccFlagProp As New BooleanValuePropertyInfo()
				With DRATATIXCccFlagProp
					.Name = "DRATATIXCccFlag"
					.ColumnName = "USR_Y_CCC_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Ccc Flag"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(DRATATIXCccFlagProp)

				Dim CommitteeProp As New StringValuePropertyInfo()
				With CommitteeProp
					.Name = "Committee"
					.ColumnName = "COMMITTEE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Committee"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CUSTOMER_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' MaxLength for this customer-id column is read from the cached CUS
					' application parameter CUSTOMER_ID_LENGTH, through a new BusinessContext each
					' time the schema is built. CInt converts the parameter value, so "12" gives
					' 12, while a value CInt cannot convert throws and stops schema construction.
					' Coordinator and FacilityMasterCustomer repeat the same lookup.
					.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				End With
				oSchema.Add(CommitteeProp)

				Dim ConcurrencyIdProp As New LongValuePropertyInfo()
				With ConcurrencyIdProp
					.Name = "ConcurrencyId"
					.ColumnName = "CONCURRENCY_ID"
					.Type = GetType(Long)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Concurrency ID"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CONCURRENCY_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MinValue = 0
					' The upper bound 999999999999 (twelve nines) fits in a Long but exceeds
					' Int32, which is why this column uses LongValuePropertyInfo; ProductId uses
					' the same range.
					.MaxValue = 999999999999
				End With
				oSchema.Add(ConcurrencyIdProp)

				Dim CoordinatorProp As New StringValuePropertyInfo()
				With CoordinatorProp
					.Name = "Coordinator"
					.ColumnName = "COORDINATOR"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Coordinator"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CUSTOMER_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				End With
				oSchema.Add(CoordinatorProp)

				' CreateSessionDetailPage, DisplayEmergencyContact and DisplaySpecialNeedsControl
				' set no DefaultValue, unlike most of the YES_NO flags in this schema.
				Dim CreateSessionDetailPageProp As New BooleanValuePropertyInfo()
				With CreateSessionDetailPageProp
					.Name = "CreateSessionDetailPage"
					.ColumnName = "CREATE_SESSION_DETAIL_PAGE_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Create Session Detail Page"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				oSchema.Add(CreateSessionDetailPageProp)

				Dim DailyFlagProp As New BooleanValuePropertyInfo()
				With DailyFlagProp
					.Name = "DailyFlag"
					.ColumnName = "DAILY_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Daily Registration Product"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(DailyFlagProp)

				Dim DefaultRegistrantTypeSourceProp As New StringValuePropertyInfo()
				With DefaultRegistrantTypeSourceProp
					.Name = "DefaultRegistrantTypeSource"
					.ColumnName = "DEFAULT_REGISTRANT_TYPE_SOURCE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Default Passkey Registrant Type Source"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "LONG_DESCRIPTION"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				oSchema.Add(DefaultRegistrantTypeSourceProp)

				Dim DisplayEmergencyContactProp As New BooleanValuePropertyInfo()
				With DisplayEmergencyContactProp
					.Name = "DisplayEmergencyContact"
					.ColumnName = "DISPLAY_EMERGENCY_CONTACT_INFO_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Display Emergency Contact"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				oSchema.Add(DisplayEmergencyContactProp)

				Dim DisplaySpecialNeedsControlProp As New BooleanValuePropertyInfo()
				With DisplaySpecialNeedsControlProp
					.Name = "DisplaySpecialNeedsControl"
					.ColumnName = "DISPLAY_SPECIAL_NEEDS_CONTROL_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Display Special Needs Control"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				oSchema.Add(DisplaySpecialNeedsControlProp)

				Dim EnableHotelReservationFlagProp As New BooleanValuePropertyInfo()
				With EnableHotelReservationFlagProp
					.Name = "EnableHotelReservationFlag"
					.ColumnName = "ENABLE_HOTEL_RESERVATION_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Enable Hotel Reservation"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(EnableHotelReservationFlagProp)

				Dim EndDateProp As New DateValuePropertyInfo()
				With EndDateProp
					.Name = "EndDate"
					.ColumnName = "END_DATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "End Date and Time"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' The default is App.ServerDateTime with its time part dropped, evaluated when
					' InitializeSchema runs rather than when a record is created. StartDate,
					' LastRefundDate and LastRegistrationDate use the same expression.
					.DefaultValue = App.ServerDateTime.Date()
				End With
				oSchema.Add(EndDateProp)

				Dim EnforceInventoryFlagProp As New BooleanValuePropertyInfo()
				With EnforceInventoryFlagProp
					.Name = "EnforceInventoryFlag"
					.ColumnName = "ENFORCE_INVENTORY_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Predefine Requirements Inventory"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(EnforceInventoryFlagProp)

				Dim EnforceMasterBlockFlagProp As New BooleanValuePropertyInfo()
				With EnforceMasterBlockFlagProp
					.Name = "EnforceMasterBlockFlag"
					.ColumnName = "ENFORCE_MASTER_BLOCK_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Predefine Conference Room Inventory"
					.IsValueType = True
					' EnforceMasterBlockFlag, MultiDayFlag and ProductId are the only properties
					' in this schema flagged IsAvailableforAdvancedSearch.
					.IsAvailableforAdvancedSearch = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(EnforceMasterBlockFlagProp)

				Dim FacilityMasterCustomerProp As New StringValuePropertyInfo()
				With FacilityMasterCustomerProp
					.Name = "FacilityMasterCustomer"
					.ColumnName = "FACILITY_MAST_CUST"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Facility ID"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CUSTOMER_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				End With
				oSchema.Add(FacilityMasterCustomerProp)

				Dim FacilitySubCustomerProp As New IntegerValuePropertyInfo()
				With FacilitySubCustomerProp
					.Name = "FacilitySubCustomer"
					.ColumnName = "FACILITY_SUB_CUST"
					.Type = GetType(Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Sub ID"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "SUB_SEQUENCE"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' The sub-customer part of the facility key is an Int32 limited to -999
					' through 999. Together with FacilityMasterCustomer it forms the pair of
					' values PrimaryLocation joins on.
					.MinValue = -999
					.MaxValue = 999
				End With
				oSchema.Add(FacilitySubCustomerProp)

				Dim FillDateProp As New DateValuePropertyInfo()
				With FillDateProp
					.Name = "FillDate"
					.ColumnName = "FILL_DATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Fill Date"
					.IsValueType = True
					' FillDate is marked read-only for both insert and update, and it is the only
					' date column in this schema with those settings.
					.IsReadOnly.OnInsert = True
					.IsReadOnly.OnUpdate = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				oSchema.Add(FillDateProp)

				Dim HotelReservationEventIDProp As New StringValuePropertyInfo()
				With HotelReservationEventIDProp
					.Name = "HotelReservationEventID"
					.ColumnName = "HOTEL_RESERVATION_EVENT_ID"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Passkey Event ID"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "varchar"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MinLength = 0
					.MaxLength = 50
				End With
				oSchema.Add(HotelReservationEventIDProp)

				Dim IncludeInProgramFlagProp As New BooleanValuePropertyInfo()
				With IncludeInProgramFlagProp
					.Name = "IncludeInProgramFlag"
					.ColumnName = "INCLUDE_IN_PROGRAM_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Include in Program"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(IncludeInProgramFlagProp)

				Dim LastRefundDateProp As New DateValuePropertyInfo()
				With LastRefundDateProp
					.Name = "LastRefundDate"
					.ColumnName = "LAST_REFUND_DATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Last Refund"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = App.ServerDateTime.Date()
				End With
				oSchema.Add(LastRefundDateProp)

				Dim LastRegistrationDateProp As New DateValuePropertyInfo()
				With LastRegistrationDateProp
					.Name = "LastRegistrationDate"
					.ColumnName = "LAST_REGISTRATION_DATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Last Registration"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = App.ServerDateTime.Date()
				End With
				oSchema.Add(LastRegistrationDateProp)

				' LimitedSeatsThreshold shares Capacity's 0 to 99999 bounds but is neither
				' required nor given a default.
				Dim LimitedSeatsThresholdProp As New IntegerValuePropertyInfo()
				With LimitedSeatsThresholdProp
					.Name = "LimitedSeatsThreshold"
					.ColumnName = "LIMITED_SEATS_THRESHOLD"
					.Type = GetType(Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Limited Seats Threshold"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "int"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MinValue = 0
					.MaxValue = 99999
				End With
				oSchema.Add(LimitedSeatsThresholdProp)

				Dim LocationProp As New StringValuePropertyInfo()
				With LocationProp
					.Name = "Location"
					.ColumnName = "LOCATION"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Location"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "varchar"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MaxLength = 100
				End With
				oSchema.Add(LocationProp)

				Dim MaxRegistrantRegistrationsProp As New IntegerValuePropertyInfo()
				With MaxRegistrantRegistrationsProp
					.Name = "MaxRegistrantRegistrations"
					.ColumnName = "MAX_REGISTRANT_REGISTRATIONS"
					.Type = GetType(Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Max Registrations Per Registrant"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' MaxRegistrantRegistrations and MinRequiredRegistrations are both required,
					' with a default of 0 that sits on their minimum, so the default is already
					' inside the declared range.
					.DefaultValue = 0
					.MinValue = 0
					.MaxValue = 99999
				End With
				oSchema.Add(MaxRegistrantRegistrationsProp)

				Dim MaxTicketsProp As New IntegerValuePropertyInfo()
				With MaxTicketsProp
					.Name = "MaxTickets"
					.ColumnName = "MAX_TICKETS"
					.Type = GetType(Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Tickets"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' MaxTickets is the only property here whose MinValue is 1 rather than 0 or a
					' negative number. Its default of 1 equals that minimum.
					.DefaultValue = 1
					.MinValue = 1
					.MaxValue = 99999
				End With
				oSchema.Add(MaxTicketsProp)

				Dim MeetingLengthProp As New IntegerValuePropertyInfo()
				With MeetingLengthProp
					.Name = "MeetingLength"
					.ColumnName = "MTG_LENGTH"
					.Type = GetType(Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Meeting Length"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "COUNT_SMALL"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = 0
					.MinValue = 0
					.MaxValue = 99999
				End With
				oSchema.Add(MeetingLengthProp)

				Dim MinRequiredRegistrationsProp As New IntegerValuePropertyInfo()
				With MinRequiredRegistrationsProp
					.Name = "MinRequiredRegistrations"
					.ColumnName = "MIN_REQUIRED_REGISTRATIONS"
					.Type = GetType(Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Min Required Registrations"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = 0
					.MinValue = 0
					.MaxValue = 99999
				End With
				oSchema.Add(MinRequiredRegistrationsProp)

				Dim MultiDayFlagProp As New BooleanValuePropertyInfo()
				With MultiDayFlagProp
					.Name = "MultiDayFlag"
					.ColumnName = "MULTI_DAY_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Multi-Day"
					.IsValueType = True
					.IsAvailableforAdvancedSearch = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(MultiDayFlagProp)

				' MultiDayId and RepeatedEventId use the PRODUCT_CODE type reference with
				' MaxLength 24. MultiDayId shares the caption "Multi-Day" with MultiDayFlag.
				Dim MultiDayIdProp As New StringValuePropertyInfo()
				With MultiDayIdProp
					.Name = "MultiDayId"
					.ColumnName = "MULTI_DAY_ID"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Multi-Day"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "PRODUCT_CODE"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MaxLength = 24
				End With
				oSchema.Add(MultiDayIdProp)

				Dim ParentProductIDProp As New LongValuePropertyInfo()
				With ParentProductIDProp
					.Name = "ParentProductID"
					.ColumnName = "PARENT_PRODUCT_ID"
					.Type = GetType(Long)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Parent Product ID"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "NUMERIC_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				oSchema.Add(ParentProductIDProp)

				Dim ProductIdProp As New LongValuePropertyInfo()
				With ProductIdProp
					.Name = "ProductId"
					.ColumnName = "PRODUCT_ID"
					.Type = GetType(Long)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Product ID"
					.IsValueType = True
					.IsRequired = True
          ' ProductId is the only property with a KeyPosition, so it is the single key column. It
          ' is required and marked read-only on update.
          .IsReadOnly.OnUpdate = True
					.KeyPosition = 1
					.IsAvailableforAdvancedSearch = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "NUMERIC_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MinValue = 0
					.MaxValue = 999999999999
				End With
				oSchema.Add(ProductIdProp)

				Dim RegistrantTypeSourceProp As New StringValuePropertyInfo()
				With RegistrantTypeSourceProp
					.Name = "RegistrantTypeSource"
					.ColumnName = "REGISTRANT_TYPE_SOURCE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Passkey Registrant Type Source"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "LONG_DESCRIPTION"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				oSchema.Add(RegistrantTypeSourceProp)

				Dim RegistrationsProp As New IntegerValuePropertyInfo()
				With RegistrationsProp
					.Name = "Registrations"
					.ColumnName = "REGISTRATIONS"
					.Type = GetType(Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Registered"
					.IsValueType = True
					.IsRequired = True
          ' Registrations and WaitListRegistrations are required yet marked read-only on both
          ' insert and update. Each defaults to 0 within a 0 to 99999 range.
          .IsReadOnly.OnInsert = True
          .IsReadOnly.OnUpdate = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = 0
					.MinValue = 0
					.MaxValue = 99999
				End With
				oSchema.Add(RegistrationsProp)

				Dim RepeatedEventIdProp As New StringValuePropertyInfo()
				With RepeatedEventIdProp
					.Name = "RepeatedEventId"
					.ColumnName = "REPEATED_EVENT_ID"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Repeated Event"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "PRODUCT_CODE"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MaxLength = 24
				End With
				oSchema.Add(RepeatedEventIdProp)

				Dim RepeatingFlagProp As New BooleanValuePropertyInfo()
				With RepeatingFlagProp
					.Name = "RepeatingFlag"
					.ColumnName = "REPEATING_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Repeating"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(RepeatingFlagProp)

				Dim RepeatingRootProductIdProp As New LongValuePropertyInfo()
				With RepeatingRootProductIdProp
					.Name = "RepeatingRootProductId"
					.ColumnName = "REPEATING_ROOT_PRODUCT_ID"
					.Type = GetType(Long)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Repeating Root Product Id"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "NUMERIC_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				oSchema.Add(RepeatingRootProductIdProp)

				Dim StartDateProp As New DateValuePropertyInfo()
				With StartDateProp
					.Name = "StartDate"
					.ColumnName = "START_DATE"
					.Type = GetType(Date)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Begin Date and Time"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = App.ServerDateTime.Date()
				End With
				oSchema.Add(StartDateProp)

				Dim ToleranceAfterProp As New IntegerValuePropertyInfo()
				With ToleranceAfterProp
					.Name = "ToleranceAfter"
					.ColumnName = "TOLERANCE_AFTER"
					.Type = GetType(Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Tolerance After"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' ToleranceAfter and ToleranceBefore accept -99 through 99, and neither is
					' required nor given a default.
					.MinValue = -99
					.MaxValue = 99
				End With
				oSchema.Add(ToleranceAfterProp)

				Dim ToleranceBeforeProp As New IntegerValuePropertyInfo()
				With ToleranceBeforeProp
					.Name = "ToleranceBefore"
					.ColumnName = "TOLERANCE_BEFORE"
					.Type = GetType(Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Tolerance Before"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MinValue = -99
					.MaxValue = 99
				End With
				oSchema.Add(ToleranceBeforeProp)

				Dim TwitterHashtagProp As New StringValuePropertyInfo()
				With TwitterHashtagProp
					.Name = "TwitterHashtag"
					.ColumnName = "TWITTER_HASHTAG"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Twitter Hashtag"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "varchar"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MaxLength = 140
				End With
				oSchema.Add(TwitterHashtagProp)

				Dim WaitListCapacityProp As New IntegerValuePropertyInfo()
				With WaitListCapacityProp
					.Name = "WaitListCapacity"
					.ColumnName = "WAIT_LIST_CAPACITY"
					.Type = GetType(Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Waitlist Capacity"
					.IsValueType = True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = 0
					.MinValue = 0
					.MaxValue = 99999
				End With
				oSchema.Add(WaitListCapacityProp)

				Dim WaitListRegistrationsProp As New IntegerValuePropertyInfo()
				With WaitListRegistrationsProp
					.Name = "WaitListRegistrations"
					.ColumnName = "WAIT_LIST_REGISTRATIONS"
					.Type = GetType(Int32)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Current Waitlist"
					.IsValueType = True
					.IsRequired = True
          .IsReadOnly.OnInsert = True
          .IsReadOnly.OnUpdate = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = 0
					.MinValue = 0
					.MaxValue = 99999
				End With
				oSchema.Add(WaitListRegistrationsProp)

				Dim WebDisplayRegistrantContactInfoFlagProp As New BooleanValuePropertyInfo()
				With WebDisplayRegistrantContactInfoFlagProp
					.Name = "WebDisplayRegistrantContactInfoFlag"
					.ColumnName = "WEB_DISPLAY_REGISTRANT_CONTACT_INFO_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Display Registrant Contact Info"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(WebDisplayRegistrantContactInfoFlagProp)

				Dim InviteOnlyFlagProp As New BooleanValuePropertyInfo()
				With InviteOnlyFlagProp
					.Name = "InviteOnlyFlag"
					.ColumnName = "INVITE_ONLY_FLAG"
					.Type = GetType(Boolean)
					.PropertyType = PropertyTypeEnum.Value
					.Caption = "Invite Only Flag"
					.IsValueType = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = False
				End With
				oSchema.Add(InviteOnlyFlagProp)

				Dim EventFormatCodeProp As New CodePropertyInfo()
				With EventFormatCodeProp
          ' Each code property resolves its values through AppCodeLookup with two CodeParameters.
          ' The first names the MTG subsystem and the second the code type, here EVENT_FORMAT.
          .LookupType = LookupEnums.LookupConfigType.AppCode
          .LookupName = "AppCodeLookup"
					.Name = "EventFormatCode"
					.ColumnName = "EVENT_FORMAT_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Code
					.Caption = "Event Format"
					.IsValueType = True
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


						.Parameters.Add(New CodeParameter("SUBSYSTEM", "MTG"))
						.Parameters.Add(New CodeParameter("Type", "EVENT_FORMAT"))




				End With
				oSchema.Add(EventFormatCodeProp)

				Dim SessionTrackCodeProp As New CodePropertyInfo()
				With SessionTrackCodeProp
          .LookupType = LookupEnums.LookupConfigType.AppCode
          .LookupName = "AppCodeLookup"
					.Name = "SessionTrackCode"
					.ColumnName = "SESSION_TRACK_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Code
					.Caption = "Session Track"
					.IsValueType = True
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


						.Parameters.Add(New CodeParameter("Subsystem", "MTG"))
						.Parameters.Add(New CodeParameter("Type", "SESSION_TRACK"))




				End With
				oSchema.Add(SessionTrackCodeProp)

				' TimeZoneCode is the only required code property, and it defaults to the code
				' "UNDEFINED", so a new record starts with a value rather than an empty code.
				Dim TimeZoneCodeProp As New CodePropertyInfo()
				With TimeZoneCodeProp
          .LookupType = LookupEnums.LookupConfigType.AppCode
          .LookupName = "AppCodeLookup"
					.Name = "TimeZoneCode"
					.ColumnName = "TIME_ZONE_CODE"
					.Type = GetType(String)
					.PropertyType = PropertyTypeEnum.Code
					.Caption = "Time Zone"
					.IsValueType = True
					.IsRequired = True
					.Unicode = False
					.TypeRef = "CODE_CODE"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public


						.Parameters.Add(New CodeParameter("Subsystem", "MTG"))
						.Parameters.Add(New CodeParameter("Type", "TIME_ZONE"))

					.DefaultValue = "UNDEFINED"


				End With
				oSchema.Add(TimeZoneCodeProp)

				' The list properties declare related collections. Cascading ones here use
				' MinOccurs and MaxOccurs of 0, while Prerequisite ones use MaxOccurs 1. Each
				' RelationshipPair names a property of this product first and the matching
				' property of the target second.
				Dim MeetingParentProductTracksProp As New ListPropertyInfo()
				With MeetingParentProductTracksProp
					.Name = "MeetingParentProductTracks"
					.Type = GetType(MeetingParentProductTracks)
					.PropertyType = PropertyTypeEnum.List
					.Caption = "Meeting Parent Product Tracks"
					.IsValueType = False
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

					.Relationship.TargetCollectionInterface = GetType(MeetingParentProductTracks)
					.Relationship.MinOccurs = 0
					.Relationship.MaxOccurs = 0
					.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
					' Tracks join this product's ProductId to the track's ProductId. The flag and
					' ValuePropogationFlags.Copy are set on this pair.
					.Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
				End With
				oSchema.Add(MeetingParentProductTracksProp)

				' MeetingSessionProductTracks joins on two pairs: ProductId to ProductId, and this
				' product's ParentProductID to the track's ParentProductId. A track row has to
				' agree on both values.
				Dim MeetingSessionProductTracksProp As New ListPropertyInfo()
				With MeetingSessionProductTracksProp
					.Name = "MeetingSessionProductTracks"
					.Type = GetType(MeetingSessionProductTracks)
					.PropertyType = PropertyTypeEnum.List
					.Caption = "Meeting Session Product Tracks"
					.IsValueType = False
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

					.Relationship.TargetCollectionInterface = GetType(MeetingSessionProductTracks)
					.Relationship.MinOccurs = 0
					.Relationship.MaxOccurs = 0
					.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
					.Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
					.Relationship.Add(New RelationshipPair("ParentProductID", "ParentProductId", True, ValuePropogationFlags.Copy))
				End With
				oSchema.Add(MeetingSessionProductTracksProp)

				' ParentProductLocations is keyed by ParentProductID rather than ProductId,
				' because the pair matches this product's ParentProductID to the location's
				' ProductId. For example, a product with ParentProductID 500 lists the locations
				' stored under product 500.
				Dim ParentProductLocationsProp As New ListPropertyInfo()
				With ParentProductLocationsProp
					.Name = "ParentProductLocations"
					.Type = GetType(MeetingProductLocations)
					.PropertyType = PropertyTypeEnum.List
					.Caption = "Parent Product Locations"
					.IsValueType = False
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

					.Relationship.TargetCollectionInterface = GetType(MeetingProductLocations)
					.Relationship.MinOccurs = 0
					.Relationship.MaxOccurs = 0
					.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
					.Relationship.Add(New RelationshipPair("ParentProductID", "ProductId", True, ValuePropogationFlags.Copy))
				End With
				oSchema.Add(ParentProductLocationsProp)

				' PrimaryLocation's Type is the single MeetingProductLocation, while its target
				' collection is MeetingProductLocations, and MaxOccurs is 1. For example,
				' ParentProductID 500 with facility key "F1"/0 matches the location row with
				' ProductId 500, MasterCustomerId "F1" and SubCustomerId 0. These pairs pass no
				' flag or ValuePropogationFlags, unlike the Cascading lists.
				Dim PrimaryLocationProp As New ListPropertyInfo()
				With PrimaryLocationProp
					.Name = "PrimaryLocation"
					.Type = GetType(MeetingProductLocation)
					.PropertyType = PropertyTypeEnum.List
					.Caption = "Primary Location"
					.IsValueType = False
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

					.Relationship.TargetCollectionInterface = GetType(MeetingProductLocations)
					.Relationship.MinOccurs = 0
					.Relationship.MaxOccurs = 1
					.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
					.Relationship.Add(New RelationshipPair("ParentProductID", "ProductId"))
					.Relationship.Add(New RelationshipPair("FacilityMasterCustomer", "MasterCustomerId"))
					.Relationship.Add(New RelationshipPair("FacilitySubCustomer", "SubCustomerId"))
				End With
				oSchema.Add(PrimaryLocationProp)

				' Product links, as a Prerequisite with at most one occurrence, to the product
				' record with the same ProductId. It is the only list property in this schema
				' without a Caption.
				Dim ProductProp As New ListPropertyInfo()
				With ProductProp
					.Name = "Product"
					.Type = GetType(ProductInfo.Product)
					.PropertyType = PropertyTypeEnum.List
					.IsValueType = False
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

					.Relationship.TargetCollectionInterface = GetType(ProductInfo.Products)
					.Relationship.MinOccurs = 0
					.Relationship.MaxOccurs = 1
					.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
					.Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
				End With
				oSchema.Add(ProductProp)

				Dim RequirementInventoriesProp As New ListPropertyInfo()
				With RequirementInventoriesProp
					.Name = "RequirementInventories"
					.Type = GetType(MeetingRequirementInventories)
					.PropertyType = PropertyTypeEnum.List
					.Caption = "Requirement Inventories"
					.IsValueType = False
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

					.Relationship.TargetCollectionInterface = GetType(MeetingRequirementInventories)
					.Relationship.MinOccurs = 0
					.Relationship.MaxOccurs = 0
					.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
					' RequirementInventories, like ParentProductLocations, matches this product's
					' ParentProductID to the target's ProductId.
					.Relationship.Add(New RelationshipPair("ParentProductID", "ProductId", True, ValuePropogationFlags.Copy))
				End With
				oSchema.Add(RequirementInventoriesProp)

				Dim RoomScheduleDetailsProp As New ListPropertyInfo()
				With RoomScheduleDetailsProp
					.Name = "RoomScheduleDetails"
					.Type = GetType(MeetingRoomScheduleDetails)
					.PropertyType = PropertyTypeEnum.List
					.Caption = "Room Schedule Details"
					.IsValueType = False
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

					.Relationship.TargetCollectionInterface = GetType(MeetingRoomScheduleDetails)
					.Relationship.MinOccurs = 0
					.Relationship.MaxOccurs = 0
					.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
					' RoomScheduleDetails joins on ProductId with a plain pair. It omits the flag
					' and ValuePropogationFlags.Copy that RoomScheduleMasters and the other
					' Cascading lists pass.
					.Relationship.Add(New RelationshipPair("ProductId", "ProductId"))
				End With
				oSchema.Add(RoomScheduleDetailsProp)

				Dim RoomScheduleMastersProp As New ListPropertyInfo()
				With RoomScheduleMastersProp
					.Name = "RoomScheduleMasters"
					.Type = GetType(MeetingRoomScheduleMasters)
					.PropertyType = PropertyTypeEnum.List
					.Caption = "Room Schedule Masters"
					.IsValueType = False
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

					.Relationship.TargetCollectionInterface = GetType(MeetingRoomScheduleMasters)
					.Relationship.MinOccurs = 0
					.Relationship.MaxOccurs = 0
					.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
					.Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
				End With
				oSchema.Add(RoomScheduleMastersProp)

			' The schema is added only here, after all of its properties and relationships are in
			' place.
			Me.Schemas.Add(oSchema)
      _logger.Debug("Exiting InitializeSchema")
		End Sub

#If (SILVERLIGHT <> True) Then
		''' <summary>
		''' Returns the bindable property list for a MeetingProduct item. It resolves the item's
		''' type through App.GetAPITypeForInterface and looks for a public static
		''' PropertyDescriptors method, inherited ones included through FlattenHierarchy. If one is
		''' found it calls it; otherwise it falls back to TypeDescriptor.GetProperties on that type.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim propClass As Type = App.GetAPITypeForInterface(GetType(MeetingProduct))
			Dim meth As System.Reflection.MethodInfo = propClass.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

			If (meth Is Nothing) Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(propClass)
			Else
				' Invoke gets Nothing as its target because the method is static, and Nothing for
				' its arguments, so the method found has to take no parameters. DirectCast throws
				' if the result is not a PropertyDescriptorCollection.
				Return DirectCast(meth.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
#End If

#End Region

	End Class
End Namespace
