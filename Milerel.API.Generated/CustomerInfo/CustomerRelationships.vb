' Manages a list of customer relationship records stored in the CUS_RELATIONSHIP table, on top of
' BusinessObjectCollection. InitializeClass records the list and item types and resolves their
' runtime types through [Global].App. InitializeSchema then describes every property: its column,
' range, lookup and the links to the Customers collection. The typed members (Item, Expand, Add,
' Remove) forward to the base class and cast its results. Find and FindAll apply a predicate to
' whatever Expand returns, and Fill(Long) replaces the collection's shared Filter before it loads.
#Region " Imports "

Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.Logging
Imports TIMSS.Enumerations

#End Region

Namespace CustomerInfo

    ''' <summary>
    ''' Serializable goes together with the SerializationInfo/StreamingContext constructor below.
    ''' Bindable and ListBindable, together with the shared PropertyDescriptors function, expose the
    ''' list and its item properties to data binding.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("CustomerRelationships")>
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Public Class CustomerRelationships

        Inherits BusinessObjectCollection

#Region "Private Fields"

        ''' <summary>
        ''' The _logger object for this class
        ''' </summary>

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region


#Region " Constructors "

        ''' <summary>
        ''' Each of the four constructors only forwards to BusinessObjectCollection. This class
        ''' never calls InitializeClass or InitializeSchema itself, so any setup those overrides do
        ''' is left to the base type.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Forwards the user, organization and organization unit identifiers unchanged to the base
        ''' constructor.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' The Name given here matters later: InitializeClass replaces Name with the default only
        ''' when its length is zero.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the constructor the runtime's serialization uses for this signature. Its
        ''' arguments are passed straight to the base type, which restores the state.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, _
                    context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub


#End Region

#Region " Initialization "

        ''' <summary>
        ''' Name must not be Nothing on entry, because its Length is read directly. A non-empty name
        ''' is left as it is.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            If Me.Name.Length = 0 Then Me.Name = "CustomerRelationships"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo

            ' The type written here is passed to GetAPITypeForInterface, and whatever type that
            ' returns is what _ListType holds. That type is not necessarily this class.
            _List = GetType(CustomerRelationships)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            ' The item side is resolved the same way. PropertyDescriptors below repeats this
            ' lookup for CustomerRelationship on its own, so it does not depend on _ItemType
            ' having been set.
            _Item = GetType(CustomerRelationship)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region " Collection Overrides "

        ''' <summary>
        ''' An index outside 0 to Count - 1 returns Nothing instead of throwing. With Count = 3,
        ''' indexes 3 and -1 both give Nothing, so callers must test for Nothing before using the
        ''' result.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(nIndex As Integer) As CustomerRelationship
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), CustomerRelationship)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#Region " Filtering Overrides "

        ''' <summary>
        ''' Finds the first object where the provided expression is true, or Nothing if not found
        ''' </summary>
        ''' <param name="Match">The selection expression to be evaluated</param>
        ''' <returns>The first item or Nothing</returns>
        ''' <remarks>Will only find items already retrieved.  Will not load the collection in the foreground.</remarks>
        Public Function Find(Match As Predicate(Of CustomerRelationship)) As CustomerRelationship
            ' Produces its result by casting each element of Expand() to CustomerRelationship and
            ' returning the first one the predicate accepts.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerRelationship))")

            ' A null predicate is rejected before Expand runs, so bad input never causes any
            ' expansion.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' The filtering works on the CustomerRelationships returned by the typed Expand below,
            ' not on Me directly.
            Dim oResults = Me.Expand()

            ' The query is lazy, so the predicate stops at the first match. For items A, B and C
            ' where only B and C match, B is returned and C is never tested. With no match the
            ' result is Nothing. An element that is not a CustomerRelationship makes CType throw
            ' InvalidCastException.
            Return oResults.Select(Of CustomerRelationship)(Function(obj) CType(obj, CustomerRelationship)).Where(Function(obj) Match(obj)).FirstOrDefault()

        End Function

        ''' <summary>
        ''' Finds every object of type CustomerRelationship where the provided expression is true.
        ''' </summary>
        ''' <param name="Match">The selection expression to be evaluated</param>
        ''' <returns>The collection of items, after the filter is applied</returns>
        ''' <remarks>Will only find items already retrieved.  Will not load the collection in the foreground.</remarks>
        Public Function FindAll(Match As Predicate(Of CustomerRelationship)) As System.Collections.Generic.List(Of CustomerRelationship)
            ' Same pipeline as Find, but every match is collected instead of only the first.
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerRelationship))")

            ' Checked before Expand, for the same reason as in Find.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            Dim oResults = Me.Expand()

            ' ToList builds a new list in enumeration order, so adding to or removing from it does
            ' not change this collection. When nothing matches, the result is an empty list, not
            ' Nothing.
            Return oResults.Select(Of CustomerRelationship)(Function(obj) CType(obj, CustomerRelationship)).Where(Function(obj) Match(obj)).ToList

        End Function

        ''' <summary>
        ''' Shadows hides the base Expand only for callers that hold a CustomerRelationships
        ''' reference. A call made through a BusinessObjectCollection reference reaches the base
        ''' version and gets the untyped result. CType throws if the base returns some other
        ''' collection type.
        ''' </summary>
        Public Shadows Function Expand() As CustomerRelationships
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand, CustomerRelationships)
        End Function

        ''' <summary>
        ''' Passes the filter to the base overload and casts its result, the same way as the
        ''' parameterless version.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter) As CustomerRelationships
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CustomerRelationships)
        End Function

        ''' <summary>
        ''' The append flag goes to the base class unchanged; how it combines results is decided
        ''' there.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As CustomerRelationships
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), CustomerRelationships)
        End Function

#End Region

#Region " Fill Overrides "

        ''' <summary>
        ''' The order matters. Reset clears whatever criteria the shared Filter already held, Add
        ''' leaves CustomerRelationshipId as its only criterion, and then the parameterless Fill
        ''' loads. Any filter a caller set earlier is lost after this call. The string must match
        ''' the property Name declared in InitializeSchema.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerRelationshipId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerRelationshipId As Long)")
            Filter.Reset()
            Filter.Add("CustomerRelationshipId", CustomerRelationshipId)
            Me.Fill()
        End Sub

