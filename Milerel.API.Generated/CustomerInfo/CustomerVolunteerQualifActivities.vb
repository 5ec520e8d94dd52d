' Defines a bindable, serializable collection of CustomerVolunteerQualifActivity rows that maps
' onto the CUS_VOLUNTEER_QUALIF_ACTIVITY table. InitializeClass records the list and item types
' and resolves them through [Global].App. InitializeSchema then describes each column, its limits,
' its code lookups and one related user list, and adds that schema to Schemas. Callers load rows
' through Fill and read them through the typed indexer, Find, FindAll and the Expand overloads,
' which only cast what the base collection returns. Option Strict On is why each base result is
' converted explicitly with CType or DirectCast.
Option Strict On
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports TIMSS.ObjectModel
Imports System.Diagnostics
Imports Microsoft.VisualBasic
Imports Milerel.Logging
Imports TIMSS.Enumerations
Namespace CustomerInfo

''' <summary>
''' Serializable pairs with the SerializationInfo constructor below. Bindable and ListBindable mark
''' the collection for data binding, and the Description text is simply the class name.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.Description("CustomerVolunteerQualifActivities")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class CustomerVolunteerQualifActivities
  Inherits BusinessObjectCollection
  
  ''' <summary>
  ''' One logger is shared by all instances. Methods log at Debug level, and the public ones attach
  ''' BusinessContext to the entry.
  ''' </summary>
  Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

  ''' <summary>
  ''' Each constructor only forwards to the matching base constructor and adds no state of its own.
  ''' </summary>
  Public Sub New()
    
    MyBase.New()
  End Sub

  Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
    MyBase.New(UserId, OrgId, OrgUnitId)
      
  End Sub

  ''' <summary>
  ''' This form creates a named collection under a parent BusinessObject. InitializeClass keeps that
  ''' name rather than replacing it.
  ''' </summary>
  Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
    MyBase.New(Name, ParentObject)
      
  End Sub

  ''' <summary>
  ''' Needed so the Serializable collection can be rebuilt from a serialization stream. The base
  ''' constructor reads the stored state.
  ''' </summary>
  Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    MyBase.New(info, context)
  End Sub
  ''' <summary>
  ''' Sets the identity and type metadata the rest of the class relies on. InitializeSchema falls
  ''' back to _List.FullName, and the typed members cast to CustomerVolunteerQualifActivity, so this
  ''' must have run before the schema is built.
  ''' </summary>
  Protected Overloads Overrides Sub InitializeClass()
    _logger.Debug("Entering InitializeClass()")
    ' A name given through the Name/ParentObject constructor is kept. Only an empty name is
    ' replaced with the class name.
    If Me.Name.Length = 0 Then Me.Name = "CustomerVolunteerQualifActivities"
    Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo    
    _List = GetType(CustomerVolunteerQualifActivities)
    ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever type
    ' [Global].App maps each to. The runtime objects may therefore be of a class registered for
    ' these types rather than the declared class itself.
    _ListType = [Global].App.GetAPITypeForInterface(_List)    
    _Item = GetType(CustomerVolunteerQualifActivity)
    _ItemType = [Global].App.GetAPITypeForInterface(_Item)    
    _logger.Debug("Exiting InitializeClass()")
  End Sub

  ''' <summary>
  ''' Shadows the base indexer with a typed one that returns Nothing for an out-of-range index
  ''' instead of throwing. For example, with 3 items, index 3 or -1 gives Nothing, while 0 to 2
  ''' return the stored item.
  ''' </summary>
  Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerVolunteerQualifActivity
    Get
      If nIndex >= 0 And nIndex < Me.Count Then
        ' DirectCast throws InvalidCastException if the base holds an object that is not of this
        ' item type, rather than returning Nothing.
        Return DirectCast(MyBase.Item(nIndex), CustomerVolunteerQualifActivity)
      Else
        Return Nothing
      End If
    End Get
  End Property

  ''' <summary>
  ''' Searches the collection returned by Expand, not Me directly. Returns the first item the
  ''' predicate accepts in that collection's order, or Nothing when none matches or the list is
  ''' empty.
  ''' </summary>
  Public Overloads Function Find(ByVal Match As Predicate(Of CustomerVolunteerQualifActivity)) As CustomerVolunteerQualifActivity
    _logger.Debug(BusinessContext,"Executing Find(Match As Predicate(Of CustomerVolunteerQualifActivity))")
    ' Checked before Expand is called, so a null predicate fails with ArgumentNullException and no
    ' expansion work is done.
    If Match Is Nothing Then Throw New ArgumentNullException("Match")
    Dim expandedList As CustomerVolunteerQualifActivities = Me.Expand
    ' CType converts each BusinessObject to the item type and throws InvalidCastException for an
    ' element of another type. FirstOrDefault stops the enumeration at the first match.
    Return (From obj As BusinessObject In expandedList Select CType(obj, CustomerVolunteerQualifActivity)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault
  End Function
  ''' <summary>
  ''' Runs the same search as Find but collects every match into a new List. When nothing matches,
  ''' an empty List comes back, not Nothing. Adding to or removing from that List does not change
  ''' this collection's membership.
  ''' </summary>
  Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerVolunteerQualifActivity)) As List(Of CustomerVolunteerQualifActivity)
    _logger.Debug(BusinessContext,"Executing FindAll(Match As Predicate(Of CustomerVolunteerQualifActivity))")
    If Match Is Nothing Then Throw New ArgumentNullException("Match")
    Dim expandedList As CustomerVolunteerQualifActivities = Me.Expand
    Return (From obj As BusinessObject In expandedList Select CType(obj, CustomerVolunteerQualifActivity)).Where(Function(obj) Match.Invoke(obj)).ToList()
  End Function

  ''' <summary>
  ''' Each Expand overload returns the base result cast back to this collection type, so callers
  ''' keep typed access. A base result of another type makes CType throw InvalidCastException.
  ''' </summary>
  Public Overloads Function Expand() As CustomerVolunteerQualifActivities
    _logger.Debug(BusinessContext,"Executing Expand()")
    Return CType(MyBase.Expand, CustomerVolunteerQualifActivities)
  End Function
  ''' <summary>
  ''' Passes newFilter straight to the base, which decides what the filter selects.
  ''' </summary>
  Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerVolunteerQualifActivities
    _logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter)")
    Return CType(MyBase.Expand(newFilter), CustomerVolunteerQualifActivities)
  End Function
  ''' <summary>
  ''' append is passed through unchanged to the base Expand along with the filter.
  ''' </summary>
  Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerVolunteerQualifActivities
    _logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
    Return CType(MyBase.Expand(newFilter, append), CustomerVolunteerQualifActivities)
  End Function

  ''' <summary>
  ''' Loads by primary key. Reset runs first, so criteria already on Filter are cleared before the
  ''' single id criterion is added and the parameterless Fill runs. The id is the column at key
  ''' position 1 in InitializeSchema.
  ''' </summary>
  Public Overridable Overloads Sub Fill(ByVal CustomerVolunteerQualifActivityId As Long)
    _logger.Debug(BusinessContext,"Executing Fill(ByVal CustomerVolunteerQualifActivityId As Long)")
    Filter.Reset()
    ' The criterion uses the property name, not the column name, and the id is sent as text; for
    ' example, 42 becomes "42".
    Filter.Add("CustomerVolunteerQualifActivityId", CStr(CustomerVolunteerQualifActivityId))
    Fill()
  End Sub

  ''' <summary>
  ''' Appends an existing item and returns Count - 1, the last index after the base add. For
  ''' example, adding to a 3-item collection returns 3; this matches the new item only if the base
  ''' appends at the end.
  ''' </summary>
  Public Overridable Overloads Function Add(ByVal Item As CustomerVolunteerQualifActivity) As Integer
    _logger.Debug(BusinessContext,"Execuint Add(ByVal Item As CustomerInfo.CustomerVolunteerQualifActivity)")
    MyBase.Add(Item)
    Return Me.Count - 1
  End Function

  ''' <summary>
  ''' Returns the object the parameterless base Add gives back, cast to the item type so callers can
  ''' set its typed properties directly.
  ''' </summary>
  Public Overridable Overloads Function Add() As CustomerVolunteerQualifActivity
    _logger.Debug(BusinessContext,"Executing Add()")
    Return CType(MyBase.Add, CustomerVolunteerQualifActivity)
  End Function

  ''' <summary>
  ''' Delegates to the base Remove with the typed item; nothing else happens here.
  ''' </summary>
  Public Overridable Overloads Sub Remove(ByVal Item As CustomerVolunteerQualifActivity)
    _logger.Debug(BusinessContext,"Executing Remove(ByVal Item As CustomerInfo.CustomerVolunteerQualifActivity)")
    MyBase.Remove(Item)
    
  End Sub
    
  ''' <summary>
  ''' Builds the one Schema this collection registers. It sets the table, then each column's
  ''' metadata, then the code lookups and the assigned-user relationship. Both optional arguments
  ''' fall back when null or empty: the name to _List.FullName and the caption to a fixed text.
  ''' </summary>
  Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", _
                                           Optional ByVal strItemCaption As String = "")
    _logger.Debug("Entering InitializeSchema")
    ' s is built locally and registered only at the end. A throw midway, for example from the
    ' customer-id length lookup, therefore leaves Schemas without it.
    Dim s As New Schema()
    
    If Not String.IsNullOrEmpty(strFullName) Then
      s.Name = strFullName
    Else
      ' _List must already have been set by InitializeClass here, or reading FullName on Nothing
      ' throws NullReferenceException.
      s.Name = _List.FullName
    End If

    If Not String.IsNullOrEmpty(strItemCaption) Then
      s.ItemCaption = strItemCaption
    Else
      s.ItemCaption = "Customer Volunteer Qualif Activity"
    End If

    s.TableName = "CUS_VOLUNTEER_QUALIF_ACTIVITY"
    s.UsePrimarySearchGroup = True
    s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

    ' The id column is key position 1 and auto-numbered. It is the only column here with
    ' IsNumberGeneratedUpfront set to True, and its range is -999999999999 to 999999999999.
    Dim propCustomerVolunteerQualifActivityId As New LongValuePropertyInfo With {.Name = "CustomerVolunteerQualifActivityId",
                                                                                 .ColumnName = "CUS_VOLUNTEER_QUALIF_ACTIVITY_ID",
                                                                                 .Type = GetType(Long),
                                                                                 .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                                                                                 .Caption = "Customer Volunteer Qualif Activity Id",
                                                                                 .IsAutoNumbered = True,
                                                                                 .IsValueType = True,
                                                                                 .IsRequired = True,
                                                                                 .KeyPosition = 1,
                                                                                 .IsNumberGeneratedUpfront = True,
                                                                                 .Unicode = False,
                                                                                 .TypeRef = "NUMERIC_ID",
                                                                                 .AccessModifier = AccessModifiers.Public,
                                                                                 .MinValue = -999999999999,
                                                                                 .MaxValue = 999999999999}
    s.Add(propCustomerVolunteerQualifActivityId)

    ' OrganizationId and OrganizationUnitId are both required and share the ORG type reference and
    ' a length of 0 to 8 characters.
    Dim propOrganizationId As New StringValuePropertyInfo
    With propOrganizationId
      .Name = "OrganizationId"
      .ColumnName = "ORG_ID"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Organization Id"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "ORG"
      .AccessModifier = AccessModifiers.Public
      .MinLength = 0
      .MaxLength = 8
    End With
    s.Add(propOrganizationId)
    
    Dim propOrganizationUnitId As New StringValuePropertyInfo
    With propOrganizationUnitId
      .Name = "OrganizationUnitId"
      .ColumnName = "ORG_UNIT_ID"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Organization Unit Id"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "ORG"
      .AccessModifier = AccessModifiers.Public
      .MinLength = 0
      .MaxLength = 8
    End With
    s.Add(propOrganizationUnitId)
    
    Dim propMasterCustomerId As New StringValuePropertyInfo
    With propMasterCustomerId
      .Name = "MasterCustomerId"
      .ColumnName = "MASTER_CUSTOMER_ID"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Master Customer Id"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "CUSTOMER_ID"
      .AccessModifier = AccessModifiers.Public
      .MinLength = 0
      ' The maximum length is read from the cached CUS / CUSTOMER_ID_LENGTH application parameter
      ' each time the schema is built, using a new BusinessContext. CInt throws if that value is
      ' not numeric, so the schema cannot be built without a usable parameter.
      .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
    End With
    s.Add(propMasterCustomerId)
    
    ' SubCustomerId is required, defaults to 0 and is limited to the range -999 to 999.
    Dim propSubCustomerId As New IntegerValuePropertyInfo
    With propSubCustomerId
      .Name = "SubCustomerId"
      .ColumnName = "SUB_CUSTOMER_ID"
      .Type = GetType(Integer)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Sub Customer Id"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "SUB_SEQUENCE"
      .AccessModifier = AccessModifiers.Public
      .DefaultValue = 0
      .MinValue = -999
      .MaxValue = 999
    End With
    s.Add(propSubCustomerId)
    
    ' QualificationStatusDate and EffectiveDate are required, while EndDate leaves IsRequired
    ' unset.
    Dim propQualificationStatusDate As New DateValuePropertyInfo
    With propQualificationStatusDate
      .Name = "QualificationStatusDate"
      .ColumnName = "QUALIF_STATUS_DATE"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Status Date"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = AccessModifiers.Public
      
    End With
    s.Add(propQualificationStatusDate) 

    Dim propEffectiveDate As New DateValuePropertyInfo
    With propEffectiveDate
      .Name = "EffectiveDate"
      .ColumnName = "EFFECTIVE_DATE"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Effective Date"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = AccessModifiers.Public
      
    End With
    s.Add(propEffectiveDate) 

    Dim propEndDate As New DateValuePropertyInfo
    With propEndDate
      .Name = "EndDate"
      .ColumnName = "END_DATE"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "End Date"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = AccessModifiers.Public
      
    End With
    s.Add(propEndDate) 

    ' Comments allows up to 255 characters and is not marked required.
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
      .AccessModifier = AccessModifiers.Public
      .MinLength = 0
      .MaxLength = 255
    End With
    s.Add(propComments)
    
    ' AddedBy and AddedOn are required, while ChangedBy and ChangedOn are not. All user-id columns
    ' here allow up to 20 characters.
    Dim propAddedBy As New StringValuePropertyInfo
    With propAddedBy
      .Name = "AddedBy"
      .ColumnName = "ADDOPER"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added By"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = AccessModifiers.Public
      .MinLength = 0
      .MaxLength = 20
    End With
    s.Add(propAddedBy) 

    Dim propAddedOn As New DateValuePropertyInfo
    With propAddedOn
      .Name = "AddedOn"
      .ColumnName = "ADDDATE"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added On"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = AccessModifiers.Public
      ' ServerDateTime is read once, when this line runs during the schema build, and that value
      ' is what becomes the default.
      .DefaultValue = [Global].App.ServerDateTime
    End With
    s.Add(propAddedOn) 

    Dim propChangedBy As New StringValuePropertyInfo
    With propChangedBy
      .Name = "ChangedBy"
      .ColumnName = "MODOPER"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Changed By"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = AccessModifiers.Public
      .MinLength = 0
      .MaxLength = 20
    End With
    s.Add(propChangedBy) 

    Dim propChangedOn As New DateValuePropertyInfo
    With propChangedOn
      .Name = "ChangedOn"
      .ColumnName = "MODDATE"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Changed On"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = AccessModifiers.Public
      
    End With
    s.Add(propChangedOn) 

    ' ConcurrencyId is required, defaults to 0 and uses the same twelve-digit range as the id
    ' column.
    Dim propConcurrencyId As New LongValuePropertyInfo
    With propConcurrencyId
      .Name = "ConcurrencyId"
      .ColumnName = "CONCURRENCY_ID"
      .Type = GetType(Long)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Concurrency Id"
      .IsValueType = True
      .IsRequired = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "CONCURRENCY_ID"
      .AccessModifier = AccessModifiers.Public
      .DefaultValue = 0
      .MinValue = -999999999999
      .MaxValue = 999999999999
    End With
    s.Add(propConcurrencyId) 

    ' The description sets MaxLength 255 but no MinLength, unlike Comments.
    Dim propQualificationActivityDescription As New StringValuePropertyInfo
    With propQualificationActivityDescription
      .Name = "QualificationActivityDescription"
      .ColumnName = "QUALIFICATION_ACTIVITY_DESCR"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Activity Description"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "LONG_DESCRIPTION"
      .AccessModifier = AccessModifiers.Public
      .MaxLength = 255
    End With
    s.Add(propQualificationActivityDescription)
    
    Dim propQualificationActivityDate As New DateValuePropertyInfo
    With propQualificationActivityDate
      .Name = "QualificationActivityDate"
      .ColumnName = "QUALIFICATION_ACTIVITY_DATE"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Activity Date"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = AccessModifiers.Public
    End With
    s.Add(propQualificationActivityDate) 

    ' AssignedToUserId is the local side of the AssignedUserInfo relationship built at the end of
    ' this method.
    Dim propAssignedToUserId As New StringValuePropertyInfo
    With propAssignedToUserId
      .Name = "AssignedToUserId"
      .ColumnName = "ASSIGNED_TO_USER_ID"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Assigned To"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = AccessModifiers.Public
      .MaxLength = 20
    End With
    s.Add(propAssignedToUserId)
    
    ' Code columns use app code lookups. Each literal CodeParameter pins the lookup to subsystem
    ' VOL and a code type, here QUALIFICATION_TYPE.
    Dim propQualificationTypeCode As New CodePropertyInfo With {.LookupType = LookupConfigType.AppCodeLookup,
                                                                .LookupName = "AppCodeLookup",
                                                                .Name = "QualificationTypeCode",
                                                                .ColumnName = "QUALIFICATION_TYPE_CODE",
                                                                .Type = GetType(String),
                                                                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
                                                                .Caption = "Qualification Type",
                                                                .IsValueType = True,
                                                                .IsRequired = True,
                                                                .Unicode = False,
                                                                .TypeRef = "CODE_CODE",
                                                                .AccessModifier = AccessModifiers.Public}
    With propQualificationTypeCode.Parameters
      .Add(New CodeParameter("Subsystem", "VOL", False))
      .Add(New CodeParameter("Type", "QUALIFICATION_TYPE", False))
    End With
    s.Add(propQualificationTypeCode)

    ' A subcode lookup adds a Code parameter whose third argument is True and whose value names
    ' another property rather than a literal. This ties the subcodes to the QualificationTypeCode
    ' on the same row, while the two literal parameters repeat the parent's subsystem and type.
    Dim propQualificationTypeSubcode As New CodePropertyInfo With {.LookupType = LookupConfigType.AppCodeLookup,
                                                                   .LookupName = "AppSubcodeLookup",
                                                                   .Name = "QualificationTypeSubcode",
                                                                   .ColumnName = "QUALIFICATION_TYPE_SUB_CODE",
                                                                   .Type = GetType(String),
                                                                   .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
                                                                   .Caption = "Activity Type",
                                                                   .IsValueType = True,
                                                                   .IsRequired = True,
                                                                   .Unicode = False,
                                                                   .TypeRef = "CODE_CODE",
                                                                   .AccessModifier = AccessModifiers.Public}
    With propQualificationTypeSubcode.Parameters
      .Add(New CodeParameter("Code", "QualificationTypeCode", True))
      .Add(New CodeParameter("Subsystem", "VOL", False))
      .Add(New CodeParameter("Type", "QUALIFICATION_TYPE", False))
    End With
    s.Add(propQualificationTypeSubcode)

    ' QualificationLevelCode, CreationSourceCode and QualificationActivityCode leave IsRequired
    ' unset, while the type, subtype and status codes are required.
    Dim propQualificationLevelCode As New CodePropertyInfo With {.LookupType = LookupConfigType.AppCodeLookup,
                                                                 .LookupName = "AppCodeLookup",
                                                                 .Name = "QualificationLevelCode",
                                                                 .ColumnName = "QUALIFICATION_LEVEL_CODE",
                                                                 .Type = GetType(String),
                                                                 .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
                                                                 .Caption = "Qualification Level",
                                                                 .IsValueType = True,
                                                                 .Unicode = False,
                                                                 .TypeRef = "CODE_CODE",
                                                                 .AccessModifier = AccessModifiers.Public}
    With propQualificationLevelCode.Parameters
      .Add(New CodeParameter("Subsystem", "VOL", False))
      .Add(New CodeParameter("Type", "QUALIFICATION_LEVEL", False))
    End With
    s.Add(propQualificationLevelCode)

    Dim propQualificationStatusCode As New CodePropertyInfo With {.LookupType = LookupConfigType.AppCodeLookup,
                                                                  .LookupName = "AppCodeLookup",
                                                                  .Name = "QualificationStatusCode",
                                                                  .ColumnName = "QUALIFICATION_STATUS_CODE",
                                                                  .Type = GetType(String),
                                                                  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
                                                                  .Caption = "Qualification Status",
                                                                  .IsValueType = True,
                                                                  .IsRequired = True,
                                                                  .Unicode = False,
                                                                  .TypeRef = "CODE_CODE",
                                                                  .AccessModifier = AccessModifiers.Public}
    With propQualificationStatusCode.Parameters
      .Add(New CodeParameter("Subsystem", "VOL", False))
      .Add(New CodeParameter("Type", "QUALIFICATION_STATUS", False))
    End With
    s.Add(propQualificationStatusCode)

    Dim propCreationSourceCode As New CodePropertyInfo With {.LookupType = LookupConfigType.AppCodeLookup,
                                                             .LookupName = "AppCodeLookup",
                                                             .Name = "CreationSourceCode",
                                                             .ColumnName = "CREATION_SOURCE_CODE",
                                                             .Type = GetType(String),
                                                             .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
                                                             .Caption = "Creation Source Code",
                                                             .IsValueType = True,
                                                             .Unicode = False,
                                                             .TypeRef = "CODE_CODE",
                                                             .AccessModifier = AccessModifiers.Public}
    With propCreationSourceCode.Parameters
      .Add(New CodeParameter("Subsystem", "VOL", False))
      .Add(New CodeParameter("Type", "CREATION_SOURCE", False))
    End With
    s.Add(propCreationSourceCode)

    Dim propQualificationActivityCode As New CodePropertyInfo With {.LookupType = LookupConfigType.AppCodeLookup,
                                                                    .LookupName = "AppCodeLookup",
                                                                    .Name = "QualificationActivityCode",
                                                                    .ColumnName = "QUALIFICATION_ACTIVITY_CODE",
                                                                    .Type = GetType(String),
                                                                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
                                                                    .Caption = "Qualification Activity",
                                                                    .IsValueType = True,
                                                                    .Unicode = False,
                                                                    .TypeRef = "CODE_CODE",
                                                                    .AccessModifier = AccessModifiers.Public}
    With propQualificationActivityCode.Parameters
      .Add(New CodeParameter("Subsystem", "VOL", False))
      .Add(New CodeParameter("Type", "QUALIFICATION_ACTIVITY", False))
    End With
    s.Add(propQualificationActivityCode)

    ' Follows the same dependent pattern as QualificationTypeSubcode, keyed on
    ' QualificationActivityCode and the QUALIFICATION_ACTIVITY type.
    Dim propQualificationActivitySubcode As New CodePropertyInfo With {.LookupType = LookupConfigType.AppCodeLookup,
                                                                       .LookupName = "AppSubcodeLookup",
                                                                       .Name = "QualificationActivitySubcode",
                                                                       .ColumnName = "QUALIFICATION_ACTIVITY_SUBCODE",
                                                                       .Type = GetType(String),
                                                                       .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
                                                                       .Caption = "Sub-Activity",
                                                                       .IsValueType = True,
                                                                       .Unicode = False,
                                                                       .TypeRef = "CODE_CODE",
                                                                       .AccessModifier = AccessModifiers.Public}
    With propQualificationActivitySubcode.Parameters
      .Add(New CodeParameter("Code", "QualificationActivityCode", True))
      .Add(New CodeParameter("Subsystem", "VOL", False))
      .Add(New CodeParameter("Type", "QUALIFICATION_ACTIVITY", False))
    End With
    s.Add(propQualificationActivitySubcode)

    ' A list property with no column of its own. It links each row to PersonaSecurityUsers items
    ' through the pair added below.
    Dim propAssignedUserInfo As New ListPropertyInfo() With {.Name = "AssignedUserInfo",
                                                               .Type = GetType(PersonaSecurityInfo.PersonaSecurityUser),
                                                               .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List,
                                                               .Caption = "AssignedUserInfo",
                                                               .IsValueType = False,
                                                               .AccessModifier = AccessModifiers.Public}
    ' The relationship is declared OneToMany with MinOccurs 0 and MaxOccurs 1, so it yields no
    ' user or one user.
    With propAssignedUserInfo.Relationship
      .TargetCollectionInterface = GetType(PersonaSecurityInfo.PersonaSecurityUsers)
      .MinOccurs = 0
      .MaxOccurs = 1
      .RelationshipType = RelationshipTypeEnum.OneToMany
       ' Pairs local AssignedToUserId with target UserId. The third argument and
       ' ValuePropogationFlags.Copy are passed to the relationship as given.
       .Add(New RelationshipPair("AssignedToUserId", "UserId", True, ValuePropogationFlags.Copy))
    End With
    s.Add(propAssignedUserInfo)

    ' The schema takes effect only once added here; everything above only fills the local s.
    Schemas.Add(s)
    _logger.Debug("Exiting InitializeSchema")
  End Sub
  
  ''' <summary>
  ''' Shared, so binding code can get descriptors without an instance. It resolves the runtime item
  ''' type through [Global].App and looks for a public static PropertyDescriptors method on that
  ''' type, including inherited statics through FlattenHierarchy. If found, the method is called
  ''' with no arguments; otherwise TypeDescriptor.GetProperties reflects over the type.
  ''' </summary>
  Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
    Dim oType As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerVolunteerQualifActivity))
    Dim method As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
    If method Is Nothing Then
      Return TypeDescriptor.GetProperties(oType)
    Else
      ' Invoke's target is Nothing because the method is static, and its result is cast to
      ' PropertyDescriptorCollection.
      Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
    End If
  End Function


End Class
End Namespace
