' Defines the strongly typed collection of customer relationship code records and the schema that
' maps each record's properties to columns of the CUS_RELATIONSHIP_CODE view. InitializeClass
' records the collection and item types, and InitializeSchema then builds one Schema naming the
' table, each property's column, type, limits and lookups, plus three links to other collections.
' Typed wrappers over the base Item, Expand, Add and Remove cast base results to this collection
' or its item type, and Find and FindAll filter the expanded list with a caller's predicate.
' Fill(Long) replaces the current filter with a single id condition before loading. The shared
' PropertyDescriptors resolves the concrete item type at run time and asks it for its data-binding
' descriptors.
Imports Milerel.API.Core

Namespace CustomerInfo
    ''' <summary>
    ''' The Bindable and ListBindable attributes let data-binding designers treat the collection as
    ''' a list source, and Serializable pairs with the serialization constructor below.
    ''' </summary>
    <Serializable(), System.ComponentModel.Description("CustomerRelationshipCodes"), _
       System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
    Public Class CustomerRelationshipCodes
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance and is used only for Debug tracing on entry to
        ''' the public and overridden members.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

#Region " Constructors "
        ''' <summary>
        ''' All four constructors only forward to the matching base constructor and add no state of
        ''' their own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Forwards the user, organization and organization unit identifiers to the base collection
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Builds the collection as a named child of ParentObject, which is how a list property of
        ''' another business object can own it.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Needed by the Serializable attribute so a serialized collection can be rebuilt from its
        ''' SerializationInfo.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region " InitializeClass "
        ''' <summary>
        ''' Sets the collection's identity before any schema work: the default Name is applied only
        ''' when none was given, so a name passed to the (Name, ParentObject) constructor is kept.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            'Property values
            If Name.Length = 0 Then Me.Name = "CustomerRelationshipCodes"
            ' Assigns the namespace group for this type so it is classed with the other customer
            ' information objects.
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo

            ' Start Class/List definitions
            _List = GetType(CustomerRelationshipCodes)
            ' _ListType and _ItemType hold the run-time types that App.GetAPITypeForInterface
            ' returns for the collection and item types, so code creating lists or items can use
            ' them instead of the declared types.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerRelationshipCode)
            ' PropertyDescriptors at the end of this class makes the same lookup for
            ' CustomerRelationshipCode, so both places resolve to one item type.
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region
#Region " Strongly Typed Collection"
        ''' <summary>
        ''' Shadows the base indexer so callers get CustomerRelationshipCode back without casting.
        ''' </summary>
        Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerRelationshipCode
            Get
                ' An index out of range returns Nothing instead of throwing; with three items,
                ' indexes 0 to 2 return items while -1 or 3 return Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then Return MyBase.Item(nIndex)
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Returns the first code the predicate accepts, or Nothing when none matches or the
        ''' expanded list is empty.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of CustomerRelationshipCode)) As CustomerRelationshipCode
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerRelationshipCode))")

            ' A null predicate is rejected up front; otherwise the lambda below would fail only
            ' while enumerating.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' Works over the result of Expand() rather than the collection directly, casting each
            ' BusinessObject to CustomerRelationshipCode before the predicate sees it;
            ' FirstOrDefault stops at the first match.
            Return Expand.Select(Function(obj As BusinessObject) CType(obj, CustomerRelationshipCode)).Where(Function(obj As CustomerRelationshipCode) Match(obj)).FirstOrDefault()
        End Function
        ''' <summary>
        ''' Same filtering as Find but collects every match into a new List, which is empty rather
        ''' than Nothing when nothing matches.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of CustomerRelationshipCode)) As List(Of CustomerRelationshipCode)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerRelationshipCode))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' ToList runs the query at once, so the returned list keeps the matches found at call
            ' time, whatever happens to the collection afterwards.
            Return Expand.Select(Function(obj As BusinessObject) CType(obj, CustomerRelationshipCode)).Where(Function(obj As CustomerRelationshipCode) Match(obj)).ToList()
        End Function
#End Region

