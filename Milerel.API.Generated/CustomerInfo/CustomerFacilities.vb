#Region "Comments"

'Description: Collection object for CustomerFacilities.

#End Region

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.Design

Imports System.Reflection
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Core
Imports Milerel.DiagnosticServices
Imports TIMSS.CommonNamespace
Imports TIMSS.Enumerations

Namespace CustomerInfo

    ''' <summary>
    ''' Typed collection of CustomerFacility business objects built on BusinessObjectCollection.
    ''' Each public member forwards to the matching base member, writes a debug trace and casts the
    ''' result to the facility types. InitializeClass and InitializeSchema describe what the base
    ''' works with: the list and item types, and a schema that maps facility properties to columns
    ''' of the CUS_FACILITY table. The attributes allow serialization and let the collection act as
    ''' a data-binding list source.
    ''' </summary>
    <Serializable()> _
    <Description("CustomerFacilities")> _
    <Bindable(true)> _
    <ListBindable(True)> _
    Public Class CustomerFacilities
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger shared by every instance of this class. It only writes Debug messages when
        ''' members are entered or run.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "constructors"
        ''' <summary>
        ''' Each constructor only forwards to the base constructor with the same parameters. This
        ''' class declares no instance fields of its own, so all per-instance state lives in the
        ''' base.
        ''' </summary>
        Public Sub New()
			MyBase.New()
        End Sub

        ''' <summary>
        ''' Takes the user, organization and organization unit as the base's context for this
        ''' collection.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Makes a named collection owned by a parent business object. A non-empty Name given here
        ''' survives InitializeClass, which only sets the default name when Name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor. It passes the SerializationInfo to the base unchanged,
        ''' since this class holds no serialized fields itself.
        ''' </summary>
        Public Sub New (info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub


#End Region

#Region "class initializer; called from the BO constructor"
    ''' <summary>
    ''' Sets the collection's identity: its default name, its namespace, its list type and its item
    ''' type. InitializeSchema reads _List.FullName as the default schema name, so _List must be set
    ''' here before the schema is built.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Only fills in the default when no name was supplied. A name passed through the (Name,
        ' ParentObject) constructor is kept.
        If (Name.Length = 0) Then
             Name = "CustomerFacilities"
        End If

        MilerelNamespace = NamespaceEnum.CustomerInfo
        ' _List holds the declared collection type. _ListType holds the type that
        ' App.GetAPITypeForInterface resolves for it, which need not be the same Type object.
        _List = GetType(CustomerFacilities)
        _ListType = App.GetAPITypeForInterface(_List)

        'set the type of item that the list contains
        _Item = GetType(CustomerFacility)
        ' The item type is resolved the same way as the list type. Items are later cast to
        ' CustomerFacility, so the resolved type must be assignable to it.
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
#End Region


#Region "indexed Item property"
''' <summary>
''' Typed indexer that hides the base Item. An index out of range returns Nothing instead of
''' throwing: with Count = 3, indexes 0 to 2 return items, while 3 or -1 return Nothing. Callers
''' must check for Nothing.
''' </summary>
Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerFacility
    Get
        If (((nIndex >= 0) And (nIndex < Me.Count))) Then
            Return CType(MyBase.Item(nIndex), CustomerFacility)
        Else
            Return Nothing
        End If
    End Get
End Property
#End Region

#Region "Find method"
    ''' <summary>
    ''' Returns the first CustomerFacility for which Match returns True, or Nothing when none does.
    ''' A null predicate is rejected before Expand is called, so nothing is loaded for a bad call.
    ''' The search runs over the collection returned by Expand(), not over Me directly.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As System.Predicate(Of CustomerFacility)) As CustomerFacility
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerFacility))")
        If (Match Is Nothing) Then
            Throw New System.ArgumentNullException("Match")
        End If

        Dim objExpandedList As CustomerFacilities = Expand()
        ' The query runs lazily, so FirstOrDefault stops at the first match. CType throws
        ' InvalidCastException if an element of the expanded list is not a CustomerFacility.
        Return (From obj In objExpandedList
                Select facility = CType(obj, CustomerFacility)
                Where Match(facility)).FirstOrDefault()
    End Function
#End Region

#Region "FindAll method"
    ''' <summary>
    ''' Same search as Find, but it collects every match, in order, into a new List. When nothing
    ''' matches, it returns an empty list rather than Nothing. A null predicate throws
    ''' ArgumentNullException.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As System.Predicate(Of CustomerFacility)) As List(Of CustomerFacility)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerFacility))")

        If (Match Is Nothing) Then
            Throw New System.ArgumentNullException("Match")
        End If

        Dim objExpandedList As CustomerFacilities = Expand()
        ' ToList forces the whole expanded collection to be tested against Match. Changing the
        ' returned list does not add items to or remove items from this collection.
        Return (From obj In objExpandedList
                Select facility = CType(obj, CustomerFacility)
                Where Match(facility)).ToList()
    End Function
#End Region

#Region "Expand methods"
    ''' <summary>
    ''' The three Expand overloads hide the base versions so that callers get a CustomerFacilities
    ''' without casting. Each one throws InvalidCastException if the base returns some other
    ''' collection type.
    ''' </summary>
    Public Shadows Function Expand() As CustomerFacilities
	    _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), CustomerFacilities)
    End Function

	''' <summary>
	''' Passes the given Filter to the base Expand unchanged.
	''' </summary>
	Public Shadows Function Expand(newFilter As Filter) As CustomerFacilities
	    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
	    Return CType(MyBase.Expand(newFilter), CustomerFacilities)
	End Function

    ''' <summary>
    ''' The append flag is passed through untouched. Its effect on the items already present is
    ''' decided by the base Expand.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As CustomerFacilities
	    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
	    Return CType(MyBase.Expand(newFilter, append), CustomerFacilities)
	End Function
