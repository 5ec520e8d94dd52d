' Provides a typed, data-bound collection of persona security accesspoint records on top of
' BusinessObjectCollection, mapped to the PSM_ACCESSPOINT database view. InitializeClass records
' the list and item types and resolves their API types through [Global].App. InitializeSchema then
' describes the view's columns, with AccesspointCode as the key. Fill narrows the shared Filter to
' one accesspoint code before loading. Find and FindAll run their predicate over the result of
' Expand() rather than over the items already held, and the other members mostly log and delegate
' to the base class with narrower return types.
Imports System
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports System.Linq
Imports Milerel.Logging

Namespace PersonaSecurityInfo
<System.Serializable(), _
 Description("PersonaSecurityAccesspoints"), _
 Bindable(True), _
 ListBindable(True)> _
Public Class PersonaSecurityAccesspoints
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' A single logger is shared by every instance of the collection.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructor"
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
    ''' The serialization constructor passes the stored state to the base class, so the Serializable
    ''' collection can be rebuilt when it is deserialized.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As _
 System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region
    ''' <summary>
    ''' The base class calls this override. The default name is applied only when Name is empty, so
    ''' a name given through the Name/ParentObject constructor is kept. _List and _ListType, and
    ''' _Item and _ItemType, pair each declared type with the API type that [Global].App maps it to.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If Name.Length = 0 Then Name = "PersonaSecurityAccesspoints"
        MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
        _List = GetType(PersonaSecurityAccesspoints)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(PersonaSecurityAccesspoint)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Out-of-range indexes return Nothing instead of throwing. For example, with Count = 3, both
    ''' index 3 and index -1 give Nothing, while index 2 returns the last item.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityAccesspoint
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return MyBase.Item(nIndex)
            Else
                Return Nothing
            End If

        End Get
    End Property

    ''' <summary>
    ''' A null predicate is rejected before any data is touched. The search runs over the collection
    ''' that Expand() returns, and the first match is returned, or Nothing when no item matches.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of PersonaSecurityAccesspoint)) As PersonaSecurityAccesspoint
        _logger.Debug(MyBase.BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityAccesspoint))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim objects As PersonaSecurityAccesspoints = CType(Expand(), PersonaSecurityAccesspoints)

        Return objects.Select(Function(obj) CType(obj, Global.Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityAccesspoint)).Where(Function(obj) Match(obj)).FirstOrDefault
    End Function

    ''' <summary>
    ''' FindAll has the same null check and Expand() source as Find. It returns every matching item
    ''' in order, and an empty list rather than Nothing when none match.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of PersonaSecurityAccesspoint)) As List(Of PersonaSecurityAccesspoint)
        _logger.Debug(MyBase.BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityAccesspoint))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim objects As PersonaSecurityAccesspoints = CType(Expand(), PersonaSecurityAccesspoints)

        Return objects.Select(Function(obj) CType(obj, Global.Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityAccesspoint)).Where(Function(obj) Match(obj)).ToList
    End Function

#Region "Expand"
    ''' <summary>
    ''' These Shadows overloads only log and re-type the base Expand result as this collection, so
    ''' callers such as Find and FindAll get PersonaSecurityAccesspoints back without casting.
    ''' </summary>
    Public Shadows Function Expand() As PersonaSecurityAccesspoints
        _logger.Debug(MyBase.BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function

    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As PersonaSecurityAccesspoints
        _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' The append flag is passed through to the base Expand unchanged.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As PersonaSecurityAccesspoints
        _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function
#End Region

#Region "Fill"
    ''' <summary>
    ''' Loads the records for one accesspoint code through the parameterless base Fill, which reads
    ''' the shared Filter.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal AccesspointCode As String)
        _logger.Debug(MyBase.BusinessContext, "Executing Fill(ByVal AccesspointCode As String)")
        ' Resetting first keeps criteria left from earlier calls out of this query, so the
        ' AccesspointCode condition is the only one applied.
        Filter.Reset()

        Filter.Add("AccesspointCode", AccesspointCode)


        Fill()
    End Sub
#End Region



#Region "Add"

