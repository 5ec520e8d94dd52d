Imports System
Imports System.Linq
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core

Imports Milerel.Logging

Namespace PersonaSecurityInfo

    ''' <summary>
    ''' Typed list of group membership rows from PSM_GROUP_MEMBER_VW, marked for serialization and
    ''' data binding.
    ''' </summary>
    <Serializable()> _
    <Description("PersonaSecurityGroupMemberViewList")> _
    <Bindable(True)> _
    <ListBindable(True)> _
   Public Class PersonaSecurityGroupMemberViewList
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by all instances of the class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        #Region "New"
        ''' <summary>
        ''' PersonaSecurityGroupMemberViewList 
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' PersonaSecurityGroupMemberViewList 
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub


        ''' <summary>
        ''' PersonaSecurityGroupMemberViewList 
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

#Region "Serialization"

        ''' <summary>
        ''' Initializes a new instance of the <see cref="PersonaSecurityGroupMemberViewList" /> class.
        ''' </summary>
        ''' <param name="info">The info.</param>
        ''' <param name="context">The context.</param>
Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Passes the serialized state to the base constructor, which restores the list.
            MyBase.New(info, context)
        End Sub
#End Region


#End Region

        #Region "Implementation"
        ''' <summary>
        ''' Initializes the class data.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name already given, as through New(Name, ParentObject), is kept; only an empty
            ' name gets the default.
            If(Name.Length = 0) Then Name = "PersonaSecurityGroupMemberViewList"
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo
            ' The list and item types are kept both as declared here and as resolved through
            ' App.GetAPITypeForInterface, which may return a different concrete type.
            _List = GetType(PersonaSecurityGroupMemberViewList)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(PersonaSecurityGroupMemberView)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Returns the item at the indicated index
        ''' </summary>
        ''' <value>Item at the indicated index</value>
        ''' <remarks></remarks>
        Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityGroupMemberView
            Get
                ' An index below zero or at or past Count returns Nothing instead of throwing, so
                ' callers must check the result.
                If(nIndex >= 0 And nIndex < Me.Count) Then
                    Return CType(MyBase.Item(nIndex), PersonaSecurityGroupMemberView)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Searches for an item in the current list based on the specified <see cref="Predicate" />.
        ''' </summary>
        ''' <param name="Match">The predicate used to find the item.</param>
        ''' <returns>The first item matching the <see cref="Predicate" />.</returns>
        Public Function Find(ByVal Match As Predicate(Of PersonaSecurityGroupMemberView)) As PersonaSecurityGroupMemberView
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityGroupMemberView))")
            ' The predicate is checked before Expand runs, so a Nothing argument fails without
            ' loading anything.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the list returned by Expand(), not over Me directly, so its
            ' result depends on the current filter and can include items not yet in this instance.
            Dim listEx as PersonaSecurityGroupMemberViewList = Expand()
            ' FirstOrDefault yields Nothing when no item matches.
            Return listEx.Select(Of PersonaSecurityGroupMemberView)(function(obj) CType(obj, PersonaSecurityGroupMemberView)).Where(function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Returns an <see cref="IList" /> of items which match the criteria of the specified <see cref="Predicate" />.
        ''' </summary>
        ''' <param name="Match">The predicate used to locate items.</param>
        ''' <returns>An <see cref="IList" /> of items which match the specified predicate.</returns>
        Public Function FindAll(ByVal Match As Predicate(Of PersonaSecurityGroupMemberView)) As List(Of PersonaSecurityGroupMemberView)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityGroupMemberView))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' As in Find, matching runs over the result of Expand(), so the filter in effect
            ' decides which items are candidates.
            Dim listEx as PersonaSecurityGroupMemberViewList = Expand()
            ' When no item matches, an empty list is returned, not Nothing.
            Return listEx.Select(Of PersonaSecurityGroupMemberView)(Function(obj) CType(obj, PersonaSecurityGroupMemberView)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Loads the the collection relying on a key retrieved from the content of the filter object.
        ''' </summary>
        ''' <remarks>To specify the name of the filter you are trying to retrieve from, all should be included as first substring in filter key in the format: 
        ''' <example>Filter.Add("Orders.CustomerName","Customer A")</example>. This will tell the objet to load from filter having the key "Orders". For root level filters,
        ''' you can use "Search". If the key is not included, the object will  try to load the items after the object key. If object key is missing then match will be done based on 
        ''' the schema itemcaption or type name. There are some override to this method that allows you to specify the name of the filter at the same time 
        ''' you are adding items in it.</remarks>
        Public Shadows Function Expand() As PersonaSecurityGroupMemberViewList
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' CType throws if the base returns something other than this list type.
            Return CType(MyBase.Expand(),PersonaSecurityGroupMemberViewList)
        End Function

        ''' <summary>
        ''' Loads the the collection based on the newFilter content.
        ''' </summary>
        ''' <param name="newFilter">The new Filter </param>
        ''' <returns>A modified copy of the current object</returns>
        Public Shadows Function Expand(ByVal newFilter As Filter) As PersonaSecurityGroupMemberViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            return CType(MyBase.Expand(newFilter),PersonaSecurityGroupMemberViewList)
        End Function

        ''' <summary>
        ''' Extends the Expand on the new filter. If Expand(Filter) closes this filter and creates a new one, Expand(Filter, True) adds the items
        ''' created by the new expansion of the new filter to the existing items in a single list
        ''' </summary>
        ''' <param name="newFilter">The new Filter</param>
        ''' <param name="append">If True, appends the new items to the existing collection, otherwise behaves like Expand(Filter)</param>
        ''' <returns>A modified copy of the current object</returns>
        ''' <remarks></remarks>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As PersonaSecurityGroupMemberViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' With append True the new items are added to the existing ones; with False this
            ' behaves like Expand(Filter).
            return CType(MyBase.Expand(newFilter, append),PersonaSecurityGroupMemberViewList)
        End Function


        ''' <summary>
        ''' If hooked by the parent, will load the collection based on the content of the key properties already existing in the filter list
        ''' </summary>
        ''' <remarks>If the filter was not initialized, the proc will reset and initialize the key properties based on the schamas defined and will set their value to Nothing.
        ''' The changes made to the initialized/reseted filters will be discarded.</remarks>
        Public Overridable Overloads Sub Fill(ByVal UserId As String, Byval OrganizationId As String, Byval OrganizationUnitId As String, Byval GroupId As String) 
            _logger.Debug(BusinessContext, "Executing Fill(ByVal UserId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal GroupId As String)")
            ' Reset must come before the four Add calls, so no earlier filter entry is combined
            ' with these keys; moving it after them would clear the keys just added.
            Filter.Reset()
            Filter.Add("UserId", UserId)
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("GroupId", GroupId)
            ' The parameterless Fill loads using the filter just built from the four key values.
            Fill()
        End Sub

        ''' <summary>
        ''' Adds the specifiec <see cref="PersonaSecurityGroupMemberView" /> to the current list.
        ''' </summary>
        ''' <param name="Item">The <see cref="PersonaSecurityGroupMemberView" /> to add.</param>
        ''' <returns>The index of the newly added item.</returns>
        Public Overridable Shadows Function Add(ByVal Item As PersonaSecurityGroupMemberView) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityGroupMemberView)")
            MyBase.Add(Item)
            ' The index is taken from the count after the add, so it holds only while MyBase.Add
            ' places the item last; with 3 items, Count becomes 4 and 3 is returned.
            Return MyBase.Count - 1
        End Function
 
        ''' <summary>
        ''' Adds a new instance of <see cref="PersonaSecurityGroupMemberView" />  to the current list.
        ''' </summary>
        ''' <returns>Reference to the newly created item.</returns>
        Public Overridable Shadows Function Add() As PersonaSecurityGroupMemberView
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new item; the cast gives it back as the typed view item.
            return CType(MyBase.Add(),PersonaSecurityGroupMemberView)
        End Function

        ''' <summary>
        ''' Removes the specifiec <see cref="PersonaSecurityGroupMemberView" /> to the current list.
        ''' </summary>
        ''' <param name="Item">The <see cref="PersonaSecurityGroupMemberView" /> to remove.</param>
        ''' <remarks></remarks>
        Public Overridable Sub Remove(ByVal Item As PersonaSecurityGroupMemberView)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityGroupMemberView)")
            MyBase.Remove(Item)
        End Sub


        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim sch As Schema = New Schema()
            ' Both a Nothing and an empty argument fall back to the default name.
            If(Not String.IsNullOrEmpty(strFullName)) Then
                sch.Name = strFullName
            Else
                ' With no name given, the schema takes the list type's full name, which relies on
                ' _List being assigned, as InitializeClass does.
                sch.Name = _List.FullName
            End If
            ' Both a Nothing and an empty caption fall back to the fixed caption.
            If(Not String.IsNullOrEmpty(strItemCaption)) Then
                sch.ItemCaption = strItemCaption
            Else
                sch.ItemCaption = "Persona Security Group Member View"
            End If
            sch.TableName = "PSM_GROUP_MEMBER_VW"
            sch.UsePrimarySearchGroup = True
            ' The schema is marked as reading from a database view, named in TableName above.
            sch.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View
            Dim user_id As StringValuePropertyInfo = new StringValuePropertyInfo()
            With user_id
                 .Name = "UserId"
                 .ColumnName = "user_id"
                .Type = GetType(String)
                 .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                 .Caption = "User Id"
                 .IsValueType = True
                ' The four KeyPosition values 1 to 4 make user, organization, unit and group the
                ' composite key, the same four fields that Fill(UserId, OrganizationId,
                ' OrganizationUnitId, GroupId) filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20

             End With
           Sch.Add(user_id)
  
            Dim org_id As StringValuePropertyInfo = new StringValuePropertyInfo()
            With org_id
                 .Name = "OrganizationId"
                 .ColumnName = "org_id"
                .Type = GetType(String)
                 .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                 .Caption = "Organization Id"
                 .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                ' OrganizationId and OrganizationUnitId share the TypeRef "ORG" and the 8
                ' character limit.
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8

             End With
           Sch.Add(org_id)
  
            Dim org_unit_id As StringValuePropertyInfo = new StringValuePropertyInfo()
            With org_unit_id
                 .Name = "OrganizationUnitId"
                 .ColumnName = "org_unit_id"
                .Type = GetType(String)
                 .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                 .Caption = "Organization Unit Id"
                 .IsValueType = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8

             End With
           Sch.Add(org_unit_id)
  
            Dim group_id As StringValuePropertyInfo = new StringValuePropertyInfo()
            With group_id
                 .Name = "GroupId"
                 .ColumnName = "group_id"
                .Type = GetType(String)
                 .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                 .Caption = "Group Id"
                 .IsValueType = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "GROUP_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 30

             End With
           Sch.Add(group_id)
  
            ' GroupName, Selection and ActiveFlag have no KeyPosition, so they are not part of the
            ' key.
            Dim group_name As StringValuePropertyInfo = new StringValuePropertyInfo()
            With group_name
                 .Name = "GroupName"
                 .ColumnName = "group_name"
                .Type = GetType(String)
                 .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                 .Caption = "Group Name"
                 .IsValueType = True
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80

             End With
           Sch.Add(group_name)
  
            Dim selection As StringValuePropertyInfo = new StringValuePropertyInfo()
            With selection
                 .Name = "Selection"
                 .ColumnName = "selection"
                .Type = GetType(String)
                 .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                 .Caption = "Selection"
                 .IsValueType = True
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000

             End With
           Sch.Add(selection)
  
            Dim active_flag As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
            With active_flag
                 .Name = "ActiveFlag"
                 .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                 .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                 .Caption = "Active Flag"
                 .IsValueType = True
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

             End With
           Sch.Add(active_flag)
   ' The schema is registered only after all seven properties are added to it.
   Schemas.Add(sch)
             _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Retrieves a property descriptor list for all the public, non-collection properties
        ''' </summary>
        ''' <remarks>Useful in data binding</remarks>
        ''' <returns>A collection of property descriptors</returns>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' The item type is resolved the same way as in InitializeClass, so descriptors
            ' describe the type actually used for items.
            Dim typeBC As Type = App.GetAPITypeForInterface(GetType(PersonaSecurityGroupMemberView))
            ' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
            ' type of the item be found as well.
            Dim m As System.Reflection.MethodInfo = typeBC.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If m Is Nothing Then
                ' Without such a method, the standard TypeDescriptor properties of the resolved
                ' type are used instead.
                Return TypeDescriptor.GetProperties(typeBC)
            End If
            ' The method is invoked as static with no arguments, and its result must be a
            ' PropertyDescriptorCollection or the cast fails.
            Return CType(m.Invoke(Nothing, Nothing),PropertyDescriptorCollection)
        End Function

        #End Region
    End Class 'PersonaSecurityGroupMemberViewList

End Namespace
