' Keeps a typed collection of CustomerAuditDefault items stored in the CUS_AUDIT_DEFAULT table,
' built on BusinessObjectCollection. InitializeClass records the declared list and item types and
' resolves their API types through [Global].App. InitializeSchema describes every column: keys,
' captions, lengths, ranges, defaults and code lookups. InitializeSchema falls back to
' _List.FullName for the schema name, so it depends on InitializeClass having run first. Fill
' narrows the base filter to the four key columns and loads. Find and FindAll search the result of
' Expand, and the other public members cast base results to this file's types.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging


Namespace CustomerInfo
    ''' <summary>
    ''' Serializable goes with the serialization constructor below, so instances can be rebuilt from
    ''' SerializationInfo. Bindable and ListBindable mark the class for data binding as a list of
    ''' items.
    ''' </summary>
    <Serializable(), Description("CustomerAuditDefaults"), Bindable(True), System.ComponentModel.ListBindable(True)>
    Public Class CustomerAuditDefaults
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance; the Entering and Exiting messages in the two
        ''' initialize methods bracket setup so a failure between them can be traced.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Parameterless constructor; all setup is left to the base class.
        ''' </summary>
        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates the collection for a given user, organization and organization unit, passing all
        ''' three to the base unchanged.
        ''' </summary>
        Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates a named collection attached to a parent business object, as when it is held as a
        ''' child of another object.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)

        End Sub

#Region " Serialization Support "

        ''' <summary>
        ''' Hands the stored serialization data to the base constructor, so deserialized instances
        ''' are restored by the base class's logic.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region " Class Member Declarations"

        ''' <summary>
        ''' Sets the identity of the collection. A Name of length zero is replaced by the class
        ''' name. _List and _Item hold the declared types, while _ListType and _ItemType hold
        ''' whatever concrete API types [Global].App maps them to, which may differ from the
        ''' declared ones.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Name.Length = 0 Then
                Name = "CustomerAuditDefaults"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            _List = GetType(CustomerAuditDefaults)
            ' The resolved type is kept apart from _List, so code that builds instances can use
            ' the mapped API type.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerAuditDefault)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#Region " CustomerAuditDefault Iterators"

        ''' <summary>
        ''' Returns Nothing for any out-of-range index instead of throwing. With Count = 3, indexes
        ''' 0 to 2 return items, while 3 or -1 return Nothing, so callers must check for Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerAuditDefault
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), CustomerAuditDefault)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' A Nothing predicate is rejected before any data is touched. The search runs over the
        ''' collection returned by Expand, not over this instance's items directly. It yields the
        ''' first match or Nothing when nothing matches.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of CustomerAuditDefault)) As CustomerAuditDefault
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerAuditDefault))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim oCol As CustomerAuditDefaults = Expand()
            ' Each element is cast with CType before the predicate runs, so an element of another
            ' type raises InvalidCastException.
            Return oCol.Select(Function(obj) CType(obj, CustomerAuditDefault)).Where(Function(obj As CustomerAuditDefault) Match(obj)).FirstOrDefault
        End Function
        ''' <summary>
        ''' Works like Find but gathers every match. When nothing matches it returns an empty List
        ''' from ToList, never Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerAuditDefault)) As List(Of CustomerAuditDefault)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerAuditDefault))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim oCol As CustomerAuditDefaults = Expand()
            Return oCol.Select(Function(obj) CType(obj, CustomerAuditDefault)).Where(Function(obj As CustomerAuditDefault) Match(obj)).ToList
        End Function

#End Region
#End Region