#End Region

#Region " Add Overrides "

        ''' <summary>
        ''' The returned index is Count - 1 read after the base Add, not a value the base call
        ''' returns. With two items before the call, it returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As CustomerRelationship) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerRelationship)")
            MyBase.Add(Item)

            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base creates the new item and this override only casts it. CType throws if the base
        ''' yields an object that is not a CustomerRelationship.
        ''' </summary>
        Public Overridable Overloads Function Add() As CustomerRelationship
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), CustomerRelationship)
            ' Returning the instance, for use 
            ' in advanced property initialization 
            ' scenarios.
        End Function


#End Region

#Region " Remove Overrides "

        ''' <summary>
        ''' Forwards to the base Remove with no checks of its own, so removing an item that is not
        ''' in the list is handled by the base class.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerRelationship)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerRelationship)")
            MyBase.Remove(Item)
        End Sub

#End Region

#End Region


#Region " Schema "

        ''' <summary>
        ''' Configures and loads a brand new schema for this object
        ''' </summary>
        ''' <remarks>
        ''' Started from the sysQuery and sysQueryProperty tables in TSS
        ''' </remarks>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Each call builds a new Schema and appends it to Schemas, so calling it twice adds
            ' two schemas.
            _logger.Debug("Entering InitializeSchema")

            Dim oSchema As New Schema

            ' sysQuery Fields
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                ' The fallback reads _List.FullName, so InitializeClass must already have set
                ' _List. An empty or Nothing strFullName selects this branch.
                oSchema.Name = Me._List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Customer Relationship"
            End If
            ' Only this value ties the schema to its table. The ColumnName values below are
            ' columns of CUS_RELATIONSHIP, apart from the three properties that have no column.
            oSchema.TableName = "CUS_RELATIONSHIP"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Not required, with DefaultValue False. The YES_NO flags further down have no
            ' DefaultValue.
            Dim DRATATIXAffiliateManagerFlag = New BooleanValuePropertyInfo With {
             .Name = "DRATATIXAffiliateManagerFlag",
             .ColumnName = "USR_Y_AFFILIATE_MANAGER_FLAG",
             .Type = GetType(System.Boolean),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Cmt Y Affiliate Manager Flag",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "YES_NO",
             .AccessModifier = AccessModifiers.Private,
             .DefaultValue = False
             }

            oSchema.Add(DRATATIXAffiliateManagerFlag)

            ' This is the only property given a KeyPosition, so the key is this single column. Its
            ' allowed values run from 0 to 999999999999, and Fill(Long) filters on this Name.
            Dim CustomerRelationshipId = New LongValuePropertyInfo With {
             .Name = "CustomerRelationshipId",
             .ColumnName = "CUS_RELATIONSHIP_ID",
             .Type = GetType(System.Int64),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Relationship ID",
             .IsValueType = True,
             .IsRequired = True,
             .KeyPosition = 1,
             .PropertySequenceNumber = 1,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "NUMERIC_ID",
             .AccessModifier = AccessModifiers.Private,
             .MinValue = 0,
             .MaxValue = 999999999999
             }

            oSchema.Add(CustomerRelationshipId)

            ' MaxLength comes from the cached CUS / CUSTOMER_ID_LENGTH application parameter,
            ' fetched with a new BusinessContext each time this schema is built. It is not a fixed
            ' number, and RelatedMasterCustomerId takes the same value.
            Dim MasterCustomerId = New StringValuePropertyInfo With {
             .Name = "MasterCustomerId",
             .ColumnName = "MASTER_CUSTOMER_ID",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Customer ID",
             .IsValueType = True,
             .IsRequired = True,
             .PropertySequenceNumber = 2,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "CUSTOMER_ID",
             .AccessModifier = AccessModifiers.Private,
             .MinLength = 0,
             .MaxLength = CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
             }
            ' The identifying columns (this one, SubCustomerId, the two related IDs and
            ' RelatedName) are all flagged IsReadOnly.OnUpdate.
            MasterCustomerId.IsReadOnly.OnUpdate = True

            oSchema.Add(MasterCustomerId)

            ' Allowed values are 0 through 999. RelatedSubCustomerId uses the same range.
            Dim SubCustomerId = New IntegerValuePropertyInfo With {
             .Name = "SubCustomerId",
             .ColumnName = "SUB_CUSTOMER_ID",
             .Type = GetType(System.Int32),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Sub ID",
             .IsValueType = True,
             .IsRequired = True,
             .PropertySequenceNumber = 3,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "SUB_SEQUENCE",
             .AccessModifier = AccessModifiers.Private,
             .MinValue = 0,
             .MaxValue = 999
             }
            SubCustomerId.IsReadOnly.OnUpdate = True

            oSchema.Add(SubCustomerId)

            ' Unlike MasterCustomerId, this is not IsRequired. Its sequence number is 5, because
            ' PropertySequenceNumber follows its own order, not the order of declaration:
            ' RelatedName below has 4.
            Dim RelatedMasterCustomerId = New StringValuePropertyInfo With {
             .Name = "RelatedMasterCustomerId",
             .ColumnName = "RELATED_MASTER_CUSTOMER_ID",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Related Customer ID",
             .IsValueType = True,
             .PropertySequenceNumber = 5,
             .IsAvailableforAdvancedSearch = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "CUSTOMER_ID",
             .AccessModifier = AccessModifiers.Private,
             .MinLength = 0,
             .MaxLength = CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
             }
            RelatedMasterCustomerId.IsReadOnly.OnUpdate = True

            oSchema.Add(RelatedMasterCustomerId)

            Dim RelatedSubCustomerId = New IntegerValuePropertyInfo With {
             .Name = "RelatedSubCustomerId",
             .ColumnName = "RELATED_SUB_CUSTOMER_ID",
             .Type = GetType(System.Int32),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Sub ID",
             .IsValueType = True,
             .PropertySequenceNumber = 6,
             .IsAvailableforAdvancedSearch = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "SUB_SEQUENCE",
             .AccessModifier = AccessModifiers.Private,
             .MinValue = 0,
             .MaxValue = 999
             }
            RelatedSubCustomerId.IsReadOnly.OnUpdate = True

            oSchema.Add(RelatedSubCustomerId)

            ' Required, at most 80 characters, sequence number 4.
            Dim RelatedName = New StringValuePropertyInfo With {
             .Name = "RelatedName",
             .ColumnName = "RELATED_NAME",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Related Customer",
             .IsValueType = True,
             .IsRequired = True,
             .PropertySequenceNumber = 4,
             .IsAvailableforAdvancedSearch = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "FULL_NAME",
             .AccessModifier = AccessModifiers.Private,
             .MinLength = 0,
             .MaxLength = 80
             }
            RelatedName.IsReadOnly.OnUpdate = True

            oSchema.Add(RelatedName)

            ' Required, but DefaultValue 0 means a new item starts with a value. The range is the
            ' same as CustomerRelationshipId.
            Dim ReciprocalId = New LongValuePropertyInfo With {
             .Name = "ReciprocalId",
             .ColumnName = "RECIPROCAL_ID",
             .Type = GetType(System.Int64),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Reciprocal ID",
             .IsValueType = True,
             .IsRequired = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "NUMERIC_ID",
             .AccessModifier = AccessModifiers.Private,
             .DefaultValue = 0,
             .MinValue = 0,
             .MaxValue = 999999999999
             }

            oSchema.Add(ReciprocalId)

            ' The default is evaluated once, while this schema is built. It is the server's date
            ' at that moment, with the time part dropped by .Date.
            Dim BeginDate = New DateValuePropertyInfo With {
             .Name = "BeginDate",
             .ColumnName = "BEGIN_DATE",
             .Type = GetType(System.DateTime),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Begin Date",
             .IsValueType = True,
             .IsRequired = True,
             .IsAvailableforAdvancedSearch = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "datetime",
             .AccessModifier = AccessModifiers.Private,
             .DefaultValue = [Global].App.ServerDateTime.Date
             }

            oSchema.Add(BeginDate)

            ' Optional and without a default, unlike BeginDate.
            Dim EndDate = New DateValuePropertyInfo With {
             .Name = "EndDate",
             .ColumnName = "END_DATE",
             .Type = GetType(System.DateTime),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "End Date",
             .IsValueType = True,
             .IsAvailableforAdvancedSearch = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "datetime",
             .AccessModifier = AccessModifiers.Private
             }

            oSchema.Add(EndDate)

            ' PrimaryEmployerFlag, FullTimeFlag, PrimaryContactFlag and ActiveFlag are optional
            ' YES_NO Booleans with no DefaultValue.
            Dim PrimaryEmployerFlag = New BooleanValuePropertyInfo With {
             .Name = "PrimaryEmployerFlag",
             .ColumnName = "PRIMARY_EMPLOYER_FLAG",
             .Type = GetType(System.Boolean),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Primary Employer",
             .IsValueType = True,
             .IsAvailableforAdvancedSearch = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "YES_NO",
             .AccessModifier = AccessModifiers.Private
             }

            oSchema.Add(PrimaryEmployerFlag)

            Dim FullTimeFlag = New BooleanValuePropertyInfo With {
             .Name = "FullTimeFlag",
             .ColumnName = "FULL_TIME_FLAG",
             .Type = GetType(System.Boolean),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Full Time",
             .IsValueType = True,
             .IsAvailableforAdvancedSearch = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "YES_NO",
             .AccessModifier = AccessModifiers.Private
             }

            oSchema.Add(FullTimeFlag)

            ' Limited to 80 characters like RelatedName, but it sets no MinLength and is not
            ' required.
            Dim SupervisorName = New StringValuePropertyInfo With {
             .Name = "SupervisorName",
             .ColumnName = "SUPERVISOR_NAME",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Supervisor",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "FULL_NAME",
             .AccessModifier = AccessModifiers.Private,
             .MaxLength = 80
             }

            oSchema.Add(SupervisorName)

            Dim PrimaryContactFlag = New BooleanValuePropertyInfo With {
             .Name = "PrimaryContactFlag",
             .ColumnName = "PRIMARY_CONTACT_FLAG",
             .Type = GetType(System.Boolean),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Primary Contact",
             .IsValueType = True,
             .IsAvailableforAdvancedSearch = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "YES_NO",
             .AccessModifier = AccessModifiers.Private
             }

            oSchema.Add(PrimaryContactFlag)

            ' Of the four audit columns (ADDOPER, ADDDATE, MODOPER, MODDATE), only AddedBy is
            ' marked IsRequired. Both user columns allow 20 characters.
            Dim AddedBy = New StringValuePropertyInfo With {
             .Name = "AddedBy",
             .ColumnName = "ADDOPER",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Added by",
             .IsValueType = True,
             .IsRequired = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "USER_ID",
             .AccessModifier = AccessModifiers.Private,
             .MaxLength = 20
             }

            oSchema.Add(AddedBy)

            Dim AddedOn = New DateValuePropertyInfo With {
             .Name = "AddedOn",
             .ColumnName = "ADDDATE",
             .Type = GetType(System.DateTime),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Added on",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "datetime",
             .AccessModifier = AccessModifiers.Private
             }

            oSchema.Add(AddedOn)

            Dim ChangedBy = New StringValuePropertyInfo With {
             .Name = "ChangedBy",
             .ColumnName = "MODOPER",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Modified by",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "USER_ID",
             .AccessModifier = AccessModifiers.Private,
             .MaxLength = 20
             }

            oSchema.Add(ChangedBy)

            Dim ChangedOn = New DateValuePropertyInfo With {
             .Name = "ChangedOn",
             .ColumnName = "MODDATE",
             .Type = GetType(System.DateTime),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Modified on",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "datetime",
             .AccessModifier = AccessModifiers.Private
             }

            oSchema.Add(ChangedOn)

            ' Uses the same 0 to 999999999999 range as the numeric IDs, but with its own TypeRef.
            Dim ConcurrencyId = New LongValuePropertyInfo With {
             .Name = "ConcurrencyId",
             .ColumnName = "CONCURRENCY_ID",
             .Type = GetType(System.Int64),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Concurrency ID",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "CONCURRENCY_ID",
             .AccessModifier = AccessModifiers.Private,
             .MinValue = 0,
             .MaxValue = 999999999999
             }

            oSchema.Add(ConcurrencyId)

            ' Limited to 255 characters, the longest text limit in this schema.
            Dim Comments = New StringValuePropertyInfo With {
             .Name = "Comments",
             .ColumnName = "COMMENTS",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Comments",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "COMMENTS_MEDIUM",
             .AccessModifier = AccessModifiers.Private,
             .MaxLength = 255
             }

            oSchema.Add(Comments)

            ' The caption "Current" differs from the property name, so screens show that label for
            ' ActiveFlag.
            Dim ActiveFlag = New BooleanValuePropertyInfo With {
             .Name = "ActiveFlag",
             .ColumnName = "ACTIVE_FLAG",
             .Type = GetType(System.Boolean),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Current",
             .IsValueType = True,
             .IsNumberGeneratedUpfront = False,
             .Unicode = False,
             .TypeRef = "YES_NO",
             .AccessModifier = AccessModifiers.Private
             }

            oSchema.Add(ActiveFlag)

            ' The code lookups form a chain. RelationshipType is filtered by RecordType,
            ' RelationshipCode by RelationshipType, and ReciprocalCode by both RelationshipCode
            ' and RelationshipType. Changing a value early in the chain therefore narrows the
            ' lists after it.
            Dim RelationshipType = New CodePropertyInfo With {
             .LookupType = LookupEnums.LookupConfigType.FilteredList,
             .LookupName = "CustomerRelationshipTypeListLookup",
             .Name = "RelationshipType",
             .ColumnName = "RELATIONSHIP_TYPE",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
             .Caption = "Relationship Type",
             .IsValueType = True,
             .IsRequired = True,
             .PropertySequenceNumber = 7,
             .IsAvailableforAdvancedSearch = True,
             .Unicode = False,
             .TypeRef = "CODE_TYPE",
             .AccessModifier = AccessModifiers.Private
             }
            ' In this schema, the CodeParameter pairs passed True name another property whose
            ' value fills the parameter, while the pairs passed False carry literal values. Here
            ' RECORD_TYPE is taken from RecordType, which has no column.
            RelationshipType.Parameters.Add(New CodeParameter("RECORD_TYPE", "RecordType", True))
            oSchema.Add(RelationshipType)

            Dim RelationshipCode = New CodePropertyInfo With {
             .LookupType = LookupEnums.LookupConfigType.FilteredList,
             .LookupName = "CustomerRelationshipCodeListLookup",
             .Name = "RelationshipCode",
             .ColumnName = "RELATIONSHIP_CODE",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
             .Caption = "Relationship",
             .IsValueType = True,
             .IsRequired = True,
             .PropertySequenceNumber = 8,
             .IsAvailableforAdvancedSearch = True,
             .Unicode = False,
             .TypeRef = "CODE_CODE",
             .AccessModifier = AccessModifiers.Private
             }
            ' The parameter name matches RelationshipType's column, and its value comes from that
            ' property.
            RelationshipCode.Parameters.Add(New CodeParameter("RELATIONSHIP_TYPE", "RelationshipType", True))
            oSchema.Add(RelationshipCode)

            Dim ReciprocalCode = New CodePropertyInfo With {
             .LookupType = LookupEnums.LookupConfigType.FilteredList,
             .LookupName = "RelationshipReciprocalCodeListLookup",
             .Name = "ReciprocalCode",
             .ColumnName = "RECIPROCAL_CODE",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
             .Caption = "Reciprocal",
             .IsValueType = True,
             .IsRequired = True,
             .PropertySequenceNumber = 9,
             .IsAvailableforAdvancedSearch = True,
             .Unicode = False,
             .TypeRef = "CODE_CODE",
             .AccessModifier = AccessModifiers.Private
             }
            ' Two parameters are added, so the reciprocal list depends on both the chosen code and
            ' its type.
            ReciprocalCode.Parameters.Add(New CodeParameter("RELATIONSHIP_CODE", "RelationshipCode", True))
            ReciprocalCode.Parameters.Add(New CodeParameter("RELATIONSHIP_TYPE", "RelationshipType", True))
            oSchema.Add(ReciprocalCode)

            Dim JobFunctionCode = New CodePropertyInfo With {
             .LookupType = LookupEnums.LookupConfigType.AppCode,
             .LookupName = "AppCodeLookup",
             .Name = "JobFunctionCode",
             .ColumnName = "JOB_FUNCTION_CODE",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
             .Caption = "Job Function",
             .IsValueType = True,
             .IsAvailableforAdvancedSearch = True,
             .Unicode = False,
             .TypeRef = "CODE_CODE",
             .AccessModifier = AccessModifiers.Private
             }
            ' Unlike the filtered lookups above, this one uses AppCode with fixed values:
            ' subsystem CUS and type JOB_FUNCTION. It does not depend on any other property.
            JobFunctionCode.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
            JobFunctionCode.Parameters.Add(New CodeParameter("Type", "JOB_FUNCTION", False))
            oSchema.Add(JobFunctionCode)

            ' DRATATIXAge, ConsitituentName and RecordType have no ColumnName, so none of them maps to
            ' a CUS_RELATIONSHIP column.
            Dim DRATATIXAge = New StringValuePropertyInfo With {
             .Name = "DRATATIXAge",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Age",
             .IsValueType = True,
             .AccessModifier = AccessModifiers.Private
             }

            oSchema.Add(DRATATIXAge)

            ' The only property here with no Caption.
            Dim ConsitituentName = New StringValuePropertyInfo With {
             .Name = "ConsitituentName",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .IsValueType = True,
             .AccessModifier = AccessModifiers.Private
             }

            oSchema.Add(ConsitituentName)

            ' Besides being a plain value, this property feeds the RECORD_TYPE parameter of the
            ' RelationshipType lookup.
            Dim RecordType = New StringValuePropertyInfo With {
             .Name = "RecordType",
             .Type = GetType(System.String),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
             .Caption = "Customer Record Type",
             .IsValueType = True,
             .AccessModifier = AccessModifiers.Private
             }

            oSchema.Add(RecordType)

            ' Links each item to at most one Customer (MinOccurs 0, MaxOccurs 1) in the Customers
            ' collection. The relationship type is Prerequisite.
            Dim Customer = New ListPropertyInfo With {
             .Name = "Customer",
             .Type = GetType(Milerel.API.Generated.CustomerInfo.Customer),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List,
             .IsValueType = False,
             .AccessModifier = AccessModifiers.Private
             }

            Customer.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
            Customer.Relationship.MinOccurs = 0
            Customer.Relationship.MaxOccurs = 1
            Customer.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
            ' Each pair maps a property of this item to a Customer property and uses Copy
            ' propagation. The True flag is passed to both pairs.
            Customer.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            Customer.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            oSchema.Add(Customer)

            ' Targets the same Customers collection as Customer, but the source properties are the
            ' Related columns. One record can therefore navigate to both ends of the relationship.
            Dim RelatedCustomer = New ListPropertyInfo With {
             .Name = "RelatedCustomer",
             .Type = GetType(Milerel.API.Generated.CustomerInfo.Customer),
             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List,
             .IsValueType = False,
             .AccessModifier = AccessModifiers.Private
             }

            RelatedCustomer.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
            RelatedCustomer.Relationship.MinOccurs = 0
            RelatedCustomer.Relationship.MaxOccurs = 1
            RelatedCustomer.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
            ' RelatedSubCustomerId and RelatedMasterCustomerId are paired with the Customer's
            ' SubCustomerId and MasterCustomerId.
            RelatedCustomer.Relationship.Add(New RelationshipPair("RelatedSubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            RelatedCustomer.Relationship.Add(New RelationshipPair("RelatedMasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            oSchema.Add(RelatedCustomer)

            ' The schema is registered only after every property has been added.
            Me.Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

#Region " Serialization "

        ''' <summary>
        ''' Exposes the list of properties for data binding.
        ''' </summary>
        ''' <returns>PropertyDescriptorCollection</returns>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Resolves the runtime item type in the same way as InitializeClass. FlattenHierarchy
            ' together with Static lets GetMethod find a public shared PropertyDescriptors
            ' declared on a base class of that type.
            Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerRelationship))
            Dim objInfo As Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)

            ' When no such method exists, TypeDescriptor reflects the properties of the resolved
            ' type. Otherwise the method is invoked with no instance and no arguments, so it must
            ' be parameterless.
            If objInfo Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
            Else
                Return CType(objInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region


#Region " Save Overrides "

        'NOTE: I addeed the virtual keyword to make this overridable
        ' This was required because all the code from the base classes validateNewOrModifiedItems 
        ' was such that you could really only enhance/change the generated code once
        ' because you ended up duplicating code - one set from the base classes the
        ' the other set in the generated classes.
        ' Therefore, I'm overriding the base classes to throw an exception if you call
        ' the base class from the generated layer.  You can now override that method in its entirety
        ' at the enhanced layer and to set the returned value from true/false 
        ' without executing the base class to do so.
        ' This should help to clean up constantly changing diffs and so forth
        Public Overridable Function ValidateNewOrModifiedItems() As Boolean
            ' Every call that reaches this implementation throws NotImplementedException. A
            ' Boolean result comes only from an override in a derived class.
            Throw New NotImplementedException(" ValidateNewOrModifiedItems is not implemeted in the generated layer.  Please use the base layer method.")

        End Function

#End Region


    End Class
End Namespace
