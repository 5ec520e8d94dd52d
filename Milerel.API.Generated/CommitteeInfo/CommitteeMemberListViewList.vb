' Defines a typed, bindable collection of CommitteeMemberListView items that reads from the
' COM_MEMBER_LIST_VW database view. InitializeClass records the list and item types, and
' InitializeSchema builds one Schema with every column, code lookup and customer link, then adds
' it to the base Schemas. Callers load rows through the five-key Fill, which rebuilds the
' inherited Filter before calling the base Fill, or through the Expand overloads. Find and FindAll
' call Expand first and then test each item against a predicate in memory. The other members
' narrow base collection calls to the item type and log each call at debug level.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace CommitteeInfo
''' <summary>
'''  The collection object for CommitteeMemberListView
''' </summary>
    <System.Serializable(), _
     Description("CommitteeMemberListViewList"), _
     Bindable(True), _
     ListBindable(True)> _
    Public Class CommitteeMemberListViewList
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One logger shared by every instance of this class, created once when the class is first
        ''' used. Methods that have a BusinessContext pass it with the message, while
        ''' InitializeClass and InitializeSchema log without one.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' Each constructor only forwards its arguments to BusinessObjectCollection and adds no
        ''' state of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Takes the user, organization and organization unit identifiers as three separate strings
        ''' and passes them to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Creates the list under a parent business object with the given name. InitializeClass
        ''' keeps a non-empty name and supplies the default only when the name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Needed because the class is marked Serializable and inherits a type that restores its
        ''' state from SerializationInfo. Without this signature, runtime deserialization of this
        ''' subclass would fail to find a constructor.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            'deserialization constructor
            MyBase.New(info, context)
        End Sub
#End Region

#Region "Initialization Methods"
        ''' <summary>
        ''' InitializeClass: Initialized the list classes
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            ' Sets the type fields that InitializeSchema and the casts in this class depend on.
            ' InitializeSchema reads _List.FullName when no name is given, so _List must be
            ' assigned first.
            _logger.Debug("Entering InitializeClass()")
            ' Reading Length assumes Name is not Nothing at this point. Only an empty name is
            ' replaced, so a name passed to the parent-object constructor survives.
            If Me.Name.Length = 0 Then
                Me.Name = "CommitteeMemberListViewList"
            End If
            MilerelNamespace = NamespaceEnum.CommitteeInfo
            ' _List and _Item hold the declared types of this list and its item. _ListType and
            ' _ItemType hold whatever types App.GetAPITypeForInterface maps them to, which can be
            ' different concrete types.
            _List = GetType(CommitteeMemberListViewList)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CommitteeMemberListView)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region
#Region "Default Indexer"

        ''' <summary>
        ''' gets the CommitteeMemberListView at the specified index in the collection
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CommitteeMemberListView
            Get
                ' An index outside the range returns Nothing instead of throwing. For example,
                ' with Count = 3, indexes 0 to 2 return items, while -1 and 3 both return Nothing.
                ' Because VB's And evaluates both sides, Count is read even when nIndex is
                ' negative.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' The base item is cast to CommitteeMemberListView. An element of an unrelated
                    ' type would raise InvalidCastException, not return Nothing.
                    Return CType(MyBase.Item(nIndex), CommitteeMemberListView)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region


