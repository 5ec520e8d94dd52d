' Holds a strongly typed list of CommitteeMember items on top of BusinessObjectCollection, and
' describes how those items map to the COM_COMMITTEE_MEMBER table. InitializeClass records the
' declared list and item types and the types that [Global].App maps them to. InitializeSchema
' builds one Schema with the table's columns, code lookups and related lists, and registers it in
' Schemas. InitializeSchema falls back to _List.FullName when no name is passed, so in that case
' InitializeClass must already have set _List. Find and FindAll first call Expand and then test
' each item against a predicate. Fill(Long), Add, Remove, the indexer and the Expand overloads
' forward to the base collection and cast the results to the committee types.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Shared
Imports TIMSS.Enumerations
Imports Milerel.Contract

Namespace CommitteeInfo
    ''' <summary>
    ''' Serializable pairs with the SerializationInfo/StreamingContext constructor below, and
    ''' Bindable and ListBindable mark the class for data binding as a list.
    ''' </summary>
    <Serializable(), Description("CommitteeMembers"), Bindable(True), ListBindable(True)> _
    Public Class CommitteeMembers
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One shared logger serves every instance; each member writes a Debug trace through it
        ''' when it runs.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each constructor forwards its arguments to the base unchanged; this class keeps no
        ''' per-instance fields of its own.
        ''' </summary>
        Public Sub New()
            MyBase.new()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization-unit identifiers straight to the base
        ''' collection.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.new(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds a named collection under a parent business object; the name is passed to the
        ''' base, and InitializeClass only replaces a name of length zero.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.new(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the constructor signature the runtime's serialization looks for when rebuilding
        ''' a Serializable object; it only delegates to the base, which restores the state.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            'Any initialization you want to do after a deserialize may go here
        End Sub

        ''' <summary>
        ''' Sets defaults on the base fields that the rest of this class reads: Name,
        ''' MilerelNamespace, _List, _ListType, _Item and _ItemType. An existing non-empty Name is
        ''' kept, and only an empty one becomes "CommitteeMembers".
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Set the default name
            If (Me.Name.Length = 0) Then Me.Name = "CommitteeMembers"

            ' Place Namespace in which Object belongs
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommitteeInfo

            ' Set the Type of this list object
            _List = GetType(CommitteeMembers)
            ' _List keeps the declared type, and _ListType keeps whatever
            ' [Global].App.GetAPITypeForInterface returns for it. InitializeSchema uses
            ' _List.FullName as the default schema name.
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            ' Set the Type of the items returned by this list object
            _Item = GetType(CommitteeMember)
            ' The indexer, Add() and Find/FindAll all DirectCast base items to CommitteeMember.
            ' Any item of a type that cannot be assigned to CommitteeMember makes those casts
            ' throw InvalidCastException.
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows the base Item, so this typed version only applies when the collection is reached
        ''' through a CommitteeMembers reference. An index outside the range returns Nothing instead
        ''' of throwing. For example, with Count = 3, indexes 0 to 2 return items, while -1 or 3
        ''' return Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CommitteeMember
            Get
                ' Both bounds are checked before the base indexer is touched, so the base never
                ' sees an out-of-range index from this property.
                If ((nIndex >= 0) And (nIndex < Count)) Then
                    ' The base item is cast directly, not converted. An item that is not a
                    ' CommitteeMember throws here rather than returning Nothing.
                    Return DirectCast(MyBase.Item(nIndex), CommitteeMember)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Searches the collection returned by Expand, not Me directly, and returns the first item
        ''' in enumeration order for which Match is True. It returns Nothing when no item matches or
        ''' the expanded collection is empty.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of CommitteeMember)) As CommitteeMember
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CommitteeMember))")

            ' The predicate is checked before Expand runs, so a null Match fails at once without
            ' any expand work.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Expand() goes through the shadowing overload below, which casts the base result back
            ' to CommitteeMembers.
            Dim _collection As CommitteeInfo.CommitteeMembers = Me.Expand

            ' Select comes before Where, so each element is cast to CommitteeMember before Match
            ' sees it. The query is deferred and only runs when FirstOrDefault enumerates it.
            Dim result = From obj As BusinessObject In _collection _
                        Select cm = DirectCast(obj, CommitteeMember) _
                        Where Match(cm)

            ' FirstOrDefault stops enumerating at the first match. For a reference type like
            ' CommitteeMember it yields Nothing when there is none.
            Return result.FirstOrDefault
        End Function

        ''' <summary>
        ''' Works like Find but collects every match from the expanded collection. It returns a new
        ''' List, which is empty rather than Nothing when nothing matches.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of CommitteeMember)) As List(Of CommitteeMember)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CommitteeMember))")

            ' As in Find, a null predicate throws before Expand is called.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim _collection As CommitteeInfo.CommitteeMembers = Me.Expand

            ' Each element is cast before the predicate is applied, so a non-CommitteeMember
            ' element throws InvalidCastException during ToList.
            Dim result = From obj As BusinessObject In _collection _
                        Select cm = DirectCast(obj, CommitteeMember) _
                        Where Match(cm)

            ' ToList runs the query once and copies the matching references into a separate List.
            ' Later adds or removes on this collection do not change the returned list, but the
            ' items inside it are the same objects.
            Return result.ToList
        End Function

        ''' <summary>
        ''' Each Expand overload only narrows the base result to CommitteeMembers and logs the call.
        ''' If the base returns an object of another type, DirectCast throws InvalidCastException.
        ''' </summary>
        Public Shadows Function Expand() As CommitteeInfo.CommitteeMembers
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand, CommitteeInfo.CommitteeMembers)
        End Function

        ''' <summary>
        ''' Passes the new filter to the base Expand unchanged; whatever the base does with the
        ''' filter is reflected in the returned collection.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Core.Filter) As CommitteeInfo.CommitteeMembers
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), CommitteeInfo.CommitteeMembers)
        End Function

        ''' <summary>
        ''' The append flag is handed to the base together with the filter; this overload adds
        ''' nothing else.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Core.Filter, ByVal append As Boolean) As CommitteeInfo.CommitteeMembers
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), CommitteeInfo.CommitteeMembers)
        End Function

        ''' <summary>
        ''' Loads rows for one committee member id. The filter is reset, the id is added as the only
        ''' criterion, and the parameterless Fill is called. For example, Fill(42) leaves Filter
        ''' holding only CommitteeMemberId = 42 before loading. CommitteeMemberId is the only
        ''' property given a KeyPosition in the schema.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CommitteeMemberId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal CommitteeMemberId As Long)")
            ' Without the reset, criteria added to Filter earlier would still be present alongside
            ' the id.
            Me.Filter.Reset()
            ' "CommitteeMemberId" must match the Name given to the key property in
            ' InitializeSchema; renaming either one alone breaks this lookup.
            Me.Filter.Add("CommitteeMemberId", CommitteeMemberId)
            ' This class declares no parameterless Fill, so this call resolves to the base Fill,
            ' which uses the Filter prepared above.
            Me.Fill
        End Sub

        ''' <summary>
        ''' Used to add a strongly typed item to this collection
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As CommitteeInfo.CommitteeMember) As Integer
            ' Hands the item to the base Add and then reports Count - 1, the last index, as the
            ' new item's position.
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommitteeInfo.CommitteeMember)")
            MyBase.Add(Item)
            ' With one item already present, adding another gives Count = 2 and a return value of
            ' 1.
            Return Count - 1
        End Function

        ''' <summary>
        ''' Used to add a strongly typed item to this collection
        ''' </summary>
        Public Overridable Shadows Function Add() As CommitteeInfo.CommitteeMember
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates and adds the new item; the result is cast to CommitteeMember for
            ' the caller.
            Return DirectCast(MyBase.Add(), CommitteeInfo.CommitteeMember)
        End Function
   
        ''' <summary>
        ''' Used to Remove a strongly typed item from this collection
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As CommitteeInfo.CommitteeMember)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommitteeInfo.CommitteeMember)")
            ' Forwards the typed item to the base Remove; this method does no extra checks.
            MyBase.Remove(Item)
        End Sub


        ''' <summary>
        ''' Initializes the schema table.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds the single Schema for this collection. It sets the table-level settings, then
            ' adds one property-info object per member in a fixed order, and registers the schema
            ' only at the end.
            _logger.Debug("Entering InitializeSchema")

                ' The schema is a local variable until it is added to Schemas, so an exception
                ' anywhere in this method leaves nothing registered.
                Dim _schema As Schema = New Schema

            ' String.IsNullOrEmpty treats both Nothing and "" as absent. Either one falls back to
            ' the FullName of the type in _List, which needs InitializeClass to have run first.
            If Not String.IsNullOrEmpty(strFullName) Then
                _schema.Name = strFullName
            Else
                _schema.Name = _List.FullName
            End If

            ' The same rule applies to the caption: an empty or missing strItemCaption becomes
            ' "Committee Member".
            If Not String.IsNullOrEmpty(strItemCaption) Then
                _schema.ItemCaption = strItemCaption
            Else
                _schema.ItemCaption = "Committee Member"
            End If

            ' Every ColumnName set below names a column of this table; properties without a
            ' ColumnName are not tied to a column here.
            _schema.TableName = "COM_COMMITTEE_MEMBER"
            _schema.UsePrimarySearchGroup = True
            _schema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table


            ' Build the collection of properties for this Schema

            Dim pi_AddedBy as StringValuePropertyInfo = New StringValuePropertyInfo
                     ' AddedBy, AddedOn, ChangedBy and ChangedOn map to the ADDOPER, ADDDATE,
                     ' MODOPER and MODDATE columns. Of these four, only AddedBy is marked
                     ' required. Both user-id properties share the USER_ID TypeRef and a MaxLength
                     ' of 20.
                     With pi_AddedBy
                      .Name = "AddedBy"
                      .ColumnName = "ADDOPER"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Added by"
                      .IsValueType = true 
                      .IsRequired = True
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "USER_ID"
                      .AccessModifier = AccessModifiers.Public 
                                       .MaxLength = 20
                                 End With
                _schema.Add(pi_AddedBy)


            ' AddedOn and ChangedOn are optional DateTime values with no sequence number, unlike
            ' BeginDate below.
            Dim pi_AddedOn as DateValuePropertyInfo = New DateValuePropertyInfo
                     With pi_AddedOn
                      .Name = "AddedOn"
                      .ColumnName = "ADDDATE"
                      .Type = GetType(System.DateTime)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Added on"
                      .IsValueType = true 
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "datetime"
                      .AccessModifier = AccessModifiers.Public 
                                 End With
                _schema.Add(pi_AddedOn)


            ' BeginDate is required, while EndDate is not. A member can therefore be saved with a
            ' start date and no end date.
            Dim pi_BeginDate as DateValuePropertyInfo = New DateValuePropertyInfo
                     With pi_BeginDate
                      .Name = "BeginDate"
                      .ColumnName = "BEGIN_DATE"
                      .Type = GetType(System.DateTime)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Begin Date"
                      .IsValueType = true 
                      .IsRequired = True
                      .PropertySequenceNumber = 5
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "datetime"
                      .AccessModifier = AccessModifiers.Public 
                                 End With
                _schema.Add(pi_BeginDate)


            ' ChangedBy repeats AddedBy's 20-character USER_ID limit but has IsRequired left
            ' unset.
            Dim pi_ChangedBy as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_ChangedBy
                      .Name = "ChangedBy"
                      .ColumnName = "MODOPER"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Modified by"
                      .IsValueType = true 
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "USER_ID"
                      .AccessModifier = AccessModifiers.Public 
                                       .MaxLength = 20
                                 End With
                _schema.Add(pi_ChangedBy)


            Dim pi_ChangedOn as DateValuePropertyInfo = New DateValuePropertyInfo
                     With pi_ChangedOn
                      .Name = "ChangedOn"
                      .ColumnName = "MODDATE"
                      .Type = GetType(System.DateTime)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Modified on"
                      .IsValueType = true 
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "datetime"
                      .AccessModifier = AccessModifiers.Public 
                                 End With
                _schema.Add(pi_ChangedOn)


            ' Comments allows up to 2000 characters under the COMMENTS_LONG TypeRef and is the
            ' only free-text column with such a large limit.
            Dim pi_Comments as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_Comments
                      .Name = "Comments"
                      .ColumnName = "COMMENTS"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Comments"
                      .IsValueType = true 
                      .PropertySequenceNumber = 17
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "COMMENTS_LONG"
                      .AccessModifier = AccessModifiers.Public 
                                       .MaxLength = 2000
                                 End With
                _schema.Add(pi_Comments)


            ' The committee's master customer id is required and read-only on update, so it can be
            ' set on insert but not changed afterward. Together with CommitteeSubCustomer it
            ' identifies the committee in the CommitteeCustomer and StructureMasters
            ' relationships.
            Dim pi_CommitteeMasterCustomer as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_CommitteeMasterCustomer
                      .Name = "CommitteeMasterCustomer"
                      .ColumnName = "COMMITTEE_MAST_CUST"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Committee"
                      .IsValueType = true 
                      .IsRequired = True
                        .IsReadOnly.OnUpdate = True
                      .PropertySequenceNumber = 2
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "CUSTOMER_ID"
                      .AccessModifier = AccessModifiers.Public 
                                       .MinLength = 0
                                       ' The maximum length is not a constant. It is read when the
                                       ' schema is built from the cached application parameter
                                       ' CUS/CUSTOMER_ID_LENGTH through a new BusinessContext, and
                                       ' CInt throws if ParameterValue cannot be converted to an
                                       ' Integer. The other customer-id properties repeat the same
                                       ' lookup.
                                       .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                                 End With
                _schema.Add(pi_CommitteeMasterCustomer)


            ' CommitteeMemberId is auto-numbered, read-only on both insert and update, and is the
            ' only property with KeyPosition set. Fill(Long) filters on this name.
            ' IsNumberGeneratedUpfront is False here, as for every value property in this schema.
            Dim pi_CommitteeMemberId as LongValuePropertyInfo = New LongValuePropertyInfo
                     With pi_CommitteeMemberId
                      .Name = "CommitteeMemberId"
                      .ColumnName = "COM_COMMITTEE_MEMBER_ID"
                      .Type = GetType(System.Int64)                      
                    .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Com Member"
                      .IsAutoNumbered = True
                      .IsValueType = true 
                      .IsRequired = True
                        .IsReadOnly.OnInsert = True
                        .IsReadOnly.OnUpdate = True
                      .KeyPosition = 1
                      .PropertySequenceNumber = 1
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "NUMERIC_ID"
                      .AccessModifier = AccessModifiers.Public 
                                       .MinValue = 0
                                       ' The range 0 to 999999999999 allows twelve-digit ids,
                                       ' which fits in the Int64 type declared above but would not
                                       ' fit in an Int32.
                                       .MaxValue = 999999999999
                                 End With
                _schema.Add(pi_CommitteeMemberId)


            ' Sub-customer ids are Int32 values limited to 0 to 999. This one is required and
            ' read-only on update, matching its master-customer partner.
            Dim pi_CommitteeSubCustomer as IntegerValuePropertyInfo = New IntegerValuePropertyInfo
                     With pi_CommitteeSubCustomer
                      .Name = "CommitteeSubCustomer"
                      .ColumnName = "COMMITTEE_SUB_CUST"
                      .Type = GetType(System.Int32)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Sub ID"
                      .IsValueType = true 
                      .IsRequired = True
                        .IsReadOnly.OnUpdate = True
                      .PropertySequenceNumber = 3
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "SUB_SEQUENCE"
                      .AccessModifier = AccessModifiers.Public 
                                       .MinValue = 0
                                       .MaxValue = 999
                                 End With
                _schema.Add(pi_CommitteeSubCustomer)


            ' ConcurrencyId has neither IsRequired nor any IsReadOnly flag nor a sequence number,
            ' and it shares the twelve-digit range of the other Int64 ids.
            Dim pi_ConcurrencyId as LongValuePropertyInfo = New LongValuePropertyInfo
                     With pi_ConcurrencyId
                      .Name = "ConcurrencyId"
                      .ColumnName = "CONCURRENCY_ID"
                      .Type = GetType(System.Int64)                      
                    .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Concurrency ID"
                      .IsValueType = true 
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "CONCURRENCY_ID"
                      .AccessModifier = AccessModifiers.Public 
                                       .MinValue = 0
                                       .MaxValue = 999999999999
                                 End With
                _schema.Add(pi_ConcurrencyId)


            ' The employer pair is optional. Its master id sets no MinLength, while the committee
            ' and member master ids set MinLength to 0.
            Dim pi_EmployerMasterCustomerId as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_EmployerMasterCustomerId
                      .Name = "EmployerMasterCustomerId"
                      .ColumnName = "EMPLOYER_MASTER_CUSTOMER_ID"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Employer Master Customer Id"
                      .IsValueType = true 
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "CUSTOMER_ID"
                      .AccessModifier = AccessModifiers.Public 
                                       .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                                 End With
                _schema.Add(pi_EmployerMasterCustomerId)


            ' Unlike the other sub-customer properties, this one sets only MaxValue 999 and leaves
            ' MinValue unset.
            Dim pi_EmployerSubCustomerId as IntegerValuePropertyInfo = New IntegerValuePropertyInfo
                     With pi_EmployerSubCustomerId
                      .Name = "EmployerSubCustomerId"
                      .ColumnName = "EMPLOYER_SUB_CUSTOMER_ID"
                      .Type = GetType(System.Int32)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Employer Sub Customer Id"
                      .IsValueType = true 
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "SUB_SEQUENCE"
                      .AccessModifier = AccessModifiers.Public 
                                       .MaxValue = 999
                                 End With
                _schema.Add(pi_EmployerSubCustomerId)


            ' EndDate is optional. No rule in this schema ties it to BeginDate.
            Dim pi_EndDate as DateValuePropertyInfo = New DateValuePropertyInfo
                     With pi_EndDate
                      .Name = "EndDate"
                      .ColumnName = "END_DATE"
                      .Type = GetType(System.DateTime)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "End Date"
                      .IsValueType = true 
                      .PropertySequenceNumber = 7
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "datetime"
                      .AccessModifier = AccessModifiers.Public 
                                 End With
                _schema.Add(pi_EndDate)


            ' MemberAddressId is optional and is the source value for the MemberAddress
            ' relationship, where it is matched to CustomerAddressId.
            Dim pi_MemberAddressId as LongValuePropertyInfo = New LongValuePropertyInfo
                     With pi_MemberAddressId
                      .Name = "MemberAddressId"
                      .ColumnName = "MEMBER_ADDRESS_ID"
                      .Type = GetType(System.Int64)                      
                    .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Member Address ID"
                      .IsValueType = true 
                      .PropertySequenceNumber = 4
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "NUMERIC_ID"
                      .AccessModifier = AccessModifiers.Public 
                                       .MinValue = 0
                                       .MaxValue = 999999999999
                                 End With
                _schema.Add(pi_MemberAddressId)


            ' The member's master customer id is required, read-only on update, and flagged for
            ' advanced search along with MemberSubCustomer.
            Dim pi_MemberMasterCustomer as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_MemberMasterCustomer
                      .Name = "MemberMasterCustomer"
                      .ColumnName = "MEMBER_MAST_CUST"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Member"
                      .IsValueType = true 
                      .IsRequired = True
                        .IsReadOnly.OnUpdate = True
                      .PropertySequenceNumber = 12
                      .IsAvailableforAdvancedSearch = True
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "CUSTOMER_ID"
                      .AccessModifier = AccessModifiers.Public 
                                       .MinLength = 0
                                       .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                                 End With
                _schema.Add(pi_MemberMasterCustomer)


            ' MemberSubCustomer is the only property here with a DefaultValue. It starts at 0,
            ' which lies inside its 0 to 999 range.
            Dim pi_MemberSubCustomer as IntegerValuePropertyInfo = New IntegerValuePropertyInfo
                     With pi_MemberSubCustomer
                      .Name = "MemberSubCustomer"
                      .ColumnName = "MEMBER_SUB_CUST"
                      .Type = GetType(System.Int32)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Sub ID"
                      .IsValueType = true 
                      .IsRequired = True
                        .IsReadOnly.OnUpdate = True
                      .PropertySequenceNumber = 13
                      .IsAvailableforAdvancedSearch = True
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "SUB_SEQUENCE"
                      .AccessModifier = AccessModifiers.Public 
                                       .DefaultValue = 0
                                       .MinValue = 0
                                       .MaxValue = 999
                                 End With
                _schema.Add(pi_MemberSubCustomer)


            ' The representing pair is optional on both halves. It feeds the RepresentedCustomer
            ' relationship below.
            Dim pi_RepresentingMasterCustomer as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_RepresentingMasterCustomer
                      .Name = "RepresentingMasterCustomer"
                      .ColumnName = "REPRESENTING_MAST_CUST"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Representing"
                      .IsValueType = true 
                      .PropertySequenceNumber = 10
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "CUSTOMER_ID"
                      .AccessModifier = AccessModifiers.Public 
                                       .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                                 End With
                _schema.Add(pi_RepresentingMasterCustomer)


            ' Its range check (0 to 999) matches the committee and member sub-customer properties.
            Dim pi_RepresentingSubCustomer as IntegerValuePropertyInfo = New IntegerValuePropertyInfo
                     With pi_RepresentingSubCustomer
                      .Name = "RepresentingSubCustomer"
                      .ColumnName = "REPRESENTING_SUB_CUST"
                      .Type = GetType(System.Int32)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Sub ID"
                      .IsValueType = true 
                      .PropertySequenceNumber = 11
                      .IsNumberGeneratedUpfront = false
                      .Unicode = False
                      .TypeRef = "SUB_SEQUENCE"
                      .AccessModifier = AccessModifiers.Public 
                                       .MinValue = 0
                                       .MaxValue = 999
                                 End With
                _schema.Add(pi_RepresentingSubCustomer)


            ' Code properties take their allowed values from the AppCodeLookup. The Subsystem and
            ' Type parameters select the list. This one reads CUS/ADDRESS_TYPE, while the other
            ' code properties read from the COM subsystem.
            Dim pi_MemberAddressTypeCode As New CodePropertyInfo
                 With pi_MemberAddressTypeCode
                    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                    .LookupName = "AppCodeLookup"
                      .Name = "MemberAddressTypeCode"
                      .ColumnName = "MEMBER_ADDRESS_TYPE_CODE"
                      .Type = GetType(System.String)                      
                    .PropertyType = PropertyTypeEnum.Code
                      .Caption = "Member Address Type"
                      .IsValueType = true 
                      .PropertySequenceNumber = 16
                      .Unicode = False
                      .TypeRef = "CODE_CODE"
                      .AccessModifier = AccessModifiers.Public 
