' Holds rows of the PSM_ASSIGNED_USER_ACCESSPOINT_VW database view, each keyed by user,
' organization, organization unit and access point. InitializeClass records the list and item
' types and asks [Global].App which concrete types they map to. InitializeSchema then describes
' the view's five columns, four of which form the key. Fill builds a four-part filter and loads
' through the base Fill, and Find and FindAll search the typed result of Expand. The Add, Remove
' and Expand members hide the base ones so callers get typed items and lists, while the work stays
' in the base class.
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging

Namespace PersonaSecurityInfo
<Serializable(),
 Description("PersonaSecurityAssignedUserAccesspointViewList"),
 Bindable(True),
 ListBindable(True)>
Public Class PersonaSecurityAssignedUserAccesspointViewList
    Inherits Milerel.API.Core.BusinessObjectCollection
    ''' <summary>
    ''' One shared logger for all instances of this class.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor that passes the stored state to the base class.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name that is already set is kept; only an empty name gets the class name as its
        ' default.
        If Name.Length = 0 Then
            Name = "PersonaSecurityAssignedUserAccesspointViewList"
        End If

        MilerelNamespace = NamespaceEnum.PersonaSecurityInfo
        ' _List and _Item hold the declared types, while _ListType and _ItemType hold the types
        ' the application maps them to. InitializeSchema falls back to _List.FullName when it gets
        ' no name, so _List must be set before the schema is built.
        _List = GetType(PersonaSecurityAssignedUserAccesspointViewList)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(PersonaSecurityAssignedUserAccesspointView)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub    'InitializeClass

#Region "Public methods"
    'Public Indexer
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityAssignedUserAccesspointView
        Get
            ' An out-of-range index returns Nothing instead of throwing; for example, with Count =
            ' 3, index 3 or -1 gives Nothing.
            If ((nIndex >= 0) And (nIndex < Count)) Then
                Return CType(MyBase.Item(nIndex), PersonaSecurityAssignedUserAccesspointView)
            End If
            Return Nothing
        End Get
    End Property

    Public Shadows Function Find(Match As Predicate(Of PersonaSecurityAssignedUserAccesspointView)) As PersonaSecurityAssignedUserAccesspointView
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityAssignedUserAccesspointView))")

        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' Searches the items from Expand(), cast one by one with DirectCast, so an element of
        ' another type throws InvalidCastException. Where is lazy, so FirstOrDefault stops at the
        ' first match and returns Nothing if none is found.
        Return Linq.Enumerable.FirstOrDefault(Linq.Enumerable.Where(Linq.Enumerable.Select(Expand(), Function(obj) DirectCast(obj, PersonaSecurityAssignedUserAccesspointView)), Function(obj) Match(obj)))
    End Function

    Public Shadows Function FindAll(Match As Predicate(Of PersonaSecurityAssignedUserAccesspointView)) As List(Of PersonaSecurityAssignedUserAccesspointView)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityAssignedUserAccesspointView))")

        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' Same pipeline as Find, but every match is copied into a new List, which is empty when
        ' nothing matches.
        Return Linq.Enumerable.ToList(Linq.Enumerable.Where(Linq.Enumerable.Select(Expand(), Function(obj) DirectCast(obj, PersonaSecurityAssignedUserAccesspointView)), Function(obj) Match(obj)))
    End Function

    ''' <summary>
    ''' Hides the base Expand only to give callers the typed list type; the expansion itself is done
    ''' by the base.
    ''' </summary>
    Public Shadows Function Expand() As PersonaSecurityAssignedUserAccesspointViewList
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter) As PersonaSecurityAssignedUserAccesspointViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' The append flag is passed unchanged to the base Expand with the new filter.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As PersonaSecurityAssignedUserAccesspointViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function


    Public Overridable Overloads Sub Fill(ByVal UserId As String, ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal Accesspoint As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal UserId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Accesspoint As String)")
        ' Reset clears the criteria from any earlier call so they don't combine with these. The
        ' four names match the schema property Names of the key columns at positions 1 to 4, so
        ' the load is narrowed by the full key.
        Filter.Reset()
        Filter.Add("UserId", UserId)
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("Accesspoint", Accesspoint)
        Fill()
    End Sub

    ''' <summary>
    ''' The returned index is Count - 1 taken after the add; for an empty list that is 0. This
    ''' assumes the base appends the item at the end.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As PersonaSecurityAssignedUserAccesspointView) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityAssignedUserAccesspointView)")
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' The base creates the new item and returns it to the caller.
    ''' </summary>
    Public Overridable Shadows Function Add() As PersonaSecurityAssignedUserAccesspointView
        _logger.Debug(BusinessContext, "Executing Add()")
        Return MyBase.Add()
    End Function

    Public Overridable Shadows Sub Remove(ByVal Item As PersonaSecurityAssignedUserAccesspointView)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityAssignedUserAccesspointView)")
        MyBase.Remove(Item)
    End Sub