#Region " Expand "
        ''' <summary>
        ''' Each Expand overload hides its base counterpart only to cast the base result back to
        ''' CustomerRelationshipCodes; all work is done by the base collection.
        ''' </summary>
        Public Shadows Function Expand() As CustomerRelationshipCodes
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), CustomerRelationshipCodes)
        End Function
        ''' <summary>
        ''' Passes the caller's filter straight through to the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerRelationshipCodes
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            Return CType(MyBase.Expand(newFilter), CustomerRelationshipCodes)
        End Function

        ''' <summary>
        ''' The append flag goes to the base call unchanged; this wrapper gives it no meaning of its
        ''' own.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerRelationshipCodes
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return CType(MyBase.Expand(newFilter, append), CustomerRelationshipCodes)
        End Function
#End Region
#Region " Fill "

        ''' <summary>
        ''' Loads the collection for one relationship id by rewriting the shared Filter and then
        ''' calling the parameterless base Fill.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerRelationshipId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerRelationshipId As Long)")

            ' The filter is reset before the id is added so conditions left from an earlier Fill
            ' or search do not stay combined with the new id.
            Filter.Reset()
            Filter.Add("CustomerRelationshipId", CustomerRelationshipId)
            ' The parameterless Fill reads the Filter just set, so the two lines above must run
            ' first.
            Fill()
        End Sub

