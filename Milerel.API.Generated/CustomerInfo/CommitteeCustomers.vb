' Provides a typed collection of CommitteeCustomer items built on Customers. InitializeClass sets
' the collection's name and its list and item types. InitializeSchema builds the inherited
' customer schema, then adds committee columns, in-memory values, and a link to one subgroup
' customer. The typed Item, Find, FindAll, Expand, Add and Remove members forward to the base
' members and return committee types. Fill(MasterCustomerId, SubCustomerId) replaces the filter
' with the two ids before loading. PropertyDescriptors borrows the item type's own static method
' so that columns keep their sort order.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS.Enumerations
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.API.Core
Imports Milerel.API.Generated.CommitteeInfo

Namespace CustomerInfo

<DescriptionAttribute("CommitteeCustomers"),Serializable(), _
    Bindable(True), ListBindable(True)> _
    Public Class CommitteeCustomers
        Inherits Customers
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ' Initializes a child collection
        Public Sub New(Name As String, ParentObject As BusinessObject)
            ' Builds the collection as a named child of ParentObject.
            MyBase.New(Name, ParentObject)
        End Sub


        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Sets the default name only when none is set, so a name given through the child
            ' constructor is kept.
            If Me.Name.Length = 0 Then Me.Name = "CommitteeCustomers"
            Me.MilerelNamespace = NamespaceEnum.CustomerInfo
            ' InitializeSchema reads _List.FullName, so these type fields must be set before the
            ' schema is built.
            _List = GetType(CommitteeCustomers)
            ' _ListType and _ItemType hold the concrete types that App maps from the interface
            ' types in _List and _Item.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CommitteeCustomer)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        'The following return the CommitteeCustomer object at the given index

        'strongly typed item 
        Default Public Overloads ReadOnly Property Item(nIndex As Integer) As CommitteeCustomer
            Get
                ' An index out of range returns Nothing instead of throwing. With 3 items, both -1
                ' and 3 give Nothing.
                If (nIndex >= 0 And nIndex < Count) Then
                    Return MyBase.Item(nIndex)
                End If
                Return Nothing
            End Get
        End Property


        'strongly typed Find
        Public Overloads Function Find(Match As Predicate(Of CommitteeCustomer)) As CommitteeCustomer
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CommitteeCustomer))")

            ' A null predicate is rejected before any expansion work takes place.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Searches the expanded collection and not only the items already loaded. DirectCast
            ' throws if an item is not a CommitteeCustomer.
            Dim objs = Expand()
            ' Returns the first match, or Nothing when no item satisfies Match.
            Return (From obj As BusinessObject In objs Select item = DirectCast(obj, CommitteeCustomer) Where Match(item)).FirstOrDefault()
        End Function

        'strongly typed FindAll
        Public Overloads Function FindAll(Match As Predicate(Of CommitteeCustomer)) As List(Of CommitteeCustomer)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CommitteeCustomer))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim objs = Expand()
            ' Returns every match in collection order, and an empty list when nothing matches.
            Return (From obj As BusinessObject In objs Select item = DirectCast(obj, CommitteeCustomer) Where Match(item)).ToList()
        End Function

     
        ' Typed indexer and search methods overrides
        Public Overloads Function Expand() As CommitteeCustomers
            _logger.Debug(Me.BusinessContext, "Executing Expand()")

            ' The base result is returned as CommitteeCustomers, so at run time it has to be that
            ' type.
            Return MyBase.Expand()
        End Function

        Public Overloads Function Expand(newFilter As Filter) As CommitteeCustomers
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            ' The filter is passed through unchanged, so the expansion is limited by it.
            Return MyBase.Expand(newFilter)
        End Function

        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As CommitteeCustomers
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            ' The append flag goes straight to the base, which decides whether expanded items are
            ' added to or replace the current ones.
            Return MyBase.Expand(newFilter, append)
        End Function

        ' the Fill method
        Public Overridable Overloads Sub Fill(MasterCustomerId As String, SubCustomerId As Integer) ' Legacy support.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")

            'Reset filter
            Filter.Reset()
            'Add filter values
            Filter.Add("MasterCustomerId", MasterCustomerId)
            ' Reset runs first so that earlier criteria are not combined with these. The sub id is
            ' added as text, so 0 becomes "0".
            Filter.Add("SubCustomerId", CStr(SubCustomerId))
           
            'Fill collection
            Fill()
        End Sub

        ' the Add method
        Public Overridable Overloads Function Add(Item As CommitteeCustomer) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CommitteeCustomer)")

            ' The base does the adding. The index reported is Count - 1, the last position, for
            ' example 2 when two items were present before.
            MyBase.Add(Item)
            Return Count - 1

        End Function

        Public Overridable Overloads Function Add() as CommitteeCustomer
            _logger.Debug(Me.BusinessContext, "Executing Add()")

            ' The base creates the new item, which is returned typed as CommitteeCustomer.
            Return MyBase.Add()
        End Function

        ' the Remove Method
        Public Overridable Overloads Sub Remove(Item As CommitteeCustomer)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CommitteeCustomer)")

            MyBase.Remove(Item)
        End Sub

        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            ' The optional arguments are ignored. The base schema always gets the list type's full
            ' name and the caption "CommitteeCustomers", and the properties below are then
            ' appended to it.
            MyBase.InitializeSchema(_List.FullName, "CommitteeCustomers")

            ' Define schema properties
            Dim enforceStructureInfo As New BooleanValuePropertyInfo()
            Dim vipPriorityInfo As IntegerValuePropertyInfo
            Dim shortNameInfo As StringValuePropertyInfo
            Dim officialCommitteeInfo As BooleanValuePropertyInfo
            Dim subgroupMasterInfo As StringValuePropertyInfo
            Dim subgroupSubInfo As IntegerValuePropertyInfo
            Dim currentMembersInfo As ObjectValuePropertyInfo
            Dim displayVipPriorityInfo As StringValuePropertyInfo
            Dim segmentationInfo As BooleanValuePropertyInfo
            Dim subgroupInfo As ListPropertyInfo

            ' Added Enforce Committee Structure
            With enforceStructureInfo
                .Name = "EnforceCommitteeStructureFlag"
                ' ColumnName ties the property to a stored column. The in-memory properties
                ' further down have no ColumnName.
                .ColumnName = "ENFORCE_COM_STRUCT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Enforce Committee Structure"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            Me.Schema.Add(enforceStructureInfo)

            ' Added VIP Commitee Priority
            vipPriorityInfo = New IntegerValuePropertyInfo()
            With vipPriorityInfo
                .Name = "VipCommitteePriority"
                .ColumnName = "VIP_COMMITTEE_PRIORITY"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "VIP Committee Priority"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                ' Allows values of up to eight digits with either sign, from -99999999 to
                ' 99999999.
                .MinValue = -99999999
                .MaxValue = 99999999
            End With
            Me.Schema.Add(vipPriorityInfo)

            'Add NameType
            shortNameInfo = New StringValuePropertyInfo()
            With shortNameInfo
                .Name = "ShortNameCode"
                .ColumnName = "SHORT_NAME_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Name Type"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Short name codes may be empty and can hold at most 24 characters.
                .MaxLength = 24
            End With
            Me.Schema.Add(shortNameInfo)

            'Add IsOfficialCommitteeFlag
            officialCommitteeInfo = New BooleanValuePropertyInfo()
            With officialCommitteeInfo
                .Name = "OfficialCommitteeFlag"
                .ColumnName = "OFFICIAL_COMMITTEE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Official Committee"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' New items start as not official unless a value is given.
                .DefaultValue = False
            End With
            Me.Schema.Add(officialCommitteeInfo)

            'Add Linked Subgroup Master Customer ID
            subgroupMasterInfo = New StringValuePropertyInfo()
            With subgroupMasterInfo
                .Name = "COMSubgroupMasterID"
                .ColumnName = "COM_SUBGROUP_MAST_CUST_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Linked Subgroup"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' The length limit comes from the cached "CUS"/"CUSTOMER_ID_LENGTH" parameter when
                ' the schema is built. CInt throws if that parameter is not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            Me.Schema.Add(subgroupMasterInfo)

            'Add Linked Subgroup Sub Customer ID
            subgroupSubInfo = New IntegerValuePropertyInfo()
            With subgroupSubInfo
                ' The sub id half of the subgroup key. It shares the caption "Linked Subgroup"
                ' with the master id.
                .Name = "COMSubgroupSubID"
                .ColumnName = "COM_SUBGROUP_SUB_CUST_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Linked Subgroup"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
            End With
            Me.Schema.Add(subgroupSubInfo)

            ' Added Lits Of Current Members
            currentMembersInfo = New ObjectValuePropertyInfo()
            With currentMembersInfo
                ' Holds a CommitteeMembers collection as a value. With no ColumnName, it is not
                ' mapped to a column.
                .Name = "CommitteeMembersCurrent"
                .Type = GetType(CommitteeMembers)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "List of Current Committee Members"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Me.Schema.Add(currentMembersInfo)

            ' Added Display VIP Committee Priority
            displayVipPriorityInfo = New StringValuePropertyInfo()
            With displayVipPriorityInfo
                ' A text companion to VipCommitteePriority, likewise without a ColumnName.
                .Name = "DisplayVIPCommitteePriority"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "VIP Committee Priority"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Me.Schema.Add(displayVipPriorityInfo)

            'Added IsSegmentationExists
            segmentationInfo = New BooleanValuePropertyInfo()
            With segmentationInfo
                ' A Boolean with no column mapping, so it is set in memory and not loaded from a
                ' column.
                .Name = "IsSegmentationExistsForCOMSubgroupCommittee"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "IsSegmentationExistsForCOMSubgroupCommittee"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            Me.Schema.Add(segmentationInfo)

            'Add COMsubgroup Customer information
            subgroupInfo = New ListPropertyInfo()
            With subgroupInfo
                .Name = "COMSubgroupInfo"
                .Type = GetType(Customer)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "COMSubgroupInfo"
                .IsValueType = False 'This is a special property like junction table property so we set it to False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Customers)
                ' MinOccurs 0 and MaxOccurs 1 allow at most one linked subgroup customer, and none
                ' at all.
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                ' Both pairs are needed: COMSubgroupSubID joins to SubCustomerId and
                ' COMSubgroupMasterID to MasterCustomerId, so the customer is matched on the full
                ' two-part id.
                .Relationship.Add(New RelationshipPair("COMSubgroupSubID", "SubCustomerId", True, ValuePropogationFlags.DoNotCopy))
                .Relationship.Add(New RelationshipPair("COMSubgroupMasterID", "MasterCustomerId", True, ValuePropogationFlags.DoNotCopy))
            End With
            Me.Schema.Add(subgroupInfo)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

#Region "Milerel Property Descriptors"
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim customerType As Type

            ' Uses the concrete item type, because the static method is looked up on the class App
            ' maps from the CommitteeCustomer interface.
            customerType = App.GetAPITypeForInterface(GetType(CommitteeCustomer))

            'Call CommitteeCustomer PropertyDescriptors function to ensure we honor sort order
            Dim mi As System.Reflection.MethodInfo
            ' FlattenHierarchy lets GetMethod find a public static PropertyDescriptors that the
            ' item type inherits and does not declare.
            mi = customerType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                ' With no such method, TypeDescriptor returns the type's properties without the
                ' custom order or the Bindable filter.
                Return System.ComponentModel.TypeDescriptor.GetProperties(customerType)
            Else
                ' The method is static and takes no parameters, so it is invoked with Nothing as
                ' both target and arguments.
                Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region
    End Class 'CommitteeCustomers

End Namespace
