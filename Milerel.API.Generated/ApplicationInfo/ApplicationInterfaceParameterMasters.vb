' Provides a strongly typed collection of ApplicationInterfaceParameterMaster items on top of
' BusinessObjectCollection, mapped to the APP_INTERFACE_PARAMETER_MASTER table. InitializeClass
' records the list and item types and resolves their concrete API types through [Global].App.
' InitializeSchema then describes the columns, the four-part key and the code lookup that the base
' class uses to load and save rows. Fill resets the collection's Filter to one key value and loads
' through the base Fill, while Find and FindAll search the result of Expand rather than only the
' items already held. Item, Find, FindAll, Expand and Add shadow base members so callers get typed
' results, and each call is logged.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports Milerel.API.Core
Imports Milerel.API.Generated.ApplicationInfo
Imports System.ComponentModel
Imports Milerel.Logging

Namespace ApplicationInfo
    ''' <summary>
    ''' Serializable lets instances be serialized, and Bindable and ListBindable expose the
    ''' collection to designer data binding as a list source.
    ''' </summary>
    <Serializable(), Description("ApplicationInterfaceParameterMasters"), Bindable(True), ListBindable(True)> _
    Public Class ApplicationInterfaceParameterMasters
        Inherits Milerel.API.Core.BusinessObjectCollection
