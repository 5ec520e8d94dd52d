' Defines a strongly typed collection of AdvertisingCustomer business objects on top of
' BusinessObjectCollection, mapped to the ADV_CUSTOMER table. InitializeClass records the list and
' item types, and InitializeSchema then describes every column, code lookup and child relationship
' in one Schema, which it registers in Schemas. The typed Item, Find, FindAll, Expand, Add and
' Remove members cast what the base class returns to AdvertisingCustomer or AdvertisingCustomers.
' Fill turns a master/sub customer id pair into Filter criteria before delegating to the base
' Fill.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS
Imports TIMSS.Enumerations

Namespace AdvertisingInfo
''' <summary>
''' These component-model attributes let designers and data-binding code treat the collection as a
''' bindable list, and Serializable lets it go through .NET serialization together with the
''' constructor that takes SerializationInfo.
''' </summary>
<System.ComponentModel.Description("AdvertisingCustomers"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
<System.Serializable()> _
Public Class AdvertisingCustomers
	Inherits BusinessObjectCollection

	''' <summary>
	''' The logger is Shared, so one instance serves every collection of this type.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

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
    ''' Serialization calls this constructor when it rebuilds the collection, so it must keep this
    ''' exact signature.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub


    ''' <summary>
    ''' This sets the collection's default name and the list and item types; InitializeSchema reads
    ''' _List, so it depends on this having run.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        'if no Name is passed set it to the class name
        If Name.Length = 0 Then Name = "AdvertisingCustomers"

        ' The value is assigned as given and is not interpreted here.
        MilerelNamespace = 30

        _List = GetType(AdvertisingCustomers)
        ' The API type is resolved through GetAPITypeForInterface rather than taken directly from
        ' _List, so a different registered type can stand in for the declared one.
        _ListType = [Global].App.GetAPITypeForInterface(_List)

        _Item = GetType(AdvertisingCustomer)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' An out-of-range index returns Nothing instead of throwing; with Count = 3, both index 3 and
    ''' index -1 yield Nothing. The non-short-circuit And is harmless here because both comparisons
    ''' are plain integer tests.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingCustomer
		Get
			If nIndex >= 0 And nIndex < Me.Count Then
				Return CType(MyBase.Item(nIndex), AdvertisingCustomer)
			End If
			Return Nothing
		End Get
    End Property

	''' <summary>
	''' Only the first item that satisfies Match is returned, or Nothing when none does. A null
	''' predicate is rejected before any work is done.
	''' </summary>
	Public Overloads Function Find(ByVal Match As Predicate(Of AdvertisingCustomer)) As AdvertisingCustomer
		' This overload passes BusinessContext so the log entry carries the caller's context.
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingCustomer))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")

		' Call the default expand and get the generic list
		Dim oAdvertisingCustomers = Expand()
	
		' Compare the base object to the strongly typed business object
		' creating a new lambda expression. Call first or default
		Dim oAdvertisingCustomer = (From obj As Milerel.API.Core.BusinessObject In oAdvertisingCustomers
									Select cust = CType(obj, AdvertisingCustomer)
									Where Match(cust)).FirstOrDefault()

		' return the actual AdvertisingCustomer (or Nothing)
		Return CType(oAdvertisingCustomer, AdvertisingCustomer)

	End Function

	''' <summary>
	''' This works like Find but gathers every match into a new List; when nothing matches the list
	''' is empty, never Nothing.
	''' </summary>
	Public Overloads Function FindAll(ByVal Match As Predicate(Of AdvertisingCustomer)) As List(Of AdvertisingCustomer)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingCustomer))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")

		' Call the default expand and get the generic list
		Dim oAdvertisingCustomers = Expand()
	
		' Compare the base object to the strongly typed business object
		' creating a new lambda expression. Call ToList
		Dim Result As List(Of AdvertisingCustomer) = (From obj As Milerel.API.Core.BusinessObject In oAdvertisingCustomers
									Select cust = CType(obj, AdvertisingCustomer)
									Where Match(cust)).ToList()

		' return the matching AdvertisingCustomers
		Return Result

	End Function

	''' <summary>
	''' Shadows hides the base Expand by name, so a caller holding a base-typed reference still
	''' reaches the base method and gets no cast; if the base returns a different type, CType throws
	''' InvalidCastException.
	''' </summary>
	Public Shadows Function Expand() As AdvertisingCustomers
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		Return CType(MyBase.Expand(), AdvertisingCustomers)
	End Function

	''' <summary>
	''' This overload forwards the filter unchanged and only narrows the return type.
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter) As AdvertisingCustomers
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return CType(MyBase.Expand(newFilter), AdvertisingCustomers)
	End Function

	''' <summary>
	''' append is passed straight through to the base; its effect is decided there.
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AdvertisingCustomers
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return CType(MyBase.Expand(newFilter, append), AdvertisingCustomers)
	End Function

	''' <summary>
	''' The filter is reset first so that criteria left from an earlier call cannot narrow the
	''' query. The two key columns are then added, with SubCustomerId turned into text by CStr (0
	''' becomes "0"), and finally the parameterless Fill runs against that filter.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
		Filter.Reset()
		Filter.Add("MasterCustomerId", MasterCustomerId)
		Filter.Add("SubCustomerId", CStr(SubCustomerId))
		Fill()
	End Sub

	''' <summary>
	''' The return value is Count - 1 as read after the base call; when the base appends one item to
	''' a collection of 4, the result is 4.
	''' </summary>
	Public Overridable Shadows Function Add(ByVal Item As AdvertisingCustomer) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingCustomer)")
		MyBase.Add(Item)
		Return Count - 1
	End Function

	''' <summary>
	''' The base creates the new item, and CType narrows it to AdvertisingCustomer.
	''' </summary>
	Public Overridable Shadows Function Add() As AdvertisingCustomer
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		Return CType(MyBase.Add(), AdvertisingCustomer)
	End Function

	''' <summary>
	''' Removal is delegated to the base unchanged.
	''' </summary>
	Public Overridable Shadows Sub Remove(ByVal Item As AdvertisingCustomer)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingCustomer)")
		MyBase.Remove(Item)
	End Sub

    ''' <summary>
    ''' Each column is described by a property info whose Name is the business property and whose
    ''' ColumnName is the database column, and every one is added to oSchema. The schema joins
    ''' Schemas only at the end, once it is complete.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim oSchema As New Schema

        If Not String.IsNullOrEmpty(strFullName) Then
            oSchema.Name = strFullName
        Else
            ' With no name supplied, the list type's full name is used; this needs _List to be set
            ' already, otherwise FullName throws NullReferenceException.
            oSchema.Name = _List.FullName
        End If

        'Item Caption is used in UI,>> Add, Item exists, Changes not saved....
        If Not String.IsNullOrEmpty(strItemCaption) Then
            oSchema.ItemCaption = strItemCaption
        Else
            oSchema.ItemCaption = "Advertising Customer"
        End If

        ' All column mappings below refer to this table.
        oSchema.TableName = "ADV_CUSTOMER"
        oSchema.UsePrimarySearchGroup = True

        oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
	    'Item "MasterCustomerId" Property info
		Dim piMasterCustomerId As New StringValuePropertyInfo
		With piMasterCustomerId
			.Name = "MasterCustomerId"
			.ColumnName = "MASTER_CUSTOMER_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Master Customer Id"
			.IsValueType = True
			' KeyPosition 1 here and 2 on SubCustomerId form a two-part key, in that order.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' The maximum length comes from the cached CUS / CUSTOMER_ID_LENGTH parameter, read
			' with a new BusinessContext every time the schema is built. If ParameterValue cannot
			' convert to Integer, CInt throws and the schema is never registered; the same lookup
			' repeats for the other three customer-id columns.
			.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(piMasterCustomerId)
		Dim piSubCustomerId As New IntegerValuePropertyInfo
		With piSubCustomerId
			.Name = "SubCustomerId"
			.ColumnName = "SUB_CUSTOMER_ID"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Sub Customer Id"
			.IsValueType = True
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = 0
			.MinValue = 0
			' The 0–999 range also applies to the other sub-customer id columns below.
			.MaxValue = 999
		End With
		oSchema.Add(piSubCustomerId)
		Dim piAdvertiserStatusDate As New DateValuePropertyInfo
		With piAdvertiserStatusDate
			.Name = "AdvertiserStatusDate"
			.ColumnName = "ADVERTISER_STATUS_DATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Advertiser Status Date"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
			' The default is the server date with its time part removed, taken at the moment this
			' method runs rather than when each item is created.
			.DefaultValue = [Global].App.ServerDateTime.Date
		End With
		oSchema.Add(piAdvertiserStatusDate)
		Dim piDirectoryName As New StringValuePropertyInfo
		With piDirectoryName
			.Name = "DirectoryName"
			.ColumnName = "DIRECTORY_NAME"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Directory Name"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' This column and DIRECTORY_DESCRIPTION are the only text columns with fixed limits
			' above 255: 8000 and 2000 characters.
			.MaxLength = 8000
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(piDirectoryName)
		Dim piDirectoryDescription As New StringValuePropertyInfo
		With piDirectoryDescription
			.Name = "DirectoryDescription"
			.ColumnName = "DIRECTORY_DESCRIPTION"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Directory Description"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "COMMENTS_LONG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 2000
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(piDirectoryDescription)
		Dim piPrimaryAgencyMasterCustomerId As New StringValuePropertyInfo
		With piPrimaryAgencyMasterCustomerId
			.Name = "PrimaryAgencyMasterCustomerId"
			.ColumnName = "PRIMARY_AGENCY_MAST_CUST_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Primary Agency Master Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(piPrimaryAgencyMasterCustomerId)
		Dim piPrimaryAgencySubCustomerId As New IntegerValuePropertyInfo
		With piPrimaryAgencySubCustomerId
			.Name = "PrimaryAgencySubCustomerId"
			.ColumnName = "PRIMARY_AGENCY_SUB_CUST_ID"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Primary Agency Sub Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0
			' Unlike the other sub ids, this one has no DefaultValue.
			.MaxValue = 999
		End With
		oSchema.Add(piPrimaryAgencySubCustomerId)
		Dim piGiveAgencyDiscountFlag As New BooleanValuePropertyInfo
		With piGiveAgencyDiscountFlag
			.Name = "GiveAgencyDiscountFlag"
			.ColumnName = "GIVE_AGENCY_DISCOUNT_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Give Agency Discount Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
			' CType(0, Boolean) is False, so new items default to giving no agency discount.
			.DefaultValue = CType(0, Boolean)
		End With
		oSchema.Add(piGiveAgencyDiscountFlag)
		Dim piAddedBy As New StringValuePropertyInfo
		With piAddedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' Audit user columns (ADDOPER, MODOPER) allow at most 20 upper-cased characters.
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(piAddedBy)
		Dim piAddedOn As New DateValuePropertyInfo
		With piAddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
			' AddedOn receives the same server-date default as AdvertiserStatusDate; ChangedOn
			' below has no default.
			.DefaultValue = [Global].App.ServerDateTime.Date
		End With
		oSchema.Add(piAddedOn)
		Dim piChangedBy As New StringValuePropertyInfo
		With piChangedBy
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
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(piChangedBy)
		Dim piChangedOn As New DateValuePropertyInfo
		With piChangedOn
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
		oSchema.Add(piChangedOn)
		Dim piConcurrencyId As New LongValuePropertyInfo
		With piConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = 0
			.MinValue = CType(0, Long)
			' The upper bound is twelve nines, 999,999,999,999, well within Long.
			.MaxValue = 999999999999
		End With
		oSchema.Add(piConcurrencyId)
		Dim piCustomerAddressId As New LongValuePropertyInfo
		With piCustomerAddressId
			.Name = "CustomerAddressId"
			.ColumnName = "CUS_ADDRESS_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Customer Address Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public
			' Eighteen nines in each direction still fits Long, whose limit is about 9.22 × 10^18.
			.MinValue = -999999999999999999
			.MaxValue = 999999999999999999
		End With
		oSchema.Add(piCustomerAddressId)
		Dim piComments As New StringValuePropertyInfo
		With piComments
			.Name = "Comments"
			.ColumnName = "COMMENTS"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Comments"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "COMMENTS_MEDIUM"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 255
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(piComments)
		Dim piPrimaryAdvertisingContactMasterCustomerId As New StringValuePropertyInfo
		With piPrimaryAdvertisingContactMasterCustomerId
			.Name = "PrimaryAdvertisingContactMasterCustomerId"
			.ColumnName = "PRIMARY_ADV_CONTACT_MAST_CUST_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Primary Advertising Contact Master Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(piPrimaryAdvertisingContactMasterCustomerId)
		Dim piPrimaryAdvertisingContactSubCustomerId As New IntegerValuePropertyInfo
		With piPrimaryAdvertisingContactSubCustomerId
			.Name = "PrimaryAdvertisingContactSubCustomerId"
			.ColumnName = "PRIMARY_ADV_CONTACT_SUB_CUST_ID"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Primary Advertising Contact Sub Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 999
		End With
		oSchema.Add(piPrimaryAdvertisingContactSubCustomerId)
		Dim piPrimaryAgencyContactMasterCustomerId As New StringValuePropertyInfo
		With piPrimaryAgencyContactMasterCustomerId
			.Name = "PrimaryAgencyContactMasterCustomerId"
			.ColumnName = "PRIMARY_AGENCY_CONTACT_MAST_CUST_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Primary Agency Contact Master Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
		oSchema.Add(piPrimaryAgencyContactMasterCustomerId)
		Dim piPrimaryAgencyContactSubCustomerId As New IntegerValuePropertyInfo
		With piPrimaryAgencyContactSubCustomerId
			.Name = "PrimaryAgencyContactSubCustomerId"
			.ColumnName = "PRIMARY_AGENCY_CONTACT_SUB_CUST_ID"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Primary Agency Contact Sub Customer Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 999
		End With
		oSchema.Add(piPrimaryAgencyContactSubCustomerId)
		Dim piAdvertiserClassCode As New CodePropertyInfo
		With piAdvertiserClassCode
			' Code columns draw their valid values from AppCodeLookup, filtered by a Subsystem and
			' a Type parameter.
			.LookupType = LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "AdvertiserClassCode"
			.ColumnName = "ADVERTISER_CLASS_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Advertiser Class Code"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
			.Parameters.Add(New CodeParameter("Type", "ADVERTISER_CLASS", False))
		End With
		oSchema.Add(piAdvertiserClassCode)
		Dim piAdvertiserStatusCode As New CodePropertyInfo
		With piAdvertiserStatusCode
			.LookupType = LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "AdvertiserStatusCode"
			.ColumnName = "ADVERTISER_STATUS_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Advertiser Status Code"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
			.Parameters.Add(New CodeParameter("Type", "ADVERTISER_STATUS", False))
		End With
		oSchema.Add(piAdvertiserStatusCode)
		Dim piAddressTypeCode As New CodePropertyInfo
		With piAddressTypeCode
			.LookupType = LookupEnums.LookupConfigType.Code
			.LookupName = "AppCodeLookup"
			.Name = "AddressTypeCode"
			.ColumnName = "ADDRESS_TYPE_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Address Type Code"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			' The address type is looked up under the CUS subsystem, while the two advertiser
			' codes above use ADV.
			.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
			.Parameters.Add(New CodeParameter("Type", "ADDRESS_TYPE", False))
		End With
		oSchema.Add(piAddressTypeCode)

		' Advertisements is a cascading child list. Its rows are matched on
		' AdvertiserMasterCustomerId and AdvertiserSubCustomerId, and the Copy flag on both pairs
		' lets this customer's key values flow into those fields.
		Dim pAdvertisements As New ListPropertyInfo
		With pAdvertisements
			.Name = "Advertisements"
			.Type = GetType(AdvertisingInfo.Advertisements)
			.PropertyType = PropertyTypeEnum.List
			.Caption = "Advertisements"
			.IsValueType = False
			.AccessModifier = AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(AdvertisingInfo.Advertisements)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 0
			.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Cascading
            .Relationship.Add(New RelationshipPair("MasterCustomerId", "AdvertiserMasterCustomerId", True, Enumerations.ValuePropogationFlags.Copy))
			.Relationship.Add(New RelationshipPair("SubCustomerId", "AdvertiserSubCustomerId", True, Enumerations.ValuePropogationFlags.Copy))
		End With
		oSchema.Add(pAdvertisements)
		Dim pContracts As New ListPropertyInfo
		With pContracts
			.Name = "Contracts"
			.Type = GetType(AdvertisingInfo.AdvertisingContracts)
			.PropertyType = PropertyTypeEnum.List
			.Caption = "Advertising Contracts"
			.IsValueType = False
			.AccessModifier = AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(AdvertisingInfo.AdvertisingContracts)
            .Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 0
			' Contracts is a Prerequisite relationship built with two-argument pairs, so unlike
			' Advertisements no propagation flag is given.
			.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
			.Relationship.Add(New RelationshipPair("MasterCustomerId", "AdvertiserMasterCustomerId"))
			.Relationship.Add(New RelationshipPair("SubCustomerId", "AdvertiserSubCustomerId"))
		End With
		oSchema.Add(pContracts)
		Dim pCustomer As New ListPropertyInfo
		With pCustomer
			.Name = "Customer"
			' The property is typed as a single Customer, while TargetCollectionInterface names
			' the Customers collection; MaxOccurs = 1 limits it to one related row.
			.Type = GetType(CustomerInfo.Customer)
			.PropertyType = PropertyTypeEnum.List
			.Caption = "Customer"
			.IsValueType = False
			.AccessModifier = AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
            .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, Enumerations.ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, Enumerations.ValuePropogationFlags.Copy))
		End With
		oSchema.Add(pCustomer)
		Dim pPrimaryAgencyCustomer As New ListPropertyInfo
		With pPrimaryAgencyCustomer
			.Name = "PrimaryAgencyCustomer"
			.Type = GetType(CustomerInfo.Customer)
			.PropertyType = PropertyTypeEnum.List
			.Caption = "Primary Agency Customer"
			.IsValueType = False
			.AccessModifier = AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.Prerequisite
			' This links the primary-agency id pair, not the advertiser's own key, to the Customer
			' key, so it resolves to a different customer than the Customer property does.
			.Relationship.Add(New RelationshipPair("PrimaryAgencyMasterCustomerId", "MasterCustomerId", True, Enumerations.ValuePropogationFlags.Copy))
			.Relationship.Add(New RelationshipPair("PrimaryAgencySubCustomerId", "SubCustomerId", True, Enumerations.ValuePropogationFlags.Copy))
		End With
		oSchema.Add(pPrimaryAgencyCustomer)

        Schemas.Add(oSchema)
        _logger.Debug("Exiting InitializeSchema")

    End Sub

    ''' <summary>
    ''' This returns the property descriptors of the concrete type registered for
    ''' AdvertisingCustomer. If that type has a public static PropertyDescriptors method, including
    ''' one inherited through FlattenHierarchy, the method is used; otherwise TypeDescriptor
    ''' reflects the properties.
    ''' </summary>
    Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim oType As Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingCustomer))
		' GetMethod throws AmbiguousMatchException if more than one overload named
		' PropertyDescriptors matches these flags.
		Dim mPropertyDescriptors As Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Static)
		If mPropertyDescriptors Is Nothing Then
			Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
		Else
			' The method is invoked with no target and no arguments, which fits a parameterless
			' static method; its result must cast to PropertyDescriptorCollection or CType throws.
			Return CType(mPropertyDescriptors.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function

End Class
End Namespace
