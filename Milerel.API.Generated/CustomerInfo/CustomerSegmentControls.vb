' Defines a typed, bindable collection of CustomerSegmentControl items backed by the
' CUS_SEGMENT_CONTROL table, layered over the untyped BusinessObjectCollection base.
' InitializeClass records the list and item interface types and their resolved API types, and
' InitializeSchema builds the column metadata and adds it to the base class's Schemas; when no
' name is passed in, the schema's name comes from _List, so InitializeClass has to have run first.
' The typed Item, Find, FindAll, Expand, Add and Remove members mostly cast to and from the base
' class's members, while Fill(Long) narrows the shared Filter to one key before loading.
' PropertyDescriptors exposes the item type's bindable properties.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace CustomerInfo


<Serializable()> _
<Description("CustomerSegmentControls")> _
<Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class CustomerSegmentControls
    Inherits Milerel.API.Core.BusinessObjectCollection
    ''' <summary>
    ''' One logger shared by every instance of this class; the Debug calls below record entry into
    ''' each member, most of them tagged with the base class's BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit straight to the base constructor, which
    ''' keeps them; this class adds no state of its own.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Builds the collection as a named child of another business object, leaving the parent link
    ''' to the base class.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Serialization constructor that goes with the Serializable attribute; it hands the stored
    ''' data to the base class so a deserialized collection is rebuilt the same way as the base
    ''' collection.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the identity the base class works with: the object name, the namespace and the list and
    ''' item types, which later members such as InitializeSchema rely on.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Set the object name (if it hasn't been already) - change this if you would like something other than the class name
        If Me.Name.Length = 0 Then
            Me.Name = "CustomerSegmentControls"
        End If
        ' Set the namespace
        Me.MilerelNamespace = NamespaceEnum.CustomerInfo
        ' _List and _Item keep the interface-level types, while _ListType and _ItemType keep
        ' whatever [Global].App.GetAPITypeForInterface maps each of them to.
        _List = GetType(CustomerSegmentControls)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(CustomerSegmentControl)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Typed indexer that shadows the base Item and casts each element to CustomerSegmentControl.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerSegmentControl
        Get
            ' An index outside 0 to Count-1 gives Nothing instead of an exception: with three
            ' items, index 3 or -1 both return Nothing.
            If (nIndex >= 0 And nIndex < Me.Count) Then
                Return CType(MyBase.Item(nIndex), CustomerSegmentControl)
            End If
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' Returns the first item, in collection order, that satisfies Match, or Nothing when none
    ''' does.
    ''' </summary>
    Public Shadows Function Find(ByVal [Match] As Predicate(Of CustomerSegmentControl))  As CustomerSegmentControl
        _logger.Debug(MyBase.BusinessContext, "Executing Find(Match As Predicate(Of CustomerSegmentControl))")

        ' The null check runs before Expand, so a missing predicate fails at once without touching
        ' the collection.
        If [Match] Is Nothing Then Throw New ArgumentNullException("Match")
        ' The search runs over the result of Expand() rather than over Me, so the base class's
        ' Expand decides which items the predicate sees.
        Dim xThis As CustomerSegmentControls = Me.Expand()
        Return xThis.Select(Function(obj) CType(obj, CustomerSegmentControl)).Where(Function(obj) [Match].Invoke(obj)).FirstOrDefault() 
    End Function

    ''' <summary>
    ''' Works like Find but collects every match; when nothing matches it returns an empty list, not
    ''' Nothing.
    ''' </summary>
    Public Shadows Function FindAll(ByVal [Match] As Predicate(Of CustomerSegmentControl)) As List(Of CustomerSegmentControl)
        _logger.Debug(MyBase.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerSegmentControl))")

        If [Match] Is Nothing Then Throw New ArgumentNullException("Match")
        Dim xThis As CustomerSegmentControls = Me.Expand()
        Return xThis.Select(Function(obj) CType(obj, CustomerSegmentControl)).Where(Function(obj) [Match].Invoke(obj)).ToList() 
    End Function

    ''' <summary>
    ''' Each Expand overload forwards to the matching base overload and casts the result back to
    ''' this type; a result of any other type would make CType throw InvalidCastException.
    ''' </summary>
    Public Shadows Function Expand() As CustomerSegmentControls
        _logger.Debug(MyBase.BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), CustomerSegmentControls)
    End Function


    ''' <summary>
    ''' Passes the new filter through unchanged to the base Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerSegmentControls
        _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), CustomerSegmentControls)
    End Function


    ''' <summary>
    ''' Forwards both the filter and the append flag to the base Expand without interpreting either
    ''' of them.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerSegmentControls
        _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), CustomerSegmentControls)
    End Function


    ''' <summary>
    ''' Loads the record or records whose key matches the given id, replacing any conditions already
    ''' on the shared Filter.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal CustomerSegmentControlId As Long)
        _logger.Debug(MyBase.BusinessContext, "Executing Fill(ByVal CustomerSegmentControlId As Long)")
        ' Reset comes first so conditions from an earlier Fill or Expand do not combine with the
        ' key condition.
        MyBase.Filter.Reset()
        ' The filter takes string values, so the id is passed as text; an id of 42 becomes "42".
        MyBase.Filter.Add("CustomerSegmentControlId", CStr(CustomerSegmentControlId))
        ' VB names are not case-sensitive, so this call goes to the parameterless Fill inherited
        ' from the base class, which loads using the Filter set up just above.
        fill()
    End Sub
    
    ''' <summary>
    ''' Returns Count - 1 after the base Add, which is the new item's index when the item is
    ''' appended at the end: with four items before the call, Count becomes 5 and 4 is returned.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As CustomerSegmentControl) As Integer
        _logger.Debug(MyBase.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerSegmentControl)")
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' Lets the base class create and attach a new item, then casts it to CustomerSegmentControl
    ''' for the caller.
    ''' </summary>
    Public Overridable Overloads Function Add() As CustomerSegmentControl
        _logger.Debug(MyBase.BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), CustomerSegmentControl)
    End Function

    Public Overridable Overloads Sub Remove(ByVal Item As CustomerSegmentControl)
        _logger.Debug(MyBase.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerSegmentControl)")
        ' The cast to BusinessObject makes VB pick the base class's BusinessObject overload of
        ' Remove.
        MyBase.Remove(CType(Item, Milerel.API.Core.BusinessObject))
    End Sub
    
    ''' <summary>
    ''' Builds the column schema for CUS_SEGMENT_CONTROL: one property-info object per field, each
    ''' added to a single Schema that is then registered with the base class. Required fields are
    ''' the id, SegmentQualifier1, AddedBy, AddedOn, ConcurrencyId, BeginDate and SegmentRuleCode.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
        Dim Schema As New Milerel.API.Core.Schema
        ' Set the Schema Name - if you redefine the class name, supply that (String) name here instead of _List.FullName
        If (Not String.IsNullOrEmpty(strFullName)) Then
            Schema.Name = strFullName
        Else
            ' Used only when no name is passed in; it reads _List, which InitializeClass sets, so
            ' calling this before InitializeClass would throw NullReferenceException here.
            Schema.Name = _List.FullName
        End If
        
        If (Not String.IsNullOrEmpty(strItemCaption)) Then
            Schema.ItemCaption = strItemCaption
        Else
            Schema.ItemCaption = "Customer Segment Control"
        End If
        Schema.TableName = "CUS_SEGMENT_CONTROL"
        ' The two optional parameters only change the name and caption; every property added below
        ' is the same whichever values are passed.
        Schema.UsePrimarySearchGroup = True
        Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        
        
        ' The key column (KeyPosition 1) and the one Fill(Long) filters on; it is marked
        ' auto-numbered and not generated upfront, and its range is 0 to a twelve-digit maximum.
        Dim PID_CUSTOMER_SEGMENT_CONTROL_ID As New Milerel.API.Core.LongValuePropertyInfo With
        { _
            .Name = "CustomerSegmentControlId", _
            .ColumnName = "CUS_SEGMENT_CONTROL_ID", _
            .Type=GetType(Long), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Segment Control ID", _
            .IsAutoNumbered=True, _
            .IsValueType=True, _
            .IsRequired=True, _
            .KeyPosition=1, _
            .PropertySequenceNumber=1, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="NUMERIC_ID", _
            .AccessModifier=AccessModifiers.Public, _
            .MinValue=0, _
            .MaxValue=999999999999 _
        }
        
        Schema.Add(PID_CUSTOMER_SEGMENT_CONTROL_ID)
        
        ' The organization, organization unit and user fields carry limits of 8, 8 and 20
        ' characters.
        Dim poid As New StringValuePropertyInfo With
        { _
            .Name = "OrganizationId", _
            .ColumnName = "ORG_ID", _
            .Type = GetType(String), _
            .PropertyType = PropertyTypeEnum.Value, _
            .Caption = "Organization", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
            .Unicode = False, _
            .TypeRef = "ORG", _
            .AccessModifier=AccessModifiers.Public, _
            .MinLength=0, _
            .MaxLength=8 _
        }
        
        Schema.Add(poid)
        
        Dim pouid As New StringValuePropertyInfo With
        { _
            .Name = "OrganizationUnitId", _
            .ColumnName = "ORG_UNIT_ID", _
            .Type = GetType(String), _
            .PropertyType = PropertyTypeEnum.Value, _
            .Caption = "Org Unit", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
            .Unicode = False, _
            .TypeRef = "ORG", _
            .AccessModifier=AccessModifiers.Public, _
            .MinLength=0, _
            .MaxLength=8 _
        }
        
        Schema.Add(pouid)
        
        Dim PName As New StringValuePropertyInfo With
        { _
            .Name = "UserId", _
            .ColumnName = "USER_ID", _
            .Type = GetType(String), _
            .PropertyType = PropertyTypeEnum.Value, _
            .Caption = "User ID", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
            .Unicode = False, _
            .TypeRef = "USER_ID", _
            .AccessModifier=AccessModifiers.Public, _
            .MinLength=0, _
            .MaxLength=20 _
        }
        
        Schema.Add(PName)
        
        ' Unlike the other string limits here, this one is read from the cached CUS application
        ' parameter CUSTOMER_ID_LENGTH each time the schema is built, using a fresh
        ' BusinessContext.
        Dim MASTER_CUSTOMER_ID As New StringValuePropertyInfo With
        { _
            .Name = "MasterCustomerId", _
            .ColumnName = "MASTER_CUSTOMER_ID", _
            .Type = GetType(String), _
            .PropertyType = PropertyTypeEnum.Value, _
            .Caption = "Customer ID", _
            .IsValueType = True, _
            .IsNumberGeneratedUpfront = False, _
            .Unicode = False, _
            .TypeRef = "CUSTOMER_ID", _
            .AccessModifier=AccessModifiers.Public, _
            .MinLength=0, _
            .MaxLength= CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) _
        }
        
        Schema.Add(MASTER_CUSTOMER_ID)
        
        ' The sub-customer id is limited to values from -999 to 999.
        Dim SUB_CUSTOMER_ID As New IntegerValuePropertyInfo With
        { _
            .Name = "SubCustomerId", _
            .ColumnName = "SUB_CUSTOMER_ID", _
            .Type=GetType(Integer), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Sub ID", _
            .IsValueType=True, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="SUB_SEQUENCE", _
            .AccessModifier=AccessModifiers.Public, _
            .MinValue=-999, _
            .MaxValue=999 _
        }
        
        Schema.Add(SUB_CUSTOMER_ID)
        
        ' Qualifier 1 is required but Qualifier 2 is not; both share the same type reference and
        ' the same 8000-character limit.
        Dim PSegmentQualifier1 As New StringValuePropertyInfo With
        { _
            .Name = "SegmentQualifier1", _
            .ColumnName = "SEGMENT_QUALIFIER1", _
            .Type = GetType(String), _
            .PropertyType = PropertyTypeEnum.Value, _
            .Caption = "Qualifier 1", _
            .IsValueType = True, _
            .IsRequired = True, _
            .PropertySequenceNumber = 3, _
            .IsNumberGeneratedUpfront = False, _
            .Unicode = False, _
            .TypeRef = "MEDIUM_DESCRIPTION", _
            .AccessModifier=AccessModifiers.Public, _
            .MinLength=0, _
            .MaxLength=8000 _
        }
        
        Schema.Add(PSegmentQualifier1)
        
        Dim PSegmentQualifier2 As New StringValuePropertyInfo With
        { _
            .Name = "SegmentQualifier2", _
            .ColumnName = "SEGMENT_QUALIFIER2", _
            .Type = GetType(String), _
            .PropertyType = PropertyTypeEnum.Value, _
            .Caption = "Qualifier 2", _
            .IsValueType = True, _
            .PropertySequenceNumber = 4, _
            .IsNumberGeneratedUpfront = False, _
            .Unicode = False, _
            .TypeRef = "MEDIUM_DESCRIPTION", _
            .AccessModifier=AccessModifiers.Public, _
            .MinLength=0, _
            .MaxLength=8000 _
        }
        
        Schema.Add(PSegmentQualifier2)
        
        ' The Boolean flags from here on all default to False except ReadOnlyFlag, which defaults
        ' to True.
        Dim PSegmentControlFlag As New BooleanValuePropertyInfo With
        { _
            .Name = "SegmentControlFlag", _
            .ColumnName = "SEGMENT_CONTROL_FLAG", _
            .Type=GetType(System.Boolean), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Create Segment Member Records", _
            .IsValueType=True, _
            .PropertySequenceNumber=5, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="YES_NO", _
            .AccessModifier=AccessModifiers.Public, _
            .DefaultValue=False _
        }
        
        Schema.Add(PSegmentControlFlag)
        
        Dim PWebSegmentControlFlag As New BooleanValuePropertyInfo With
        { _
            .Name = "WebSegmentControlFlag", _
            .ColumnName = "WEB_SEGMENT_CONTROL_FLAG", _
            .Type=GetType(System.Boolean), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Online Group Manager", _
            .IsValueType=True, _
            .PropertySequenceNumber=10, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="YES_NO", _
            .AccessModifier=AccessModifiers.Public, _
            .DefaultValue=False _
        }
        
        Schema.Add(PWebSegmentControlFlag)
        
        Dim ADDOPER As New StringValuePropertyInfo With
        { _
            .Name = "AddedBy", _
            .ColumnName = "ADDOPER", _
            .Type = GetType(String), _
            .PropertyType = PropertyTypeEnum.Value, _
            .Caption = "Added by", _
            .IsValueType = True, _
            .IsRequired = True, _
            .PropertySequenceNumber = 11, _
            .IsNumberGeneratedUpfront = False, _
            .Unicode = False, _
            .TypeRef = "USER_ID", _
            .AccessModifier=AccessModifiers.Public, _
            .MinLength=0, _
            .MaxLength=20 _
        }
        
        Schema.Add(ADDOPER)
        
        ' AddedOn is required, while its counterpart ChangedOn further down is not.
        Dim ADDDATE As New DateValuePropertyInfo With
        { _
            .Name = "AddedOn", _
            .ColumnName = "ADDDATE", _
            .Type = GetType(System.DateTime), _
            .PropertyType = PropertyTypeEnum.Value, _
            .Caption = "Added on", _
            .IsValueType = True, _
            .IsRequired = True, _
            .PropertySequenceNumber = 8, _
            .IsNumberGeneratedUpfront = False, _
            .Unicode = False, _
            .TypeRef = "datetime", _
            .AccessModifier=AccessModifiers.Public _
        }
        
        Schema.Add(ADDDATE)
        
        Dim MODOPER As New StringValuePropertyInfo With
        { _
            .Name = "ChangedBy", _
            .ColumnName = "MODOPER", _
            .Type = GetType(String), _
            .PropertyType = PropertyTypeEnum.Value, _
            .Caption = "Modified by", _
            .IsValueType = True, _
            .PropertySequenceNumber = 9, _
            .IsNumberGeneratedUpfront = False, _
            .Unicode = False, _
            .TypeRef = "USER_ID", _
            .AccessModifier=AccessModifiers.Public, _
            .MinLength=0, _
            .MaxLength=20 _
        }
        
        Schema.Add(MODOPER)
        
        Dim MODDATE As New DateValuePropertyInfo With
        { _
            .Name = "ChangedOn", _
            .ColumnName = "MODDATE", _
            .Type = GetType(System.DateTime), _
            .PropertyType = PropertyTypeEnum.Value, _
            .Caption = "Modified on", _
            .IsValueType = True, _
            .PropertySequenceNumber = 6, _
            .IsNumberGeneratedUpfront = False, _
            .Unicode = False, _
            .TypeRef = "datetime", _
            .AccessModifier=AccessModifiers.Public _
        }
        
        Schema.Add(MODDATE)
        
        ' ConcurrencyId is required, defaults to 0 and accepts a range that is symmetric around
        ' zero, up to twelve digits either way.
        Dim CONCURRENCY_ID As New LongValuePropertyInfo With
        { _
            .Name = "ConcurrencyId", _
            .ColumnName = "CONCURRENCY_ID", _
            .Type=GetType(Long), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Concurrency ID", _
            .IsValueType=True, _
            .IsRequired=True, _
            .PropertySequenceNumber=7, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="CONCURRENCY_ID", _
            .AccessModifier=AccessModifiers.Public, _
            .DefaultValue=0, _
            .MinValue=-999999999999, _
            .MaxValue=999999999999 _
        }
        
        Schema.Add(CONCURRENCY_ID)
        
        Dim READ_ONLY_FLAG As New BooleanValuePropertyInfo With
        { _
            .Name = "ReadOnlyFlag", _
            .ColumnName = "READ_ONLY_FLAG", _
            .Type=GetType(System.Boolean), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Read Only", _
            .IsValueType=True, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="YES_NO", _
            .AccessModifier=AccessModifiers.Public, _
            .DefaultValue=True _
        }
        
        Schema.Add(READ_ONLY_FLAG)
        
        Dim CAN_ADD_MEMBER_FLAG As New BooleanValuePropertyInfo With
        { _
            .Name = "CanAddMemberFlag", _
            .ColumnName = "CAN_ADD_MEMBER_FLAG", _
            .Type=GetType(System.Boolean), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Add Individual to Group", _
            .IsValueType=True, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="YES_NO", _
            .AccessModifier=AccessModifiers.Public, _
            .DefaultValue=False _
        }
        
        Schema.Add(CAN_ADD_MEMBER_FLAG)
        
        Dim CAN_REMOVE_MEMBER_FLAG As New BooleanValuePropertyInfo With
        { _
            .Name = "CanRemoveMemberFlag", _
            .ColumnName = "CAN_REMOVE_MEMBER_FLAG", _
            .Type=GetType(System.Boolean), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Remove Individual from Group", _
            .IsValueType=True, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="YES_NO", _
            .AccessModifier=AccessModifiers.Public, _
            .DefaultValue=False _
        }
        
        Schema.Add(CAN_REMOVE_MEMBER_FLAG)
        
        Dim CAN_PLACE_ORDER_FLAG As New BooleanValuePropertyInfo With
        { _
            .Name = "CanPlaceOrderFlag", _
            .ColumnName = "CAN_PLACE_ORDER_FLAG", _
            .Type=GetType(System.Boolean), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Place Order", _
            .IsValueType=True, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="YES_NO", _
            .AccessModifier=AccessModifiers.Public, _
            .DefaultValue=False _
        }
        
        Schema.Add(CAN_PLACE_ORDER_FLAG)
        
        Dim CAN_EDIT_SEGMENT_OWNER_FLAG As New BooleanValuePropertyInfo With
        { _
            .Name = "CanEditSegmentOwnerFlag", _
            .ColumnName = "CAN_EDIT_SEGMENT_OWNER_FLAG", _
            .Type=GetType(System.Boolean), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Edit Group Profile", _
            .IsValueType=True, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="YES_NO", _
            .AccessModifier=AccessModifiers.Public, _
            .DefaultValue=False _
        }
        
        Schema.Add(CAN_EDIT_SEGMENT_OWNER_FLAG)
        
        Dim CAN_ASSIGN_GROUP_MGR_FLAG As New BooleanValuePropertyInfo With
        { _
            .Name = "CanAssignGroupManager", _
            .ColumnName = "CAN_ASSIGN_GROUP_MGR_FLAG", _
            .Type=GetType(System.Boolean), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Identify Group Manager", _
            .IsValueType=True, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="YES_NO", _
            .AccessModifier=AccessModifiers.Public, _
            .DefaultValue=False _
        }
        
        Schema.Add(CAN_ASSIGN_GROUP_MGR_FLAG)
        
        ' The default is the value of [Global].App.ServerDateTime at the moment this schema is
        ' built, kept as a fixed value rather than read again by this code for each new item.
        Dim BEGIN_DATE As New DateValuePropertyInfo With
        { _
            .Name = "BeginDate", _
            .ColumnName = "BEGIN_DATE", _
            .Type=GetType(System.DateTime), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Begin Date", _
            .IsValueType=True, _
            .IsRequired=True, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="datetime", _
            .AccessModifier=AccessModifiers.Public, _
            .DefaultValue=[Global].App.ServerDateTime _
        }
        
        Schema.Add(BEGIN_DATE)
        
        ' EndDate is optional and has no default, unlike BeginDate.
        Dim END_DATE As New DateValuePropertyInfo With
        { _
            .Name = "EndDate", _
            .ColumnName = "END_DATE", _
            .Type=GetType(System.DateTime), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="End Date", _
            .IsValueType=True, _
            .IsNumberGeneratedUpfront=False, _
            .Unicode=False, _
            .TypeRef="datetime", _
            .AccessModifier=AccessModifiers.Public _
        }
        
        Schema.Add(END_DATE)
        
        ' A code property whose values come from the custom lookup AppCodeLookup; the two
        ' parameters added below are the values it is given.
        Dim PSegmentRuleCode As New CodePropertyInfo With
        { _
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Custom, _
            .LookupName = "AppCodeLookup", _
            .Name = "SegmentRuleCode", _
            .ColumnName = "SEGMENT_RULE_CODE", _
            .Type = GetType(String), _
            .PropertyType = PropertyTypeEnum.Code, _
            .Caption = "Segment Rule", _
            .IsValueType = True, _
            .IsRequired = True, _
            .PropertySequenceNumber = 2, _
            .Unicode = False, _
            .TypeRef = "CODE_CODE", _
            .AccessModifier=AccessModifiers.Public _
        }
        ' Marks SegmentRuleCode read-only for updates only, so a value can be set while the record
        ' is new but not changed afterwards through this schema.
        PSegmentRuleCode.IsReadOnly.OnUpdate = True
        
        ' Both parameters go to the lookup as name/value pairs, Subsystem set to CUS and Type set
        ' to SEGMENT_RULE, each with False as its third argument.
        Dim PSegmentRuleCode_Parm1 As ICodeParameter = New CodeParameter("Subsystem", "CUS", False)
        PSegmentRuleCode.Parameters.Add(PSegmentRuleCode_Parm1)
        Dim PSegmentRuleCode_Parm2 As ICodeParameter = New CodeParameter("Type", "SEGMENT_RULE", False)
        PSegmentRuleCode.Parameters.Add(PSegmentRuleCode_Parm2)
        Schema.Add(PSegmentRuleCode)
        
        ' This property and QualifierDescription are the only ones here without a ColumnName or
        ' TypeRef, so this schema maps neither of them to a table column.
        Dim CanEditIndividualProfileFlag As New BooleanValuePropertyInfo With
        { _
            .Name = "CanEditIndividualProfileFlag", _
            .Type=GetType(System.Boolean), _
            .PropertyType=PropertyTypeEnum.Value, _
            .Caption="Edit Individual Profile", _
            .IsValueType=True, _
            .AccessModifier=AccessModifiers.Public _
        }
        
        Schema.Add(CanEditIndividualProfileFlag)
        
        Dim QualifierDescription As New StringValuePropertyInfo With
        { _
            .Name = "QualifierDescription", _
            .Type = GetType(String), _
            .PropertyType = PropertyTypeEnum.Value, _
            .Caption = "Name", _
            .IsValueType = True, _
            .AccessModifier=AccessModifiers.Public _
        }
        
        Schema.Add(QualifierDescription)
        
        ' Only this step hands the finished schema to the base class; everything above only builds
        ' the local Schema object.
        MyBase.Schemas.Add(Schema)
		_logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Shared helper that returns the bindable properties of the concrete type mapped to
    ''' CustomerSegmentControl.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim _api_type As System.Type = [Global].App.GetAPITypeForInterface(GetType(CustomerSegmentControl))
        ' Looks for a public static PropertyDescriptors method on that type; FlattenHierarchy lets
        ' one declared on a base class be found too.
        Dim propStaticMethod As System.Reflection.MethodInfo = _api_type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' When no such method exists, it falls back to the descriptors that TypeDescriptor
        ' reflects from the type.
        If propStaticMethod Is Nothing Then
        Return System.ComponentModel.TypeDescriptor.GetProperties(_api_type)
        End If
        ' Invoke takes Nothing as its target because the method is static, and Nothing as its
        ' arguments because it is called with none.
        Return CType(propStaticMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
    End Function
End Class
End Namespace
