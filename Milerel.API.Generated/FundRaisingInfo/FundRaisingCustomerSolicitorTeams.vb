' Provides a typed collection of fundraising customer solicitor team records, stored in the
' FND_CUSTOMER_SOLICITOR_TEAM table, on top of the BusinessObjectCollection base. InitializeClass
' records the list and item types and resolves them through App.GetAPITypeForInterface.
' InitializeSchema reads _List.FullName for its default schema name, so it depends on
' InitializeClass having set _List first. The indexer, Find, FindAll, Expand and Add wrap base
' members and cast their BusinessObject results to FundRaisingCustomerSolicitorTeam or to this
' collection type. Fill narrows loading to one team id through the shared Filter, and
' PropertyDescriptors exposes the item's bindable properties by reflection.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace FundRaisingInfo
  
  ''' <summary>
  ''' Serializable lets instances go through .NET serialization, and the Bindable and ListBindable
  ''' attributes let designers and data-binding tools treat the collection as a bindable list.
  ''' </summary>
  <System.Serializable(), _
   ComponentModel.Description("FundRaisingCustomerSolicitorTeams"), _
   ComponentModel.Bindable(True), ComponentModel.ListBindable(True)> _
  Public Class FundRaisingCustomerSolicitorTeams
      Inherits BusinessObjectCollection 
  
    ''' <summary>
    ''' One logger is shared by every instance; instance methods pass BusinessContext so their
    ''' entries carry the caller's context.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Each constructor only forwards its arguments to the matching base constructor and sets no
    ''' state of its own.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Takes the user, organization and organization unit identifiers and hands them to the base
    ''' unchanged.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
  
    ''' <summary>
    ''' Creates the collection as a named child of ParentObject, for example a collection owned by a
    ''' parent record.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
      MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor: .NET serialization passes SerializationInfo and
    ''' StreamingContext here when it rebuilds an instance, and all restoring is left to the base.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  
    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
      ' A name already supplied through a constructor is kept, and the default name is applied
      ' only when none was given.
      If Me.Name.Length = 0 Then Me.Name = "FundRaisingCustomerSolicitorTeams"
      Me.MilerelNamespace = NamespaceEnum.FundRaisingInfo
      ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
      ' App.GetAPITypeForInterface maps them to. InitializeSchema later reads _List.FullName, so
      ' these assignments must not be removed or moved after it.
      Me._List = GetType(FundRaisingCustomerSolicitorTeams)
      Me._ListType = App.GetAPITypeForInterface(Me._List)
      Me._Item = GetType(FundRaisingCustomerSolicitorTeam)
      Me._ItemType = App.GetAPITypeForInterface(Me._Item)
      _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Returns Nothing for an index outside 0 to Count - 1 instead of throwing. For example, with 3
    ''' items, nIndex 3 or -1 gives Nothing, and callers must check for it.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingCustomerSolicitorTeam
      Get
        ' Uses And rather than AndAlso, so both bounds are always evaluated. Both tests are cheap
        ' comparisons, so the result is the same either way.
        If (nIndex >= 0 And nIndex < Me.Count) Then
          Return CType(MyBase.Item(nIndex), FundRaisingCustomerSolicitorTeam)
        Else
          Return Nothing
        End If
      End Get
    End Property
    
    ''' <summary>
    ''' Returns the first expanded item that satisfies Match, or Nothing when no item does,
    ''' including when the collection is empty.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of FundRaisingCustomerSolicitorTeam)) As FundRaisingCustomerSolicitorTeam
      _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingCustomerSolicitorTeam))")
      ' A null predicate is rejected up front. Otherwise it would fail only when the lambda
      ' invoked it, and not at all on an empty collection.
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      Dim fundRaisingCustomerSolicitorTeamsExpanded = Me.Expand
      ' Every element is cast to FundRaisingCustomerSolicitorTeam before Match sees it, so an
      ' element of any other type raises InvalidCastException. The query stops at the first match
      ' because FirstOrDefault is lazy.
      Return fundRaisingCustomerSolicitorTeamsExpanded.[Select](Of FundRaisingCustomerSolicitorTeam)(Function(obj As BusinessObject) CType(obj, FundRaisingCustomerSolicitorTeam)).Where(Function(obj As FundRaisingCustomerSolicitorTeam) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Works like Find but walks the whole expanded collection and returns every match in order.
    ''' The result is a new List, which is empty rather than Nothing when nothing matches.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of FundRaisingCustomerSolicitorTeam)) As List(Of FundRaisingCustomerSolicitorTeam)
      _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingCustomerSolicitorTeam))")
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      Dim fundRaisingCustomerSolicitorTeamsExpanded = Me.Expand
      Return fundRaisingCustomerSolicitorTeamsExpanded.[Select](Of FundRaisingCustomerSolicitorTeam)(Function(obj As BusinessObject) CType(obj, FundRaisingCustomerSolicitorTeam)).Where(Function(obj As FundRaisingCustomerSolicitorTeam) Match(obj)).ToList()
    End Function
    
    ''' <summary>
    ''' The Expand overloads only cast the base result to this type. Because they use Shadows rather
    ''' than Overrides, a caller holding a BusinessObjectCollection reference reaches the base
    ''' versions directly.
    ''' </summary>
    Public Shadows Function Expand() As FundRaisingCustomerSolicitorTeams
      _logger.Debug(Me.BusinessContext, "Executing Expand()")
      Return CType(MyBase.Expand, FundRaisingCustomerSolicitorTeams)
    End Function

    ''' <summary>
    ''' Passes newFilter to the base Expand and returns the result typed as this collection.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As FundRaisingCustomerSolicitorTeams
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
      Return CType(MyBase.Expand(newFilter), FundRaisingCustomerSolicitorTeams)
    End Function

    ''' <summary>
    ''' The append flag goes to the base unchanged, and this class adds no logic of its own for it.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingCustomerSolicitorTeams
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return CType(MyBase.Expand(newFilter, append), FundRaisingCustomerSolicitorTeams)
    End Function
    
    ''' <summary>
    ''' Loads the collection for one team id by replacing the filter and then calling the
    ''' parameterless Fill. Because this overload is Overridable, a subclass can change how an id
    ''' load is done.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal FundRaisingCustomerSolicitorTeamId As Long)
      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal FundRaisingCustomerSolicitorTeamId As Long)")
      ' Reset runs before the new criterion is added, so filter entries left from an earlier call
      ' do not carry into this load.
      Me.Filter.Reset()
      ' The filter keys on the property name, not the column name, and takes the id as text. For
      ' example, id 42 is added as "42".
      Me.Filter.Add("FundRaisingCustomerSolicitorTeamId", CStr(FundRaisingCustomerSolicitorTeamId))
      Me.Fill
    End Sub
    
    ''' <summary>
    ''' Returns the position the new item is expected to take, on the assumption that the base
    ''' appends at the end.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As FundRaisingInfo.FundRaisingCustomerSolicitorTeam) As Integer
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingCustomerSolicitorTeam)")
      MyBase.Add(Item)
      ' Count - 1 is the last index once the item is in. For example, adding to a list of 2 items
      ' reports 2.
      Return Me.Count - 1
    End Function

    ''' <summary>
    ''' The base creates the new item, and this overload returns it cast to the team type so callers
    ''' can set its fields directly.
    ''' </summary>
    Public Overridable Shadows Function Add() As FundRaisingCustomerSolicitorTeam
      _logger.Debug(Me.BusinessContext, "Executing Add()")
      Return CType(MyBase.Add, FundRaisingCustomerSolicitorTeam)
    End Function

    ''' <summary>
    ''' Removes the given item through the base, which decides what happens if the item is not in
    ''' the collection.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As FundRaisingCustomerSolicitorTeam)
      _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingCustomerSolicitorTeam)")
      MyBase.Remove(Item)
    End Sub
    
    ''' <summary>
    ''' Builds the column metadata that maps each FND_CUSTOMER_SOLICITOR_TEAM column to a property,
    ''' with its type, caption, limits and defaults. The finished schema is then registered in
    ''' Schemas.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
      Dim schema As Schema = New Schema()
      
      ' An empty string and Nothing are treated alike, and both fall back to the defaults below.
      If Not String.IsNullOrEmpty(strFullName) Then
        schema.Name = strFullName
      Else
        ' Relies on _List having been set by InitializeClass; if it were still Nothing, this line
        ' would raise NullReferenceException.
        schema.Name = _List.FullName
      End If
      
      If Not String.IsNullOrEmpty(strItemCaption) Then
        schema.ItemCaption = strItemCaption
      Else
        schema.ItemCaption = "Fundraising Customer Solicitor Team"
      End If

      schema.TableName = "FND_CUSTOMER_SOLICITOR_TEAM"
      schema.UsePrimarySearchGroup = True
      schema.DatabaseObjectType = DatabaseObjectTypeEnum.TABLE
      ' Each property entry pairs a property Name with a database ColumnName and a TypeRef, and
      ' adds limits such as MaxLength or MinValue and MaxValue.
      schema.Add( New BooleanValuePropertyInfo() _
      With { _
        .Name = "ActiveFlag", _
        .ColumnName = "ACTIVE_FLAG", _
        .Type = GetType(Boolean), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Active Flag", _
        .IsValueType = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "YES_NO", _
        .AccessModifier = AccessModifiers.Public, _
        .DefaultValue = True _
      } )
      schema.Add( New StringValuePropertyInfo() _
      With { _
        .Name = "AddedBy", _
        .ColumnName = "ADDOPER", _
        .Type = GetType(String), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Added By", _
        .IsValueType = True, _
        .IsRequired = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "USER_ID", _
        .AccessModifier = AccessModifiers.Public, _
        .MinLength = 0, _
        .MaxLength = 20 _
      } )
      ' AddedOn defaults to today's date from the local machine clock, while BeginDate below
      ' defaults to the date from App.ServerDateTime. Both default values are fixed at the moment
      ' InitializeSchema runs.
      schema.Add( New DateValuePropertyInfo() _
      With { _
        .Name = "AddedOn", _
        .ColumnName = "ADDDATE", _
        .Type = GetType(Date), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Added On", _
        .IsValueType = True, _
        .IsRequired = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "datetime", _
        .AccessModifier = AccessModifiers.Public, _
        .DefaultValue = System.DateTime.Today.Date _
      } )
      schema.Add( New StringValuePropertyInfo() _
      With { _
        .Name = "Appeal", _
        .ColumnName = "APPEAL", _
        .Type = GetType(String), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Appeal", _
        .IsValueType = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "APPEAL_CODE", _
        .AccessModifier = AccessModifiers.Public, _
        .MaxLength = 24 _
      } )
      schema.Add( New DateValuePropertyInfo() _
      With { _
        .Name = "BeginDate", _
        .ColumnName = "BEGIN_DATE", _
        .Type = GetType(Date), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Begin Date", _
        .IsValueType = True, _
        .IsRequired = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "datetime", _
        .AccessModifier = AccessModifiers.Public, _
        .DefaultValue = App.ServerDateTime.Date _
      } )
      schema.Add( New StringValuePropertyInfo() _
      With { _
        .Name = "Campaign", _
        .ColumnName = "CAMPAIGN", _
        .Type = GetType(String), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Campaign", _
        .IsValueType = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "CAMPAIGN_CODE", _
        .AccessModifier = AccessModifiers.Public, _
        .MaxLength = 24 _
      } )
      schema.Add( New StringValuePropertyInfo() _
      With { _
        .Name = "ChangedBy", _
        .ColumnName = "MODOPER", _
        .Type = GetType(String), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Changed By", _
        .IsValueType = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "USER_ID", _
        .AccessModifier = AccessModifiers.Public, _
        .MinLength = 0, _
        .MaxLength = 20 _
      } )
      schema.Add( New DateValuePropertyInfo() _
      With { _
        .Name = "ChangedOn", _
        .ColumnName = "MODDATE", _
        .Type = GetType(Date), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Changed On", _
        .IsValueType = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "datetime", _
        .AccessModifier = AccessModifiers.Public _
      } )
      schema.Add( New StringValuePropertyInfo() _
      With { _
        .Name = "Comments", _
        .ColumnName = "COMMENTS", _
        .Type = GetType(String), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Comments", _
        .IsValueType = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "COMMENTS_LONG", _
        .AccessModifier = AccessModifiers.Public, _
        .MinLength = 0, _
        .MaxLength = 2000 _
      } )
      ' The allowed range is symmetric at twelve digits, from -999999999999 to 999999999999, and
      ' the default is 0.
      schema.Add( New LongValuePropertyInfo() _
      With { _
        .Name = "ConcurrencyId", _
        .ColumnName = "CONCURRENCY_ID", _
        .Type = GetType(Long), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Concurrency Id", _
        .IsValueType = True, _
        .IsRequired = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "CONCURRENCY_ID", _
        .AccessModifier = AccessModifiers.Public, _
        .DefaultValue = 0, _
        .MinValue = -999999999999, _
        .MaxValue = 999999999999 _
      } )
      schema.Add( New DateValuePropertyInfo() _
      With { _
        .Name = "EndDate", _
        .ColumnName = "END_DATE", _
        .Type = GetType(Date), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "End Date", _
        .IsValueType = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "datetime", _
        .AccessModifier = AccessModifiers.Public _
      } )
      schema.Add( New StringValuePropertyInfo() _
      With { _
        .Name = "Fund", _
        .ColumnName = "FUND", _
        .Type = GetType(String), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Fund", _
        .IsValueType = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "FUND_CODE", _
        .AccessModifier = AccessModifiers.Public, _
        .MaxLength = 24 _
      } )
      ' The key property is built in a With block so that members not exposed through the
      ' object-initializer form, such as IsReadOnly.OnUpdate, can be set.
      Dim teamIdInfo As New LongValuePropertyInfo()
      With teamIdInfo
        .Name = "FundRaisingCustomerSolicitorTeamId"
        .ColumnName = "FND_CUSTOMER_SOLICITOR_TEAM_ID"
        .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Fundraising Customer Solicitor Team Id"
        ' The key is marked auto-numbered with IsNumberGeneratedUpfront set to False. It is also
        ' read-only on update and is key position 1, the only KeyPosition set in this schema.
        .IsAutoNumbered = True
        .IsValueType = True
        .IsRequired = True
        .IsReadOnly.OnUpdate = True
        .KeyPosition = 1
        .IsAvailableForAdvancedSearch = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = AccessModifiers.Public
        .MinValue = 0
        .MaxValue = 999999999999
      End With
      schema.Add(teamIdInfo)
      ' MaxLength comes from the CUS application parameter CUSTOMER_ID_LENGTH, read when the
      ' schema is built. CInt raises an exception if that parameter value is not numeric text.
      schema.Add( New StringValuePropertyInfo() _
      With { _
        .Name = "MasterCustomerId", _
        .ColumnName = "MASTER_CUSTOMER_ID", _
        .Type = GetType(String), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Master Customer Id", _
        .IsValueType = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "CUSTOMER_ID", _
        .AccessModifier = AccessModifiers.Public, _
        .MinLength = 0, _
        .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) _
      } )
      ' The organization and organization unit ids are required, capped at 8 characters and
      ' read-only on update, so their values cannot be changed by an update once set.
      Dim organizationIdInfo As New StringValuePropertyInfo()
      With organizationIdInfo
        .Name = "OrganizationId"
        .ColumnName = "ORG_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Organization Id"
        .IsValueType = True
        .IsRequired = True
        .IsReadOnly.OnUpdate = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8
      End With
      schema.Add(organizationIdInfo)
      Dim organizationUnitIdInfo As New StringValuePropertyInfo()
      With organizationUnitIdInfo
        .Name = "OrganizationUnitId"
        .ColumnName = "ORG_UNIT_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Organization Unit Id"
        .IsValueType = True
        .IsRequired = True
        .IsReadOnly.OnUpdate = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8
      End With
      schema.Add(organizationUnitIdInfo)
      ' Follows the same length rule as MasterCustomerId and reads the same cached parameter
      ' again, so both customer-id columns share one limit.
      schema.Add( New StringValuePropertyInfo() _
      With { _
        .Name = "SolicitorMasterCustomer", _
        .ColumnName = "SOLICITOR_MAST_CUST", _
        .Type = GetType(String), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Solicitor Master Customer", _
        .IsValueType = True, _
        .IsRequired = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "CUSTOMER_ID", _
        .AccessModifier = AccessModifiers.Public, _
        .MinLength = 0, _
        .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) _
      } )
      ' SolicitorSubCustomer is required, while SubCustomerId below is optional. Both accept -999
      ' to 999 and default to 0.
      schema.Add( New IntegerValuePropertyInfo() _
      With { _
        .Name = "SolicitorSubCustomer", _
        .ColumnName = "SOLICITOR_SUB_CUST", _
        .Type = GetType(Integer), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Solicitor Sub Customer", _
        .IsValueType = True, _
        .IsRequired = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "SUB_SEQUENCE", _
        .AccessModifier = AccessModifiers.Public, _
        .DefaultValue = 0, _
        .MinValue = -999, _
        .MaxValue = 999 _
      } )
      schema.Add( New IntegerValuePropertyInfo() _
      With { _
        .Name = "SubCustomerId", _
        .ColumnName = "SUB_CUSTOMER_ID", _
        .Type = GetType(Integer), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Sub Customer Id", _
        .IsValueType = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "SUB_SEQUENCE", _
        .AccessModifier = AccessModifiers.Public, _
        .DefaultValue = 0, _
        .MinValue = -999, _
        .MaxValue = 999 _
      } )
      schema.Add( New StringValuePropertyInfo() _
      With { _
        .Name = "Team", _
        .ColumnName = "TEAM", _
        .Type = GetType(String), _
        .PropertyType = PropertyTypeEnum.Value, _
        .Caption = "Team", _
        .IsValueType = True, _
        .IsNumberGeneratedUpfront = False, _
        .Unicode = False, _
        .TypeRef = "TEAM_CODE", _
        .AccessModifier = AccessModifiers.Public, _
        .MinLength = 0, _
        .MaxLength = 24 _
      } )
      ' TeamClassCode is the only code-type property in this schema. Its values are resolved
      ' through AppCodeLookup rather than stored as free text, and it is captioned "Solicitor
      ' Role".
      Dim teamClassCodeInfo As New CodePropertyInfo()
      With teamClassCodeInfo
        .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppCodeLookup"
        .Name = "TeamClassCode"
        .ColumnName = "TEAM_CLASS_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Solicitor Role"
        .IsValueType = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Public
        ' The two parameters narrow the lookup to subsystem FND and code type SOLICITOR_ROLE.
        .Parameters.Add(New CodeParameter("Subsystem", "FND", False))
        .Parameters.Add(New CodeParameter("Type", "SOLICITOR_ROLE", False))
      End With
      schema.Add(teamClassCodeInfo)
      ' The schema takes effect only when it is added to Schemas, so every property must be added
      ' before this line.
      Me.Schemas.Add(schema)
      _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Shared method that returns the property descriptors of whatever type
    ''' App.GetAPITypeForInterface maps the item interface to.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
       Dim xType As Type = App.GetAPITypeForInterface(GetType(FundRaisingCustomerSolicitorTeam))
       ' FlattenHierarchy makes a public static PropertyDescriptors method inherited from a base
       ' class visible as well. If more than one method by that name matches, GetMethod raises
       ' AmbiguousMatchException.
       Dim newPDCs = xType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
       ' When the mapped type has no such method, standard TypeDescriptor reflection over its
       ' public properties supplies the descriptors.
       If newPDCs Is Nothing Then
         Return ComponentModel.TypeDescriptor.GetProperties(xType)
       Else
         ' Invoke(Nothing, Nothing) calls the method as static with no arguments and casts its
         ' result to PropertyDescriptorCollection.
         Return CType(newPDCs.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
       End If
    End Function
  End Class
End Namespace