#Region "Add Item"
    ''' <summary>
    ''' The returned index is Count - 1 after the base Add. For example, if the collection held two
    ''' items, the new item's index is reported as 2.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As PersonaSecurityAccesspoint) As Integer
        _logger.Debug(MyBase.BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityAccesspoint)")
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function
#End Region
#Region "Add"
    ''' <summary>
    ''' The base class creates the new item and returns it, typed here as
    ''' PersonaSecurityAccesspoint.
    ''' </summary>
    Public Overridable Overloads Function Add() As PersonaSecurityAccesspoint
        _logger.Debug(MyBase.BusinessContext, "Executing Add()")
        Return MyBase.Add()
    End Function
#End Region

#End Region
#Region "Remove"
    Public Overridable Overloads Sub Remove(ByVal Item As PersonaSecurityAccesspoint)
        _logger.Debug(MyBase.BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityAccesspoint)")
        ' The cast selects the base Remove overload that takes a BusinessObject.
        MyBase.Remove(CType(Item, BusinessObject))
    End Sub
#End Region

    ''' <summary>
    ''' Null or empty arguments fall back to _List.FullName and a fixed caption. This depends on
    ''' InitializeClass having set _List first.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim objSchema As New Schema

        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Persona Security Accesspoint"
        End If
        objSchema.TableName = "PSM_ACCESSPOINT"
        ' The schema reads from a view, and searches use the primary search group.
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View
        ' AccesspointCode is the only property with a KeyPosition, so it alone identifies a
        ' record. It allows up to 24 characters, and its case is left unchanged.
        Dim objAccessPointCodeVPI As New StringValuePropertyInfo With {.Name = "AccesspointCode", .ColumnName = "ACCESSPOINT_CODE", .Type = GetType(System.String), .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Accesspoint Code", .IsValueType = True, .KeyPosition = 1, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CODE_CODE", .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public, .MinLength = 0, .MaxLength = 24, .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange}
        objSchema.Add(objAccessPointCodeVPI)
        Dim objAccessPointDescriptionVPI As New StringValuePropertyInfo With {.Name = "AccesspointDescription", .ColumnName = "ACCESSPOINT_DESCR", .Type = GetType(System.String), .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Accesspoint Description", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "LONG_DESCRIPTION", .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public, .MinLength = 0, .MaxLength = 255, .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange}
        objSchema.Add(objAccessPointDescriptionVPI)
        Dim objActiveFlagVPI As New BooleanValuePropertyInfo With {.Name = "ActiveFlag", .ColumnName = "ACTIVE_FLAG", .Type = GetType(System.Boolean), .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Active Flag", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "YES_NO", .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public}
        objSchema.Add(objActiveFlagVPI)
        Dim objAddedByVPI As New StringValuePropertyInfo With {.Name = "AddedBy", .ColumnName = "ADDOPER", .Type = GetType(System.String), .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Added By", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public, .MinLength = 0, .MaxLength = 20, .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange}
        objSchema.Add(objAddedByVPI)
        ' The AddedOn default is the server date with the time stripped. It is computed once, when
        ' this schema is built, not each time a record is added.
        Dim objAddedOnVPI As New DateValuePropertyInfo With {.Name = "AddedOn", .ColumnName = "ADDDATE", .Type = GetType(System.DateTime), .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Added On", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public, .DefaultValue = [Global].App.ServerDateTime.Date}
        objSchema.Add(objAddedOnVPI)
        Dim objChangedByVPI As New StringValuePropertyInfo With {.Name = "ChangedBy", .ColumnName = "MODOPER", .Type = GetType(System.String), .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Changed By", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public, .MinLength = 0, .MaxLength = 20, .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.NoChange}
        objSchema.Add(objChangedByVPI)
        ' ChangedOn, ChangedBy and ActiveFlag get no DefaultValue, unlike AddedOn and the two
        ' flags below.
        Dim objChangedOnVPI As New DateValuePropertyInfo With {.Name = "ChangedOn", .ColumnName = "MODDATE", .Type = GetType(System.DateTime), .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Changed On", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public}
        objSchema.Add(objChangedOnVPI)
        ' ConcurrencyId starts at 0 and is limited to the range 0 to 999999999999.
        Dim objConcurrencyIdVPI As New LongValuePropertyInfo With {.Name = "ConcurrencyId", .ColumnName = "CONCURRENCY_ID", .Type = GetType(System.Int64), .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Concurrency Id", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CONCURRENCY_ID", .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public, .DefaultValue = 0, .MinValue = 0, .MaxValue = 999999999999}
        objSchema.Add(objConcurrencyIdVPI)
        ' AdministrativeFlag and EntityAccesspointFlag both default to False.
        Dim objAdministrativeFlagVPI As New BooleanValuePropertyInfo With {.Name = "AdministrativeFlag", .ColumnName = "ADMINISTRATIVE_FLAG", .Type = GetType(System.Boolean), .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Administrative Flag", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "YES_NO", .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public, .DefaultValue = False}
        objSchema.Add(objAdministrativeFlagVPI)
        Dim objEntityAccesspointFlagVPI As New BooleanValuePropertyInfo With {.Name = "EntityAccesspointFlag", .ColumnName = "ENTITY_ACCESSPOINT_FLAG", .Type = GetType(System.Boolean), .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Entity Accesspoint Flag", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "YES_NO", .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public, .DefaultValue = False}
        objSchema.Add(objEntityAccesspointFlagVPI)
        ' Every property above is attached to objSchema before the schema is registered in
        ' Schemas.
        Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
#Region "PropertyDescriptors"
    ''' <summary>
    ''' Shared so it can be called without an instance. It resolves the API type mapped to
    ''' PersonaSecurityAccesspoint and looks for a public static PropertyDescriptors method on it,
    ''' including inherited ones through FlattenHierarchy.
    ''' </summary>
    Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim lType As Type = [Global].App.GetAPITypeForInterface(GetType(PersonaSecurityAccesspoint))
        Dim lMethod As System.Reflection.MethodInfo = lType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
        ' If that type has no such method, the descriptors come from TypeDescriptor.GetProperties
        ' on the type.
        If lMethod Is Nothing Then Return TypeDescriptor.GetProperties(lType)
        ' The static method is invoked with no target and no arguments, and its result is cast to
        ' a PropertyDescriptorCollection.
        Return CType(lMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
    End Function
#End Region
End Class
End Namespace
