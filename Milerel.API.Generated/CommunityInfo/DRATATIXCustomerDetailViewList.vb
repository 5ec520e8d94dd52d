' Defines a typed, bindable collection of DRATATIXCustomerDetailView items backed by the database
' view USR_Y_CUSTOMER_DETAIL_VW. InitializeClass records the list and item types first, and
' InitializeSchema later reads the list type from them to name the Schema it builds, one property
' entry per view column. The collection members shadow the base collection's members and cast the
' base results to the item or list type. Find and FindAll run their predicate over the result of
' Expand() rather than over the current contents. PropertyDescriptors gives binding code the item
' type's property descriptors.
Imports System
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports Milerel.API.Core


Namespace CommunityInfo

  ''' <summary>
  ''' Serializable lets instances go through .NET serialization. Bindable and ListBindable mark the
  ''' class for designer and list data binding.
  ''' </summary>
  <Serializable(), _
    Description("DRATATIXCustomerDetailViewList"), _
    Bindable(True), _
    ListBindable(True)> _
  Public Class DRATATIXCustomerDetailViewList
    Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' A single logger is shared by every instance of the class. Shared methods and all instances
    ''' write to it.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

#Region " Constructors "

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' The user, organization and organization-unit ids go to the base constructor unchanged. None
    ''' of them is checked here.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Builds the list as a named child of ParentObject. Any use of the name or parent is left to
    ''' the base constructor.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
      MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Hands the serialization data to the base. This is the constructor signature that .NET
    ''' deserialization looks for when it rebuilds a serialized object.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the fields that the typed members and InitializeSchema depend on. _List must be set
    ''' before InitializeSchema runs, because InitializeSchema reads _List.FullName.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
      ' Only an empty Name is replaced, so a name that is already set is kept. A list built with
      ' the name "Contacts" stays "Contacts".
      If Me.Name.Length = 0 Then Me.Name = "DRATATIXCustomerDetailViewList"
      Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo
      ' _List and _Item hold the declared list and item types. _ListType and _ItemType hold
      ' whatever [Global].App.GetAPITypeForInterface returns for each of them.
      _List = GetType(DRATATIXCustomerDetailViewList)
      _ListType = [Global].App.GetAPITypeForInterface(_List)
      _Item = GetType(DRATATIXCustomerDetailView)
      _ItemType = [Global].App.GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
    End Sub

#End Region

#Region " Custom Collection Methods "

    ''' <summary>
    ''' Shadows hides the base Item by name. Code that holds this list through a
    ''' BusinessObjectCollection variable still reaches the base indexer, not this one. An index
    ''' outside 0 to Count-1 returns Nothing instead of throwing: with Count 3, both index 3 and
    ''' index -1 give Nothing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXCustomerDetailView
      Get
        If nIndex >= 0 And nIndex < MyBase.Count Then
          Return DirectCast(MyBase.Item(nIndex), DRATATIXCustomerDetailView)
        End If
        Return Nothing
      End Get
    End Property

    ''' <summary>
    ''' Returns the first matching item in enumeration order, or Nothing if no item matches. A null
    ''' predicate raises ArgumentNullException before any expansion or enumeration happens.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of DRATATIXCustomerDetailView)) As DRATATIXCustomerDetailView
      _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCustomerDetailView))")
      If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
      ' The search runs over the list returned by Expand(), not directly over Me. Each element is
      ' cast to the item type before Match sees it, so an element of another type would throw
      ' during the cast.
      With Expand()
        Return (From obj In CType(.Select(Function(obj) CType(obj, DRATATIXCustomerDetailView)), IEnumerable(Of DRATATIXCustomerDetailView)) Where Match(obj) Select obj).FirstOrDefault
      End With
    End Function

    ''' <summary>
    ''' Works like Find but collects every match into a new List. If nothing matches, the result is
    ''' an empty list, not Nothing.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of DRATATIXCustomerDetailView)) As System.Collections.Generic.List(Of DRATATIXCustomerDetailView)
      _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCustomerDetailView))")
      If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
      With Expand()
        Return (From obj In CType(.Select(Function(obj) CType(obj, DRATATIXCustomerDetailView)), IEnumerable(Of DRATATIXCustomerDetailView)) Where Match(obj) Select obj).ToList
      End With
    End Function

    Public Shadows Function Expand() As DRATATIXCustomerDetailViewList
      _logger.Debug(BusinessContext, "Executing Expand()")
      ' The base result is cast back to this list type, so the base must return a
      ' DRATATIXCustomerDetailViewList or the cast throws.
      Return CType(MyBase.Expand(), DRATATIXCustomerDetailViewList)
    End Function

    ''' <summary>
    ''' The filter goes to the base Expand. The result is cast back to this list type in the same
    ''' way as in the parameterless overload.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXCustomerDetailViewList
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
      Return CType(MyBase.Expand(newFilter), DRATATIXCustomerDetailViewList)
    End Function

    ''' <summary>
    ''' The append flag is passed to the base unchanged. Any difference between appending and
    ''' replacing is decided there.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXCustomerDetailViewList
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return CType(MyBase.Expand(newFilter, append), DRATATIXCustomerDetailViewList)
    End Function

    ''' <summary>
    ''' Resets Filter before the base Fill, so the fill does not run with criteria set on the filter
    ''' earlier. To load a filtered subset, use one of the Expand overloads that take a Filter
    ''' instead.
    ''' </summary>
    Public Overridable Shadows Sub Fill()
      _logger.Debug(BusinessContext, "Executing Fill()")
      Me.Filter.Reset()
      MyBase.Fill()
    End Sub

    ''' <summary>
    ''' Returns Count - 1, computed after the base Add. For example, a list that held two items
    ''' returns 2, which is the new item's index when the base appends it at the end.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As DRATATIXCustomerDetailView) As Integer
      _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCustomerDetailView)")
      MyBase.Add(Item)
      Return (Me.Count - 1)
    End Function

    ''' <summary>
    ''' The base Add() creates the new item. CType then converts it to DRATATIXCustomerDetailView,
    ''' and throws if the base returns an object of another type.
    ''' </summary>
    Public Overridable Shadows Function Add() As DRATATIXCustomerDetailView
      _logger.Debug(BusinessContext, "Executing Add()")
      Return CType(MyBase.Add(), DRATATIXCustomerDetailView)
    End Function

    ''' <summary>
    ''' The base Remove does the removal. This overload only narrows the parameter to the item type.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As DRATATIXCustomerDetailView)
      _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCustomerDetailView)")
      MyBase.Remove(Item)
    End Sub