#End Region 'Public methods

#Region "Private methods"

    ''' <summary>
    ''' Builds one Schema for the view and registers it in Schemas. The name and caption come from
    ''' the arguments when they are non-empty, otherwise from _List.FullName and a fixed caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim objSch As Schema = New Schema
        With objSch
            If Not String.IsNullOrEmpty(strFullName) Then
                .Name = strFullName
            Else
                .Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                .ItemCaption = strItemCaption
            Else
                .ItemCaption = "Persona Security Assigned User Accesspoint View"
            End If

            ' The backing object is the database view named here, marked as a view and not a table
            ' through DatabaseObjectType.
            .TableName = "PSM_ASSIGNED_USER_ACCESSPOINT_VW"
            .UsePrimarySearchGroup = True
            .DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View

		' First key column, a non-Unicode string of up to 20 characters, stored without case
		' change.
		Dim objPropUserId As New Milerel.API.Core.StringValuePropertyInfo With {
			.Name = "UserId",
			.ColumnName = "USER_ID",
			.Type = GetType(String),
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
			.Caption = "User Id",
			.IsValueType = True,
			.KeyPosition = 1,
			.IsNumberGeneratedUpfront = false,
			.Unicode = False,
			.TypeRef = "USER_ID",
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 20,
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
        }
		objSch.Add(objPropUserId)
		
		' Second key column; it and the organization unit column both use TypeRef "ORG" and allow
		' up to 8 characters.
		Dim objPropOrganizationId As New Milerel.API.Core.StringValuePropertyInfo With {
			.Name = "OrganizationId",
			.ColumnName = "ORG_ID",
			.Type = GetType(String),
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
			.Caption = "Organization Id",
			.IsValueType = True,
			.KeyPosition = 2,
			.IsNumberGeneratedUpfront = false,
			.Unicode = False,
			.TypeRef = "ORG",
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 8,
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
        }
		objSch.Add(objPropOrganizationId)
		
		Dim objPropOrganizationUnitId As New Milerel.API.Core.StringValuePropertyInfo With {
			.Name = "OrganizationUnitId",
			.ColumnName = "ORG_UNIT_ID",
			.Type = GetType(String),
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
			.Caption = "Organization Unit Id",
			.IsValueType = True,
			.KeyPosition = 3,
			.IsNumberGeneratedUpfront = false,
			.Unicode = False,
			.TypeRef = "ORG",
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 8,
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
        }
		objSch.Add(objPropOrganizationUnitId)
		
		' Description has no KeyPosition and no Capitalization, so it is a plain non-key value of
		' up to 255 characters.
		Dim objPropDescription As New Milerel.API.Core.StringValuePropertyInfo With {
			.Name = "Description",
			.ColumnName = "DESCRIPTION",
			.Type = GetType(String),
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
			.Caption = "Description",
			.IsValueType = True,
			.IsNumberGeneratedUpfront = false,
			.Unicode = False,
			.TypeRef = "LONG_DESCRIPTION",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 255
        }
		objSch.Add(objPropDescription)
		
		' Fourth and last key column, up to 24 characters; Fill filters on it by the Name
		' "Accesspoint".
		Dim objPropAccesspoint As New Milerel.API.Core.StringValuePropertyInfo With {
			.Name = "Accesspoint",
			.ColumnName = "ACCESSPOINT",
			.Type = GetType(String),
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
			.Caption = "Accesspoint",
			.IsValueType = True,
			.KeyPosition = 4,
			.IsNumberGeneratedUpfront = false,
			.Unicode = False,
			.TypeRef = "CODE_CODE",
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 24,
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
        }
		objSch.Add(objPropAccesspoint)
		
        ' The schema is registered only after all five properties have been added to it.
        Schemas.Add(objSch)
        End With
            _logger.Debug("Exiting InitializeSchema")
    End Sub


#End Region 'Private methods

#Region "API Function export"

#Region "Collection exports"

#Region "PersonaSecurityAssignedUserAccesspointView Collection"

    ''' <summary>
    ''' Resolves the mapped item type and looks for a public static PropertyDescriptors method,
    ''' inherited ones included through FlattenHierarchy. If one is found, it is invoked with no
    ''' instance and no arguments; otherwise the descriptors come from TypeDescriptor.GetProperties
    ''' on that type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
        Dim TypeOfItem As Type = [Global].App.GetAPITypeForInterface(GetType(PersonaSecurityAssignedUserAccesspointView))
        Dim mi As System.Reflection.MethodInfo = TypeOfItem.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        If mi Is Nothing Then
            Return TypeDescriptor.GetProperties(TypeOfItem)
        Else
            Return CType(mi.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

#End Region

#End Region

#End Region 'API Function export
End Class
End Namespace