#End Region
#Region " Add "
        ''' <summary>
        ''' Adds an existing item and returns its position, computed from Count after the base Add.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As CustomerRelationshipCode) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerRelationshipCode)")

            MyBase.Add(Item)
            ' Count is read after the add, so a collection holding 3 items reports 4 - 1 = 3 for
            ' the new item.
            Add = Me.Count - 1
        End Function
        ''' <summary>
        ''' Asks the base collection to create and add a new item, then casts it to the typed item.
        ''' </summary>
        Public Overridable Overloads Function Add() As CustomerRelationshipCode
            _logger.Debug(Me.BusinessContext, "Executing Add()")

            Return CType(MyBase.Add, CustomerRelationshipCode)
        End Function
#End Region
#Region " Remove "
        ''' <summary>
        ''' Remove takes the typed item and passes it to the base as a BusinessObject, so this typed
        ''' overload is the one that calls the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerRelationshipCode)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerRelationshipCode)")

            ' The explicit CType selects the base overload that takes a BusinessObject.
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub
#End Region
#Region " InitializeSchema"
        ''' <summary>
        ''' Builds the single schema for this collection: property definitions go in one by one,
        ''' each with its column mapping and limits, and the schema is registered in Schemas only
        ''' after the last one is added.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            'Add a schema for this collection 
            Dim mySchema As New Schema
            ' An empty or missing strFullName falls back to _List.FullName, which InitializeClass
            ' sets, so that method has to have run first.
            If Not String.IsNullOrEmpty(strFullName) Then
                mySchema.Name = strFullName
            Else
                mySchema.Name = _List.FullName
            End If
            ' Same fallback rule for the caption shown for one item.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                mySchema.ItemCaption = strItemCaption
            Else
                mySchema.ItemCaption = "Customer Relationship Code"
            End If
            ' TableName names the CUS_RELATIONSHIP_CODE object that the view type below describes;
            ' each property's ColumnName refers to a column in it.
            mySchema.TableName = "CUS_RELATIONSHIP_CODE"

            mySchema.UsePrimarySearchGroup = True

            ' The object is declared as a view rather than a table.
            mySchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

            Dim propBeginDate As New DateValuePropertyInfo
            With propBeginDate
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The default is the server's date with the time part dropped, and it is read when
                ' the schema is built, not each time a record is created.
                .DefaultValue = App.ServerDateTime.Date
            End With
            mySchema.Add(propBeginDate)


            Dim propComments As New StringValuePropertyInfo
            With propComments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' Comments are capped at 255 characters; unlike most string properties here it
                ' sets no MinLength.
                .MaxLength = 255
            End With
            mySchema.Add(propComments)


            Dim propCustomerRelationshipId As New LongValuePropertyInfo
            With propCustomerRelationshipId
                .Name = "CustomerRelationshipId"
                .ColumnName = "CUS_RELATIONSHIP_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Relationship ID"
                .IsValueType = True
                .IsRequired = True
                ' CustomerRelationshipId is the only property given a KeyPosition, so it alone
                ' forms the key, and Fill(Long) filters on it.
                .KeyPosition = 1
                .PropertySequenceNumber = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0
                ' The range 0 to 999999999999 (twelve nines) is shared with ReciprocalId and
                ' ConcurrencyId below.
                .MaxValue = 999999999999
            End With
            mySchema.Add(propCustomerRelationshipId)


            Dim propEndDate As New DateValuePropertyInfo
            With propEndDate
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propEndDate)


            Dim propFullTimeFlag As New BooleanValuePropertyInfo
            With propFullTimeFlag
                .Name = "FullTimeFlag"
                .ColumnName = "FULL_TIME_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Full Time"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propFullTimeFlag)


            Dim propMasterCustomerId As New StringValuePropertyInfo
            With propMasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer ID"
                .IsValueType = True
                .IsRequired = True
                ' OnUpdate read-only lets the customer id be set when a record is first saved but
                ' not changed later; the other customer id and sub id properties below use the
                ' same setting.
                .IsReadOnly.OnUpdate = True
                .PropertySequenceNumber = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' The maximum length comes from the CUS application parameter CUSTOMER_ID_LENGTH
                ' at schema build time, and the CType to Integer throws if that value is not a
                ' whole number; RelatedMasterCustomerId reads the same parameter.
                .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            mySchema.Add(propMasterCustomerId)


            Dim propPrimaryContactFlag As New BooleanValuePropertyInfo
            With propPrimaryContactFlag
                .Name = "PrimaryContactFlag"
                .ColumnName = "PRIMARY_CONTACT_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Contact"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propPrimaryContactFlag)


            Dim propPrimaryEmployerFlag As New BooleanValuePropertyInfo
            With propPrimaryEmployerFlag
                .Name = "PrimaryEmployerFlag"
                .ColumnName = "PRIMARY_EMPLOYER_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Employer"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propPrimaryEmployerFlag)


            Dim propReciprocalId As New LongValuePropertyInfo
            With propReciprocalId
                .Name = "ReciprocalId"
                .ColumnName = "RECIPROCAL_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Reciprocal ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' ReciprocalId is required yet defaults to 0, the low end of its range, so a new
                ' record has a value before one is assigned.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            mySchema.Add(propReciprocalId)


            Dim propRelatedMasterCustomerId As New StringValuePropertyInfo
            With propRelatedMasterCustomerId
                .Name = "RelatedMasterCustomerId"
                .ColumnName = "RELATED_MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Related Customer ID"
                .IsValueType = True
                .IsReadOnly.OnUpdate = True
                ' PropertySequenceNumber orders the identifying properties: 1
                ' CustomerRelationshipId, 2 MasterCustomerId, 3 SubCustomerId, 4 RelatedName, 5
                ' RelatedMasterCustomerId, 6 RelatedSubCustomerId, then 7 to 9 for the three
                ' relationship codes.
                .PropertySequenceNumber = 5
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            mySchema.Add(propRelatedMasterCustomerId)


            Dim propRelatedName As New StringValuePropertyInfo
            With propRelatedName
                .Name = "RelatedName"
                .ColumnName = "RELATED_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Related Customer"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .PropertySequenceNumber = 4
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' Names are limited to 80 characters, the same as SupervisorName.
                .MaxLength = 80
            End With
            mySchema.Add(propRelatedName)


            Dim propRelatedSubCustomerId As New IntegerValuePropertyInfo
            With propRelatedSubCustomerId
                .Name = "RelatedSubCustomerId"
                .ColumnName = "RELATED_SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsReadOnly.OnUpdate = True
                .PropertySequenceNumber = 6
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0
                ' Sub ids, here and in SubCustomerId, accept 0 to 999.
                .MaxValue = 999
            End With
            mySchema.Add(propRelatedSubCustomerId)


            Dim propSubCustomerId As New IntegerValuePropertyInfo
            With propSubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .PropertySequenceNumber = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999
            End With
            mySchema.Add(propSubCustomerId)


            Dim propSupervisorName As New StringValuePropertyInfo
            With propSupervisorName
                .Name = "SupervisorName"
                .ColumnName = "SUPERVISOR_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Supervisor"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' SupervisorName is optional and has a maximum length but no MinLength.
                .MaxLength = 80
            End With
            mySchema.Add(propSupervisorName)


            Dim propActiveFlag As New BooleanValuePropertyInfo
            With propActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Current"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propActiveFlag)


            Dim propAddedBy As New StringValuePropertyInfo
            With propAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is required although ChangedBy is not, so a new record needs the adding
                ' user before it validates.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 20
            End With
            mySchema.Add(propAddedBy)


            Dim propAddedOn As New DateValuePropertyInfo
            With propAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propAddedOn)


            Dim propChangedBy As New StringValuePropertyInfo
            With propChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 20
            End With
            mySchema.Add(propChangedBy)


            Dim propChangedOn As New DateValuePropertyInfo
            With propChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propChangedOn)


            ' ConcurrencyId is mapped as an ordinary column here; the schema sets nothing else on
            ' it beyond its range.
            Dim propConcurrencyId As New LongValuePropertyInfo
            With propConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            mySchema.Add(propConcurrencyId)


            ' The job function code is checked against an application code list narrowed by two
            ' fixed parameters, the CUS subsystem and the JOB_FUNCTION type.
            Dim propJobFunctionCode As New CodePropertyInfo
            With propJobFunctionCode
                .LookupType = LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "JobFunctionCode"
                .ColumnName = "JOB_FUNCTION_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Job Function"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' With False as the third argument, the second argument is used as a literal
                ' value; the relationship codes below pass True with a property name instead.
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "JOB_FUNCTION", False))
            End With
            mySchema.Add(propJobFunctionCode)


            Dim propRelationshipType As New CodePropertyInfo
            With propRelationshipType
                .LookupType = LookupEnums.LookupConfigType.ListLookup
                .LookupName = "CustomerRelationshipTypeListLookup"
                .Name = "RelationshipType"
                .ColumnName = "RELATIONSHIP_TYPE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Relationship Type"
                .IsValueType = True
                .IsRequired = True
                .PropertySequenceNumber = 7
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_TYPE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propRelationshipType)


            Dim propRelationshipCode As New CodePropertyInfo
            With propRelationshipCode
                .LookupType = LookupEnums.LookupConfigType.ListLookup
                .LookupName = "CustomerRelationshipCodeListLookup"
                .Name = "RelationshipCode"
                .ColumnName = "RELATIONSHIP_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Relationship"
                .IsValueType = True
                .IsRequired = True
                .PropertySequenceNumber = 8
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The list of valid relationship codes depends on this record's RelationshipType,
                ' so RelationshipType needs a value before RelationshipCode can be checked.
                .Parameters.Add(New CodeParameter("RELATIONSHIP_TYPE", "RelationshipType", True))
            End With
            mySchema.Add(propRelationshipCode)


            Dim propReciprocalCode As New CodePropertyInfo
            With propReciprocalCode
                .LookupType = LookupEnums.LookupConfigType.ListLookup
                .LookupName = "RelationshipReciprocalCodeListLookup"
                .Name = "ReciprocalCode"
                .ColumnName = "RECIPROCAL_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Reciprocal"
                .IsValueType = True
                .IsRequired = True
                .PropertySequenceNumber = 9
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The reciprocal code list depends on both RelationshipCode and RelationshipType,
                ' giving a fill order of type, then code, then reciprocal.
                .Parameters.Add(New CodeParameter("RELATIONSHIP_CODE", "RelationshipCode", True))
                .Parameters.Add(New CodeParameter("RELATIONSHIP_TYPE", "RelationshipType", True))
            End With
            mySchema.Add(propReciprocalCode)


            ' This and the following value properties up to UpdateReciprocalRelationshipRequest
            ' set no ColumnName, so they are not mapped to any view column; several hold request
            ' objects or code lists rather than plain data.
            Dim propAdditionalRequests As New ObjectValuePropertyInfo
            With propAdditionalRequests
                .Name = "AdditionalRequests"
                .Type = GetType(TIMSS.Interfaces.IRequestSet)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Additional Requests"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propAdditionalRequests)


            ' CustomerRecordType is Protected where the other properties in this schema are
            ' Private.
            Dim propCustomerRecordType As New StringValuePropertyInfo
            With propCustomerRecordType
                .Name = "CustomerRecordType"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer Record Type"
                .IsValueType = True
                ' Unlike the mapped properties, these unmapped ones set no TypeRef, Unicode or
                ' IsNumberGeneratedUpfront values.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
            End With
            mySchema.Add(propCustomerRecordType)


            Dim propEndDateString As New StringValuePropertyInfo
            With propEndDateString
                .Name = "EndDateString"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propEndDateString)


            Dim propIsEntryAutoCreated As New BooleanValuePropertyInfo
            With propIsEntryAutoCreated
                .Name = "IsEntryAutoCreated"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Is Entry Auto Created"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propIsEntryAutoCreated)


            Dim propPrimaryFamilyContact As New StringValuePropertyInfo
            With propPrimaryFamilyContact
                .Name = "PrimaryFamilyContact"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Family Contact"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propPrimaryFamilyContact)


            Dim propReciprocalCodeDescription As New StringValuePropertyInfo
            With propReciprocalCodeDescription
                .Name = "ReciprocalCodeDescription"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Reciprocal Code Description"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propReciprocalCodeDescription)


            Dim propRelationshipTypeDescription As New StringValuePropertyInfo
            With propRelationshipTypeDescription
                .Name = "RelationshipTypeDescription"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Relationship Type Description"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propRelationshipTypeDescription)


            Dim propRelationshipTypeFilteredList As New ObjectValuePropertyInfo
            With propRelationshipTypeFilteredList
                .Name = "RelationshipTypeFilteredList"
                .Type = GetType(ICodeItemList)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Relationship Type List"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propRelationshipTypeFilteredList)


            Dim propUpdateReciprocalRelationshipRequest As New ObjectValuePropertyInfo
            With propUpdateReciprocalRelationshipRequest
                .Name = "UpdateReciprocalRelationshipRequest"
                .Type = GetType(TIMSS.Interfaces.IRequest)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Update Reciprocal Relationship Request"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            mySchema.Add(propUpdateReciprocalRelationshipRequest)


            ' Links each record to the Customer it belongs to through a Customers collection
            ' holding at most one entry.
            Dim propCustomer As New ListPropertyInfo
            With propCustomer
                .Name = "Customer"
                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private

                'define relatiohship
                .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
                ' MinOccurs 0 and MaxOccurs 1 allow the linked customer to be missing or single.
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                ' Both key pairs use the Copy propagation flag, matching SubCustomerId and
                ' MasterCustomerId on this record to the same names on the customer.
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            mySchema.Add(propCustomer)


            Dim propRelatedCustomer As New ListPropertyInfo
            With propRelatedCustomer
                .Name = "RelatedCustomer"
                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private

                'define relatiohship
                .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                ' RelatedCustomer uses the same customer type, but its pairs map the Related...
                ' properties onto the customer's own SubCustomerId and MasterCustomerId, so the
                ' two links reach different customers.
                .Relationship.Add(New RelationshipPair("RelatedSubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("RelatedMasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            mySchema.Add(propRelatedCustomer)


            ' RelationshipCodes points back to this same collection type and is Protected, like
            ' CustomerRecordType.
            Dim propRelationshipCodes As New ListPropertyInfo
            With propRelationshipCodes
                .Name = "RelationshipCodes"
                .Type = GetType(CustomerInfo.CustomerRelationshipCodes)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Relationship Codes"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
                .Relationship.TargetCollectionInterface = GetType(CustomerInfo.CustomerRelationshipCodes)
                .Relationship.MinOccurs = 0
                ' MaxOccurs is 0 here, while the two customer links above use 1.
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                ' The only pair matches on RelationshipType, so this list joins to records sharing
                ' this record's relationship type.
                .Relationship.Add(New RelationshipPair("RelationshipType", "RelationshipType", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            mySchema.Add(propRelationshipCodes)


            'Add the schema as the list object's schema collection
            Schemas.Add(mySchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

#Region " Shared Methods "
        ''' <summary>
        ''' Returns data-binding descriptors for the item type without an instance, resolving the
        ''' concrete item type the same way InitializeClass does.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim baseType As Type = App.GetAPITypeForInterface(GetType(CustomerRelationshipCode))
            ' FlattenHierarchy lets a public shared PropertyDescriptors declared on a base class
            ' of the resolved type be found too.
            Dim method As System.Reflection.MethodInfo = baseType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            ' When no such method exists, TypeDescriptor reflects over the resolved type's
            ' properties instead.
            If method Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(baseType)
            Else
                ' The method is shared, so it is invoked with no target and no arguments, and its
                ' result is cast to the descriptor collection.
                Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region

    End Class
End Namespace