#End Region

#Region "Fill methods"
    ''' <summary>
    ''' Loads the facility rows for one composite key. The two arguments match the key properties
    ''' FacilityMasterCustomer (key position 1) and FacilitySubCustomer (key position 2) in
    ''' InitializeSchema. For example, ("000123", 0) yields filter values "000123" and "0", and then
    ''' the base Fill() runs with that filter.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal FacilityMasterCustomer As String,ByVal FacilitySubCustomer As Integer)
        _logger.Debug(BusinessContext,"Executing Fill(ByVal FacilityMasterCustomer As String,ByVal FacilitySubCustomer As Integer)")

        ' Clears any earlier criteria on the shared Filter. Without this, the key values would be
        ' combined with whatever filter was set before.
        Filter.Reset()
        Filter.Add("FacilityMasterCustomer",FacilityMasterCustomer)
        ' The filter takes string values, so the integer sub-customer is turned into text. A
        ' negative value such as -5 becomes "-5".
        Filter.Add("FacilitySubCustomer",CStr(FacilitySubCustomer))
        Fill()
    End Sub

#End Region

#Region "Add method"
    ''' <summary>
    ''' Appends an existing facility and returns its index as Count - 1. This assumes the base Add
    ''' places the item at the end: a list of 2 items returns 2 after the add.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerFacility) As Integer
        _logger.Debug(BusinessContext,"Execuint Add(ByVal Item As CustomerInfo.CustomerFacility)")

        ' Widening to BusinessObject selects the base Add(BusinessObject) overload rather than
        ' this shadowing method, which avoids recursion.
        MyBase.Add (CType(Item, Milerel.API.Core.BusinessObject))
        'return the array position for the inserted item
        Return Count - 1
    End Function
#End Region

#Region "Shadow Add method"
    ''' <summary>
    ''' Asks the base to create and add a new item, then casts it to CustomerFacility. The cast
    ''' throws if the base creates an object of another type.
    ''' </summary>
    Public Overridable Shadows Function Add() As CustomerFacility
        _logger.Debug(BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), CustomerFacility)
    End Function
#End Region