#Region " Public Methods"

        ''' <summary>
        ''' Typed wrapper over the base Expand. The CType cast expects the base to return an
        ''' instance of this collection type, and it throws InvalidCastException otherwise.
        ''' </summary>
        Overloads Public Function Expand() As CustomerAuditDefaults
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand, CustomerAuditDefaults)
        End Function

        ''' <summary>
        ''' Same cast wrapper, passing a caller-supplied Filter to the base Expand.
        ''' </summary>
        Overloads Public Function Expand(ByVal newFilter As Filter) As CustomerAuditDefaults
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CustomerAuditDefaults)
        End Function

        ''' <summary>
        ''' Same wrapper, passing the append flag through to the base unchanged.
        ''' </summary>
        Overloads Public Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerAuditDefaults
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), CustomerAuditDefaults)
        End Function

        ''' <summary>
        ''' Loads the rows for one composite key. Resetting first keeps criteria from an earlier
        ''' Fill or filter from combining with these four. The filter names match the property names
        ''' with key positions 1 to 4 in InitializeSchema. For example, Fill(id, 0, org, unit)
        ''' filters on all four values, then calls the parameterless Fill.
        ''' </summary>
        Overloads Overridable Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
            Me.Filter.Reset()
            Me.Filter.Add("MasterCustomerId", MasterCustomerId)
            Me.Filter.Add("SubCustomerId", SubCustomerId)
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Appends an existing item and returns Count - 1 taken after the base call, the position
        ''' of the last item. With two items already present, the result is 2.
        ''' </summary>
        Overridable Overloads Function Add(ByVal Item As CustomerInfo.CustomerAuditDefault) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerAuditDefault)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base create a new item and casts it to CustomerAuditDefault for the caller.
        ''' </summary>
        Overridable Overloads Function Add() As CustomerAuditDefault
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), CustomerAuditDefault)
        End Function

        ''' <summary>
        ''' Removal is delegated unchanged to the base class.
        ''' </summary>
        Overridable Overloads Sub Remove(ByVal Item As CustomerInfo.CustomerAuditDefault)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerAuditDefault)")
            MyBase.Remove(Item)
        End Sub

#End Region

#Region " Schema Definition"
        ''' <summary>
        ''' Both optional arguments override defaults only when non-empty. Nothing or "" falls back
        ''' to _List.FullName and the caption "Customer Audit Default". Properties are added to the
        ''' Schema in a fixed order before the schema is registered.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim Schema As Schema
            Schema = New Schema()
            If (Not String.IsNullOrEmpty(strFullName)) Then
                Schema.Name = strFullName
            Else
                Schema.Name = _List.FullName
            End If
            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                Schema.ItemCaption = strItemCaption
            Else
                Schema.ItemCaption = "Customer Audit Default"
            End If
            Schema.TableName = "CUS_AUDIT_DEFAULT"
            Schema.UsePrimarySearchGroup = True
            Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

