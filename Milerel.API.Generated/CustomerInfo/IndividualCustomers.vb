' Defines a strongly typed list of individual customers built on the Customers collection,
' together with the schema that describes the fields, code lookups and related lists an individual
' carries. InitializeClass records the list and item interface types and resolves their mapped
' types through App. InitializeSchema reads _List, so it needs InitializeClass to have run first.
' The typed Item, Find, FindAll, Expand, Add and Remove members forward to the base class and
' DirectCast its results to IndividualCustomers or IndividualCustomer. Fill(MasterCustomerId,
' SubCustomerId) loads data by rewriting the shared Filter and then calling the base Fill, and
' PropertyDescriptors describes the mapped item type rather than the list.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.Logging
Imports Milerel.API.Generated.CommunityInfo

Namespace CustomerInfo
''' <summary>
''' Bindable and ListBindable mark the list for data binding. Serializable is paired with the
''' SerializationInfo constructor below.
''' </summary>
<Serializable()> _
<Description("IndividualCustomers")> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class IndividualCustomers
    Inherits Customers
	'--- to have exactly one logger for this class
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
	''' <summary>
	''' Each constructor only forwards to the matching Customers constructor and adds no state of
	''' its own.
	''' </summary>
	Public Sub New()
		MyBase.New()

	End Sub

    ''' <summary>
    ''' The user, organization and organization-unit ids are passed straight through. Nothing is
    ''' validated here, so empty values reach the base unchanged.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)


    End Sub
''' <summary>
''' Name and ParentObject go to the base unchanged.
''' </summary>
Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)

    End Sub

    ''' <summary>
    ''' Deserialization constructor. The .NET serialization runtime finds this (SerializationInfo,
    ''' StreamingContext) signature by reflection, so removing it would stop an IndividualCustomers
    ''' from being deserialized.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)

    End Sub

    ''' <summary>
    ''' Fills in the type metadata the base collection works from. Name is replaced only when it is
    ''' empty, so a name that is already set survives.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")

	If Name.Length = 0 Then Name = "IndividualCustomers"
        ' Tags the list with the CustomerInfo namespace value, matching the Namespace block of
        ' this class.
        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo

        ' _List and _Item hold the interface types, and InitializeSchema later reads
        ' _List.FullName. These assignments must therefore happen before the schema is built.
        _List = GetType(IndividualCustomers)
        ' App.GetAPITypeForInterface maps each interface type to its implementation type. Whatever
        ' it maps to must still pass the DirectCasts to IndividualCustomers and IndividualCustomer
        ' used throughout this class.
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(IndividualCustomer)
        _ItemType = App.GetAPITypeForInterface(_Item)

		_logger.Debug("Exiting InitializeClass()")
	End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' A typed indexer that shadows the base one. An index outside 0 to Count - 1 yields Nothing
    ''' instead of an exception. With 3 items, indexes 0, 1 and 2 return items, while 3 or -1 return
    ''' Nothing, so callers must check for Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As IndividualCustomer
        Get
			If nIndex >= 0 And nIndex < Me.Count Then
                ' DirectCast does no conversion. It throws InvalidCastException if the stored
                ' element is not an IndividualCustomer.
                Return DirectCast(MyBase.Item(nIndex), IndividualCustomer)
			Else
                Return Nothing
			End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the first customer the predicate accepts, or Nothing when none does. A Nothing
    ''' predicate is rejected up front with ArgumentNullException rather than failing inside the
    ''' query.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of IndividualCustomer)) As IndividualCustomer
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of IndividualCustomer))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If

		' The search runs over the list returned by Expand() rather than over Me, so it sees
		' whatever that call yields.
		Dim expanded As IndividualCustomers = Expand()

        ' FirstOrDefault pulls items one at a time, so Match runs only until the first hit. For
        ' items A, B and C where B matches, Match runs on A and B, and C is never cast or tested.
        Return (From obj In expanded Select cust = DirectCast(obj, IndividualCustomer) Where Match.Invoke(cust)).FirstOrDefault()
	End Function

    ''' <summary>
    ''' Uses the same null check and Expand step as Find but returns every match in a new List. When
    ''' nothing matches, the result is an empty list, not Nothing.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of IndividualCustomer)) As List(Of IndividualCustomer)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of IndividualCustomer))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If

		Dim expanded As IndividualCustomers = Expand()

        ' ToList runs the whole query, so Match is called once per expanded item. Any element that
        ' is not an IndividualCustomer throws at its DirectCast.
        Return (From obj In expanded Select cust = DirectCast(obj, IndividualCustomer) Where Match.Invoke(cust)).ToList()
	End Function

    
    ''' <summary>
    ''' Each Expand overload only logs, forwards to the base overload with the same arguments and
    ''' narrows the result with DirectCast. A base result of another type throws
    ''' InvalidCastException, while Nothing passes through as Nothing.
    ''' </summary>
    Public Overloads Function Expand() As IndividualCustomers
		_logger.Debug(BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), IndividualCustomers)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Filter) As IndividualCustomers
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), IndividualCustomers)
    End Function

    ''' <summary>
    ''' The append flag is passed through unchanged, and its effect is decided by the base Expand.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As IndividualCustomers
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), IndividualCustomers)
    End Function
#End Region

#Region "Properties"

#End Region

#Region "Overridden Methods"
    ''' <summary>
    ''' Loads the list for one two-part customer key. Reset comes first so that no earlier criteria
    ''' narrow this load. Both key parts are then added, and only after that does the parameterless
    ''' Fill run; calling Fill before the Adds would load with the old or empty filter.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
		Filter.Reset()
		Filter.Add("MasterCustomerId", MasterCustomerId)
		' CStr writes the integer in plain decimal form. For MasterCustomerId "000123" and
		' SubCustomerId 5, the filter holds MasterCustomerId = "000123" and SubCustomerId = "5".
		Filter.Add("SubCustomerId", CStr(SubCustomerId))

		Fill()
    End Sub

    ''' <summary>
    ''' Returns Count - 1 after the base Add, which is the new item's index when the base appends at
    ''' the end. A list of 4 grows to 5, and 4 is returned. This method does no duplicate check of
    ''' its own.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As IndividualCustomer) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.IndividualCustomer)")
		MyBase.Add(Item)
		Return Count - 1
    End Function

    ''' <summary>
    ''' Lets the base create and add a new item, then narrows it with DirectCast. The concrete type
    ''' comes from the base, so it must be an IndividualCustomer or this call throws.
    ''' </summary>
    Public Overridable Overloads Function Add() As IndividualCustomer
		_logger.Debug(BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add(), IndividualCustomer)
    End Function

    ''' <summary>
    ''' A typed overload that only forwards to the base Remove. What happens for an item not in the
    ''' list is decided there.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As IndividualCustomer)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.IndividualCustomer)")
        MyBase.Remove(Item)
    End Sub