'Create the parameters
                 .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem","CUS",False))
                 ' The third CodeParameter argument is False for every literal Subsystem or Type
                 ' value in this schema.
                 .Parameters.Add(New Milerel.API.Core.CodeParameter("Type","ADDRESS_TYPE",False))
                  End With
                _schema.Add(pi_MemberAddressTypeCode)


            ' Participation status is required and is looked up in COM/PARTICIPATION_STATUS.
            Dim pi_ParticipationStatusCode As New CodePropertyInfo
                 With pi_ParticipationStatusCode
                    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                    .LookupName = "AppCodeLookup"
                      .Name = "ParticipationStatusCode"
                      .ColumnName = "PARTICIPATION_STATUS_CODE"
                      .Type = GetType(System.String)                      
                    .PropertyType = PropertyTypeEnum.Code
                      .Caption = "Participation Status"
                      .IsValueType = true 
                      .IsRequired = True
                      .PropertySequenceNumber = 14
                      .Unicode = False
                      .TypeRef = "CODE_CODE"
                      .AccessModifier = AccessModifiers.Public 
'Create the parameters
                 .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem","COM",False))
                 ' The Type value must name an existing code list; the schema itself does not
                 ' check it.
                 .Parameters.Add(New Milerel.API.Core.CodeParameter("Type","PARTICIPATION_STATUS",False))
                  End With
                _schema.Add(pi_ParticipationStatusCode)


            ' PositionCode is required and reads COM/POSITION. PositionSubcode below refers to it
            ' by this exact name.
            Dim pi_PositionCode As New CodePropertyInfo
                 With pi_PositionCode
                    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                    .LookupName = "AppCodeLookup"
                      .Name = "PositionCode"
                      .ColumnName = "POSITION_CODE"
                      .Type = GetType(System.String)                      
                    .PropertyType = PropertyTypeEnum.Code
                      .Caption = "Position"
                      .IsValueType = true 
                      .IsRequired = True
                      .PropertySequenceNumber = 6
                      .Unicode = False
                      .TypeRef = "CODE_CODE"
                      .AccessModifier = AccessModifiers.Public 