#Region " Property Definitions "

            ' The first four properties form the composite key, KeyPosition 1 to 4:
            ' MasterCustomerId, SubCustomerId, OrganizationId, OrganizationUnitId. They are all
            ' required and are the same four columns that Fill filters on.
            Dim masterCustomerIdInfo As New StringValuePropertyInfo()
            With masterCustomerIdInfo
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The maximum length is read from the cached application parameter CUS /
                ' CUSTOMER_ID_LENGTH each time the schema is built, using a new BusinessContext.
                ' CInt throws if the stored value is not numeric, which would stop schema setup
                ' here.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            Schema.Add(masterCustomerIdInfo)

            Dim subCustomerIdInfo As New IntegerValuePropertyInfo()
            With subCustomerIdInfo
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' SubCustomerId is bounded by -999 and 999, instead of the length limits used by
                ' the string keys.
                .MinValue = -999
                .MaxValue = 999
            End With
            Schema.Add(subCustomerIdInfo)

            Dim organizationIdInfo As New StringValuePropertyInfo()
            With organizationIdInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Organization and organization unit ids share TypeRef ORG and the same 0 to 8
                ' length limits.
                .MaxLength = 8
            End With
            Schema.Add(organizationIdInfo)

            Dim organizationUnitIdInfo As New StringValuePropertyInfo()
            With organizationUnitIdInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            Schema.Add(organizationUnitIdInfo)

            ' QualificationDate and the other per-attribute date columns are flagged read-only for
            ' both insert and update, unlike AddedOn and ChangedOn below.
            Dim qualificationDateInfo As New DateValuePropertyInfo()
            With qualificationDateInfo
                .Name = "QualificationDate"
                .ColumnName = "QUALIFICATION_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Qualification Date"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Schema.Add(qualificationDateInfo)

            Dim qualificationBatchInfo As New StringValuePropertyInfo()
            With qualificationBatchInfo
                .Name = "QualificationBatch"
                .ColumnName = "QUALIFICATION_BATCH"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Qualification Batch"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' QualificationBatch allows up to 10 characters, while PersonalInfo below allows
                ' up to 8000.
                .MaxLength = 10
            End With
            Schema.Add(qualificationBatchInfo)

            Dim responderNameInfo As New StringValuePropertyInfo()
            With responderNameInfo
                .Name = "ResponderName"
                .ColumnName = "RESPONDER_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Responder Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            Schema.Add(responderNameInfo)

            Dim personalInfoInfo As New StringValuePropertyInfo()
            With personalInfoInfo
                .Name = "PersonalInfo"
                .ColumnName = "PERSONAL_INFO"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Personal Info"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            Schema.Add(personalInfoInfo)

            Dim industryDateInfo As New DateValuePropertyInfo()
            With industryDateInfo
                .Name = "IndustryDate"
                .ColumnName = "INDUSTRY_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Industry Date"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Schema.Add(industryDateInfo)

            Dim companySizeDateInfo As New DateValuePropertyInfo()
            With companySizeDateInfo
                .Name = "CompanySizeDate"
                .ColumnName = "COMPANY_SIZE_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Company Size Date"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Schema.Add(companySizeDateInfo)

            Dim jobTitleDateInfo As New DateValuePropertyInfo()
            With jobTitleDateInfo
                .Name = "JobTitleDate"
                .ColumnName = "JOB_TITLE_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Job Title Date"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Schema.Add(jobTitleDateInfo)

            Dim jobFunctionDateInfo As New DateValuePropertyInfo()
            With jobFunctionDateInfo
                .Name = "JobFunctionDate"
                .ColumnName = "JOB_FUNCTION_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Job Function Date"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Schema.Add(jobFunctionDateInfo)

            Dim sicCodeDateInfo As New DateValuePropertyInfo()
            With sicCodeDateInfo
                .Name = "SicCodeDate"
                .ColumnName = "SIC_CODE_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sic Code Date"
                .IsValueType = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Schema.Add(sicCodeDateInfo)

            Dim addedByInfo As New StringValuePropertyInfo()
            With addedByInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                ' AddedBy is required and has a default; ChangedBy below has neither. The default
                ' is the literal string "user_name" as written.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "user_name"
                .MinLength = 0
                .MaxLength = 20
            End With
            Schema.Add(addedByInfo)

            Dim addedOnInfo As New DateValuePropertyInfo()
            With addedOnInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' ServerDateTime is read once, when InitializeSchema runs, so the default is the
                ' server time at schema build, not the time a row is added.
                .DefaultValue = [Global].App.ServerDateTime
            End With
            Schema.Add(addedOnInfo)

            Dim changedByInfo As New StringValuePropertyInfo()
            With changedByInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            Schema.Add(changedByInfo)

            Dim changedOnInfo As New DateValuePropertyInfo()
            With changedOnInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Schema.Add(changedOnInfo)

            ' ConcurrencyId uses Int64 because its bounds of minus and plus 999999999999 are
            ' beyond the Int32 range. It is required and defaults to 0.
            Dim concurrencyIdInfo As New LongValuePropertyInfo()
            With concurrencyIdInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                ' Among the audit columns, only AddedBy, AddedOn and ConcurrencyId are marked
                ' required.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            Schema.Add(concurrencyIdInfo)

            ' Each code column is checked against AppCodeLookup with Subsystem SUB and a Type
            ' named after the column. These columns are Code properties, while the other columns use
            ' PropertyType None, and no length limits are set for them.
            Dim qualificationMethodCodeInfo As New CodePropertyInfo()
            ' Unlike the value columns, which use PropertyTypeEnum.Value, these code properties
            ' set no IsRequired or IsNumberGeneratedUpfront. Each resolves its value through the
            ' AppCode lookup named AppCodeLookup.
            With qualificationMethodCodeInfo
                .LookupType = LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "QualificationMethodCode"
                .ColumnName = "QUALIFICATION_METHOD_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Qualification Method"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
                ' The Type parameter is the column name without its _CODE suffix.
                ' QUALIFICATION_METHOD_CODE gives QUALIFICATION_METHOD, and the same rule turns
                ' SIC_CODE into SIC further down.
                .Parameters.Add(New CodeParameter("Type", "QUALIFICATION_METHOD", False))
            End With
            Schema.Add(qualificationMethodCodeInfo)

            Dim qualificationSourceCodeInfo As New CodePropertyInfo()
            With qualificationSourceCodeInfo
                .LookupType = LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "QualificationSourceCode"
                .ColumnName = "QUALIFICATION_SOURCE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Qualification Source"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New CodeParameter("Type", "QUALIFICATION_SOURCE", False))
            End With
            Schema.Add(qualificationSourceCodeInfo)

            Dim industryCodeInfo As New CodePropertyInfo()
            With industryCodeInfo
                .LookupType = LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "IndustryCode"
                .ColumnName = "INDUSTRY_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Industry"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New CodeParameter("Type", "INDUSTRY", False))
            End With
            Schema.Add(industryCodeInfo)

            Dim companySizeCodeInfo As New CodePropertyInfo()
            With companySizeCodeInfo
                .LookupType = LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "CompanySizeCode"
                .ColumnName = "COMPANY_SIZE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Company Size"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New CodeParameter("Type", "COMPANY_SIZE", False))
            End With
            Schema.Add(companySizeCodeInfo)

            Dim jobTitleCodeInfo As New CodePropertyInfo()
            With jobTitleCodeInfo
                .LookupType = LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "JobTitleCode"
                .ColumnName = "JOB_TITLE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Job Title"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New CodeParameter("Type", "JOB_TITLE", False))
            End With
            Schema.Add(jobTitleCodeInfo)

            Dim jobFunctionCodeInfo As New CodePropertyInfo()
            With jobFunctionCodeInfo
                .LookupType = LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "JobFunctionCode"
                .ColumnName = "JOB_FUNCTION_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Job Function"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
                .Parameters.Add(New CodeParameter("Type", "JOB_FUNCTION", False))
            End With
            Schema.Add(jobFunctionCodeInfo)

            Dim sicCodeInfo As New CodePropertyInfo()
            With sicCodeInfo
                .LookupType = LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "SicCode"
                .ColumnName = "SIC_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Sic"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
                ' SIC follows the same suffix rule: column SIC_CODE, lookup Type SIC, caption Sic.
                .Parameters.Add(New CodeParameter("Type", "SIC", False))
            End With
            Schema.Add(sicCodeInfo)

#End Region
            ' The schema is registered only after every property has been added. An exception
            ' earlier, such as from the CInt conversion, leaves Schemas without it.
            Me.Schemas.Add(Schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Gets the item's property descriptors without an instance. It resolves the API type
        ''' mapped to CustomerAuditDefault and looks for a public static PropertyDescriptors method,
        ''' including inherited ones through FlattenHierarchy. If one exists it is invoked with no
        ''' target and no arguments. Otherwise TypeDescriptor.GetProperties reflects over the API
        ''' type.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim typApi As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerAuditDefault))
            ' GetMethod looks the method up by name alone. It throws AmbiguousMatchException if
            ' more than one matching public static overload is visible on the API type.
            Dim staticPropertyDescriptorsMethod As System.Reflection.MethodInfo = typApi.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If staticPropertyDescriptorsMethod Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(typApi)
            Else
                Return staticPropertyDescriptorsMethod.Invoke(Nothing, Nothing)
            End If
        End Function

#End Region
    End Class
End Namespace
