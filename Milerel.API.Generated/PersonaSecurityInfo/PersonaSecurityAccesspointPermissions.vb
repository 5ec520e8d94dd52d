' Holds a typed collection of access-point permission records mapped to the table
' PSM_ACCESSPOINT_PERMISSION, and wraps BusinessObjectCollection so that every result comes back
' cast to PersonaSecurityAccesspointPermission or to this collection type. InitializeClass records
' the list and item types. InitializeSchema then uses the list type's full name as its default
' schema name and declares the columns, with a four-part key of GroupId, OrganizationId,
' OrganizationUnitId and AccesspointCode. The Fill overload builds a filter from exactly those
' four key names and loads through the base Fill. Find and FindAll search the result of Expand()
' rather than the items already held.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports System.Linq
Imports TIMSS.Enumerations
Namespace PersonaSecurityInfo

    ''' <summary>
    ''' Serializable lets instances be serialized through the SerializationInfo constructor below,
    ''' and Bindable and ListBindable mark the collection as usable in data binding.
    ''' </summary>
    <Serializable(), System.ComponentModel.Description("PersonaSecurityAccesspointPermissions"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
    Public Class PersonaSecurityAccesspointPermissions
        Inherits BusinessObjectCollection 

        ''' <summary>
        ''' One logger is shared by every instance of this type; most methods write a Debug entry
        ''' before doing their work.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

#Region " Constructors "

        ''' <summary>
        ''' Adds nothing of its own; all setup is left to the base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit straight to the base constructor
        ''' without checking them.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of ParentObject; the name given here survives
        ''' InitializeClass, which replaces Name only when it is empty.
        ''' </summary>
        Public Sub New(ByVal Name as String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ' Constructor used by serialization
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Restores state entirely through the base type; this class adds no serialized fields
            ' of its own.
            MyBase.New(info, context)
        End Sub

        ' This is the per type constructor used by the business context
        Protected Overrides Sub InitializeClass()
            ' Name falls back to the type name only when its length is zero, so a non-empty name
            ' that is already set is kept.
            _logger.Debug("Entering InitializeClass()")
            'PSM Initialization
            If MyBase.Name.Length = 0 Then
                MyBase.Name = "PersonaSecurityAccesspointPermissions"
            End If

            ' Places the collection in the PersonaSecurityInfo namespace of the enumeration, which
            ' matches the VB namespace of this file.
            MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo

            ' Initialize the list and item types - these can be directly overridden here
            ' if the fullname in the class definition is not desired
            _List = GetType(PersonaSecurityAccesspointPermissions)
            ' _List keeps the declared type while _ListType holds the type that App resolves for
            ' it; InitializeSchema reads _List.FullName when it gets no explicit name, so _List
            ' must be set before that default is used.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(PersonaSecurityAccesspointPermission)
            ' The item pair works the same way, resolving the concrete type used for
            ' PersonaSecurityAccesspointPermission items.
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region " Item Accessors "

        ' Item Accessor
        Public shadows default readonly property Item(ByVal nIndex As Integer) As  PersonaSecurityAccesspointPermission
            get
                ' An out-of-range index returns Nothing instead of throwing; with Count = 3, index
                ' 3 or -1 gives Nothing and index 2 gives the last item.
                if nIndex >= 0 and nIndex < Me.Count then
                    Return DirectCast( MyBase.Item(nIndex) , PersonaSecurityAccesspointPermission)
                Else
                    Return nothing
                End If
            End Get
            End Property

        ' BusinessObject finder methods
        ''' <summary>
        ''' Finds the first item in the Collection that matches your criteria.
        ''' </summary>
        ''' <param name="Match"></param>
        Public Shadows Function Find(ByVal Match As Predicate(Of PersonaSecurityAccesspointPermission)) As PersonaSecurityAccesspointPermission
             ' After logging, a Nothing predicate raises ArgumentNullException; otherwise the
             ' items returned by Expand() are cast one by one and the first match is returned, or
             ' Nothing when none match.
             _logger.Debug(ME.BusinessContext,"Executing Find(Match As Predicate(Of PersonaSecurityAccesspointPermission))")
            If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
            Return (From xx In Expand() Select item = DirectCast(xx, PersonaSecurityAccesspointPermission) Where Match(item)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Finds all items in the Collection that match your criteria.
        ''' </summary>
        ''' <param name="Match"></param>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of PersonaSecurityAccesspointPermission)) As List(Of  PersonaSecurityAccesspointPermission)
             ' Uses the same Expand() source and null check as Find but collects every match into
             ' a new List, which is empty rather than Nothing when nothing matches.
             _logger.Debug(ME.BusinessContext,"Executing FindAll(Match As Predicate(Of PersonaSecurityAccesspointPermission))")
            If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
            Return (From xx In Expand() Select item = DirectCast(xx, PersonaSecurityAccesspointPermission) Where Match(item)).ToList
        End Function

#End Region

#Region " BusinessObject Methods "
        ' Custom Methods        
        ''' <summary>
        ''' Used to fetch the records as per the filters values applied in the Previous Stack 
        ''' </summary>
        ''' <remarks></remarks>
        Public Shadows Function Expand As PersonaSecurityAccesspointPermissions
             ' Only narrows the base result; if the base returned some other collection type,
             ' DirectCast would throw InvalidCastException.
             _logger.Debug(ME.BusinessContext,"Executing Expand()")
            Return DirectCast(MyBase.Expand(), PersonaSecurityAccesspointPermissions)
        End Function

        ''' <summary>
        ''' Used to fetch records based on the filter applied
        ''' </summary>
        ''' <param name="newFilter"></param>
        ''' <remarks></remarks>
        Public Shadows Function Expand(ByVal newFilter As Filter) As PersonaSecurityAccesspointPermissions
             ' Hands the filter to the base overload and casts the returned collection to this
             ' type.
             _logger.Debug(ME.BusinessContext,"Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), PersonaSecurityAccesspointPermissions)
        End Function

        ''' <summary>
        ''' Used to fetch records based on combination of the new Filter values provided in the mehod and the values specified in the Previous stack  
        ''' </summary>
        ''' <param name="newFilter">The New filters to be added</param>
        ''' <param name="append">True : To add the filters to the Filter Collection and continue or  False: To Remove all the filters and add the ones provided</param>
        ''' <remarks></remarks>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As PersonaSecurityAccesspointPermissions
             ' The append flag goes to the base unchanged, so this class adds nothing to how
             ' filters are merged or replaced.
             _logger.Debug(ME.BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), PersonaSecurityAccesspointPermissions)
        End Function

        ' Custom Filters
        ''' <summary>
        ''' This will clear all the existing filters, and also fill any existing records in this collection object
        ''' </summary>
        ''' <param name="GroupId">GroupId</param>
        ''' <param name="OrganizationId">OrganizationId</param>
        ''' <param name="OrganizationUnitId">OrganizationUnitId</param>
        ''' <param name="AccesspointCode">AccesspointCode</param>
        Public Overridable Overloads Sub Fill(ByVal GroupId as String, ByVal OrganizationId as String, ByVal OrganizationUnitId as String, ByVal AccesspointCode as String)
             ' Resetting first keeps earlier criteria from combining with the new ones; the four
             ' filter names match the schema properties with KeyPosition 1 to 4, so a call
             ' supplies a value for every key part.
             _logger.Debug(ME.BusinessContext,"Executing Fill(ByVal GroupId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal AccesspointCode As String)")
            ME.Filter.Reset()
            ME.Filter.Add("GroupId", GroupId)
            ME.Filter.Add("OrganizationId", OrganizationId)
            ME.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            ME.Filter.Add("AccesspointCode", AccesspointCode)
            ' The parameterless Fill runs with the filter that was just built, so these steps must
            ' keep this order.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Adds a new item into the Collection (Used only to add and access item based on the particular index )
        ''' </summary>
        ''' <param name="Item">BusinessObject Type</param>
        Public Overridable Shadows Function Add(ByVal Item As  PersonaSecurityAccesspointPermission) As Integer
             ' The returned index is taken as Count - 1 after the base Add, which assumes the item
             ' goes at the end; with two items already present, the new item's index is 2.
             _logger.Debug(ME.BusinessContext,"Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityAccesspointPermission)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Adds a new Item into the Collection 
        ''' </summary>
        Public Overridable Shadows Function Add() As PersonaSecurityAccesspointPermission
             _logger.Debug(ME.BusinessContext,"Executing Add()")
            ' The base creates the new item and this call casts it to the permission type, so the
            ' caller gets a typed item to fill in.
            Return DirectCast(MyBase.Add(), PersonaSecurityAccesspointPermission)
        End Function

        ''' <summary>
        ''' Removes the item from the Collection
        ''' </summary>
        ''' <param name="Item">BusinessObject Type</param>
        Public Overridable Sub Remove(ByVal Item As  PersonaSecurityAccesspointPermission)
             _logger.Debug(ME.BusinessContext,"Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityAccesspointPermission)")
            ' Removal is left wholly to the base collection; this override only narrows the
            ' parameter type.
            MyBase.Remove(Item)
        End Sub

#End Region

        ''' <summary>
        ''' Either optional argument, when supplied, replaces a default; the schema is built fresh
        ''' on each call and then added to Schemas.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim mySchema as Schema

            ' Setup the Schema for your BusinessObjectCollection here
            ' This code gets called automatically to initialize the schema
            ' These are typically setup using code generation and should not
            ' be changed directly 

            mySchema = New Schema
            ' IsNullOrEmpty treats both Nothing and "" as not supplied, so either one falls back
            ' to _List.FullName.
            If Not String.IsNullOrEmpty(strFullName) Then
                mySchema.Name = strFullName
            Else
                mySchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                mySchema.ItemCaption = strItemCaption
            Else
                ' The default caption is the spaced form of the item type's name.
                mySchema.ItemCaption = "Persona Security Accesspoint Permission"
            End If
            ' The schema maps to a table, not a view, and it uses the primary search group.
            mySchema.TableName = "PSM_ACCESSPOINT_PERMISSION"
            mySchema.UsePrimarySearchGroup = True
            mySchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' The numbers in these variable names do not follow the order of the Add calls below;
            ' that order is GroupId, AccesspointCode, AddedBy, AddedOn, ChangedBy, ChangedOn,
            ' ConcurrencyId, OrganizationId, OrganizationUnitId.
            Dim oProperty as StringValuePropertyInfo
            Dim oProperty4 as StringValuePropertyInfo
            Dim oProperty1 as DateValuePropertyInfo
            Dim oProperty2 as StringValuePropertyInfo
            Dim oProperty5 as LongValuePropertyInfo
            Dim oProperty6 as StringValuePropertyInfo
            Dim oProperty7 as DateValuePropertyInfo
            oProperty = New StringValuePropertyInfo
            With oProperty
                .Name = "GroupId"
                .ColumnName = "GROUP_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Group Id"
                .IsValueType = True
                ' This is key part 1 of 4; AccesspointCode (4) is added next, before
                ' OrganizationId (2) and OrganizationUnitId (3), so key order is set by
                ' KeyPosition and not by where each property appears.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "GROUP_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' MinLength 0 allows an empty group id, and the length is capped at 30 characters.
                .MaxLength = 30
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            mySchema.Add(oProperty)


            'AccesspointCode
            oProperty4 = New StringValuePropertyInfo
            With oProperty4
                .Name = "AccesspointCode"
                .ColumnName = "ACCESSPOINT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Accesspoint Code"
                .IsValueType = True
                ' This is the last key part; its 24-character limit is shorter than GroupId's
                ' limit of 30.
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            mySchema.Add(oProperty4)

            oProperty2 = New StringValuePropertyInfo
            With oProperty2
                .Name = "AddedBy"
                ' AddedBy and ChangedBy are stored in the ADDOPER and MODOPER columns, and both
                ' share the USER_ID type reference and a 20-character limit.
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            mySchema.Add(oProperty2)

            oProperty1 = New DateValuePropertyInfo
            With oProperty1
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' This default is evaluated once, at the moment the schema is built, so it holds
                ' the server date from that moment rather than from when a record is created.
                .DefaultValue = App.ServerDateTime.Date
            End With
            mySchema.Add(oProperty1)

            oProperty6 = New StringValuePropertyInfo
            With oProperty6
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            mySchema.Add(oProperty6)

            ' Unlike AddedOn, ChangedOn has no DefaultValue.
            oProperty7 = New DateValuePropertyInfo
            With oProperty7
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            mySchema.Add(oProperty7)

            ' ConcurrencyId is the only Long column, and it has a range check instead of a length
            ' limit.
            oProperty5 = New LongValuePropertyInfo
            With oProperty5
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                ' Values must lie between 0 and 999999999999, that is twelve nines, and new
                ' records start at the default of 0.
                .MaxValue = 999999999999
            End With
            mySchema.Add(oProperty5)

            'OrganizationId
            Dim oProperty8 as StringValuePropertyInfo
            oProperty8 = New StringValuePropertyInfo
            With oProperty8
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' OrganizationId and OrganizationUnitId both default to "STARTUP" and allow at
                ' most 8 characters.
                .DefaultValue = "STARTUP"
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            mySchema.Add(oProperty8)

            'OrganizationUnitId
            Dim oProperty9 as StringValuePropertyInfo
            oProperty9 = New StringValuePropertyInfo
            With oProperty9
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' OrganizationUnitId reuses the ORG type reference of OrganizationId, even though
                ' the two are separate key parts (2 and 3).
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = "STARTUP"
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            mySchema.Add(oProperty9)


            ' Registering the schema here is what makes the definitions above take effect; if this
            ' call were left out, the built schema would be discarded.
            Me.Schemas.Add(mySchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        'This is a generated function returns the list of the properties of a Class
        ''' <summary>
        ''' This method is used to fetch the the different CSLA property descriptions.
        ''' </summary>
        ''' <returns>property descriptor collection that has the different descriptions</returns>
        ''' <remarks>For Internal Use</remarks>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Resolves the concrete item type first, so the lookup works on the type App maps to
            ' PersonaSecurityAccesspointPermission.
            Dim oItemInfo as Type=APP.GetAPITypeForInterface(GetType(PersonaSecurityAccesspointPermission))
            ' FlattenHierarchy also finds a public static PropertyDescriptors that is declared on
            ' a base type of the item.
            Dim oPDMI as System.Reflection.MethodInfo = oItemInfo.GetMethod("PropertyDescriptors",System.Reflection.BindingFlags.Static or System.Reflection.BindingFlags.Public or System.Reflection.BindingFlags.FlattenHierarchy)
            if oPDMI is Nothing then
                ' When no such method exists, the descriptors come from the standard
                ' TypeDescriptor reflection over the resolved item type.
                Return ComponentModel.TypeDescriptor.GetProperties(oItemInfo)
            Else
                ' A static method is invoked with no instance and no arguments, and its result is
                ' cast to PropertyDescriptorCollection.
                Return DirectCast(oPDMI.Invoke(nothing, nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If

        End Function

    End Class
End Namespace