#End Region

#Region " Schema Definition "

    ''' <summary>
    ''' Both parameters are optional. An empty or Nothing strFullName falls back to _List.FullName,
    ''' and an empty or Nothing strItemCaption falls back to "Customer Detail View". A caller can
    ''' pass only a caption, and the name still defaults.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
      ' The schema is filled in completely before it is added to Me.Schemas at the end. Each
      ' column block below sets the property name, the ColumnName in the view, a TypeRef and
      ' either length or value limits.
      Dim objSchema As New Schema
      If String.IsNullOrEmpty(strFullName) = False Then objSchema.Name = strFullName Else objSchema.Name = _List.FullName
      If String.IsNullOrEmpty(strItemCaption) = False Then objSchema.ItemCaption = strItemCaption Else objSchema.ItemCaption = "Customer Detail View"
      objSchema.TableName = "USR_Y_CUSTOMER_DETAIL_VW"
      ' The schema is flagged to use the primary search group, and its DatabaseObjectType is View,
      ' which matches the view name in TableName.
      objSchema.UsePrimarySearchGroup = True
      objSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.View

      Dim LastFirstName As New StringValuePropertyInfo
      With LastFirstName
        .Name = "LastFirstName"
        .ColumnName = "LAST_FIRST_NAME"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Last First Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "FULL_NAME"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        ' MinLength 0 and MaxLength 80 bound LastFirstName to between 0 and 80 characters.
        ' SearchName below uses the same FULL_NAME TypeRef and the same limits.
        .MaxLength = 80
      End With
      objSchema.Add(LastFirstName)

      Dim MasterCustomerId As New StringValuePropertyInfo
      With MasterCustomerId
        .Name = "MasterCustomerId"
        .ColumnName = "MASTER_CUSTOMER_ID"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Master Customer Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CUSTOMER_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        ' The maximum length is not fixed in this file. It is read from the cached application
        ' parameter CUSTOMER_ID_LENGTH in the CUS subsystem, using a new BusinessContext, and
        ' converted with CType. If the value cannot convert to Integer, schema setup throws here.
        .MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
        .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
      End With
      objSchema.Add(MasterCustomerId)

      Dim SubCustomerId As New IntegerValuePropertyInfo
      With SubCustomerId
        .Name = "SubCustomerId"
        .ColumnName = "SUB_CUSTOMER_ID"
        .Type = GetType(Integer)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Sub Customer Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUB_SEQUENCE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        ' Sub customer ids are limited to the range 0 to 999. RelatedSubCustomerId below uses the
        ' same SUB_SEQUENCE TypeRef and the same range.
        .MinValue = 0
        .MaxValue = 999
      End With
      objSchema.Add(SubCustomerId)

      ' BirthDate is the only Date column in the schema. It sets no range or length limits.
      Dim BirthDate As New DateValuePropertyInfo
      With BirthDate
        .Name = "BirthDate"
        .ColumnName = "BIRTH_DATE"
        .Type = GetType(Date)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Birth Date"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(BirthDate)

      Dim AgeInYearMonth As New StringValuePropertyInfo
      With AgeInYearMonth
        .Name = "AgeInYearMonth"
        .ColumnName = "AGE_IN_YEAR_MONTH"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Age In Year Month"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 25
      End With
      objSchema.Add(AgeInYearMonth)

      Dim SearchPhoneAddress As New StringValuePropertyInfo
      With SearchPhoneAddress
        .Name = "SearchPhoneAddress"
        .ColumnName = "SEARCH_PHONE_ADDRESS"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Search Phone Address"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "EMAIL_ADDRESS"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 100
      End With
      objSchema.Add(SearchPhoneAddress)

      Dim City As New StringValuePropertyInfo
      With City
        .Name = "City"
        .ColumnName = "CITY"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "City"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ADDRESS_CITY"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 40
        .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
      End With
      objSchema.Add(City)

      Dim State As New StringValuePropertyInfo
      With State
        .Name = "State"
        .ColumnName = "STATE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "State"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "STATE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 40
        .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
      End With
      objSchema.Add(State)

      Dim PostalCode As New StringValuePropertyInfo
      With PostalCode
        .Name = "PostalCode"
        .ColumnName = "POSTAL_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Postal Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "POSTAL_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 15
      End With
      objSchema.Add(PostalCode)

      Dim CountryCode As New StringValuePropertyInfo
      With CountryCode
        .Name = "CountryCode"
        .ColumnName = "COUNTRY_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Country Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COUNTRY_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 5
        .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
      End With
      objSchema.Add(CountryCode)

      ' The upper bound of twelve nines is larger than Integer.MaxValue (2147483647). That is why
      ' this column is declared as Long and uses LongValuePropertyInfo.
      Dim CustomerAddressId As New LongValuePropertyInfo
      With CustomerAddressId
        .Name = "CustomerAddressId"
        .ColumnName = "CUS_ADDRESS_ID"
        .Type = GetType(Long)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Customer Address Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinValue = 0
        .MaxValue = 999999999999
      End With
      objSchema.Add(CustomerAddressId)

      Dim RecordType As New StringValuePropertyInfo
      With RecordType
        .Name = "RecordType"
        .ColumnName = "RECORD_TYPE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Record Type"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "char"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        ' A MaxLength of 1 limits RecordType to a single character, which matches its char
        ' TypeRef.
        .MaxLength = 1
      End With
      objSchema.Add(RecordType)

      Dim PrioritySeq As New DecimalValuePropertyInfo
      With PrioritySeq
        .Name = "PrioritySeq"
        .ColumnName = "PRIORITY_SEQ"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Priority Seq"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "numeric"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        ' The D suffix makes both bounds Decimal literals, so the eighteen-nine limits are held
        ' exactly rather than as floating-point values. They are symmetric around zero, so
        ' negative priorities are allowed.
        .MinValue = -999999999999999999D
        .MaxValue = 999999999999999999D
      End With
      objSchema.Add(PrioritySeq)

      Dim SearchName As New StringValuePropertyInfo
      With SearchName
        .Name = "SearchName"
        .ColumnName = "SEARCH_NAME"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Search Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "FULL_NAME"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 80
      End With
      objSchema.Add(SearchName)

      Dim FormattedAddress As New StringValuePropertyInfo
      With FormattedAddress
        .Name = "FormattedAddress"
        .ColumnName = "FORMATTED_ADDRESS"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Formatted Address"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 400
      End With
      objSchema.Add(FormattedAddress)

      Dim PrimaryFax As New StringValuePropertyInfo
      With PrimaryFax
        .Name = "PrimaryFax"
        .ColumnName = "PRIMARY_FAX"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Primary Fax"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "EMAIL_ADDRESS"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 100
      End With
      objSchema.Add(PrimaryFax)

      Dim PrimaryMobilePhone As New StringValuePropertyInfo
      With PrimaryMobilePhone
        .Name = "PrimaryMobilePhone"
        .ColumnName = "PRIMARY_MOBILE_PHONE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Primary Mobile Phone"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "EMAIL_ADDRESS"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 100
      End With
      objSchema.Add(PrimaryMobilePhone)

      Dim LabelName As New StringValuePropertyInfo
      With LabelName
        .Name = "LabelName"
        .ColumnName = "LABEL_NAME"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Label Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 80
      End With
      objSchema.Add(LabelName)

      Dim MiddleName As New StringValuePropertyInfo
      With MiddleName
        .Name = "MiddleName"
        .ColumnName = "MIDDLE_NAME"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Middle Name"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 40
      End With
      objSchema.Add(MiddleName)

      Dim RelatedMasterCustomerId As New StringValuePropertyInfo
      With RelatedMasterCustomerId
        .Name = "RelatedMasterCustomerId"
        .ColumnName = "RELATED_MASTER_CUSTOMER_ID"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Related Master Customer Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CUSTOMER_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        ' This column reads the same CUSTOMER_ID_LENGTH parameter as MasterCustomerId, so both id
        ' columns always get the same maximum length. The parameter is looked up again here with
        ' another new BusinessContext.
        .MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
        .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
      End With
      objSchema.Add(RelatedMasterCustomerId)

      Dim RelatedSubCustomerId As New IntegerValuePropertyInfo
      With RelatedSubCustomerId
        .Name = "RelatedSubCustomerId"
        .ColumnName = "RELATED_SUB_CUSTOMER_ID"
        .Type = GetType(Integer)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Related Sub Customer Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUB_SEQUENCE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinValue = 0
        .MaxValue = 999
      End With
      objSchema.Add(RelatedSubCustomerId)

      Dim RelationshipType As New StringValuePropertyInfo
      With RelationshipType
        .Name = "RelationshipType"
        .ColumnName = "RELATIONSHIP_TYPE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Relationship Type"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CODE_TYPE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 24
        .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
      End With
      objSchema.Add(RelationshipType)

      ' Code columns use CodePropertyInfo with PropertyType Code instead of Value. Their values
      ' are looked up through AppCodeLookup, narrowed by a Subsystem and a Type parameter: GENDER
      ' here, and CUSTOMER_CLASS and CUSTOMER_STATUS for the next two columns.
      Dim GenderCode As New CodePropertyInfo
      With GenderCode
        .LookupType = Core.LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppCodeLookup"
        .Name = "GenderCode"
        .ColumnName = "GENDER_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
        .Caption = "Gender Code"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .Parameters.Add(New Core.CodeParameter("Subsystem", "CUS", False))
        .Parameters.Add(New Core.CodeParameter("Type", "GENDER", False))
      End With
      objSchema.Add(GenderCode)

      Dim CustomerClassCode As New CodePropertyInfo
      With CustomerClassCode
        .LookupType = Core.LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppCodeLookup"
        .Name = "CustomerClassCode"
        .ColumnName = "CUSTOMER_CLASS_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
        .Caption = "Customer Class Code"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .Parameters.Add(New Core.CodeParameter("Subsystem", "CUS", False))
        .Parameters.Add(New Core.CodeParameter("Type", "CUSTOMER_CLASS", False))
      End With
      objSchema.Add(CustomerClassCode)

      Dim CustomerStatusCode As New CodePropertyInfo
      With CustomerStatusCode
        .LookupType = Core.LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppCodeLookup"
        .Name = "CustomerStatusCode"
        .ColumnName = "CUSTOMER_STATUS_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
        .Caption = "Customer Status Code"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .Parameters.Add(New Core.CodeParameter("Subsystem", "CUS", False))
        .Parameters.Add(New Core.CodeParameter("Type", "CUSTOMER_STATUS", False))
      End With
      objSchema.Add(CustomerStatusCode)

      ' Columns added to objSchema take part only after this line adds the schema to Schemas. A
      ' column block placed after this line would not be in the registered schema.
      Me.Schemas.Add(objSchema)
      _logger.Debug("Exiting InitializeSchema")
    End Sub

#End Region

    ''' <summary>
    ''' A shared method, so binding code can get the item's descriptors without an instance of the
    ''' list. It resolves the item interface to a type through [Global].App.GetAPITypeForInterface.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
      Dim collection As ComponentModel.PropertyDescriptorCollection = Nothing
      Dim tp As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXCustomerDetailView))
      ' FlattenHierarchy lets GetMethod find a public shared PropertyDescriptors method declared
      ' on a base class of tp, not only one declared on tp itself.
      Dim mi As System.Reflection.MethodInfo = tp.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
      ' If tp has no such method, the descriptors come from TypeDescriptor.GetProperties, which
      ' reflects over tp's public properties.
      If mi Is Nothing Then
        collection = ComponentModel.TypeDescriptor.GetProperties(tp)
      Else
        ' Invoke is called with a Nothing target because the method is shared, and with Nothing
        ' arguments because it takes no parameters. The result is cast to
        ' PropertyDescriptorCollection.
        collection = CType(mi.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
      End If
      Return collection
    End Function

  End Class

End Namespace
