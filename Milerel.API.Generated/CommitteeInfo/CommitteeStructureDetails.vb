' Provides a typed collection of committee structure detail entries on top of
' BusinessObjectCollection, backed by the COM_COMMITTEE_STRUCT_DTL table. InitializeClass names
' the collection and resolves its collection and item types through [Global].App. InitializeSchema
' then builds the single Schema that maps each property to a column, code lookup or related
' object. The public members forward to the base class and cast the results back to the committee
' types. Find and FindAll call Expand first and test the predicate against the collection it
' returns, and Fill by id resets the filter before adding its one condition.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.API.Generated.CustomerInfo
Imports TIMSS
Imports TIMSS.Enumerations

Namespace CommitteeInfo
    ''' <summary>
    ''' Collection class for CommitteeStructureDetail
    ''' </summary>
    <Serializable(), DescriptionAttribute("CommitteeStructureDetails"), Bindable(True), ListBindable(True)>
    Public Class CommitteeStructureDetails : Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of this class. The methods below write Debug
        ''' entries to it on entry and, for the initialization methods, on exit.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"
        ''' <summary>
        ''' Default constructor
        ''' This constructor is used by the framework and should not be used by applicaiton code
        ''' Instead, use a constructor with more parameters
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Forwards straight to the base default constructor and does no setup of its own.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' This constructor creates a standalone entity object.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' The user, organization and organization unit identifiers are passed unchanged to the
            ' base constructor.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' This overload is used when instantiating a new "empty" object
        ''' </summary>
        ''' <param name="Name">Name by with the entity will be known within a collection or by a parent object</param>
        ''' <param name="ParentObject">Refrence to the parent object or collection in which this entity is contained</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' The name and parent reference are handed to the base constructor without any checks.
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' This is the standard deserialization constructor signature that .NET uses for types
        ''' marked Serializable and implementing ISerializable. It forwards the serialized data to
        ''' the base class, which restores the state.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "InitializeClass"
        ''' <summary>Instance initialization method. Called from parent object's InitializeChildren method.</summary>
        ''' <remarks>Override and build the Child collection in the parent object. The InitializeChildren
        ''' of the parent object should call each of its own childrens' InitializeClass method.
        ''' </remarks>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name that was already assigned is kept. The
            ' default matches the collection's own class name.
            If Me.Name.Length = 0 Then Me.Name = "CommitteeStructureDetails"

            ' The namespace is set before the type resolution below, and nothing else in this
            ' method depends on it.
            Me.MilerelNamespace = Enumerations.NamespaceEnum.ApplicationInfo
            ' _List keeps the declared collection type, while _ListType receives whatever
            ' [Global].App.GetAPITypeForInterface returns for it. InitializeSchema later reads
            ' _List.FullName as its default schema name.
            Me._List = GetType(Generated.CommitteeInfo.CommitteeStructureDetails)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            ' The item types are resolved the same way as the list types: _Item keeps the declared
            ' type and _ItemType the type returned by [Global].App. PropertyDescriptors performs
            ' the same resolution independently.
            Me._Item = GetType(Generated.CommitteeInfo.CommitteeStructureDetail)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region

#Region "Public Properties"
        ''' <summary>
        ''' An index outside 0 to Count - 1 returns Nothing instead of throwing. For example, with
        ''' Count = 3, both -1 and 3 give Nothing and 2 gives the last item. If an element in range
        ''' is not a CommitteeStructureDetail, CType raises InvalidCastException.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CommitteeStructureDetail
            Get
                If (nIndex >= 0) And ((nIndex < Me.Count)) Then
                    Return CType(MyBase.Item(nIndex), CommitteeStructureDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region "Public Methods"
        ''' <summary>
        ''' A null predicate is rejected before Expand runs, so no expansion work happens on bad
        ''' input. The result is the first matching entry in the order Expand yields them, or
        ''' Nothing when nothing matches.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of CommitteeStructureDetail)) As CommitteeStructureDetail
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CommitteeStructureDetail))")

            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")

            Dim rc As CommitteeStructureDetails = Me.Expand
            ' Each element is converted to CommitteeStructureDetail as it is passed to Match. An
            ' element of another type therefore raises InvalidCastException rather than being
            ' skipped.
            Return (From obj As BusinessObject In rc Where Match(obj) Select CType(obj, CommitteeStructureDetail)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Follows the same checks and steps as Find but gathers every match. When nothing matches,
        ''' it returns an empty List rather than Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of CommitteeStructureDetail)) As List(Of CommitteeStructureDetail)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CommitteeStructureDetail))")

            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")

            Dim rc As CommitteeStructureDetails = Me.Expand
            Return (From obj As BusinessObject In rc Where Match(obj) Select CType(obj, CommitteeStructureDetail)).ToList
        End Function

        ''' <summary>
        ''' Each Expand overload hides the base method with the same signature and casts the base
        ''' result with CType. A base result of any other type therefore raises
        ''' InvalidCastException.
        ''' </summary>
        Public Overloads Function Expand() As CommitteeStructureDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), CommitteeStructureDetails)
        End Function

        ''' <summary>
        ''' The filter is handed to the base Expand unchanged, and this method does no null check on
        ''' it.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As CommitteeStructureDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CommitteeStructureDetails)
        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged, so its meaning is whatever the base Expand
        ''' gives it.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CommitteeStructureDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), CommitteeStructureDetails)
        End Function

        ''' <summary>
        ''' Resetting the filter before adding the id condition matters. Without the reset,
        ''' conditions left from an earlier Fill or Expand would be combined with it.
        ''' CommitteeStructureDetailId is the only property in the schema with a KeyPosition, so
        ''' this filter targets a single entry.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CommitteeStructureDetailId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CommitteeStructureDetailId As Long)")
            Me.Filter.Reset()
            Me.Filter.Add("CommitteeStructureDetailId", CommitteeStructureDetailId)
            ' The parameterless base Fill runs after the filter has been rebuilt.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' The return value is Count - 1, computed after the base add. For example, with 4 items
        ''' already present it returns 4. That number is the new item's index only when the base add
        ''' appends to the end.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As CommitteeStructureDetail) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommitteeInfo.CommitteeStructureDetail)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base Add creates the new entry. DirectCast throws InvalidCastException if the
        ''' created object is not a CommitteeStructureDetail.
        ''' </summary>
        Public Overridable Overloads Function [Add]() As CommitteeStructureDetail
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), CommitteeStructureDetail)
        End Function

        ''' <summary>
        ''' Forwards to the base Remove with no extra checks.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CommitteeStructureDetail)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommitteeInfo.CommitteeStructureDetail)")
            MyBase.Remove(Item)
        End Sub