'Create the parameters
                 .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem","COM",False))
                 .Parameters.Add(New Milerel.API.Core.CodeParameter("Type","POSITION",False))
                  End With
                _schema.Add(pi_PositionCode)


            ' Sub-position uses the AppSubcodeLookup with the same COM/POSITION list. An extra
            ' Code parameter holds the string "PositionCode", the name of the property above, and
            ' is the only parameter passed True. This ties the sub-position choices to the chosen
            ' position, so renaming PositionCode requires changing that string too.
            Dim pi_PositionSubcode As New CodePropertyInfo
                 With pi_PositionSubcode
                    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                    .LookupName = "AppSubcodeLookup"
                      .Name = "PositionSubcode"
                      .ColumnName = "POSITION_SUBCODE"
                      .Type = GetType(System.String)                      
                    .PropertyType = PropertyTypeEnum.Code
                      .Caption = "Sub-Position"
                      .IsValueType = true 
                      .PropertySequenceNumber = 9
                      .Unicode = False
                      .TypeRef = "CODE_CODE"
                      .AccessModifier = AccessModifiers.Public 
'Create the parameters
                 .Parameters.Add(New Milerel.API.Core.CodeParameter("Code", "PositionCode", True))
                 .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem","COM",False))
                 .Parameters.Add(New Milerel.API.Core.CodeParameter("Type","POSITION",False))
                  End With
                _schema.Add(pi_PositionSubcode)


            ' Voting status is required and reads COM/VOTING_STATUS. Its sequence number 4 is also
            ' used by MemberAddressId.
            Dim pi_VotingStatusCode As New CodePropertyInfo
                 With pi_VotingStatusCode
                    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                    .LookupName = "AppCodeLookup"
                      .Name = "VotingStatusCode"
                      .ColumnName = "VOTING_STATUS_CODE"
                      .Type = GetType(System.String)                      
                    .PropertyType = PropertyTypeEnum.Code
                      .Caption = "Voting Status"
                      .IsValueType = true 
                      .IsRequired = True
                      .PropertySequenceNumber = 4
                      .Unicode = False
                      .TypeRef = "CODE_CODE"
                      .AccessModifier = AccessModifiers.Public 
