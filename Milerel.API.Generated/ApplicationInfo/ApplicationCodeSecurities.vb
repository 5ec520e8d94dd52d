' Holds a typed, bindable list of ApplicationCodeSecurity records stored in the APP_CODE_SECURITY
' table, with the loading, searching and editing work done by BusinessObjectCollection.
' InitializeClass names the list and resolves the concrete list and item types through
' [Global].App. InitializeSchema describes every column and the six-part key. Fill clears the
' collection's shared Filter, loads it with the six key values and then runs the base query. The
' typed Find, FindAll, Expand, Add and Item members call the base members and cast each result to
' ApplicationCodeSecurity.
Imports Milerel.API.Core
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace ApplicationInfo
    ''' <summary>
    ''' Collection of Application Code Security business objects
    ''' </summary>
    <ComponentModel.Description("ApplicationCodeSecurities"), ComponentModel.Bindable(True), ComponentModel.ListBindable(True), Serializable()>
    Public Class ApplicationCodeSecurities
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' A single shared logger serves all instances; each public member writes a Debug entry on
        ''' entry, most of them tagged with BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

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
        ''' Deserialization constructor that gives the serialized data straight to the base class,
        ''' so this class stores no serialized state of its own.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name that is already set is kept; only an empty name is replaced with the default
            ' list name.
            If Name.Length = 0 Then
                Name = "ApplicationCodeSecurities"
            End If


            ' Tags the collection with the ApplicationInfo namespace, matching the Namespace block
            ' that holds this class.
            MilerelNamespace = NamespaceEnum.ApplicationInfo

            ' Set list and item types
            _List = GetType(ApplicationCodeSecurities)
            ' _List keeps the declared type, while _ListType holds whatever concrete API type
            ' [Global].App maps to it, so the two can differ; InitializeSchema uses _List.FullName
            ' as the default schema name.
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            _Item = GetType(ApplicationCodeSecurity)
            ' The item type is resolved the same way; the CType casts in Item, Add() and Find
            ' assume that the objects the base class holds can be cast to ApplicationCodeSecurity.
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        '''This member overrides BusinessObjectCollection.Item.
        '''</summary>
        '''<param name="nIndex">The index to retrieve.</param>
        '''<returns>Returns the item at the specified index.</returns>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationCodeSecurity
            Get
                ' An index out of range gives Nothing instead of an exception. For example, with
                ' Count = 3, index 3 or -1 returns Nothing and index 2 returns the last item. Both
                ' conditions are evaluated because And does not short-circuit, which is harmless
                ' here.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return (CType(MyBase.Item(nIndex), ApplicationCodeSecurity))
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        '''This member overrides BusinessObjectCollection.Find.
        '''</summary>
        '''<param name="Match">A reference to a Boolean function to match the item.</param>
        '''<returns>Returns the first item that matches, else returns Nothing.</returns>
        Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationCodeSecurity)) As ApplicationCodeSecurity
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationCodeSecurity))")

            ' The null check runs before Expand, so a missing predicate fails before any expansion
            ' work is done.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' The search runs over the collection returned by Expand, not directly over Me. Each
            ' element is cast with CType, so an element that is not an ApplicationCodeSecurity
            ' raises InvalidCastException. FirstOrDefault gives Nothing when the collection is
            ' empty or nothing matches.
            Dim oCol As ApplicationCodeSecurities = Me.Expand

            ' Define a conversion delegate
            Dim Convert As Func(Of BusinessObject, ApplicationCodeSecurity) = Function(obj As BusinessObject) CType(obj, ApplicationCodeSecurity)

            ' Convert, match, and return the item
            Return oCol.Select(Convert).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        '''This member overrides BusinessObjectCollection.FindAll.
        '''</summary>
        '''<param name="Match">A reference to a Boolean function to match the items.</param>
        '''<returns>Returns a generic list of items that match.</returns>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ApplicationCodeSecurity)) As List(Of ApplicationCodeSecurity)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationCodeSecurity))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' This follows the same steps as Find but collects every match. ToList always returns
            ' a new list, which is empty when nothing matches and never Nothing.
            Dim oCol As ApplicationCodeSecurities = Me.Expand

            ' Define a conversion delegate
            Dim Convert As Func(Of BusinessObject, ApplicationCodeSecurity) = Function(obj As BusinessObject) CType(obj, ApplicationCodeSecurity)

            ' Convert, match, and return the items
            Return oCol.Select(Convert).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        '''This method overrides BusinessObjectCollection.Expand.
        '''</summary>
        Public Overloads Function Expand() As ApplicationCodeSecurities
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' The base result is cast back to this type, so the call succeeds only when the base
            ' Expand returns an ApplicationCodeSecurities instance.
            Return CType(MyBase.Expand, ApplicationCodeSecurities)
        End Function

        ''' <summary>
        '''This member overrides BusinessObjectCollection.Expand.
        '''</summary>
        '''<param name="newFilter">The Filter object specifing which sub-items to expand.</param>
        Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationCodeSecurities
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Only the filter is passed to the base; the cast rule is the same as in the
            ' parameterless overload.
            Return CType(MyBase.Expand(newFilter), ApplicationCodeSecurities)
        End Function

        ''' <summary>
        '''This member overrides BusinessObjectCollection.Expand.
        '''</summary>
        '''<param name="newFilter">The Filter object specifing which sub-items to expand.</param>
        ''' <param name="append">Determines whether additional items are added to existing items in the collection.</param>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationCodeSecurities
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed to the base unchanged, and the cast rule is the same as in
            ' the other overloads.
            Return CType(MyBase.Expand(newFilter, append), ApplicationCodeSecurities)
        End Function

        ''' <summary>
        '''This method overrides BusinessObjectCollection.Fill.
        '''</summary>
        ''' <remarks>
        ''' Fill will go to the database and fill the collection by the specified key values
        ''' </remarks>
        Public Overridable Overloads Sub Fill(ByVal Subsystem As String, ByVal Type As String, ByVal Code As String, ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal UserGroup As String)
            ' Filter belongs to the collection and lasts between calls, so it is reset first.
            ' Without the reset, conditions from an earlier Fill or caller would stay and narrow
            ' the query.
            _logger.Debug(BusinessContext, "Executing Fill(ByVal Subsystem As String,ByVal Type As String,ByVal Code As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal UserGroup As String)")

            ' Ensure the filter is empty
            Filter.Reset()

            ' Add all of the filter ids for this object
            Filter.Add("Subsystem", Subsystem)
            ' Filter keys are schema property names, not column names; for example "Type" maps to
            ' the TYPE column in InitializeSchema.
            Filter.Add("Type", Type)
            Filter.Add("Code", Code)
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            ' The six values are added in KeyPosition order (Subsystem 1 through UserGroup 6). The
            ' parameterless Fill then runs the query using this filter.
            Filter.Add("UserGroup", UserGroup)

            ' Call default fill
            Fill()
        End Sub

        ''' <summary>
        '''This member adds the item passed in to the collection
        '''</summary>
        ''' <param name="Item">To add a ApplicationCodeSecurity object to the collection, pass in this parameter</param>
        ''' <returns>Gives the ordinal position of the object as it is added to the collection.</returns>
        Public Overridable Overloads Function Add(ByVal Item As ApplicationCodeSecurity) As Integer
            ' The returned index assumes the base Add appends at the end. For example, with 2
            ' items the count becomes 3 after the add, so the method returns 2.
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationCodeSecurity)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        '''This member overrides BusinessObjectCollection.Add.
        '''</summary>
        Public Overridable Overloads Function Add() As ApplicationCodeSecurity
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new item, and the cast assumes it is of the resolved item type
            ' set in InitializeClass.
            Return CType(MyBase.Add(), ApplicationCodeSecurity)
        End Function

        ''' <summary>
        ''' This member overrides BusinessObjectCollection.Remove.
        ''' </summary>
        ''' <param name="Item">A reference to the object to be removed.</param>
        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationCodeSecurity)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationCodeSecurity)")
            ' The item is passed to the base Remove unchanged; this overload adds only typing and
            ' logging.
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Build the schema for Application Code Security collection.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            ' A caller can override the schema name and item caption. Nothing or an empty string
            ' falls back to _List.FullName and "Application Code Security".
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
                objSchema.ItemCaption = "Application Code Security"
            End If

            ' Every property below maps by ColumnName onto this table; DatabaseObjectType marks it
            ' as a table rather than another kind of database object.
            objSchema.TableName = "APP_CODE_SECURITY"

            objSchema.UsePrimarySearchGroup = True

            objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' The four audit properties come first. AddedBy and AddedOn are marked required, while
            ' ChangedBy and ChangedOn never set IsRequired.
            Dim oAddedBy As New Milerel.API.Core.StringValuePropertyInfo
            With oAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value

                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                ' User-id columns accept 0 to 20 characters; Unicode = False marks them as
                ' non-Unicode strings.
                .MaxLength = 20

            End With
            objSchema.Add(oAddedBy)

            Dim oAddedOn As New Milerel.API.Core.DateValuePropertyInfo
            With oAddedOn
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

            End With
            objSchema.Add(oAddedOn)

            Dim oChangedBy As New Milerel.API.Core.StringValuePropertyInfo
            With oChangedBy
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
            objSchema.Add(oChangedBy)

            Dim oChangedOn As New Milerel.API.Core.DateValuePropertyInfo
            With oChangedOn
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
            objSchema.Add(oChangedOn)

            ' ConcurrencyId is a Long that defaults to 0 and is limited to plus or minus
            ' 999999999999, which is twelve nines.
            Dim oConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo
            With oConcurrencyId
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
                .MinValue = -999999999999L
                .MaxValue = 999999999999L

            End With
            objSchema.Add(oConcurrencyId)

            Dim oOrganizationId As New Milerel.API.Core.StringValuePropertyInfo
            With oOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value

                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                ' The key is made of six properties by KeyPosition: Subsystem 1, Type 2, Code 3,
                ' OrganizationId 4, OrganizationUnitId 5 and UserGroup 6. Fill adds its filter
                ' values in this same order.
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                ' Organization ids accept 0 to 8 characters.
                .MaxLength = 8

            End With
            objSchema.Add(oOrganizationId)

            Dim oOrganizationUnitId As New Milerel.API.Core.StringValuePropertyInfo
            With oOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value

                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 5
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' The org unit shares the "ORG" TypeRef and the 8-character limit with
                ' OrganizationId.
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 8

            End With
            objSchema.Add(oOrganizationUnitId)

            Dim oSubsystem As New Milerel.API.Core.StringValuePropertyInfo
            With oSubsystem
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value

                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                ' Subsystem codes accept at most 4 characters, Type at most 24 and UserGroup at
                ' most 30.
                .MaxLength = 4

            End With
            objSchema.Add(oSubsystem)

            Dim oType As New Milerel.API.Core.StringValuePropertyInfo
            With oType
                .Name = "Type"
                .ColumnName = "TYPE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value

                .Caption = "Type"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_TYPE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 24

            End With
            objSchema.Add(oType)

            Dim oUserGroup As New Milerel.API.Core.StringValuePropertyInfo
            With oUserGroup
                .Name = "UserGroup"
                .ColumnName = "USER_GROUP"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value

                .Caption = "User Group"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 6
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "GROUP_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 30

            End With
            objSchema.Add(oUserGroup)

            ' Code is the only CodePropertyInfo and the only property with PropertyType Code. It
            ' uses the AppCodeLookup lookup and sets no MinLength, MaxLength or
            ' IsNumberGeneratedUpfront, unlike the string key properties.
            Dim oCode As New Milerel.API.Core.CodePropertyInfo
            With oCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AndCodes
                .LookupName = "AppCodeLookup"

                .Name = "Code"
                .ColumnName = "CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code

                .Caption = "Code"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3

                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' The single CodeParameter names the Type property and the Code property, with
                ' True as its third argument; it is the only lookup parameter in the schema.
                .Parameters.Add(New CodeParameter("Type", "Code", True))

            End With
            objSchema.Add(oCode)

            ' The finished schema is registered once, with its properties in the order they were
            ' added above.
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns the property descriptors for the concrete item type resolved from
        ''' ApplicationCodeSecurity, so binding sees the mapped type's properties.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationCodeSecurity))
            ' Looks for a public static PropertyDescriptors method on that type, including
            ' inherited static methods (FlattenHierarchy).
            Dim oMember As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)

            ' When the type has no such method, standard reflection-based descriptors from
            ' TypeDescriptor are used instead.
            If oMember Is Nothing Then
                Return TypeDescriptor.GetProperties(objType)
            Else
                ' The found method is static and takes no parameters, so it is invoked with no
                ' target and no arguments, and its result is cast to PropertyDescriptorCollection.
                Return CType(oMember.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