#Region " Class Data "
        ''' <summary>
        ''' One shared logger serves every instance of this class.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Passes the user, organization and organization unit context straight to the base
        ''' collection.
        ''' </summary>
        Public Sub New(ByVal UserId As string, ByVal OrgId As string, ByVal OrgUnitId As string)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Creates a named collection owned by a parent business object, for example as a child
        ''' list.
        ''' </summary>
        Public Sub New(Byval Name as string, Byval ParentObject as Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' The standard serialization constructor; it hands the stored state to the base class when
        ''' the collection is deserialized.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region " Initialize Class "
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' The default name is set only when none is present, so a name that was already
            ' assigned is kept.
            If Name.Length = 0 Then Name = "ApplicationInterfaceParameterMasters"
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
            _List = GetType(ApplicationInterfaceParameterMasters)
            ' The concrete runtime type comes from the application's interface-to-type mapping, so
            ' _ListType and _ItemType may differ from the declared types.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationInterfaceParameterMaster)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region

#Region " Default Item Property "
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationInterfaceParameterMaster
            Get
                ' An out-of-range index returns Nothing instead of throwing, and callers must
                ' check for it. With Count = 3, both nIndex = 3 and nIndex = -1 return Nothing,
                ' and nIndex = 2 returns the last item.
                If nIndex >= 0 And nIndex < Count Then
                    Return DirectCast(MyBase.Item(nIndex), ApplicationInterfaceParameterMaster)
                Else
                    Return Nothing
                End If
            End Get
        End Property
  #End Region

#Region " Find "
         Public Shadows Function Find(ByVal Match As Predicate(Of ApplicationInterfaceParameterMaster)) As ApplicationInterfaceParameterMaster
             _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationInterfaceParameterMaster))")

             ' A null predicate is rejected before Expand runs, so no expansion work is done for a
             ' bad call.
             If Match Is Nothing Then Throw New ArgumentNullException("Match")

             ' The search runs over the expanded collection, so it can match items beyond those
             ' currently in this list.
             Dim expandedList As ApplicationInterfaceParameterMasters = Expand()
             ' Each item is cast to the item type, and the first match in collection order is
             ' returned, or Nothing when none matches.
             Return expandedList.[Select](Function(obj) DirectCast(obj, ApplicationInterfaceParameterMaster)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function
#End Region

#Region " FindAll "
         ''' <summary>
         ''' Works like Find but gathers every match into a new List, which is empty when nothing
         ''' matches.
         ''' </summary>
         Public Shadows Function FindAll(ByVal Match As Predicate(Of ApplicationInterfaceParameterMaster)) As List(Of ApplicationInterfaceParameterMaster)
             _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationInterfaceParameterMaster))")

             If Match Is Nothing Then Throw New ArgumentNullException("Match")

             Dim expandedList As ApplicationInterfaceParameterMasters = Expand()
             Return expandedList.[Select](Function(obj) DirectCast(obj, ApplicationInterfaceParameterMaster)).Where(Function(obj) Match(obj)).ToList()
        End Function
#End Region

#Region " Expand "
         Public Shadows Function Expand() As ApplicationInterfaceParameterMasters
             _logger.Debug(Me.BusinessContext, "Executing Expand()")

            ' DirectCast requires the base Expand to return an instance of this collection type
            ' and throws InvalidCastException if it does not.
            Return DirectCast(MyBase.Expand(), ApplicationInterfaceParameterMasters)
        End Function
         Public Shadows Function Expand(ByVal newFilter As Filter) as ApplicationInterfaceParameterMasters
             _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            ' The filter is passed on unchanged, and the typed cast has the same requirement as
            ' the parameterless overload.
            Return DirectCast(MyBase.Expand(newFilter), ApplicationInterfaceParameterMasters)
        End Function
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append as Boolean) as ApplicationInterfaceParameterMasters
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            ' The append flag goes straight to the base Expand, which decides whether the expanded
            ' items join the existing ones.
            Return DirectCast(MyBase.Expand(newFilter, append), ApplicationInterfaceParameterMasters)
        End Function
#End Region

#Region " Fill Collection "
          Public Overridable Overloads Sub Fill(ByVal OrganizationId As string, ByVal OrganizationUnitId As string, ByVal InterfaceName As string, ByVal InterfaceExt As string )
             _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal InterfaceName As String,ByVal InterfaceExt As String)")

             ' Reset clears criteria left over from earlier fills, so they do not combine with the
             ' new key values.
             Filter.Reset()
             ' The four criteria follow the schema key positions 1 to 4: organization,
             ' organization unit, interface name and interface extension.
             Filter.Add("OrganizationId", OrganizationId)
Filter.Add("OrganizationUnitId", OrganizationUnitId)
Filter.Add("InterfaceName", InterfaceName)
Filter.Add("InterfaceExt", InterfaceExt)
            
            ' The parameterless base Fill loads rows using the Filter just built.
            Fill()
        End Sub
#End Region

#Region " Add "
         Public Overridable Shadows Function Add(ByVal Item As ApplicationInterfaceParameterMaster) As Integer
             _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationInterfaceParameterMaster)")

             ' The item is handed to the base collection, and the method then reports an index of
             ' Count - 1, the last position. If Count was 2 before the call and the base adds one
             ' item, the method returns 2.
             MyBase.Add(Item)
             Return Count - 1
         End Function
         Public Overridable Shadows Function Add() As ApplicationInterfaceParameterMaster
             _logger.Debug(Me.BusinessContext, "Executing Add()")

            ' The base class creates the new item, and this overload returns it cast to the item
            ' type so the caller can fill in its properties.
            Return DirectCast(MyBase.Add(), ApplicationInterfaceParameterMaster)
        End Function
#End Region

#Region " Remove "
         Public Overridable Sub Remove(Byval Item as ApplicationInterfaceParameterMaster)
             _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationInterfaceParameterMaster)")

             ' Removal is passed directly to the base collection.
             MyBase.Remove(Item)
        End Sub
#End Region

#Region " Initialize Schema "
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim objSchema as Schema = new Schema
            ' A null or empty strFullName falls back to _List.FullName, so InitializeClass must
            ' already have set _List before the schema is built.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name =  _List.FullName
            End If
            ' A null or empty strItemCaption falls back to the fixed caption below.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Application Interface Parameter Master"
            End If
            ' This table name, together with the column names below, forms the mapping the base
            ' class uses to query and save rows.
            objSchema.TableName = "APP_INTERFACE_PARAMETER_MASTER"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table


       ' AddedBy and AddedOn are required audit columns, while ChangedBy and ChangedOn below are
       ' optional. Each user column allows 0 to 20 characters.
       Dim objAddedBy As New StringValuePropertyInfo()
            With objAddedBy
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objAddedBy)


            Dim objAddedOn As New DateValuePropertyInfo()
            With objAddedOn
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The default is the server's date with the time part dropped, evaluated once when
                ' the schema is built.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            objSchema.Add(objAddedOn)


            Dim objChangedBy As New StringValuePropertyInfo()
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objChangedBy)


            Dim objChangedOn As New DateValuePropertyInfo()
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objSchema.Add(objChangedOn)


            ' ConcurrencyId is required and starts at 0, and its allowed range is plus or minus
            ' 999999999999.
            Dim objConcurrencyId As New LongValuePropertyInfo()
            With objConcurrencyId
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
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(objConcurrencyId)

            ' InterfaceExt is the fourth key part and can be set on insert but not changed on
            ' update. It is shown with the caption Merchant and allows up to 24 characters.
            Dim objInterfaceExt As New StringValuePropertyInfo()
            With objInterfaceExt
                .Name = "InterfaceExt"
                .ColumnName = "INTERFACE_EXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Merchant"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 4 
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(objInterfaceExt)


            ' OrganizationId is the first key part and allows up to 8 characters.
            Dim objOrganizationId As New StringValuePropertyInfo()
            With objOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1 
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationId)


            ' OrganizationUnitId is the second key part, with the same 8-character limit and ORG
            ' type reference as OrganizationId.
            Dim objOrganizationUnitId As New StringValuePropertyInfo()
            With objOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2 
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationUnitId)


            ' InterfaceName is the third key part, stored as a code and shown as Payment Handler.
            ' It is read-only on update, and its valid values come from an on-demand
            ' AppCodeLookup.
            Dim objInterfaceName As New CodePropertyInfo()
            With objInterfaceName
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.OnDemand
                .LookupName = "AppCodeLookup"
                .Name = "InterfaceName"
                .ColumnName = "INTERFACE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Payment Handler"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3 
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The lookup is narrowed to codes of subsystem CCP and type PAYMENT_HANDLER.
                .Parameters.Add(New CodeParameter("Subsystem", "CCP", False))
                .Parameters.Add(New CodeParameter("Type", "PAYMENT_HANDLER", False))
            End With
            objSchema.Add(objInterfaceName)


            ' The schema is registered with the base collection only after every property has been
            ' added to it.
            MyBase.Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

#Region " Property Descriptors "
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Descriptors are taken from the concrete item type resolved at runtime, not from the
            ' declared interface type.
            Dim objType As System.Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationInterfaceParameterMaster))
            ' FlattenHierarchy lets the search find a public static PropertyDescriptors method
            ' declared on a base class of the item type.
            Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If objMethod Is Nothing Then
                ' When no such method exists, the descriptors fall back to the standard
                ' TypeDescriptor reflection over the item type's properties.
                Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
            Else
                ' The static method is invoked with no target and no arguments, and its result
                ' must be a PropertyDescriptorCollection or the cast throws.
                Return DirectCast(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region

    End Class
End Namespace