#End Region

    ''' <summary>
    ''' Builds the field metadata in a fixed order: the base schema first, then each property info
    ''' created and added with Schema.Add. Both optional parameters are ignored, because the base is
    ''' always called with _List.FullName and the caption "IndividualCustomers". If _List were still
    ''' Nothing, that call would throw NullReferenceException.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")

        MyBase.InitializeSchema(_List.FullName, "IndividualCustomers")

		' The DRATATIX fields map to USR_Y_ columns. Like every field here, they are declared with
		' AccessModifiers.Public.
		Dim propDRATATIXDefaultBillToFlag As New BooleanValuePropertyInfo With _
		{
			.Name = "DRATATIXDefaultBillToFlag",
			.ColumnName = "USR_Y_DEFAULT_BILL_TO_FLAG",
			.Type = GetType(Boolean),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Default Bill To Flag",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "YES_NO",
			.AccessModifier = AccessModifiers.Public,
			.DefaultValue = False
		}
		' Each value entry pairs the object-model Name with its ColumnName, TypeRef and limits.
		' Code, Value and List entries differ only in which PropertyInfo class and
		' PropertyTypeEnum they use.
		Schema.Add(propDRATATIXDefaultBillToFlag)

		' The length range 0 to 50 allows an empty label. DRATATIXMaidenName below uses the same 0
		' to 50 range.
		Dim propDRATATIXDefaultBillToLabelName As New StringValuePropertyInfo With _
		{
			.Name = "DRATATIXDefaultBillToLabelName",
			.ColumnName = "USR_Y_DEFAULT_BILL_TO_LABEL_NAME",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Default Bill To Label Name",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "varchar",
			.AccessModifier = AccessModifiers.Public,
			.MinLength = 0,
			.MaxLength = 50
		}
		Schema.Add(propDRATATIXDefaultBillToLabelName)

		' MaxLength is read while the schema is built, from the cached CUS application parameter
		' CUSTOMER_ID_LENGTH, and CInt converts its ParameterValue. A value that is not a whole
		' number makes CInt throw and stops schema setup. The lookup creates a fresh
		' BusinessContext instead of using this list's BusinessContext.
		Dim propDRATATIXDefaultBillToMasterCustomerId As New StringValuePropertyInfo With _
		{
			.Name = "DRATATIXDefaultBillToMasterCustomerId",
			.ColumnName = "USR_Y_DEFAULT_BILL_TO_MASTER_CUSTOMER_ID",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Default Bill To Master Customer Id",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "CUSTOMER_ID",
			.AccessModifier = AccessModifiers.Public,
			.MinLength = 0,
			.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue),
			.Capitalization = CapitalizationRuleEnum.UpperCase
		}
		Schema.Add(propDRATATIXDefaultBillToMasterCustomerId)

		' Sub ids are limited to 0 through 999, the same range as
		' PrimaryFamilyContactSubCustomerId further down. This one has DefaultValue 0.
		Dim propDRATATIXDefaultBillToSubCustomerId As New IntegerValuePropertyInfo With _
		{
			.Name = "DRATATIXDefaultBillToSubCustomerId",
			.ColumnName = "USR_Y_DEFAULT_BILL_TO_SUB_CUSTOMER_ID",
			.Type = GetType(Integer),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Default Bill To Sub Customer Id",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "SUB_SEQUENCE",
			.AccessModifier = AccessModifiers.Public,
			.DefaultValue = 0,
			.MinValue = 0,
			.MaxValue = 999
		}
		Schema.Add(propDRATATIXDefaultBillToSubCustomerId)

		' Stored as non-Unicode varchar of 0 to 50 characters, like the bill-to label name.
		Dim propDRATATIXMaidenName As New StringValuePropertyInfo With _
		{
			.Name = "DRATATIXMaidenName",
			.ColumnName = "USR_Y_MAIDENNAME",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Maidenname",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "varchar",
			.AccessModifier = AccessModifiers.Public,
			.MinLength = 0,
			.MaxLength = 50
		}
		Schema.Add(propDRATATIXMaidenName)

		' Unlike the flags above it, this one is offered for advanced search and has DefaultValue
		' True.
		Dim propBillPrimaryAccountFlag As New BooleanValuePropertyInfo With _
		{
			.Name = "BillPrimaryAccountFlag",
			.ColumnName = "BILL_PRIMARY_ACCOUNT_FLAG",
			.Type = GetType(Boolean),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Bill Master Account",
			.IsValueType = True,
			.IsAvailableforAdvancedSearch = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "YES_NO",
			.AccessModifier = AccessModifiers.Public,
			.DefaultValue = True
		}
		Schema.Add(propBillPrimaryAccountFlag)

        ' MiddleName, Ssn and HomePhone set only MaxLength and leave MinLength unset, unlike the
        ' 0-based ranges on the DRATATIX strings above.
        Dim propMiddleName As New StringValuePropertyInfo With _
        {
            .Name = "MiddleName",
            .ColumnName = "MIDDLE_NAME",
            .Type = GetType(String),
            .PropertyType = PropertyTypeEnum.Value,
            .Caption = "Middle Name",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "varchar",
            .AccessModifier = AccessModifiers.Public,
            .MaxLength = 40
        }
        Schema.Add(propMiddleName)

        ' Ssn allows up to 11 characters. The SsnEncrypted entry further down is a separate string
        ' with no ColumnName.
        Dim propSsn As New StringValuePropertyInfo With _
        {
            .Name = "Ssn",
            .ColumnName = "SSN",
            .Type = GetType(String),
            .PropertyType = PropertyTypeEnum.Value,
            .Caption = "SSN",
            .IsValueType = True,
            .IsAvailableforAdvancedSearch = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "varchar",
            .AccessModifier = AccessModifiers.Public,
            .MaxLength = 11
        }
        Schema.Add(propSsn)

        ' BirthDate is the only DateValuePropertyInfo here. It uses TypeRef datetime and has no
        ' range set on it.
        Dim propBirthDate As New DateValuePropertyInfo With _
        {
            .Name = "BirthDate",
            .ColumnName = "BIRTH_DATE",
            .Type = GetType(Date),
            .PropertyType = PropertyTypeEnum.Value,
            .Caption = "Birth Date",
            .IsValueType = True,
            .IsAvailableforAdvancedSearch = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "datetime",
            .AccessModifier = AccessModifiers.Public
        }
        Schema.Add(propBirthDate)

        Dim propHomePhone As New StringValuePropertyInfo With _
        {
            .Name = "HomePhone",
            .ColumnName = "HOME_PHONE",
            .Type = GetType(String),
            .PropertyType = PropertyTypeEnum.Value,
            .Caption = "Home Phone",
            .IsValueType = True,
            .IsAvailableforAdvancedSearch = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "EMAIL_ADDRESS",
            .AccessModifier = AccessModifiers.Public,
            .MaxLength = 100
        }
        Schema.Add(propHomePhone)

        Dim propPublishHomePhoneFlag As New BooleanValuePropertyInfo With _
        {
            .Name = "PublishHomePhoneFlag",
            .ColumnName = "PUBLISH_HOME_PHONE_FLAG",
            .Type = GetType(Boolean),
            .PropertyType = PropertyTypeEnum.Value,
            .Caption = "Publish Home Phone",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "YES_NO",
            .AccessModifier = AccessModifiers.Public,
            .DefaultValue = False
        }
        Schema.Add(propPublishHomePhoneFlag)

        ' Uses the FULL_NAME TypeRef with a 0 to 40 length range and is searchable.
        Dim propSpouseFirstName As New StringValuePropertyInfo With _
        {
            .Name = "SpouseFirstName",
            .ColumnName = "SPOUSE_FIRST_NAME",
            .Type = GetType(String),
            .PropertyType = PropertyTypeEnum.Value,
            .Caption = "Spouse First Name",
            .IsValueType = True,
            .IsAvailableforAdvancedSearch = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "FULL_NAME",
            .AccessModifier = AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 40
        }
        Schema.Add(propSpouseFirstName)

        Dim propFamilyFlag As New BooleanValuePropertyInfo With _
        {
            .Name = "FamilyFlag",
            .ColumnName = "FAMILY_FLAG",
            .Type = GetType(Boolean),
            .PropertyType = PropertyTypeEnum.Value,
            .Caption = "Is a Family",
            .IsValueType = True,
            .IsAvailableforAdvancedSearch = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "YES_NO",
            .AccessModifier = AccessModifiers.Public,
            .DefaultValue = False
        }
        Schema.Add(propFamilyFlag)

        ' Allows up to 1000 characters, far more than the other strings here. It is a plain
        ' varchar value that sits beside the NameCredentials code entry below.
        Dim propNameCredentialsDesc As New StringValuePropertyInfo With _
        {
            .Name = "NameCredentialsDesc",
            .ColumnName = "NAME_CREDENTIALS_DESC",
            .Type = GetType(String),
            .PropertyType = PropertyTypeEnum.Value,
            .Caption = "Credentials Description",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "varchar",
            .AccessModifier = AccessModifiers.Public,
            .MaxLength = 1000
        }
        Schema.Add(propNameCredentialsDesc)

		' Shares the CUSTOMER_ID_LENGTH limit with DRATATIXDefaultBillToMasterCustomerId. It has no
		' Uppercase capitalization rule, unlike that field.
		Dim propPrimaryFamilyContactMasterCustomerId As New StringValuePropertyInfo With _
		{
			.Name = "PrimaryFamilyContactMasterCustomerId",
			.ColumnName = "PRIMARY_FAMILY_CONTACT_MAST_CUST_ID",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Primary Family Contact Master Customer Id",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "CUSTOMER_ID",
			.AccessModifier = AccessModifiers.Public,
			.MinLength = 0,
			.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
		}
		Schema.Add(propPrimaryFamilyContactMasterCustomerId)

		' Together with PrimaryFamilyContactMasterCustomerId, this holds the two-part key read by
		' the PrimaryFamilyContactInfo relationship at the end of the schema.
		Dim propPrimaryFamilyContactSubCustomerId As New IntegerValuePropertyInfo With _
		{
			.Name = "PrimaryFamilyContactSubCustomerId",
			.ColumnName = "PRIMARY_FAMILY_CONTACT_SUB_CUST_ID",
			.Type = GetType(Integer),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Primary Family Contact Sub Id",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = False,
			.Unicode = False,
			.TypeRef = "SUB_SEQUENCE",
			.AccessModifier = AccessModifiers.Public,
			.MinValue = 0,
			.MaxValue = 999
		}
		Schema.Add(propPrimaryFamilyContactSubCustomerId)

		' Code fields are CodePropertyInfo entries resolved through AppCodeLookup. The two
		' CodeParameters added after each one, Subsystem CUS and a Type, select the code list the
		' lookup serves; for NamePrefix the Type is NAME_PREFIX.
		Dim propNamePrefix As New CodePropertyInfo With _
		{
			.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup,
			.LookupName = "AppCodeLookup",
			.Name = "NamePrefix",
			.ColumnName = "NAME_PREFIX",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Code,
			.Caption = "Prefix",
			.IsValueType = True,
			.Unicode = False,
			.TypeRef = "CODE_CODE",
			.AccessModifier = AccessModifiers.Public
		}
		propNamePrefix.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
		propNamePrefix.Parameters.Add(New CodeParameter("Type", "NAME_PREFIX", False))
		Schema.Add(propNamePrefix)

		Dim propNameSuffix As New CodePropertyInfo With _
		{
			.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup,
			.LookupName = "AppCodeLookup",
			.Name = "NameSuffix",
			.ColumnName = "NAME_SUFFIX",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Code,
			.Caption = "Suffix",
			.IsValueType = True,
			.Unicode = False,
			.TypeRef = "CODE_CODE",
			.AccessModifier = AccessModifiers.Public
		}
		propNameSuffix.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
		propNameSuffix.Parameters.Add(New CodeParameter("Type", "NAME_SUFFIX", False))
		Schema.Add(propNameSuffix)

		' The lookup Type here is CREDENTIALS rather than NAME_CREDENTIALS, so the Type parameter
		' need not match the column name.
		Dim propNameCredentials As New CodePropertyInfo With _
		{
			.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup,
			.LookupName = "AppCodeLookup",
			.Name = "NameCredentials",
			.ColumnName = "NAME_CREDENTIALS",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Code,
			.Caption = "Credentials",
			.IsValueType = True,
			.IsAvailableforAdvancedSearch = True,
			.Unicode = False,
			.TypeRef = "CODE_CODE",
			.AccessModifier = AccessModifiers.Public
		}
		propNameCredentials.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
		propNameCredentials.Parameters.Add(New CodeParameter("Type", "CREDENTIALS", False))
		Schema.Add(propNameCredentials)

		Dim propGenderCode As New CodePropertyInfo With _
		{
			.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup,
			.LookupName = "AppCodeLookup",
			.Name = "GenderCode",
			.ColumnName = "GENDER_CODE",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Code,
			.Caption = "Gender",
			.IsValueType = True,
            .IsAvailableforAdvancedSearch = True,
			.Unicode = False,
			.TypeRef = "CODE_CODE",
			.AccessModifier = AccessModifiers.Public
		}
		propGenderCode.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
		propGenderCode.Parameters.Add(New CodeParameter("Type", "GENDER", False))
		Schema.Add(propGenderCode)

		Dim propEthnicityCode As New CodePropertyInfo With _
		{
			.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup,
			.LookupName = "AppCodeLookup",
			.Name = "EthnicityCode",
			.ColumnName = "ETHNICITY_CODE",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Code,
			.Caption = "Ethnicity",
			.IsValueType = True,
            .IsAvailableforAdvancedSearch = True,
			.Unicode = False,
			.TypeRef = "CODE_CODE",
			.AccessModifier = AccessModifiers.Public
		}
		propEthnicityCode.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
		propEthnicityCode.Parameters.Add(New CodeParameter("Type", "ETHNICITY", False))
		Schema.Add(propEthnicityCode)

		Dim propAnnualIncomeRangeCode As New CodePropertyInfo With _
		{
			.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup,
			.LookupName = "AppCodeLookup",
			.Name = "AnnualIncomeRangeCode",
			.ColumnName = "ANNUAL_INCOME_RANGE_CODE",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Code,
			.Caption = "Annual Income Range",
			.IsValueType = True,
			.Unicode = False,
			.TypeRef = "CODE_CODE",
            .AccessModifier = AccessModifiers.Public
        }
		propAnnualIncomeRangeCode.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
		propAnnualIncomeRangeCode.Parameters.Add(New CodeParameter("Type", "ANNUAL_INCOME_RANGE", False))
		Schema.Add(propAnnualIncomeRangeCode)

		Dim propJobFunctionCode As New CodePropertyInfo With _
		{
			.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup,
			.LookupName = "AppCodeLookup",
			.Name = "JobFunctionCode",
			.ColumnName = "JOB_FUNCTION_CODE",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Code,
			.Caption = "Job Function",
			.IsValueType = True,
            .IsAvailableforAdvancedSearch = True,
			.Unicode = False,
			.TypeRef = "CODE_CODE",
            .AccessModifier = AccessModifiers.Public
        }
		propJobFunctionCode.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
		propJobFunctionCode.Parameters.Add(New CodeParameter("Type", "JOB_FUNCTION", False))
		Schema.Add(propJobFunctionCode)

		' Type values are passed verbatim. Here it is CUS_MARITAL_STATUS, the only Type in this
		' schema that repeats the subsystem prefix.
		Dim propMaritalStatusCode As New CodePropertyInfo With _
		{
			.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup,
			.LookupName = "AppCodeLookup",
			.Name = "MaritalStatusCode",
			.ColumnName = "MARITAL_STATUS_CODE",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Code,
			.Caption = "Marital Status",
			.IsValueType = True,
            .IsAvailableforAdvancedSearch = True,
			.Unicode = False,
			.TypeRef = "CODE_CODE",
            .AccessModifier = AccessModifiers.Public
        }
		propMaritalStatusCode.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
		propMaritalStatusCode.Parameters.Add(New CodeParameter("Type", "CUS_MARITAL_STATUS", False))
		Schema.Add(propMaritalStatusCode)

		' From Age onward, the value entries carry no ColumnName, TypeRef or Unicode setting, so
		' the schema gives them no column mapping. DRATATIXAge below is also captioned Age but is
		' a String, so the caption alone does not identify the field.
		Dim propAge As New IntegerValuePropertyInfo With _
		{
			.Name = "Age",
			.Type = GetType(Integer),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Age",
            .IsValueType = True,
            .AccessModifier = AccessModifiers.Public
        }
		Schema.Add(propAge)

		' This flag, ChildAge18, IsPrimaryJobTitleChangedByAddress and PrimaryFamilyContactCaption
		' set no Caption at all.
		Dim propCanCreateSSOLogin As New BooleanValuePropertyInfo With _
		{
			.Name = "CanCreateSSOLogin",
			.Type = GetType(Boolean),
			.PropertyType = PropertyTypeEnum.Value,
			.IsValueType = True,
            .AccessModifier = AccessModifiers.Public
        }
		Schema.Add(propCanCreateSSOLogin)

		Dim propChildAge18 As New BooleanValuePropertyInfo With _
		{
			.Name = "ChildAge18",
			.Type = GetType(Boolean),
			.PropertyType = PropertyTypeEnum.Value,
			.IsValueType = True,
            .AccessModifier = AccessModifiers.Public
        }
		Schema.Add(propChildAge18)

		Dim propDRATATIXAge As New StringValuePropertyInfo With _
		{
			.Name = "DRATATIXAge",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Age",
            .IsValueType = True,
            .AccessModifier = AccessModifiers.Public
        }
		Schema.Add(propDRATATIXAge)

		Dim propIsNickNameSameAsFirstName As New BooleanValuePropertyInfo With _
		{
			.Name = "IsNickNameSameAsFirstName",
			.Type = GetType(Boolean),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Is Nick Name Same As FirstName",
            .IsValueType = True,
            .AccessModifier = AccessModifiers.Public
        }
		Schema.Add(propIsNickNameSameAsFirstName)

		Dim propIsPrimaryJobTitleChangedByAddress As New BooleanValuePropertyInfo With _
		{
			.Name = "IsPrimaryJobTitleChangedByAddress",
			.Type = GetType(Boolean),
			.PropertyType = PropertyTypeEnum.Value,
            .IsValueType = True,
            .AccessModifier = AccessModifiers.Public
        }
		Schema.Add(propIsPrimaryJobTitleChangedByAddress)

		' PrimaryFamilyContact and PrimaryFamilyContactCaption are plain strings with no column.
		' They are separate from the contact id fields and from the PrimaryFamilyContactInfo
		' relationship.
		Dim propPrimaryFamilyContact As New StringValuePropertyInfo With _
		{
			.Name = "PrimaryFamilyContact",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Primary Family Contact",
            .IsValueType = True,
            .AccessModifier = AccessModifiers.Public
        }
		Schema.Add(propPrimaryFamilyContact)

		Dim propPrimaryFamilyContactCaption As New StringValuePropertyInfo With _
		{
			.Name = "PrimaryFamilyContactCaption",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Value,
            .IsValueType = True,
            .AccessModifier = AccessModifiers.Public
        }
		Schema.Add(propPrimaryFamilyContactCaption)

		' SsnEncrypted is only a string entry here. Nothing in this schema links it to Ssn or
		' encrypts anything.
		Dim propSsnEncrypted As New StringValuePropertyInfo With _
		{
			.Name = "SsnEncrypted",
			.Type = GetType(String),
			.PropertyType = PropertyTypeEnum.Value,
			.Caption = "Ssn Encrypted",
            .IsValueType = True,
            .AccessModifier = AccessModifiers.Public
        }
		Schema.Add(propSsnEncrypted)

		' Child lists are ListPropertyInfo entries whose Relationship names the collection
		' interface and is Cascading with MinOccurs 0 and MaxOccurs 1. Two RelationshipPairs,
		' flagged Copy, tie MasterCustomerId and SubCustomerId to the same-named child fields.
		' Customer 000123 with sub id 0 therefore relates to child rows keyed 000123 and 0.
		Dim propDRATATIXCusDemographics As New ListPropertyInfo With _
		{
			.Name = "DRATATIXCusDemographics",
			.Type = GetType(DRATATIXCustomerDemographic),
			.PropertyType = PropertyTypeEnum.List,
			.Caption = "Community Customer Demographics",
            .IsValueType = False,
            .AccessModifier = AccessModifiers.Public
        }
		propDRATATIXCusDemographics.Relationship.TargetCollectionInterface = GetType(DRATATIXCustomerDemographics)
		propDRATATIXCusDemographics.Relationship.MinOccurs = 0
		propDRATATIXCusDemographics.Relationship.MaxOccurs = 1
		propDRATATIXCusDemographics.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
		propDRATATIXCusDemographics.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
		propDRATATIXCusDemographics.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
		Schema.Add(propDRATATIXCusDemographics)

		' Follows the same Cascading pattern and key pairs as the demographics list but sets no
		' Caption.
		Dim propDRATATIXCustomerHealthIncentives As New ListPropertyInfo With _
		{
			.Name = "DRATATIXCustomerHealthIncentives",
			.Type = GetType(DRATATIXCustomerHealthIncentive),
			.PropertyType = PropertyTypeEnum.List,
            .IsValueType = False,
            .AccessModifier = AccessModifiers.Public
        }
		propDRATATIXCustomerHealthIncentives.Relationship.TargetCollectionInterface = GetType(DRATATIXCustomerHealthIncentives)
		propDRATATIXCustomerHealthIncentives.Relationship.MinOccurs = 0
		propDRATATIXCustomerHealthIncentives.Relationship.MaxOccurs = 1
		propDRATATIXCustomerHealthIncentives.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
		propDRATATIXCustomerHealthIncentives.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
		propDRATATIXCustomerHealthIncentives.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
		Schema.Add(propDRATATIXCustomerHealthIncentives)

		' The collection interface is DRATATIXCustomerHealthInfoList rather than the item name
		' plus s, so the list type cannot be inferred from the item name.
		Dim propDRATATIXCustomerHealthInfos As New ListPropertyInfo With _
		{
			.Name = "DRATATIXCustomerHealthInfos",
			.Type = GetType(DRATATIXCustomerHealthInfo),
			.PropertyType = PropertyTypeEnum.List,
            .IsValueType = False,
            .AccessModifier = AccessModifiers.Public
        }
		propDRATATIXCustomerHealthInfos.Relationship.TargetCollectionInterface = GetType(DRATATIXCustomerHealthInfoList)
		propDRATATIXCustomerHealthInfos.Relationship.MinOccurs = 0
		propDRATATIXCustomerHealthInfos.Relationship.MaxOccurs = 1
		propDRATATIXCustomerHealthInfos.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
		propDRATATIXCustomerHealthInfos.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
		propDRATATIXCustomerHealthInfos.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
		Schema.Add(propDRATATIXCustomerHealthInfos)

		Dim propDRATATIXCustomerSaleCamphistInfos As New ListPropertyInfo With _
		{
			.Name = "DRATATIXCustomerSaleCamphistInfos",
			.Type = GetType(DRATATIXCustomerSaleCamphistInfo),
			.PropertyType = PropertyTypeEnum.List,
            .IsValueType = False,
            .AccessModifier = AccessModifiers.Public
        }
		propDRATATIXCustomerSaleCamphistInfos.Relationship.TargetCollectionInterface = GetType(DRATATIXCustomerSaleCamphistInfoList)
		propDRATATIXCustomerSaleCamphistInfos.Relationship.MinOccurs = 0
		propDRATATIXCustomerSaleCamphistInfos.Relationship.MaxOccurs = 1
		propDRATATIXCustomerSaleCamphistInfos.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
		propDRATATIXCustomerSaleCamphistInfos.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
		propDRATATIXCustomerSaleCamphistInfos.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
		Schema.Add(propDRATATIXCustomerSaleCamphistInfos)

		Dim propDRATATIXUsedGuestPasses As New ListPropertyInfo With _
		{
			.Name = "DRATATIXUsedGuestPasses",
			.Type = GetType(DRATATIXGuestInfoList),
			.PropertyType = PropertyTypeEnum.List,
			.Caption = "Used Guest Passes",
            .IsValueType = False,
            .AccessModifier = AccessModifiers.Public
        }
		propDRATATIXUsedGuestPasses.Relationship.TargetCollectionInterface = GetType(DRATATIXGuestInfoList)
		propDRATATIXUsedGuestPasses.Relationship.MinOccurs = 0
		propDRATATIXUsedGuestPasses.Relationship.MaxOccurs = 0
		propDRATATIXUsedGuestPasses.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
		propDRATATIXUsedGuestPasses.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
		propDRATATIXUsedGuestPasses.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
		Schema.Add(propDRATATIXUsedGuestPasses)

		' Points at a general Customer rather than a child list. The pairs map this customer's
		' PrimaryFamilyContactSubCustomerId and PrimaryFamilyContactMasterCustomerId onto the
		' target's SubCustomerId and MasterCustomerId, with Prerequisite and DoNotCopy instead of
		' Cascading and Copy. With contact ids 000456 and 1, the related record is customer
		' 000456/1, whatever this customer's own key is.
		Dim propPrimaryFamilyContactInfo As New ListPropertyInfo With _
		{
			.Name = "PrimaryFamilyContactInfo",
			.Type = GetType(Global.Milerel.API.Generated.CustomerInfo.Customer),
			.PropertyType = PropertyTypeEnum.List,
			.Caption = "Primary Family Contact",
            .IsValueType = False,
            .AccessModifier = AccessModifiers.Public
        }
		propPrimaryFamilyContactInfo.Relationship.TargetCollectionInterface = GetType(Global.Milerel.API.Generated.CustomerInfo.Customers)
		propPrimaryFamilyContactInfo.Relationship.MinOccurs = 0
		propPrimaryFamilyContactInfo.Relationship.MaxOccurs = 1
		propPrimaryFamilyContactInfo.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
		propPrimaryFamilyContactInfo.Relationship.Add(New RelationshipPair("PrimaryFamilyContactSubCustomerId", "SubCustomerId", True, ValuePropogationFlags.DoNotCopy))
		propPrimaryFamilyContactInfo.Relationship.Add(New RelationshipPair("PrimaryFamilyContactMasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.DoNotCopy))
		Schema.Add(propPrimaryFamilyContactInfo)

		_logger.Debug("Exiting InitializeSchema")
	End Sub

	''' <summary>
	''' Shared and declared Overloads, so it is called on the type and describes the item type, not
	''' the list. It asks App for the mapped IndividualCustomer type and reflects for a public
	''' static PropertyDescriptors method; FlattenHierarchy lets an inherited one count.
	''' </summary>
	Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim objectType As Type = App.GetAPITypeForInterface(GetType(IndividualCustomer))
		Dim getMethod As MethodInfo = objectType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
		If getMethod Is Nothing Then
			' Fallback: the standard component-model descriptors of the mapped item type.
			Return TypeDescriptor.GetProperties(objectType)
		Else
			' Passing Nothing as the target is valid because BindingFlags.Static limited the
			' search to shared methods. DirectCast throws if that method returns some other type.
			Return DirectCast(getMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If
	End Function
End Class
End Namespace
