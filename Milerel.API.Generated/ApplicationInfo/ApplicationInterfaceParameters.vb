' Holds a typed list of application interface parameter records mapped to the
' APP_INTERFACE_PARAMETER table. InitializeClass records the list and item interface types and
' resolves their concrete API types through [Global].App.GetAPITypeForInterface. InitializeSchema
' then uses the list type's name to build the column schema, with four columns marked as key
' parts. Fill builds a filter over those four key columns and loads through the base Fill. Find,
' FindAll and the Expand overloads cast the base results to this collection's types, and
' PropertyDescriptors reflects on the resolved item type.
Imports System.ComponentModel
Imports Milerel.API.Core
Namespace ApplicationInfo
''' <summary>
''' Serializable works together with the SerializationInfo constructor below, which hands the stored
''' state to the base collection.
''' </summary>
<Serializable()>
<Description("ApplicationInterfaceParameters")>
<Bindable(True)>
<ListBindable(True)>
Public Class ApplicationInterfaceParameters
   Inherits BusinessObjectCollection

   ''' <summary>
   ''' One shared logger serves every instance; each member logs its entry so calls can be traced at
   ''' debug level.
   ''' </summary>
   Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()
   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
   End Sub

   ''' <summary>
   ''' The name passed here survives InitializeClass, which only sets a default name when Name is
   ''' empty.
   ''' </summary>
   Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
      MyBase.New(Name, ParentObject)
   End Sub

   Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
   End Sub


   ''' <summary>
   ''' The name is only defaulted when empty, so a name given through a constructor is kept. _List
   ''' and _Item hold the interface types, and _ListType and _ItemType hold the concrete types
   ''' resolved for them. InitializeSchema reads _List.FullName, so _List must be set before it
   ''' runs.
   ''' </summary>
   Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
      If Name.Length = 0 Then Name = "ApplicationInterfaceParameters"
      MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
      _List = GetType(ApplicationInterfaceParameters)
      _ListType = [Global].App.GetAPITypeForInterface(_List)
      _Item = GetType(ApplicationInterfaceParameter)
      _ItemType = [Global].App.GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
   End Sub

   Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationInterfaceParameter
      Get
         ' An index outside 0 to Count - 1 yields Nothing instead of throwing; with three items,
         ' indexes -1 and 3 both return Nothing.
         If ((nIndex >= 0) And (nIndex < Count)) Then
            Return DirectCast(MyBase.Item(nIndex), ApplicationInterfaceParameter)
         Else
            Return Nothing
         End If
      End Get
   End Property

   Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationInterfaceParameter)) As ApplicationInterfaceParameter
      _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationInterfaceParameter))")
      ' A missing predicate fails at once instead of failing inside the query.
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      ' Searches the collection returned by Expand(), casting each element to the item type. It
      ' returns the first element the predicate accepts, or Nothing when none matches. An element
      ' of another type makes DirectCast throw InvalidCastException.
      Return Expand().Select(Function(obj) DirectCast(obj, ApplicationInterfaceParameter)).Where(Function(obj) Match(obj)).FirstOrDefault()
   End Function

   Public Overloads Function FindAll(ByVal Match As Predicate(Of ApplicationInterfaceParameter)) As List(Of ApplicationInterfaceParameter)
      _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationInterfaceParameter))")
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      ' Always returns a new List, which is empty when no element matches; changing that list does
      ' not add or remove items here.
      Return Expand().Select(Function(obj) DirectCast(obj, ApplicationInterfaceParameter)).Where(Function(obj) Match(obj)).ToList()
   End Function

   Public Overloads Function Expand() As ApplicationInterfaceParameters
      _logger.Debug(BusinessContext, "Executing Expand()")
      ' Each Expand overload only forwards to the base method and casts its result to this
      ' collection type, so a base result of another type throws InvalidCastException.
      Return DirectCast(MyBase.Expand(), ApplicationInterfaceParameters)
   End Function

   Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationInterfaceParameters
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
      Return DirectCast(MyBase.Expand(newFilter), ApplicationInterfaceParameters)
   End Function

   Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationInterfaceParameters
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return DirectCast(MyBase.Expand(newFilter, append), ApplicationInterfaceParameters)
   End Function

   ''' <summary>
   ''' The four arguments are the columns with KeyPosition 1 to 4 in the schema, so a call names one
   ''' record by its full key.
   ''' </summary>
   Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal InterfaceName As String, ByVal ParameterName As String)
      _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal InterfaceName As String,ByVal ParameterName As String)")
      ' Resetting first keeps conditions from an earlier Fill from combining with these four.
      Filter.Reset()
      Filter.Add("OrganizationId", OrganizationId)
      Filter.Add("OrganizationUnitId", OrganizationUnitId)
      Filter.Add("InterfaceName", InterfaceName)
      Filter.Add("ParameterName", ParameterName)
      Fill()
   End Sub

   Public Overridable Overloads Function Add(ByVal Item As ApplicationInfo.ApplicationInterfaceParameter) As Integer
      _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationInterfaceParameter)")
      MyBase.Add(Item)
      ' Returns Count - 1 as the new item's index, which assumes the base Add appends at the end;
      ' a list of two items grows to three and 2 is returned.
      Return Count - 1
   End Function

   Public Overridable Overloads Function Add() As ApplicationInterfaceParameter
      _logger.Debug(BusinessContext, "Executing Add()")
      ' The base Add creates the item, and the cast gives the caller a typed handle to it.
      Return DirectCast(MyBase.Add(), ApplicationInterfaceParameter)
   End Function

   Public Overridable Overloads Sub Remove(ByVal Item As ApplicationInfo.ApplicationInterfaceParameter)
      _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationInterfaceParameter)")
      MyBase.Remove(Item)
   End Sub


   ''' <summary>
   ''' Non-empty arguments override the schema name and item caption. An empty or Nothing argument
   ''' falls back to _List.FullName and the fixed caption.
   ''' </summary>
   Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
      Dim s As New Schema
      If Not String.IsNullOrEmpty(strFullName) Then
         s.Name = strFullName
      Else
         s.Name = _List.FullName
      End If
      If Not String.IsNullOrEmpty(strItemCaption) Then
         s.ItemCaption = strItemCaption
      Else
         s.ItemCaption = "Application Interface Parameter"
      End If
      ' Every property below maps to a column of this table through its ColumnName.
      s.TableName = "APP_INTERFACE_PARAMETER"
      s.UsePrimarySearchGroup = True
      s.DatabaseObjectType = DatabaseObjectTypeEnum.Table


      Dim pi_AddedBy As New StringValuePropertyInfo
      With pi_AddedBy
         .Name = "AddedBy"
         .ColumnName = "ADDOPER"
         .Type = GetType(String)
         .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
         .Caption = "Added by"
         .IsValueType = True
         ' AddedBy and AddedOn are required, while ChangedBy and ChangedOn are not, so only the
         ' added fields are expected on every record.
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "USER_ID"
         .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
         .MinLength = 0
         .MaxLength = 20
      End With
      s.Add(pi_AddedBy)

      Dim pi_AddedOn As New DateValuePropertyInfo
      With pi_AddedOn
         .Name = "AddedOn"
         .ColumnName = "ADDDATE"
         .Type = GetType(Date)
         .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
         .Caption = "Added on"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "datetime"
         .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
         ' The default is the date part of the server time, taken when the schema is built, not
         ' when a record is added.
         .DefaultValue = [Global].App.ServerDateTime.Date
      End With
      s.Add(pi_AddedOn)

      Dim pi_ChangedBy As New StringValuePropertyInfo
      With pi_ChangedBy
         .Name = "ChangedBy"
         .ColumnName = "MODOPER"
         .Type = GetType(String)
         .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
         .Caption = "Modified by"
         .IsValueType = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "USER_ID"
         .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
         .MinLength = 0
         .MaxLength = 20
      End With
      s.Add(pi_ChangedBy)

      Dim pi_ChangedOn As New DateValuePropertyInfo
      With pi_ChangedOn
         .Name = "ChangedOn"
         .ColumnName = "MODDATE"
         .Type = GetType(Date)
         .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
         .Caption = "Modified on"
         .IsValueType = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "datetime"
         .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      s.Add(pi_ChangedOn)

      ' ConcurrencyId is required and starts at 0.
      Dim pi_ConcurrencyId As New LongValuePropertyInfo
      With pi_ConcurrencyId
         .Name = "ConcurrencyId"
         .ColumnName = "CONCURRENCY_ID"
         .Type = GetType(Long)
         .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
         .Caption = "Concurrency ID"
         .IsValueType = True
         .IsRequired = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "CONCURRENCY_ID"
         .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
         .DefaultValue = 0
         ' Values may run from -999999999999 to 999999999999, twelve digits on each side of zero.
         .MinValue = -999999999999
         .MaxValue = 999999999999
      End With
      s.Add(pi_ConcurrencyId)

      Dim pi_EncryptedFlag As New BooleanValuePropertyInfo
      With pi_EncryptedFlag
         .Name = "EncryptedFlag"
         .ColumnName = "ENCRYPTED_FLAG"
         .Type = GetType(Boolean)
         .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
         .Caption = "Encrypted"
         .IsValueType = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "YES_NO"
         .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
         ' New records start unencrypted unless EncryptedFlag is set.
         .DefaultValue = False
      End With
      s.Add(pi_EncryptedFlag)

      Dim pi_InterfaceName As New StringValuePropertyInfo
      With pi_InterfaceName
         .Name = "InterfaceName"
         .ColumnName = "INTERFACE"
         .Type = GetType(String)
         .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
         .Caption = "Interface"
         .IsValueType = True
         .IsRequired = True
         ' InterfaceName is the third key part and is read-only on update. OrganizationId and
         ' OrganizationUnitId below are handled the same way, so these key parts cannot change
         ' once a record is stored.
         .IsReadOnly.OnUpdate = True
         .KeyPosition = 3
         ' Of all the properties, only InterfaceName is offered for advanced search.
         .IsAvailableforAdvancedSearch = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "CODE_CODE"
         .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
         .MinLength = 0
         .MaxLength = 24
      End With
      s.Add(pi_InterfaceName)

      Dim pi_OrganizationId As New StringValuePropertyInfo
      With pi_OrganizationId
         .Name = "OrganizationId"
         .ColumnName = "ORG_ID"
         .Type = GetType(String)
         .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
         .Caption = "Organization"
         .IsValueType = True
         .IsRequired = True
         .IsReadOnly.OnUpdate = True
         ' OrganizationId is the first key part; the organization unit (2), interface (3) and
         ' parameter name (4) follow it, in the same order that Fill adds its filter entries.
         .KeyPosition = 1
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "ORG"
         .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
         .MinLength = 0
         .MaxLength = 8
      End With
      s.Add(pi_OrganizationId)

      Dim pi_OrganizationUnitId As New StringValuePropertyInfo
      With pi_OrganizationUnitId
         .Name = "OrganizationUnitId"
         .ColumnName = "ORG_UNIT_ID"
         .Type = GetType(String)
         .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
         .Caption = "Org Unit"
         .IsValueType = True
         .IsRequired = True
         .IsReadOnly.OnUpdate = True
         .KeyPosition = 2
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "ORG"
         .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
         .MinLength = 0
         .MaxLength = 8
      End With
      s.Add(pi_OrganizationUnitId)

      Dim pi_ParameterName As New StringValuePropertyInfo
      With pi_ParameterName
         .Name = "ParameterName"
         .ColumnName = "PARAMETER_NAME"
         .Type = GetType(String)
         .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
         .Caption = "Parameter Name"
         .IsValueType = True
         .IsRequired = True
         ' ParameterName is the fourth key part, but unlike the other three it has no
         ' IsReadOnly.OnUpdate setting.
         .KeyPosition = 4
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "FULL_NAME"
         .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
         .MinLength = 0
         .MaxLength = 80
      End With
      s.Add(pi_ParameterName)

      Dim pi_ParameterValue As New StringValuePropertyInfo
      With pi_ParameterValue
         .Name = "ParameterValue"
         .ColumnName = "PARAMETER_VALUE"
         .Type = GetType(String)
         .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
         .Caption = "Parameter Value"
         .IsValueType = True
         .IsNumberGeneratedUpfront = False
         .Unicode = False
         .TypeRef = "FULL_NAME"
         .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
         .MinLength = 0
         ' ParameterValue is the longest column at up to 500 characters, and it is not marked
         ' required, so a parameter may be stored without a value.
         .MaxLength = 500
      End With
      s.Add(pi_ParameterValue)

      ' The schema is registered only after all its properties have been added to it.
      Me.Schemas.Add(s)
      _logger.Debug("Exiting InitializeSchema")
   End Sub

   Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
      ' Reflection targets the concrete item type that the application maps to the interface, not
      ' the interface itself.
      Dim tApiType As System.Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationInterfaceParameter))
      ' FlattenHierarchy also finds a public static PropertyDescriptors method inherited from a
      ' base class of the item type.
      Dim tMethodInfo As System.Reflection.MethodInfo = tApiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)
      If (tMethodInfo Is Nothing) Then
         ' When the item type has no such method, the descriptors come from the standard
         ' TypeDescriptor lookup on that type.
         Return TypeDescriptor.GetProperties(tApiType)
      Else
         ' The method is static, so it is invoked with no target and no arguments, and its result
         ' is cast to the descriptor collection.
         Return DirectCast(tMethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
      End If
   End Function

End Class
End Namespace
