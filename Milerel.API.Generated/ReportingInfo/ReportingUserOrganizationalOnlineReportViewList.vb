' A typed collection of ReportingUserOrganizationalOnlineReportView items, backed by the database
' view TRS_USER_ORGANIZATIONAL_ONLINE_REPORT_VW. InitializeClass records the list and item
' interface types and resolves their API types. InitializeSchema describes the view's seven
' columns, with ReportId as key position 1. The indexer, Add, Remove and the Expand overloads wrap
' BusinessObjectCollection members and cast to this file's types. Fill(ReportId) loads rows
' through the shared Filter, while Find and FindAll search the list returned by Expand().
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports System.Data
Imports System.Reflection
Imports TIMSS.Enumerations


Namespace ReportingInfo
''' <summary>
''' Serializable pairs with the deserialization constructor below, and Bindable and ListBindable
''' mark the collection as usable by data-binding designers.
''' </summary>
<Serializable(), _
Description("ReportingUserOrganizationalOnlineReportViewList"), _
Bindable(True), _
ListBindable(True)> _
Public Class ReportingUserOrganizationalOnlineReportViewList
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger serves every instance and every call in this class.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers to the base collection
    ''' unchanged.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Takes a collection name and the owning business object, which the base constructor stores.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Has the constructor signature that serialization uses to rebuild an instance, and hands all
    ''' saved state to the base class.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the name only when it is empty, so a name given through the (Name, ParentObject)
    ''' constructor is kept.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        If Me.Name.Length = 0 Then Me.Name = "ReportingUserOrganizationalOnlineReportViewList"
        Me.MilerelNamespace = NamespaceEnum.ReportingInfo
        _List = GetType(ReportingUserOrganizationalOnlineReportViewList)
        ' _List and _Item hold the types as declared here, and _ListType and _ItemType hold
        ' whatever App maps each of them to.
        _ListType = [Global].App.GetAPITypeForInterface(_List)

        _Item = GetType(ReportingUserOrganizationalOnlineReportView)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Shadows the base indexer to return the typed item, and gives Nothing instead of an exception
    ''' when the index is out of range. For example, with Count 3, indexes 0 to 2 return items,
    ''' while -1 and 3 return Nothing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ReportingUserOrganizationalOnlineReportView
        Get
            ' Both comparisons are evaluated because And does not short-circuit, which is harmless
            ' here since neither has side effects.
            If nIndex >= 0 And nIndex < Me.Count Then
                Return DirectCast(MyBase.Item(nIndex), ReportingUserOrganizationalOnlineReportView)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the first matching item, or Nothing when none match. Each element is cast with
    ''' DirectCast, so an element of another type raises InvalidCastException before the predicate
    ''' sees it.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of ReportingUserOrganizationalOnlineReportView)) As ReportingUserOrganizationalOnlineReportView
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ReportingUserOrganizationalOnlineReportView))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Return Expand().Select(Of ReportingUserOrganizationalOnlineReportView)(Function(obj As BusinessObject) DirectCast(obj, ReportingUserOrganizationalOnlineReportView)).Where(Function(obj As ReportingUserOrganizationalOnlineReportView) Match.Invoke(obj)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Works like Find but collects every match into a new List, which is empty rather than Nothing
    ''' when no item matches.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of ReportingUserOrganizationalOnlineReportView)) As List(Of ReportingUserOrganizationalOnlineReportView)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ReportingUserOrganizationalOnlineReportView))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Return Expand().Select(Of ReportingUserOrganizationalOnlineReportView)(Function(obj As BusinessObject) DirectCast(obj, ReportingUserOrganizationalOnlineReportView)).Where(Function(obj As ReportingUserOrganizationalOnlineReportView) Match.Invoke(obj)).ToList
    End Function

    ''' <summary>
    ''' Each Expand overload narrows the base result to this list type with DirectCast, so the base
    ''' must return an instance of this class or a subclass, or the cast throws.
    ''' </summary>
    Public Overloads Function Expand() As ReportingUserOrganizationalOnlineReportViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand()")

        Return DirectCast(MyBase.Expand(), ReportingUserOrganizationalOnlineReportViewList)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Filter) As ReportingUserOrganizationalOnlineReportViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

        Return DirectCast(MyBase.Expand(newFilter), ReportingUserOrganizationalOnlineReportViewList)
    End Function
    ''' <summary>
    ''' The append flag is passed through unchanged to the base overload.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ReportingUserOrganizationalOnlineReportViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Return DirectCast(MyBase.Expand(newFilter, append), ReportingUserOrganizationalOnlineReportViewList)
    End Function

    ''' <summary>
    ''' Resets the shared Filter before adding the ReportId criterion, so the parameterless Fill
    ''' call runs with that single criterion. For example, Fill("R1") filters on ReportId = "R1".
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal ReportId As String)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ReportId As String)")

        Filter.Reset()
        Filter.Add("ReportId", ReportId)
        Fill()
    End Sub
    ''' <summary>
    ''' Returns Count - 1 after the base add, which is the new item's index when the base appends it
    ''' at the end. A list holding 4 items returns 4.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As ReportingUserOrganizationalOnlineReportView) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ReportingInfo.ReportingUserOrganizationalOnlineReportView)")

        MyBase.Add(DirectCast(Item, BusinessObject))
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' Lets the base create and add the new item, then casts it to the typed view.
    ''' </summary>
    Public Overridable Overloads Function Add() As ReportingUserOrganizationalOnlineReportView
        _logger.Debug(Me.BusinessContext, "Executing Add()")

        Return DirectCast(MyBase.Add(), ReportingUserOrganizationalOnlineReportView)
    End Function

    ''' <summary>
    ''' The cast to BusinessObject selects the base Remove overload rather than calling this method
    ''' again.
    ''' </summary>
    Public Overridable Sub Remove(ByVal Item As ReportingUserOrganizationalOnlineReportView)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ReportingInfo.ReportingUserOrganizationalOnlineReportView)")

        MyBase.Remove(DirectCast(Item, BusinessObject))
    End Sub

    ''' <summary>
    ''' The optional arguments override the schema name and item caption. When they are empty, the
    ''' list type's full name and a fixed caption are used.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim schema As New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            schema.Name = strFullName
        Else
            schema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = strItemCaption
        Else
            schema.ItemCaption = "Reporting User Organizational Online Report View"
        End If
        schema.TableName = "TRS_USER_ORGANIZATIONAL_ONLINE_REPORT_VW"
        ' The schema is flagged as a view, not a table, through DatabaseObjectType.
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = DatabaseObjectTypeEnum.View

        dim oReportIdPropertyInfo As New StringValuePropertyInfo 
        With oReportIdPropertyInfo
			.Name = "ReportId"
			.ColumnName = "REPORT_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Report Id"
			.IsValueType = True
			' ReportId is the only column given a KeyPosition, so it alone forms the key, which
			' matches Fill filtering on it.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "APPLICATION_CODE_MEDIUM"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 120
			' The identifier columns ReportId, OrganizationId, OrganizationUnitId and UserId use
			' the UpperCase rule, but the description and help text columns do not.
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
        schema.Add(oReportIdPropertyInfo)

        dim oReportDescriptionPropertyInfo As New StringValuePropertyInfo 
        With oReportDescriptionPropertyInfo
			.Name = "ReportDescription"
			.ColumnName = "REPORT_DESCRIPTION"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Report Description"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "LONG_DESCRIPTION"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			' The length limits are 120 for ReportId, 255 for the description, 2000 for the help
			' text, 8 for each organization column and 20 for UserId.
			.MaxLength = 255
		End With
        schema.Add(oReportDescriptionPropertyInfo)

        dim oReportHelptextPropertyInfo As New StringValuePropertyInfo 
        With oReportHelptextPropertyInfo
			.Name = "ReportHelptext"
			.ColumnName = "REPORT_HELPTEXT"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Report Helptext"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "COMMENTS_LONG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 2000
		End With
        schema.Add(oReportHelptextPropertyInfo)

        ' The flag is a Boolean with no length limits or capitalization rule, unlike the string
        ' columns.
        dim oIsOrganizationLevelReportFlagPropertyInfo As New BooleanValuePropertyInfo 
        With oIsOrganizationLevelReportFlagPropertyInfo
			.Name = "IsOrganizationLevelReportFlag"
			.ColumnName = "IS_ORG_LEVEL_REPORT_FLAG"
			.Type = GetType(Boolean)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Is Organization Level Report Flag"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = AccessModifiers.Public
		End With
        schema.Add(oIsOrganizationLevelReportFlagPropertyInfo)

        dim oOrganizationIdPropertyInfo As New StringValuePropertyInfo 
        With oOrganizationIdPropertyInfo
			.Name = "OrganizationId"
			.ColumnName = "ORG_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 8
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
        schema.Add(oOrganizationIdPropertyInfo)

        dim oOrganizationUnitIdPropertyInfo As New StringValuePropertyInfo 
        With oOrganizationUnitIdPropertyInfo
			.Name = "OrganizationUnitId"
			.ColumnName = "ORG_UNIT_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Organization Unit Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ORG"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 8
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
        schema.Add(oOrganizationUnitIdPropertyInfo)

        dim oUserIdPropertyInfo As New StringValuePropertyInfo 
        With oUserIdPropertyInfo
			.Name = "UserId"
			.ColumnName = "USER_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "User Id"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
			.Capitalization = CapitalizationRuleEnum.UpperCase
		End With
        schema.Add(oUserIdPropertyInfo)

        ' The finished schema is appended to this collection's Schemas.
        Me.Schemas.Add(schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Resolves the item interface to its API type and calls that type's public static
    ''' PropertyDescriptors method with no arguments. FlattenHierarchy lets an inherited static
    ''' method be found as well. If no such method exists, it falls back to
    ''' TypeDescriptor.GetProperties on the resolved type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim elementType As Type = [Global].App.GetAPITypeForInterface(GetType(ReportingUserOrganizationalOnlineReportView))
        Dim oMethod As MethodInfo = elementType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
        If oMethod Is Nothing Then
            Return TypeDescriptor.GetProperties(elementType)
        Else
            Return DirectCast(oMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function
End Class
End Namespace