#Region "Remove method"
    ''' <summary>
    ''' Removes the given facility by passing it to the base Remove(BusinessObject). The debug trace
    ''' is the only added behaviour.
    ''' </summary>
    Public Overridable Sub Remove(ByVal Item As CustomerInfo.CustomerFacility)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerFacility)")
        'invoke base class Remove method
        MyBase.Remove(CType(Item, Milerel.API.Core.BusinessObject))
    End Sub
#End Region

#Region "InitializeSchema method; called from BO constructor "
    ''' <summary>
    ''' Builds the single Schema for this collection and registers it in Schemas. The schema holds
    ''' table-mapped properties with captions, key positions, required flags and value ranges, a few
    ''' unmapped schedule properties, and two relationships to other collections. Both optional
    ''' arguments fall back to defaults when they are Nothing or empty.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim objSchema As Schema = New Schema()

        If (not string.IsNullOrEmpty(strFullName)) then
            objSchema.Name = strFullName
        Else
            ' Relies on _List having been set in InitializeClass. If it has not been set, this
            ' line throws NullReferenceException.
            objSchema.Name = _List.FullName 'default name is the full name of the list interface
        End If

        If (not string.IsNullOrEmpty(strItemCaption)) then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Customer Facility"
        End If

        objSchema.TableName = "CUS_FACILITY"
        ' The table properties below get column names from CUS_FACILITY; the schedule properties
        ' further down get none.
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        ' First part of the composite key. It is required and read-only on update, so an existing
        ' row's key cannot be changed through this property.
        Dim propFacilityMasterCustomer As StringValuePropertyInfo = new StringValuePropertyInfo()
        With propFacilityMasterCustomer
            .Name = "FacilityMasterCustomer"
            .ColumnName = "FACILITY_MAST_CUST"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Facility ID"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            ' The maximum length comes from the cached application parameter CUSTOMER_ID_LENGTH in
            ' subsystem CUS, read each time the schema is built. CInt throws if that parameter
            ' value is not numeric.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        objSchema.Add(propFacilityMasterCustomer)

        ' Second part of the composite key. Together with FacilityMasterCustomer it identifies a
        ' row, and these two are the columns that Fill filters on.
        Dim propFacilitySubCustomer As New IntegerValuePropertyInfo()
        With propFacilitySubCustomer
            .Name = "FacilitySubCustomer"
            .ColumnName = "FACILITY_SUB_CUST"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 2
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public			
            ' The sub-customer number is limited to -999 through 999 inclusive.
            .MinValue = -999
            .MaxValue = 999				
        End With
        objSchema.Add(propFacilitySubCustomer)

        ' The contact ID reuses the CUSTOMER_ID type and the same cached length as the facility
        ' ID. Unlike the facility ID, it is not required and is not part of the key.
        Dim propContactMasterCustomer As StringValuePropertyInfo = new StringValuePropertyInfo()
        With propContactMasterCustomer
            .Name = "ContactMasterCustomer"
            .ColumnName = "CONTACT_MAST_CUST"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Contact ID"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        objSchema.Add(propContactMasterCustomer)

        ' The contact sub ID is optional and is not offered for advanced search. Its range of -999
        ' to 999 is the same as FacilitySubCustomer.
        Dim propContactSubCustomer As New IntegerValuePropertyInfo()
        With propContactSubCustomer
            .Name = "ContactSubCustomer"
            .ColumnName = "CONTACT_SUB_CUST"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public			
            .MinValue = -999
            .MaxValue = 999				
        End With
        objSchema.Add(propContactSubCustomer)

        ' Both room counts are required and limited to -99999 through 99999.
        Dim propConferenceRooms As New IntegerValuePropertyInfo()
        With propConferenceRooms
            .Name = "ConferenceRooms"
            .ColumnName = "CONFERENCE_ROOMS"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Conference Rooms"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COUNT_SMALL"
            .AccessModifier = AccessModifiers.Public			
            .MinValue = -99999
            .MaxValue = 99999				
        End With
        objSchema.Add(propConferenceRooms)

        Dim propHotelRooms As New IntegerValuePropertyInfo()
        With propHotelRooms
            .Name = "HotelRooms"
            .ColumnName = "HOTEL_ROOMS"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Hotel Rooms"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COUNT_SMALL"
            .AccessModifier = AccessModifiers.Public			
            .MinValue = -99999
            .MaxValue = 99999				
        End With
        objSchema.Add(propHotelRooms)

        ' The audit user columns are limited to 20 characters. AddedBy is required, but ChangedBy
        ' below is not.
        Dim propAddedBy As StringValuePropertyInfo = new StringValuePropertyInfo()
        With propAddedBy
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
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 20
        End With
        objSchema.Add(propAddedBy)

        ' AddedOn is not marked required, unlike AddedBy.
        Dim propAddedOn As DateValuePropertyInfo = new DateValuePropertyInfo()
        With propAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(propAddedOn)

        Dim propChangedBy As StringValuePropertyInfo = new StringValuePropertyInfo()
        With propChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 20
        End With
        objSchema.Add(propChangedBy)

        Dim propChangedOn As DateValuePropertyInfo = new DateValuePropertyInfo()
        With propChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(propChangedOn)

        ' A Long is needed because the upper bound 999,999,999,999 is far above Int32.MaxValue
        ' (2,147,483,647). The range starts at 0.
        Dim propConcurrencyId As LongValuePropertyInfo = new LongValuePropertyInfo()
        With propConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        objSchema.Add(propConcurrencyId)

        ' This flag and RentalFacilityFlag default to False. ActiveFlag below sets no default.
        Dim propInternalSchedulingFlag As New BooleanValuePropertyInfo()
        With propInternalSchedulingFlag
            .Name = "InternalSchedulingFlag"
            .ColumnName = "INTERNAL_SCHEDULING_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Internal Scheduling"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = false
        End With
        objSchema.Add(propInternalSchedulingFlag)

        ' These two dates mark the span in which the facility is available, shown as "Available
        ' From" and "Available To". The schema sets no rule tying the begin date to the end date.
        Dim propEffectiveBeginDate As DateValuePropertyInfo = new DateValuePropertyInfo()
        With propEffectiveBeginDate
            .Name = "EffectiveBeginDate"
            .ColumnName = "EFFECTIVE_BEGIN_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Available From"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(propEffectiveBeginDate)

        Dim propEffectiveEndDate As DateValuePropertyInfo = new DateValuePropertyInfo()
        With propEffectiveEndDate
            .Name = "EffectiveEndDate"
            .ColumnName = "EFFECTIVE_END_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Available To"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(propEffectiveEndDate)

        Dim propRentalFacilityFlag As New BooleanValuePropertyInfo()
        With propRentalFacilityFlag
            .Name = "RentalFacilityFlag"
            .ColumnName = "RENTAL_FACILITY_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Rental Facility"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = false
        End With
        objSchema.Add(propRentalFacilityFlag)

        Dim propActiveFlag As New BooleanValuePropertyInfo()
        With propActiveFlag
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Status"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(propActiveFlag)

        ' A required code property whose valid values come from the AppCodeLookup code group with
        ' Subsystem "CUS" and Type "FACILITY_TYPE". New items default to "MEETING".
        Dim propFacilityTypeCode As CodePropertyInfo = new CodePropertyInfo()
        With propFacilityTypeCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeGroup
            .LookupName = "AppCodeLookup"
            .Name = "FacilityTypeCode"
            .ColumnName = "FACILITY_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Facility Type"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", false))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "FACILITY_TYPE", false))
            .DefaultValue = "MEETING"
        End With
        objSchema.Add(propFacilityTypeCode)

        ' The schedule properties have no ColumnName or TypeRef, unlike the table-backed
        ' properties above. They are declared for the item without being mapped to a CUS_FACILITY
        ' column.
        Dim propScheduleDataFetchedFromDate As DateValuePropertyInfo = new DateValuePropertyInfo()
        With propScheduleDataFetchedFromDate
            .Name = "ScheduleDataFetchedFromDate"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Data Fetched From"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(propScheduleDataFetchedFromDate)

        Dim propScheduleDataFetchedTillDate As DateValuePropertyInfo = new DateValuePropertyInfo()
        With propScheduleDataFetchedTillDate
            .Name = "ScheduleDataFetchedTillDate"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Data Fetched Till"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(propScheduleDataFetchedTillDate)

        ' This property holds a List(Of String) but is still flagged as a value property, and it
        ' has no caption.
        Dim propScheduleRoomsList As ObjectValuePropertyInfo = new ObjectValuePropertyInfo()
        With propScheduleRoomsList
            .Name = "ScheduleRoomsList"
            .Type = GetType(List(Of String))
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(propScheduleRoomsList)

        Dim propScheduleStartDateFilter As DateValuePropertyInfo = new DateValuePropertyInfo()
        With propScheduleStartDateFilter
            .Name = "ScheduleStartDateFilter"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "ScheduleStartDateFilter"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(propScheduleStartDateFilter)

        ' Links a facility to at most one Customer as its contact, through the Customers
        ' collection. ContactSubCustomer and ContactMasterCustomer pair with the customer's
        ' SubCustomerId and MasterCustomerId, using Copy and ObjectToObject propagation flags.
        Dim propContactInfo As ListPropertyInfo = New ListPropertyInfo()
        With propContactInfo
            .Name = "ContactInfo"
            .Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "ContactInfo"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            .Relationship.TargetCollectionInterface =GetType(Milerel.API.Generated.CustomerInfo.Customers)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType =RelationshipTypeEnum.Prerequisite
            .Relationship.Add(New RelationshipPair("ContactSubCustomer","SubCustomerId",true, ValuePropogationFlags.Copy + ValuePropogationFlags.ObjectToObject))
            .Relationship.Add(New RelationshipPair("ContactMasterCustomer","MasterCustomerId",true, ValuePropogationFlags.Copy + ValuePropogationFlags.ObjectToObject))
        End With
        objSchema.Add(propContactInfo)

        ' Links the facility to its address details through its own key: FacilitySubCustomer and
        ' FacilityMasterCustomer pair with SubCustomerId and MasterCustomerId. MaxOccurs is set to
        ' 0 here, while ContactInfo uses 1.
        Dim propFacilityAddressDetail As ListPropertyInfo = New ListPropertyInfo()
        With propFacilityAddressDetail
            .Name = "FacilityAddressDetail"
            .Type = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddressDetails)
            .PropertyType = PropertyTypeEnum.List
            .Caption = "Facility Address Detail"
            .IsValueType = False
            .AccessModifier = AccessModifiers.Public
            .Relationship.TargetCollectionInterface =GetType(Milerel.API.Generated.CustomerInfo.CustomerAddressDetails)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 0
            .Relationship.RelationshipType =RelationshipTypeEnum.Prerequisite
            .Relationship.Add(New RelationshipPair("FacilitySubCustomer","SubCustomerId",true, ValuePropogationFlags.Copy + ValuePropogationFlags.ObjectToObject))
            .Relationship.Add(New RelationshipPair("FacilityMasterCustomer","MasterCustomerId",true, ValuePropogationFlags.Copy + ValuePropogationFlags.ObjectToObject))
        End With
        objSchema.Add(propFacilityAddressDetail)

        ' The schema takes effect only once it is added to Schemas. Properties built above but not
        ' added to objSchema would be ignored.
        Schemas.Add (objSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

#End Region

#Region "PropertyDescriptors method"
    ''' <summary>
    ''' Returns the property descriptors of the concrete facility item type. It first looks for a
    ''' public static PropertyDescriptors method on that type or its base types (FlattenHierarchy)
    ''' and falls back to TypeDescriptor.GetProperties when there is none. A name-only GetMethod
    ''' throws AmbiguousMatchException if more than one public static overload with this name is
    ''' found.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim t As Type = App.GetAPITypeForInterface(GetType(CustomerFacility))
        Dim method As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
        If method Is Nothing Then
            Return TypeDescriptor.GetProperties(t)
        Else
            ' The method is called with no instance and no arguments, so it must be static and
            ' take no parameters. Its result must be a PropertyDescriptorCollection, or CType
            ' throws.
            Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function
#End Region

    End Class
End Namespace