#End Region

#Region "Schema Definition"
        ''' <summary>
        ''' Builds one Schema and registers it only at the end. A non-empty strFullName or
        ''' strItemCaption overrides the defaults, while Nothing or an empty string falls back. The
        ''' name fallback reads _List, so InitializeClass must have set _List before this runs.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim so As New Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                so.Name = strFullName
            Else
                so.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                so.ItemCaption = strItemCaption
            Else
                so.ItemCaption = "Committee Structure Detail"
            End If
            ' Every property below that sets a ColumnName refers to a column of this table.
            so.TableName = "COM_COMMITTEE_STRUCT_DTL"
            so.UsePrimarySearchGroup = True

            so.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' The declarations cover 15 plain column properties, 6 code-lookup columns, 2 value
            ' properties without a column, and 4 related-object lists. Each info object is filled
            ' in a With block and then added to the schema, so the order of the so.Add calls is
            ' the order of the properties in the schema.
            Dim pi As StringValuePropertyInfo
            Dim pi1 As DateValuePropertyInfo
            Dim pi2 As DateValuePropertyInfo
            Dim pi3 As StringValuePropertyInfo
            Dim pi4 As DateValuePropertyInfo
            Dim pi5 As StringValuePropertyInfo
            Dim pi6 As StringValuePropertyInfo
            Dim pi7 As LongValuePropertyInfo
            Dim pi8 As IntegerValuePropertyInfo
            Dim pi9 As LongValuePropertyInfo
            Dim pi10 As LongValuePropertyInfo
            Dim pi11 As StringValuePropertyInfo
            Dim pi12 As IntegerValuePropertyInfo
            Dim pi13 As StringValuePropertyInfo
            Dim pi14 As IntegerValuePropertyInfo
            Dim cpi As CodePropertyInfo
            Dim cpi1 As CodePropertyInfo
            Dim cpi2 As CodePropertyInfo
            Dim cpi3 As CodePropertyInfo
            Dim cpi4 As CodePropertyInfo
            Dim cpi5 As CodePropertyInfo
            Dim pi15 As IntegerValuePropertyInfo
            Dim pi16 As ObjectValuePropertyInfo
            Dim pi17 As ListPropertyInfo
            Dim pi18 As ListPropertyInfo
            Dim pi19 As ListPropertyInfo
            Dim pi20 As ListPropertyInfo

            ' AddedBy is required and limited to 20 characters. ChangedBy below shares the same
            ' TypeRef and length but is not required.
            pi = New StringValuePropertyInfo()
            With pi
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            so.Add(pi)

            pi1 = New DateValuePropertyInfo()
            With pi1
                ' AddedOn sets no IsRequired, unlike AddedBy.
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            so.Add(pi1)

            pi2 = New DateValuePropertyInfo()
            With pi2
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType(Date)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                ' Setting IsReadOnly.OnUpdate lets BeginDate be given on insert but not changed on
                ' update. BeginDate is also one of the three join fields to
                ' CommitteeStructureMaster.
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            so.Add(pi2)

            pi3 = New StringValuePropertyInfo()
            With pi3
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            so.Add(pi3)

            pi4 = New DateValuePropertyInfo()
            With pi4
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            so.Add(pi4)

            pi5 = New StringValuePropertyInfo()
            With pi5
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Comments allows up to 2000 characters, the largest MaxLength in this schema.
                .MaxLength = 2000
            End With
            so.Add(pi5)

            pi6 = New StringValuePropertyInfo()
            With pi6
                .Name = "CommitteeMasterCustomer"
                .ColumnName = "COMMITTEE_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Committee"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' This MaxLength is read from the cached application parameter CUS /
                ' CUSTOMER_ID_LENGTH, using a new BusinessContext, each time the schema is built.
                ' ParameterValue is converted implicitly, so a non-numeric value fails here. The
                ' same lookup is repeated for the representing and source committee customer
                ' columns, so all three share one limit.
                .MaxLength = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            so.Add(pi6)

            pi7 = New LongValuePropertyInfo()
            With pi7
                .Name = "CommitteeStructureDetailId"
                .ColumnName = "COM_COMMITTEE_STRUCT_DTL_ID"
                .Type = GetType(Long)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Committee Structure Detail Id"
                ' The id is the only property here that is both auto-numbered and generated
                ' upfront. It is also the key, at position 1, and cannot change on update. Its
                ' range of 0 to 999999999999 allows up to twelve digits.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            so.Add(pi7)

            pi8 = New IntegerValuePropertyInfo()
            With pi8
                .Name = "CommitteeSubCustomer"
                .ColumnName = "COMMITTEE_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                ' CommitteeSubCustomer is required and fixed after insert, like
                ' CommitteeMasterCustomer. Both are join fields to CommitteeStructureMaster and to
                ' CommitteeCustomer.
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' Every sub-customer column in this schema uses 0 to 999, that is, at most three
                ' digits.
                .MaxValue = 999
            End With
            so.Add(pi8)

            pi9 = New LongValuePropertyInfo()
            With pi9
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                ' ConcurrencyId has the same 0 to 999999999999 range as the id but is neither
                ' required nor generated upfront.
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            so.Add(pi9)

            pi10 = New LongValuePropertyInfo()
            With pi10
                .Name = "NumberOfMembers"
                .ColumnName = "NO_OF_MEMBERS"
                ' The type is Long but the TypeRef is "int". The column is required, with values
                ' limited to 0 to 9999.
                .Type = GetType(Long)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Max Allowed"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 9999
            End With
            so.Add(pi10)

            pi11 = New StringValuePropertyInfo()
            With pi11
                .Name = "RepresentingMasterCustomer"
                .ColumnName = "REPRESENTING_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Representing"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Uses the same cached CUSTOMER_ID_LENGTH lookup as CommitteeMasterCustomer. This
                ' column is optional and can change on update.
                .MaxLength = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            so.Add(pi11)

            pi12 = New IntegerValuePropertyInfo()
            With pi12
                .Name = "RepresentingSubCustomer"
                .ColumnName = "REPRESENTING_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                ' Three sub-customer properties all carry the caption "Sub ID", so the caption
                ' alone does not tell them apart.
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            so.Add(pi12)

            pi13 = New StringValuePropertyInfo()
            With pi13
                .Name = "SourceCommitteeMasterCustomer"
                .ColumnName = "SOURCE_COMMITTEE_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Source Committee"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Uses the same cached CUSTOMER_ID_LENGTH lookup, which gives this third
                ' customer-ID column the same limit as the other two.
                .MaxLength = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            so.Add(pi13)

            pi14 = New IntegerValuePropertyInfo()
            With pi14
                .Name = "SourceCommitteeSubCustomer"
                .ColumnName = "SOURCE_COMMITTEE_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            so.Add(pi14)

            cpi = New CodePropertyInfo()
            With cpi
                ' PositionCode is validated through AppCodeLookup, narrowed to subsystem COM and
                ' type POSITION by the parameters below. It is required and cannot change after
                ' insert.
                .LookupType = LookupEnums.LookupConfigType.FromLookupDefinition
                .LookupName = "AppCodeLookup"
                .Name = "PositionCode"
                .ColumnName = "POSITION_CODE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Position"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' These two CodeParameters select the code table the lookup reads from. Changing
                ' either one changes which codes are accepted.
                .Parameters.Add(New CodeParameter("Subsystem", "COM", False))
                .Parameters.Add(New CodeParameter("Type", "POSITION", False))
            End With
            so.Add(cpi)

            cpi1 = New CodePropertyInfo()
            With cpi1
                .LookupType = LookupEnums.LookupConfigType.FromLookupDefinition
                ' PositionSubCode uses AppSubcodeLookup without adding any parameters, and it is
                ' optional.
                .LookupName = "AppSubcodeLookup"
                .Name = "PositionSubCode"
                .ColumnName = "POSITION_SUBCODE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Position Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            so.Add(cpi1)

            cpi2 = New CodePropertyInfo()
            With cpi2
                .LookupType = LookupEnums.LookupConfigType.FromLookupDefinition
                ' SourcePositionCode uses AppCodeLookup like PositionCode, but no Subsystem or
                ' Type parameters are added to it.
                .LookupName = "AppCodeLookup"
                .Name = "SourcePositionCode"
                .ColumnName = "SOURCE_POSITION_CODE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Source Position"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            so.Add(cpi2)

            cpi3 = New CodePropertyInfo()
            With cpi3
                .LookupType = LookupEnums.LookupConfigType.FromLookupDefinition
                ' SourcePositionSubCode uses AppSubcodeLookup without parameters, the same setup
                ' as PositionSubCode.
                .LookupName = "AppSubcodeLookup"
                .Name = "SourcePositionSubCode"
                .ColumnName = "SOURCE_POSITION_SUBCODE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Committee Position Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            so.Add(cpi3)

            cpi4 = New CodePropertyInfo()
            With cpi4
                .LookupType = LookupEnums.LookupConfigType.FromLookupDefinition
                .LookupName = "AppCodeLookup"
                .Name = "TermCode"
                .ColumnName = "TERM_CODE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Term"
                .IsValueType = True
                ' TermCode is required but not read-only on update, so the term can change after
                ' insert. Its lookup is narrowed to COM / TERM.
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "COM", False))
                .Parameters.Add(New CodeParameter("Type", "TERM", False))
            End With
            so.Add(cpi4)

            cpi5 = New CodePropertyInfo()
            With cpi5
                .LookupType = LookupEnums.LookupConfigType.FromLookupDefinition
                .LookupName = "AppCodeLookup"
                .Name = "VotingStatusCode"
                .ColumnName = "VOTING_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Voting Status"
                .IsValueType = True
                ' VotingStatusCode is required and updatable, with its lookup narrowed to COM /
                ' VOTING_STATUS.
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "COM", False))
                .Parameters.Add(New CodeParameter("Type", "VOTING_STATUS", False))
            End With
            so.Add(cpi5)

            pi15 = New IntegerValuePropertyInfo()
            With pi15
                ' This property sets no ColumnName, TypeRef or IsRequired, unlike the table-backed
                ' properties above.
                .Name = "CurrentCommitteeMemberCountForPosition"
                .Type = GetType(Integer)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Current Member Count"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            so.Add(pi15)

            pi16 = New ObjectValuePropertyInfo()
            With pi16
                .Name = "SourcePositionList"
                ' This property holds an ICodeItemList object and has no ColumnName, like the
                ' member count above.
                .Type = GetType(ICodeItemList)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "SourcePositionList"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            so.Add(pi16)

            pi17 = New ListPropertyInfo()
            With pi17
                .Name = "CommitteeCustomer"
                ' Links to at most one Customer, with MinOccurs 0 and MaxOccurs 1. The join maps
                ' CommitteeSubCustomer to SubCustomerId and CommitteeMasterCustomer to
                ' MasterCustomerId. Both pairs use DoNotCopy, unlike the CommitteeStructureMaster
                ' link, which uses Copy.
                .Type = GetType(Customer)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Committee Customer"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("CommitteeSubCustomer", "SubCustomerId", True, Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("CommitteeMasterCustomer", "MasterCustomerId", True, Enumerations.ValuePropogationFlags.DoNotCopy))
            End With
            so.Add(pi17)

            pi18 = New ListPropertyInfo()
            With pi18
                .Name = "CommitteeStructureMaster"
                .Type = GetType(Generated.CommitteeInfo.CommitteeStructureMaster)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Committee Structure Master"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Generated.CommitteeInfo.CommitteeStructureMasters)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.OneToOne
                ' The master is matched on three fields: BeginDate, CommitteeMasterCustomer and
                ' CommitteeSubCustomer. All three pairs use the Copy flag. Each of these fields is
                ' also required and read-only on update in this schema.
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("BeginDate", "BeginDate", True, Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("CommitteeMasterCustomer", "CommitteeMasterCustomer", True, Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("CommitteeSubCustomer", "CommitteeSubCustomer", True, Enumerations.ValuePropogationFlags.Copy))
            End With
            so.Add(pi18)

            pi19 = New ListPropertyInfo()
            With pi19
                .Name = "RepresentingCustomer"
                ' Follows the same pattern as CommitteeCustomer but joins through
                ' RepresentingSubCustomer and RepresentingMasterCustomer. Both of those columns
                ' are optional, so the zero-or-one relationship fits entries that have no
                ' representing customer.
                .Type = GetType(Customer)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Representing Customer"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("RepresentingSubCustomer", "SubCustomerId", True, Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("RepresentingMasterCustomer", "MasterCustomerId", True, Enumerations.ValuePropogationFlags.DoNotCopy))
            End With
            so.Add(pi19)

            pi20 = New ListPropertyInfo()
            With pi20
                .Name = "SourceCommitteeCustomer"
                ' Joins through SourceCommitteeSubCustomer and SourceCommitteeMasterCustomer to at
                ' most one Customer, with DoNotCopy on both pairs.
                .Type = GetType(Customer)
                .PropertyType = Enumerations.PropertyTypeEnum.List
                .Caption = "Source Committee Customer"
                .IsValueType = False
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New RelationshipPair("SourceCommitteeSubCustomer", "SubCustomerId", True, Enumerations.ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("SourceCommitteeMasterCustomer", "MasterCustomerId", True, Enumerations.ValuePropogationFlags.DoNotCopy))
            End With
            so.Add(pi20)

            ' The schema is added only after all properties are in place, so anything reading
            ' Schemas sees the complete definition.
            Me.Schemas.Add(so)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            'Build Property Descriptor Collection using this structure
            Dim itemType As System.Type = [Global].App.GetAPITypeForInterface(GetType(Generated.CommitteeInfo.CommitteeStructureDetail))
            ' Looks for a public static PropertyDescriptors method on the resolved item type.
            ' FlattenHierarchy makes the search include static methods inherited from its base
            ' types. When no such method exists, the code falls back to the ordinary
            ' TypeDescriptor properties of that type.
            Dim method As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            If (method Is Nothing) Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
            Else
                ' Passing Nothing twice calls the static method with no instance and no arguments.
                ' The returned Object is implicitly converted to PropertyDescriptorCollection.
                Return method.Invoke(Nothing, Nothing)
            End If
        End Function

#End Region

    End Class
End Namespace