'Create the parameters
                 .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem","COM",False))
                 .Parameters.Add(New Milerel.API.Core.CodeParameter("Type","VOTING_STATUS",False))
                  End With
                _schema.Add(pi_VotingStatusCode)


            ' This property and the six after it have no ColumnName or TypeRef. They are string
            ' properties in the schema without a column of COM_COMMITTEE_MEMBER behind them.
            Dim pi_CommitteeMemberLabelName as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_CommitteeMemberLabelName
                      .Name = "CommitteeMemberLabelName"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Member Customer Name"
                      .IsValueType = true 
                      .AccessModifier = AccessModifiers.Public
                                 End With
                _schema.Add(pi_CommitteeMemberLabelName)


            ' Same shape as the label-name property: a caption and a public string with no column,
            ' length limits or required flag.
            Dim pi_CommitteeMemberLastFirstName as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_CommitteeMemberLastFirstName
                      .Name = "CommitteeMemberLastFirstName"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Last First Name"
                      .IsValueType = true 
                      .AccessModifier = AccessModifiers.Public
                                 End With
                _schema.Add(pi_CommitteeMemberLastFirstName)


            ' No validation rules are attached, so any string value is accepted by the schema for
            ' this property.
            Dim pi_CommitteeMemberPrimaryEmailAddress as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_CommitteeMemberPrimaryEmailAddress
                      .Name = "CommitteeMemberPrimaryEmailAddress"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Committee Member Primary Email"
                      .IsValueType = true 
                      .AccessModifier = AccessModifiers.Public
                                 End With
                _schema.Add(pi_CommitteeMemberPrimaryEmailAddress)


            ' Like the other properties without a column, it has no sequence number.
            Dim pi_CommitteeMemberPrimaryFormattedAddress as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_CommitteeMemberPrimaryFormattedAddress
                      .Name = "CommitteeMemberPrimaryFormattedAddress"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Committee Member Primary Formatted Address"
                      .IsValueType = true 
                      .AccessModifier = AccessModifiers.Public
                                 End With
                _schema.Add(pi_CommitteeMemberPrimaryFormattedAddress)


            ' Declared as a plain string value with no limits.
            Dim pi_CommitteeMemberPrimaryMobilePhone as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_CommitteeMemberPrimaryMobilePhone
                      .Name = "CommitteeMemberPrimaryMobilePhone"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Committee Member Primary Mobile Phone"
                      .IsValueType = true 
                      .AccessModifier = AccessModifiers.Public
                                 End With
                _schema.Add(pi_CommitteeMemberPrimaryMobilePhone)


            ' Identical settings to the mobile-phone property apart from name and caption.
            Dim pi_CommitteeMemberPrimaryPhone as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_CommitteeMemberPrimaryPhone
                      .Name = "CommitteeMemberPrimaryPhone"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Committee Member Primary Phone"
                      .IsValueType = true 
                      .AccessModifier = AccessModifiers.Public
                                 End With
                _schema.Add(pi_CommitteeMemberPrimaryPhone)


            ' Holds a label for the representing customer. Nothing in this schema links it to the
            ' RepresentedCustomer relationship.
            Dim pi_RepresentingCustomerLabelName as StringValuePropertyInfo = New StringValuePropertyInfo
                     With pi_RepresentingCustomerLabelName
                      .Name = "RepresentingCustomerLabelName"
                      .Type = GetType(System.String)                      
                      .PropertyType = PropertyTypeEnum.Value
                      .Caption = "Representing Customer Label Name"
                      .IsValueType = true 
                      .AccessModifier = AccessModifiers.Public
                                 End With
                _schema.Add(pi_RepresentingCustomerLabelName)


            ' A list property that links each committee member to a CommitteeCustomer through the
            ' CommitteeCustomers collection. At most one related item is expected (MinOccurs 0,
            ' MaxOccurs 1). The two pairs match CommitteeMasterCustomer and CommitteeSubCustomer
            ' to MasterCustomerId and SubCustomerId, with the Copy and ObjectToObject propagation
            ' flags combined.
            Dim pi_CommitteeCustomer as ListPropertyInfo = New ListPropertyInfo
                    With pi_CommitteeCustomer
                      .Name = "CommitteeCustomer"
                      .Type = GetType(CustomerInfo.CommitteeCustomer)                      
                      .PropertyType = PropertyTypeEnum.List
                      .Caption = "Committee Customer"
                      .IsValueType = False 
                      .AccessModifier = AccessModifiers.Public 
                       .Relationship.TargetCollectionInterface = GetType(CustomerInfo.CommitteeCustomers)
                            .Relationship.MinOccurs = 0
                            .Relationship.MaxOccurs = 1
                            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                            ' The pair order, master first and sub second, is the same in every
                            ' two-part customer relationship here.
                            .Relationship.Add(New RelationshipPair("CommitteeMasterCustomer", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                            .Relationship.Add(New RelationshipPair("CommitteeSubCustomer", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                                 End With
                _schema.Add(pi_CommitteeCustomer)


            ' Matches MemberAddressId to CustomerAddressId in CustomerAddresses. It is the only
            ' relationship in this schema that uses a single pair.
            Dim pi_MemberAddress as ListPropertyInfo = New ListPropertyInfo
                    With pi_MemberAddress
                      .Name = "MemberAddress"
                      .Type = GetType(CustomerInfo.CustomerAddress)                      
                      .PropertyType = PropertyTypeEnum.List
                      .Caption = "Member Address"
                      .IsValueType = False 
                      .AccessModifier = AccessModifiers.Public 
                       .Relationship.TargetCollectionInterface = GetType(CustomerInfo.CustomerAddresses)
                            .Relationship.MinOccurs = 0
                            .Relationship.MaxOccurs = 1
                            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                            .Relationship.Add(New RelationshipPair("MemberAddressId", "CustomerAddressId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                                 End With
                _schema.Add(pi_MemberAddress)


            ' MemberCustomer and RepresentedCustomer both target CustomerInfo.Customers. They
            ' differ only in the source pair: Member* here and Representing* below.
            Dim pi_MemberCustomer as ListPropertyInfo = New ListPropertyInfo
                    With pi_MemberCustomer
                      .Name = "MemberCustomer"
                      .Type = GetType(CustomerInfo.Customer)                      
                      .PropertyType = PropertyTypeEnum.List
                      .Caption = "Member Customer"
                      .IsValueType = False 
                      .AccessModifier = AccessModifiers.Public 
                       .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
                            .Relationship.MinOccurs = 0
                            .Relationship.MaxOccurs = 1
                            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                            .Relationship.Add(New RelationshipPair("MemberMasterCustomer", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                            .Relationship.Add(New RelationshipPair("MemberSubCustomer", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                                 End With
                _schema.Add(pi_MemberCustomer)


            ' Uses the optional representing ids, so members without a representing customer have
            ' nothing to match on.
            Dim pi_RepresentedCustomer as ListPropertyInfo = New ListPropertyInfo
                    With pi_RepresentedCustomer
                      .Name = "RepresentedCustomer"
                      .Type = GetType(CustomerInfo.Customer)                      
                      .PropertyType = PropertyTypeEnum.List
                      .Caption = "Represented Customer"
                      .IsValueType = False 
                      .AccessModifier = AccessModifiers.Public 
                       .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
                            .Relationship.MinOccurs = 0
                            .Relationship.MaxOccurs = 1
                            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                            .Relationship.Add(New RelationshipPair("RepresentingMasterCustomer", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                            .Relationship.Add(New RelationshipPair("RepresentingSubCustomer", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                                 End With
                _schema.Add(pi_RepresentedCustomer)


            ' StructureMasters matches on the committee ids using the same property names on both
            ' sides. It is the only relationship with MaxOccurs set to 0, while the customer and
            ' address relationships use 1.
            Dim pi_StructureMasters as ListPropertyInfo = New ListPropertyInfo
                    With pi_StructureMasters
                      .Name = "StructureMasters"
                      .Type = GetType(CommitteeStructureMasters)                      
                      .PropertyType = PropertyTypeEnum.List
                      .Caption = "Structure Master"
                      .IsValueType = False 
                      .AccessModifier = AccessModifiers.Public 
                       .Relationship.TargetCollectionInterface = GetType(CommitteeStructureMasters)
                            .Relationship.MinOccurs = 0
                            .Relationship.MaxOccurs = 0
                            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                            .Relationship.Add(New RelationshipPair("CommitteeMasterCustomer", "CommitteeMasterCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                            .Relationship.Add(New RelationshipPair("CommitteeSubCustomer", "CommitteeSubCustomer", True, TIMSS.Enumerations.ValuePropogationFlags.Copy + TIMSS.Enumerations.ValuePropogationFlags.ObjectToObject))
                                 End With
                _schema.Add(pi_StructureMasters)


            ' The finished schema is registered here, after every property has been added, so
            ' readers of Schemas never see a partly built one from this method.
            Me.Schemas.Add(_schema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns a collection of property descriptors for Form development
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Gives form designers the item type's property descriptors. It resolves the type
            ' mapped for CommitteeMember and prefers that type's own public static
            ' PropertyDescriptors method, including one inherited through FlattenHierarchy.
            Dim _type As Type = [Global].App.GetAPITypeForInterface(GetType(CommitteeMember))
            ' Looking up by name alone throws AmbiguousMatchException if the type has more than
            ' one public static method called PropertyDescriptors.
            Dim mi As MethodInfo = _type.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                ' If no such method exists, the standard TypeDescriptor view of the mapped type is
                ' returned instead.
                Return TypeDescriptor.GetProperties(_type)
            End If
            ' The method is invoked as static with no arguments, so it must take no parameters.
            ' Its result is cast directly, so it must return a PropertyDescriptorCollection, or
            ' Nothing.
            Return DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function

    End Class

End Namespace