#Region "Methods"
        ''' <summary>
        ''' Find: Finds a specific CommitteeMemberListView
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of CommitteeMemberListView)) As CommitteeMemberListView
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CommitteeMemberListView))")
            ' The Match argument is checked before Expand runs, so a Nothing predicate fails fast
            ' and loads no data.
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If
            ' Calls this class's Expand() each time, so the search covers whatever that call loads
            ' for the current Filters, not only the items already held. Each element is cast to
            ' the item type, and the Predicate is wrapped as a Func for Where. FirstOrDefault
            ' stops at the first match and returns Nothing when nothing matches.
            Return Me.Expand().Select(Of CommitteeMemberListView)(Function(obj) CType(obj, CommitteeMemberListView)).Where(CType(Function(obj) Match(obj), System.Func(Of CommitteeMemberListView, Boolean))).FirstOrDefault
        End Function

        ''' <summary>
        ''' Find: Finds matching CommitteeMemberListView
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of CommitteeMemberListView)) As List(Of CommitteeMemberListView)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CommitteeMemberListView))")
            ' The same null guard as Find: a Nothing predicate throws before any expansion.
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If
            ' Works like Find but collects every match into a new List in collection order. When
            ' nothing matches, the result is an empty list, not Nothing. Items added to or removed
            ' from the returned list do not change this collection's membership.
            Return Me.Expand().Select(Of CommitteeMemberListView)(Function(obj) CType(obj, CommitteeMemberListView)).Where(CType(Function(obj) Match(obj), System.Func(Of CommitteeMemberListView, Boolean))).ToList
        End Function
        ''' <summary>
        ''' This overloaded version of the Expand method returns the list with Items expanded from the data source based on the current Filters
        ''' </summary>
        Public Overloads Function Expand() As CommitteeMemberListViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' Each Expand overload forwards to the base with the same arguments and casts the
            ' result back to this list type, so callers can chain typed calls without casting. If
            ' the base returned an object of another type, CType would throw InvalidCastException.
            Return CType(MyBase.Expand(), CommitteeMemberListViewList)
        End Function

        ''' <summary>
        ''' This overloaded version of the Expand method returns the list with Items expanded 
        ''' from the data source based on the specified Filter
        ''' It resets the collection by removing all current Items before expanding
        ''' </summary>
        ''' <param name="newFilter">class-level name of the filter </param>

        Public Overloads Function Expand(ByVal newFilter As Filter) As CommitteeMemberListViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Logs and forwards the single filter to the base overload. The reset behaviour
            ' described above belongs to the base call.
            Return CType(MyBase.Expand(newFilter), CommitteeMemberListViewList)
        End Function

        ''' <summary>
        ''' This overloaded version of the Expand method returns the list with Items expanded 
        ''' from the data source based on the specified Filter
        ''' </summary>
        ''' <param name="newFilter">class-level name of the filter</param>
        ''' <param name="append">boolean value that indicates whether the Items should be appended to the current collection</param>

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CommitteeMemberListViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag goes to the base unchanged. This is the only overload that lets the
            ' caller choose whether current items are kept.
            Return CType(MyBase.Expand(newFilter, append), CommitteeMemberListViewList)
        End Function

        ''' <summary>
        ''' Fills the list from the data source, based on the specified filter parameters  
        ''' </summary>
        ''' 
        Public Overridable Overloads Sub Fill(ByVal CommitteeMemberId As Long, ByVal CommitteeCustomerId As String, ByVal CommitteeSubId As Integer, ByVal MemberMasterCustomerId As String, ByVal MemberSubCustomerId As Integer)
            ' The five parameters match the five schema properties that carry KeyPosition 1 to 5,
            ' in the same order. They select the rows by their full key.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CommitteeMemberId As Long,ByVal CommitteeCustomerId As String,ByVal CommitteeSubId As Integer,ByVal MemberMasterCustomerId As String,ByVal MemberSubCustomerId As Integer)")
            ' The filter is reset before the new entries are added, so values from an earlier Fill
            ' or Expand do not mix with this call's five keys.
            Filter.Reset()
            ' Numeric keys are turned into text with CStr because the filter takes string values.
            ' For example, CommitteeMemberId 42 becomes "42" and CommitteeSubId 0 becomes "0".
            ' String keys, including Nothing or empty values, are passed as they are.
            Filter.Add("CommitteeMemberId", CStr(CommitteeMemberId))
            Filter.Add("CommitteeCustomerId", CommitteeCustomerId)
            Filter.Add("CommitteeSubId", CStr(CommitteeSubId))
            Filter.Add("MemberMasterCustomerId", MemberMasterCustomerId)
            Filter.Add("MemberSubCustomerId", CStr(MemberSubCustomerId))
            ' Calls the parameterless Fill, which runs against the filter just built. The filter
            ' stays on the list after this call, so later parameterless Fill or Expand calls still
            ' use these five keys.
            Fill()
        End Sub

        ''' <summary>
        ''' This overridable version of the Add method adds a new CommitteeMemberListView object to the collection
        ''' </summary>
        ''' <param name="Item">New CommitteeMemberListView object to add to the collection</param>
        ''' <remarks>
        ''' <p>Returns the (zero-based) index of the new Item in the collection</p>
        ''' </remarks>
        Public Overridable Overloads Function Add(ByVal Item As CommitteeMemberListView) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommitteeInfo.CommitteeMemberListView)")
            ' The base Add's own return value is ignored. The index is taken from Count afterwards
            ' instead.
            MyBase.Add(Item)
            ' The result is Count - 1 after the base call. It is the new item's index only if the
            ' base appends at the end. For example, a list with 3 items returns 3.
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' This overridable version of the Add method adds a new empty CommitteeMemberListViews object to the collection
        ''' </summary>
        ''' <remarks>
        ''' <p>Returns the new Item in the collection</p>
        ''' </remarks>
        Public Overridable Overloads Function Add() As CommitteeMemberListView
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' Lets the base create the new item and casts it to the item type. The cast depends on
            ' the base producing an instance of that type.
            Return CType(MyBase.Add(), CommitteeMemberListView)
        End Function
        ''' <summary>
        ''' Removes the specified CommitteeMemberListView object from the collection
        ''' </summary>
        ''' <param name="Item">CommitteeMemberListView object to remove from collection</param>
        ''' <remarks>
        ''' <p>
        ''' Note that no action is taken if the object is not found in the collection
        ''' </p>
        ''' </remarks>
        Public Overridable Overloads Sub Remove(ByVal Item As CommitteeMemberListView)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommitteeInfo.CommitteeMemberListView)")
            ' Forwards to the base Remove with the typed item. The overload only narrows the
            ' parameter type and adds logging.
            MyBase.Remove(Item)
        End Sub
#End Region

#Region "Schema"
        ''' <summary>
        ''' Both optional arguments fall back to defaults when they are Nothing or empty. Callers
        ''' can override the schema name and the caption, while the table, columns and relationships
        ''' are always the ones written below.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim sch As Milerel.API.Core.Schema = New Milerel.API.Core.Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                sch.Name = strFullName
            Else
                ' Falls back to the full name of the type stored in _List, which InitializeClass
                ' must already have set, or this would throw NullReferenceException.
                sch.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                sch.ItemCaption = strItemCaption
            Else
                sch.ItemCaption = "Committee Member List View"
            End If
            ' The source is marked as a database view, and the schema's column names below are
            ' columns of COM_MEMBER_LIST_VW.
            sch.TableName = "COM_MEMBER_LIST_VW"
            sch.UsePrimarySearchGroup = True
            sch.DatabaseObjectType = DatabaseObjectTypeEnum.View

            ' One local per property keeps each With block's type explicit. Date, string, long,
            ' integer and code properties each use their own PropertyInfo class, and each is added
            ' to the schema right after it is configured.
            Dim pInfo As DateValuePropertyInfo = Nothing

            Dim pInfo1 As StringValuePropertyInfo = Nothing
            Dim pInfo2 As StringValuePropertyInfo = Nothing
            Dim pInfo3 As StringValuePropertyInfo = Nothing
            Dim pInfo4 As StringValuePropertyInfo = Nothing
            Dim pInfo5 As LongValuePropertyInfo = Nothing
            Dim pInfo6 As StringValuePropertyInfo = Nothing
            Dim pInfo7 As IntegerValuePropertyInfo = Nothing
            Dim pInfo8 As DateValuePropertyInfo = Nothing
            Dim pInfo9 As StringValuePropertyInfo = Nothing
            Dim pInfo10 As StringValuePropertyInfo = Nothing
            Dim pInfo11 As StringValuePropertyInfo = Nothing
            Dim pInfo12 As StringValuePropertyInfo = Nothing
            Dim pInfo13 As IntegerValuePropertyInfo = Nothing
            Dim pInfo14 As StringValuePropertyInfo = Nothing
            Dim pInfo15 As StringValuePropertyInfo = Nothing
            Dim pInfo16 As StringValuePropertyInfo = Nothing
            Dim pInfo17 As StringValuePropertyInfo = Nothing
            Dim pInfo18 As StringValuePropertyInfo = Nothing
            Dim pInfo19 As StringValuePropertyInfo = Nothing
            Dim pInfo20 As StringValuePropertyInfo = Nothing
            Dim pInfo21 As IntegerValuePropertyInfo = Nothing
            Dim pInfo22 As StringValuePropertyInfo = Nothing
            Dim pInfo23 As StringValuePropertyInfo = Nothing
            Dim pInfo24 As IntegerValuePropertyInfo = Nothing
            Dim pInfo25 As CodePropertyInfo = Nothing
            Dim pInfo26 As CodePropertyInfo = Nothing
            Dim pInfo27 As CodePropertyInfo = Nothing
            Dim pInfo28 As CodePropertyInfo = Nothing

            ' BeginDate 
            pInfo = New DateValuePropertyInfo()
            With pInfo
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                ' BeginDate and PositionCode are the only properties in this schema marked
                ' IsRequired.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo)

            ' City 
            pInfo1 = New StringValuePropertyInfo()
            With pInfo1
                .Name = "City"
                .ColumnName = "CITY"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "City"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Free-text varchar columns here get a 0 to 8000 length range. RepresentName sets
                ' no length bounds, and several other string columns, such as names and
                ' organization codes, set none either.
                .MaxLength = 8000
            End With
            sch.Add(pInfo1)

            ' Comments 
            pInfo2 = New StringValuePropertyInfo()
            With pInfo2
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
            End With
            sch.Add(pInfo2)

            ' CommitteeCustomerId 
            pInfo3 = New StringValuePropertyInfo()
            With pInfo3
                .Name = "CommitteeCustomerId"
                .ColumnName = "Committee_Customer_ID"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Committee ID"
                .IsValueType = True
                ' KeyPosition gives this column's place in the composite key. Positions 1 to 5 go
                ' to CommitteeMemberId, CommitteeCustomerId, CommitteeSubId,
                ' MemberMasterCustomerId and MemberSubCustomerId, which are the same five values
                ' Fill puts into the filter.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The maximum customer-id length comes from the cached application parameter CUS /
                ' CUSTOMER_ID_LENGTH instead of a literal. The same lookup is repeated for
                ' MemberMasterCustomerId and RepresentingMasterCustomer. CType turns the parameter
                ' value into an Integer, and a value that cannot be converted throws during schema
                ' setup.
                .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            sch.Add(pInfo3)

            ' CommitteeLastFirstName 
            pInfo4 = New StringValuePropertyInfo()
            With pInfo4
                .Name = "CommitteeLastFirstName"
                .ColumnName = "COM_LAST_FIRST_NAME"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                ' This caption matches the LastFirstName caption, and other captions such as "Sub
                ' ID", "Status" and "Position" also appear twice. Captions are not unique, so code
                ' should identify properties by Name.
                .Caption = "Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LAST_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo4)

            ' CommitteeMemberId 
            pInfo5 = New LongValuePropertyInfo()
            With pInfo5
                .Name = "CommitteeMemberId"
                .ColumnName = "COM_COMMITTEE_MEMBER_ID"
                .Type = GetType(System.Int64)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Committee Member Id"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' The 0 to 999999999999 range allows twelve-digit ids. This is more than Int32 can
                ' hold, so the property is typed as Int64 and the literal is read as a Long.
                .MaxValue = 999999999999
            End With
            sch.Add(pInfo5)

            ' CommitteeName 
            pInfo6 = New StringValuePropertyInfo()
            With pInfo6
                .Name = "CommitteeName"
                .ColumnName = "Committee_Name"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Committee"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            sch.Add(pInfo6)

            ' CommitteeSubId 
            pInfo7 = New IntegerValuePropertyInfo()
            With pInfo7
                .Name = "CommitteeSubId"
                .ColumnName = "Committee_Sub_ID"
                .Type = GetType(System.Int32)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                ' The committee sub id is key part 3. It pairs with CommitteeCustomerId (part 2)
                ' and also joins to the committee's customer record in the CommitteeInfo
                ' relationship below.
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo7)

            ' EndDate 
            pInfo8 = New DateValuePropertyInfo()
            With pInfo8
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo8)

            ' FormattedAddress 
            pInfo9 = New StringValuePropertyInfo()
            With pInfo9
                .Name = "FormattedAddress"
                .ColumnName = "FORMATTED_ADDRESS"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Formatted Address"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            sch.Add(pInfo9)

            ' LastFirstName 
            pInfo10 = New StringValuePropertyInfo()
            With pInfo10
                .Name = "LastFirstName"
                .ColumnName = "LAST_FIRST_NAME"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LAST_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo10)

            ' MemberMasterCustomerId 
            pInfo11 = New StringValuePropertyInfo()
            With pInfo11
                .Name = "MemberMasterCustomerId"
                .ColumnName = "Member_Master_Customer_ID"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Member ID"
                .IsValueType = True
                ' Member master and sub customer ids are key parts 4 and 5. They also drive the
                ' MemberCustomerInfo link to CustomerInfo.Customer.
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            sch.Add(pInfo11)

            ' MemberName 
            pInfo12 = New StringValuePropertyInfo()
            With pInfo12
                .Name = "MemberName"
                .ColumnName = "Member_Name"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Member"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            sch.Add(pInfo12)

            ' MemberSubCustomerId 
            pInfo13 = New IntegerValuePropertyInfo()
            With pInfo13
                .Name = "MemberSubCustomerId"
                .ColumnName = "Member_Sub_Customer_ID"
                .Type = GetType(System.Int32)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .KeyPosition = 5
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo13)

            ' OrganizationId 
            pInfo14 = New StringValuePropertyInfo()
            With pInfo14
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo14)

            ' OrganizationUnitId 
            pInfo15 = New StringValuePropertyInfo()
            With pInfo15
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo15)

            ' ParticipationStatusDesc 
            pInfo16 = New StringValuePropertyInfo()
            With pInfo16
                .Name = "ParticipationStatusDesc"
                ' The description and the code for participation status are separate properties:
                ' this one reads Participation_Status, and ParticipationStatusCode reads
                ' PARTICIPATION_STATUS_CODE.
                .ColumnName = "Participation_Status"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Status"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo16)

            ' PositionDesc 
            pInfo17 = New StringValuePropertyInfo()
            With pInfo17
                .Name = "PositionDesc"
                .ColumnName = "Position_Desc"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Position"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo17)

            ' PostalCode 
            pInfo18 = New StringValuePropertyInfo()
            With pInfo18
                .Name = "PostalCode"
                .ColumnName = "POSTAL_CODE"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Postal Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            sch.Add(pInfo18)

            ' PrimaryEmailAddress 
            pInfo19 = New StringValuePropertyInfo()
            With pInfo19
                .Name = "PrimaryEmailAddress"
                .ColumnName = "PRIMARY_EMAIL_ADDRESS"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Email"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            sch.Add(pInfo19)

            ' RepresentingMasterCustomer 
            pInfo20 = New StringValuePropertyInfo()
            With pInfo20
                .Name = "RepresentingMasterCustomer"
                .ColumnName = "REPRESENTING_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Representing"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Unlike the two other CUSTOMER_ID properties, this one sets no MinLength, so only
                ' the upper bound is set here.
                .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            sch.Add(pInfo20)

            ' RepresentingSubCustomer 
            pInfo21 = New IntegerValuePropertyInfo()
            With pInfo21
                .Name = "RepresentingSubCustomer"
                .ColumnName = "REPRESENTING_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Representing Sub Customer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo21)

            ' RepresentName 
            pInfo22 = New StringValuePropertyInfo()
            With pInfo22
                .Name = "RepresentName"
                .ColumnName = "Represent_Name"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Represent Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo22)

            ' State 
            pInfo23 = New StringValuePropertyInfo()
            With pInfo23
                .Name = "State"
                .ColumnName = "STATE"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "State"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            sch.Add(pInfo23)

            ' VipCommitteePriority 
            pInfo24 = New IntegerValuePropertyInfo()
            With pInfo24
                .Name = "VipCommitteePriority"
                .ColumnName = "VIP_COMMITTEE_PRIORITY"
                .Type = GetType(System.Int32)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Committee Priority"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' Priority is an Int32 restricted to 0 through 999 by MinValue and MaxValue. For
                ' example, 999 is the highest value the range allows.
                .MaxValue = 999
            End With
            sch.Add(pInfo24)

            ' ParticipationStatusCode 
            pInfo25 = New CodePropertyInfo()
            With pInfo25
                ' Code properties use PropertyTypeEnum.Code and a lookup name instead of length
                ' limits. ParticipationStatusCode passes no Subsystem or Type parameters to
                ' AppCodeLookup, unlike PositionCode and VotingStatusCode.
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "ParticipationStatusCode"
                .ColumnName = "PARTICIPATION_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Status"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo25)

            ' PositionCode 
            pInfo26 = New CodePropertyInfo()
            With pInfo26
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "PositionCode"
                .ColumnName = "POSITION_CODE"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Position"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The Subsystem and Type parameters narrow the AppCodeLookup to the COM POSITION
                ' codes. VotingStatusCode uses the same pattern with type VOTING_STATUS.
                .Parameters.Add(New CodeParameter("Subsystem", "COM", False))
                .Parameters.Add(New CodeParameter("Type", "POSITION", False))
            End With
            sch.Add(pInfo26)

            ' PositionSubCode 
            pInfo27 = New CodePropertyInfo()
            With pInfo27
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                ' The sub-position uses AppSubcodeLookup instead of AppCodeLookup and is given no
                ' lookup parameters of its own.
                .LookupName = "AppSubcodeLookup"
                .Name = "PositionSubCode"
                .ColumnName = "POSITION_SUBCODE"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Sub-Position"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pInfo27)

            ' VotingStatusCode 
            pInfo28 = New CodePropertyInfo()
            With pInfo28
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "VotingStatusCode"
                .ColumnName = "VOTING_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Voting Status"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "COM", False))
                .Parameters.Add(New CodeParameter("Type", "VOTING_STATUS", False))
            End With
            sch.Add(pInfo28)

            ' The last three properties are not view columns. They are list links to
            ' CustomerInfo.Customer, so they have no ColumnName and IsValueType is False.
            Dim pInfo29 As ListPropertyInfo = Nothing
            Dim pInfo30 As ListPropertyInfo = Nothing
            Dim pInfo31 As ListPropertyInfo = Nothing

            ' CommitteeInfo 
            pInfo29 = New ListPropertyInfo()
            With pInfo29
                .Name = "CommitteeInfo"
                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "CommitteeInfo"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
                .Relationship.MinOccurs = 0
                ' MinOccurs 0 and MaxOccurs 1 with OneToOne mean each view row links to at most
                ' one committee customer, and a row with no matching customer is allowed.
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                ' Each RelationshipPair maps a property of this row to a property of the target
                ' customer. Both the sub id and the master id must match, so the link uses the
                ' customer's full two-part id.
                .Relationship.Add(New RelationshipPair("CommitteeSubId", "SubCustomerId", True, 0))
                .Relationship.Add(New RelationshipPair("CommitteeCustomerId", "MasterCustomerId", True, 0))
            End With
            sch.Add(pInfo29)

            ' MemberCustomerInfo 
            pInfo30 = New ListPropertyInfo()
            With pInfo30
                .Name = "MemberCustomerInfo"
                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Member Customer Info"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                ' Same shape as the committee link, joining on the member's master and sub
                ' customer ids.
                .Relationship.Add(New RelationshipPair("MemberSubCustomerId", "SubCustomerId", True, 0))
                .Relationship.Add(New RelationshipPair("MemberMasterCustomerId", "MasterCustomerId", True, 0))
            End With
            sch.Add(pInfo30)

            ' RepresentingCustomerInfo 
            pInfo31 = New ListPropertyInfo()
            With pInfo31
                .Name = "RepresentingCustomerInfo"
                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.List
                ' This link sets no Caption, unlike the other two relationship properties.
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                ' The representing customer is joined by the REPRESENTING_SUB_CUST and
                ' REPRESENTING_MAST_CUST values of the row.
                .Relationship.Add(New RelationshipPair("RepresentingSubCustomer", "SubCustomerId", True, 0))
                .Relationship.Add(New RelationshipPair("RepresentingMasterCustomer", "MasterCustomerId", True, 0))
            End With
            sch.Add(pInfo31)

            ' The schema is added only after all 32 properties and relationships are configured,
            ' so the base Schemas never holds a partly built schema from this method.
            MyBase.Schemas.Add(sch)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

#Region "PropertyDescriptors"
        ''' <summary>
        ''' The PropertyDescriptors method returns the property descriptors 
        ''' of the item type	
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Resolves the concrete item type through App.GetAPITypeForInterface, the same mapping
            ' InitializeClass uses for _ItemType. It works without an instance, because the method
            ' is Shared.
            Dim _type As Type = [Global].App.GetAPITypeForInterface(GetType(CommitteeMemberListView))
            ' FlattenHierarchy with Static and Public also finds a public shared
            ' PropertyDescriptors method declared on a base type of the item. If more than one
            ' overload matched, GetMethod would throw AmbiguousMatchException.
            Dim _method As MethodInfo = _type.GetMethod("PropertyDescriptors", BindingFlags.FlattenHierarchy _
                                                        Or BindingFlags.Public Or BindingFlags.Static)
            If _method Is Nothing Then
                ' When the item type offers no such method, the standard TypeDescriptor properties
                ' of the resolved type are returned instead.
                Return TypeDescriptor.GetProperties(_type)
            End If
            ' Invoked with no target and no arguments, which works only for a shared,
            ' parameterless method. The result is cast to PropertyDescriptorCollection, so a
            ' method returning another type would throw InvalidCastException here.
            Return CType(_method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function
#End Region
    End Class

End Namespace
