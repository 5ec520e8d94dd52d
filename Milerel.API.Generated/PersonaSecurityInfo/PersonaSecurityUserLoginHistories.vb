' Defines a bindable collection of persona security user login history records and maps them onto
' the PSM_USER_LOGIN_HISTORY table. InitializeClass records the declared list and item types and
' the types App.GetAPITypeForInterface resolves for them. InitializeSchema then builds a Schema
' that maps each property to its column, with its length, range and default rules. The typed Item,
' Find, FindAll, Expand, Fill, Add and Remove members wrap the base collection, log through the
' shared class logger, and cast results to PersonaSecurityUserLoginHistory. PropertyDescriptors
' exposes the item's bindable properties through reflection.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Reflection
Imports TIMSS
Imports System.Runtime.Serialization


Namespace PersonaSecurityInfo

<Serializable()> _
<Description("PersonaSecurityUserLoginHistories")> _
<Bindable(True)> _
<ComponentModel.ListBindable(True)> _
Public Class PersonaSecurityUserLoginHistories
  Inherits Milerel.API.Core.BusinessObjectCollection
  
  ''' <summary>
  ''' One logger is shared by every instance, so each Debug call below goes to the same class
  ''' logger.
  ''' </summary>
  Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
  
  Public Sub New()
    MyBase.New()
  End Sub 
  
  Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
    MyBase.New(UserId, OrgId, OrgUnitId)
  End Sub 
  
  Public Sub New(Name As String, ParentObject As Milerel.API.Core.BusinessObject)
    MyBase.New(Name, ParentObject)
  End Sub 
  
  ''' <summary>
  ''' Deserialization constructor: the runtime calls it to rebuild the collection from
  ''' SerializationInfo, and the base class restores the state.
  ''' </summary>
  Public Sub New(info As SerializationInfo, context As StreamingContext)
    MyBase.New(info, context)
  End Sub 
  
  Protected Overrides Sub InitializeClass()
    _logger.Debug("Entering InitializeClass()")
    ' A name passed in through a constructor is kept; only an empty name gets the class default.
    If Me.Name.Length = 0 Then 
      Me.Name = "PersonaSecurityUserLoginHistories"
    End If
    MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo
    
    ' InitializeSchema reads _List.FullName when no name is given, so _List must be set before the
    ' schema is built.
    _List = GetType(PersonaSecurityUserLoginHistories)
    _ListType = App.GetAPITypeForInterface(_List)
    
    _Item = GetType(PersonaSecurityUserLoginHistory)
    _ItemType = App.GetAPITypeForInterface(_Item)
    
    _logger.Debug("Exiting InitializeClass()")
  End Sub 
  
  Default Public ReadOnly Property Item(nIndex As Integer) As PersonaSecurityUserLoginHistory
    Get 
      ' An index outside 0 to Count - 1 returns Nothing instead of throwing: with 3 items, both -1
      ' and 3 give Nothing. Because And does not short-circuit, both comparisons are always
      ' evaluated.
      If nIndex >= 0 And nIndex < Me.Count Then
        Return CType(MyBase.Item(nIndex), PersonaSecurityUserLoginHistory)
      Else
        Return Nothing
      End If
    End Get
  End Property
  
  Public Function Find(Match As Predicate(Of PersonaSecurityUserLoginHistory)) As PersonaSecurityUserLoginHistory
    _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityUserLoginHistory))")
    
    If Match Is Nothing Then
      Throw New System.ArgumentNullException("Match")
    End If
    ' Searches the result of Expand(), not the raw list, and casts each element to the item type.
    ' FirstOrDefault returns Nothing when no element matches the predicate.
    Return (From obj In Expand Let BusinessObj = CType(obj, PersonaSecurityUserLoginHistory) Where Match(BusinessObj) Select BusinessObj).FirstOrDefault()
  End Function
  
  Public Function FindAll(Match As Predicate(Of PersonaSecurityUserLoginHistory)) As Generic.List(Of PersonaSecurityUserLoginHistory)
    _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityUserLoginHistory))")
    
    If Match Is Nothing Then
      Throw New System.ArgumentNullException("Match")
    End If
    ' Uses the same Expand-based query as Find but keeps every match, so it returns an empty list
    ' rather than Nothing when there are no matches.
    Return (From obj In Expand Let BusinessObj = CType(obj, PersonaSecurityUserLoginHistory) Where Match(BusinessObj) Select BusinessObj).ToList
  End Function
  
  ''' <summary>
  ''' Each Shadows overload only narrows the base result to this collection type and logs the call;
  ''' the base Expand does the actual work.
  ''' </summary>
  Public Shadows Function Expand() As PersonaSecurityUserLoginHistories
    _logger.Debug(Me.BusinessContext, "Executing Expand()")
    Return MyBase.Expand()
  End Function
  
  Public Shadows Function Expand(newFilter As Filter) As PersonaSecurityUserLoginHistories
    _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
    Return MyBase.Expand(newFilter)
  End Function
  
  Public Shadows Function Expand(newFilter As Filter, append As Boolean) As PersonaSecurityUserLoginHistories
    _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
    Return MyBase.Expand(newFilter, append)
  End Function
  
  Public Overridable Overloads Sub Fill(PersonaSecurityUserLoginHistoryId As Long)
    _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal PersonaSecurityUserLoginHistoryId As Long)")
    ' Resetting first discards any earlier filter conditions, so the parameterless Fill runs with
    ' the key condition as the only condition in Filter.
    Filter.Reset
    ' The key name must match the Name given to the key property in InitializeSchema.
    Filter.Add("PersonaSecurityUserLoginHistoryId", PersonaSecurityUserLoginHistoryId)
    
    Fill()
  End Sub 
  
  Public Overridable Shadows Function Add(Item As PersonaSecurityUserLoginHistory) As Integer
    _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityUserLoginHistory)")
    MyBase.Add(Item)
    ' Count is read after the base add, so the value is the last index: with 3 items before the
    ' call, it returns 3.
    Return MyBase.Count() - 1
  End Function
  
  Public Overridable Shadows Function Add() As PersonaSecurityUserLoginHistory
    _logger.Debug(Me.BusinessContext, "Executing Add()")
    ' Creates a new item through the base collection and returns it typed as
    ' PersonaSecurityUserLoginHistory.
    Return MyBase.Add()
  End Function
  
  Public Overridable Shadows Sub Remove(Item As PersonaSecurityUserLoginHistory)
    _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityUserLoginHistory)")
    MyBase.Remove(Item)
  End Sub 
  
  ''' <summary>
  ''' Builds one Schema for the table and registers it in Schemas. Each PropertyInfo pairs a
  ''' property Name with its ColumnName and sets the type, caption, limits and defaults for that
  ''' column.
  ''' </summary>
  Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
    _logger.Debug("Entering InitializeSchema")
    Dim schema As New Schema
    If Not String.IsNullOrEmpty(strFullName) Then
      schema.Name = strFullName
    Else
      ' When no name is passed in, the schema name falls back to the full type name stored by
      ' InitializeClass.
      schema.Name = _List.FullName
    End If
    If Not String.IsNullOrEmpty(strItemCaption) Then
      schema.ItemCaption = strItemCaption
    Else
      schema.ItemCaption = "Persona Security User Login History"
    End If 
    schema.TableName = "PSM_USER_LOGIN_HISTORY"
    schema.UsePrimarySearchGroup = True
    schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
    
    Dim pi_PersonaSecurityUserLoginHistoryId As New LongValuePropertyInfo()
    With pi_PersonaSecurityUserLoginHistoryId
      .Name = "PersonaSecurityUserLoginHistoryId"
      .ColumnName = "PSM_USER_LOGIN_HISTORY_ID"
      .Type = GetType(Long)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Persona Security User Login History Id"
      ' Together, the next settings make this the first key column, numbered automatically and not
      ' generated before saving.
      .IsAutoNumbered = True
      .IsValueType = True
      .KeyPosition = 1
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "NUMERIC_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' Allows at most 18 digits in either direction.
			.MinValue = CType( -999999999999999999, Long)
			.MaxValue = CType( 999999999999999999, Long)
    End With
    schema.Add(pi_PersonaSecurityUserLoginHistoryId)
    
    Dim pi_UserId As New StringValuePropertyInfo()
    With pi_UserId
      .Name = "UserId"
      .ColumnName = "USER_ID"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "User Id"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			' At most 20 characters; the same limit is set on AddedBy and ChangedBy.
			.MaxLength = 20
			.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase
    End With
    schema.Add(pi_UserId)
    
    Dim pi_WorkStationIpAddress As New StringValuePropertyInfo()
    With pi_WorkStationIpAddress
      .Name = "WorkStationIpAddress"
      .ColumnName = "WORK_STATION_IP_ADDRESS"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Work Station Ip Address"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "varchar"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			' At most 8000 characters, a much wider limit than the user id columns.
			.MaxLength = 8000
			.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase
    End With
    schema.Add(pi_WorkStationIpAddress)
    
    Dim pi_LoginTimestamp As New DateValuePropertyInfo()
    With pi_LoginTimestamp
      .Name = "LoginTimestamp"
      .ColumnName = "LOGIN_TIMESTAMP"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Login Timestamp"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' The default is the value App.ServerDateTime returns while this schema is built;
			' AddedOn uses the same default.
			.DefaultValue = App.ServerDateTime
    End With
    schema.Add(pi_LoginTimestamp)
    
    Dim pi_LogoutTimestamp As New DateValuePropertyInfo()
    With pi_LogoutTimestamp
      .Name = "LogoutTimestamp"
      .ColumnName = "LOGOUT_TIMESTAMP"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Logout Timestamp"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      ' No default is set here, so unlike LoginTimestamp this column starts without a value;
      ' ChangedOn is set up the same way.
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    schema.Add(pi_LogoutTimestamp)
    
    Dim pi_SuccessfulFlag As New BooleanValuePropertyInfo()
    With pi_SuccessfulFlag
      .Name = "SuccessfulFlag"
      .ColumnName = "SUCCESSFUL_FLAG"
      .Type = GetType(Boolean)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Successful Flag"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "YES_NO"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' New records start out flagged as not successful until the flag is changed.
			.DefaultValue = False
    End With
    schema.Add(pi_SuccessfulFlag)
    
    Dim pi_AddedBy As New StringValuePropertyInfo()
    With pi_AddedBy
      .Name = "AddedBy"
      .ColumnName = "ADDOPER"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added By"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase
    End With
    schema.Add(pi_AddedBy)
    
    Dim pi_AddedOn As New DateValuePropertyInfo()
    With pi_AddedOn
      .Name = "AddedOn"
      .ColumnName = "ADDDATE"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added On"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = App.ServerDateTime
    End With
    schema.Add(pi_AddedOn)
    
    Dim pi_ChangedBy As New StringValuePropertyInfo()
    With pi_ChangedBy
      .Name = "ChangedBy"
      .ColumnName = "MODOPER"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Changed By"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase
    End With
    schema.Add(pi_ChangedBy)
    
    Dim pi_ChangedOn As New DateValuePropertyInfo()
    With pi_ChangedOn
      .Name = "ChangedOn"
      .ColumnName = "MODDATE"
      .Type = GetType(DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Changed On"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    schema.Add(pi_ChangedOn)
    
    Dim pi_ConcurrencyId As New LongValuePropertyInfo()
    With pi_ConcurrencyId
      .Name = "ConcurrencyId"
      .ColumnName = "CONCURRENCY_ID"
      .Type = GetType(Long)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Concurrency Id"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "CONCURRENCY_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' Starts at 0 and is allowed from 0 up to 999999999999, which is 12 digits.
			.DefaultValue = 0
			.MinValue = CType(0, Long)
			.MaxValue = 999999999999
    End With
    schema.Add(pi_ConcurrencyId)
    
    ' The schema only takes effect once it is added here, after every property has been added to
    ' it.
    Me.Schemas.Add(schema)
    _logger.Debug("Exiting InitializeSchema")
  End Sub 
  
  Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
    Dim t As Type = App.GetAPITypeForInterface(GetType(PersonaSecurityUserLoginHistory))
    ' FlattenHierarchy lets the lookup also find a public static PropertyDescriptors declared on a
    ' base class of the resolved item type.
    Dim method As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
    If method Is Nothing Then
      ' If no such method exists, the standard TypeDescriptor property list of the resolved type
      ' is returned instead.
      Return TypeDescriptor.GetProperties(t)
    Else
      ' The target passed to Invoke is Nothing because the method is static; its result is cast to
      ' PropertyDescriptorCollection.
      Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
    End If
  End Function 
End Class
End Namespace
