' Provides a typed collection of persona security group member items on top of
' BusinessObjectCollection. InitializeClass records the declared list and item types and resolves
' their implementation types through GetAPITypeForInterface. InitializeSchema maps the items to
' the PSM_GROUP_MEMBER table, with four key columns followed by audit and concurrency columns.
' Fill sets one filter criterion per key column and then loads through the base Fill. Find and
' FindAll first call Expand and then test each item against the caller's predicate, while the Add,
' Remove and Expand overloads log and hand off to the base class.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace PersonaSecurityInfo

    ''' <summary>
    ''' The constructor taking SerializationInfo and StreamingContext goes with this attribute and
    ''' passes the stored state straight to the base class.
    ''' </summary>
    <System.Serializable()> _
    <System.ComponentModel.Description("PersonaSecurityGroupMembers")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class PersonaSecurityGroupMembers
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One shared logger serves every instance of this collection, and each debug entry records
        ''' which member ran.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' The name and parent object are handed to the base unchanged; InitializeClass later keeps
        ''' a name that is already non-empty.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.new(Name, ParentObject)
        End Sub


        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' A name that is already set is kept, and only an empty one is replaced by the class name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            If Me.Name.Length = 0 Then Me.Name = "PersonaSecurityGroupMembers"
            Me.MilerelNamespace = NamespaceEnum.PersonaSecurityInfo
            ' _List and _Item hold the declared types, and _ListType and _ItemType hold the
            ' implementation types resolved from them. InitializeSchema falls back to
            ' _List.FullName, so this must have run before a schema is built without an explicit
            ' name.
            _List = GetType(PersonaSecurityGroupMembers)
            _ListType = GetAPITypeForInterface(_List)
            _Item = GetType(PersonaSecurityGroupMember)
            _ItemType = GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows hides the base indexer only when the collection is used through this type;
        ''' through a BusinessObjectCollection variable the base indexer is used.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityGroupMember
            Get
                ' An out-of-range index returns Nothing instead of throwing. With Count = 3, index
                ' 3 or -1 gives Nothing and index 2 gives the last item.
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), PersonaSecurityGroupMember)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item the predicate accepts, or Nothing when none matches or the
        ''' expanded collection is empty.
        ''' </summary>
        Public Shadows Function Find(Match As Predicate(Of PersonaSecurityGroupMember)) As PersonaSecurityGroupMember

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityGroupMember))")

            ' The null check comes first, so a missing predicate fails before any expansion work
            ' is done.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the collection returned by Expand, not over Me directly. Each
            ' element is cast to PersonaSecurityGroupMember, so an element of another type raises
            ' InvalidCastException.
            Dim expanded = Me.Expand()

            Return (From objects In expanded _
                Select CType(objects, PersonaSecurityGroupMember)).Where(Function(obj) Match(obj)).FirstOrDefault

        End Function

        ''' <summary>
        ''' Works like Find but collects every accepted item into a new list. When nothing matches
        ''' the list is empty, never Nothing.
        ''' </summary>
        Public Shadows Function FindAll(Match As Predicate(Of PersonaSecurityGroupMember)) As List(Of PersonaSecurityGroupMember)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityGroupMember))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim expanded = Me.Expand()

            Return (From objects In expanded _
                Select CType(objects, PersonaSecurityGroupMember)).Where(Function(obj) Match(obj)).ToList

        End Function

        ''' <summary>
        ''' The base result is returned as this typed collection, so callers can use the typed
        ''' indexer and Find methods on it.
        ''' </summary>
        Public Shadows Function Expand() As PersonaSecurityGroupMembers
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As PersonaSecurityGroupMembers
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged, and its effect is decided by the base
        ''' Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, append As Boolean) As PersonaSecurityGroupMembers
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' The four arguments become filter criteria named after the four key properties defined in
        ''' InitializeSchema, GroupId through OrganizationUnitId.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal GroupId As String, ByVal UserId As String, ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal GroupId As String,ByVal UserId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
            ' The filter is reset before the criteria are added, so values from an earlier Fill
            ' are not combined with these. The parameterless Fill runs only after all four
            ' criteria are in place.
            Filter.Reset()
            Filter.Add("GroupId", GroupId)
            Filter.Add("UserId",UserId)
            Filter.Add("OrganizationId",OrganizationId)
            Filter.Add("OrganizationUnitId",OrganizationUnitId)
            Fill()
        End Sub

        ''' <summary>
        ''' The return value is Count - 1 after the base Add. It is the new item's index only when
        ''' the base appends at the end; for example, with two items already present it returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityGroupMember) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityGroupMember)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base creates the new item, and it is returned typed as PersonaSecurityGroupMember.
        ''' </summary>
        Public Overridable Overloads Function Add() As PersonaSecurityInfo.PersonaSecurityGroupMember
            _logger.Debug(BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityGroupMember)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityGroupMember)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Each optional argument overrides its default only when it is neither Nothing nor empty.
        ''' Otherwise the schema name falls back to the list type's full name and the caption to a
        ''' fixed text.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As Schema = New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Persona Security Group Member"
            End If
            ' The schema is bound to a table object, so each property below is paired with a
            ' column of PSM_GROUP_MEMBER.
            objSchema.TableName = "PSM_GROUP_MEMBER"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


            Dim objPropertyInfo As StringValuePropertyInfo
            Dim objPropertyInfoStringValuePropertyInfo As StringValuePropertyInfo
            Dim objPropertyInfoStringValuePropertyInfo1 As StringValuePropertyInfo
            Dim objPropertyInfoDateValuePropertyInfo As DateValuePropertyInfo
            Dim objPropertyInfoStringValuePropertyInfo2 As StringValuePropertyInfo
            Dim objPropertyInfoLongValuePropertyInfo As LongValuePropertyInfo

            ' GroupId, UserId, OrganizationId and OrganizationUnitId take key positions 1 to 4 in
            ' that order, forming the composite key. All four are upper-cased string values with
            ' their own maximum lengths of 30, 20, 8 and 8.
            objPropertyInfo = New StringValuePropertyInfo
            With objPropertyInfo
                .Name = "GroupId"
                .ColumnName = "GROUP_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Group Id"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "GROUP_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 30
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.Add(objPropertyInfo)


            objPropertyInfoStringValuePropertyInfo = New StringValuePropertyInfo
            With objPropertyInfoStringValuePropertyInfo
                .Name = "UserId"
                .ColumnName = "USER_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "User Id"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.Add(objPropertyInfoStringValuePropertyInfo)


            objPropertyInfoStringValuePropertyInfo1 = New StringValuePropertyInfo
            With objPropertyInfoStringValuePropertyInfo1
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.Add(objPropertyInfoStringValuePropertyInfo1)


            objPropertyInfoStringValuePropertyInfo2 = New StringValuePropertyInfo
            With objPropertyInfoStringValuePropertyInfo2
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.Add(objPropertyInfoStringValuePropertyInfo2)


            ' The same variable is reused for AddedBy and ChangedBy, but each use starts with New,
            ' so the property info objects already added to the schema are not changed. No
            ' KeyPosition is assigned here or for the remaining columns.
            objPropertyInfoStringValuePropertyInfo2 = New StringValuePropertyInfo
            With objPropertyInfoStringValuePropertyInfo2
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.Add(objPropertyInfoStringValuePropertyInfo2)


            ' DefaultValue takes only the date part of ServerDateTime, so the time is midnight,
            ' and it is read when the schema is built rather than when an item is created.
            objPropertyInfoDateValuePropertyInfo = New DateValuePropertyInfo
            With objPropertyInfoDateValuePropertyInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = ServerDateTime.Date
            End With
            objSchema.Add(objPropertyInfoDateValuePropertyInfo)


            objPropertyInfoStringValuePropertyInfo2 = New StringValuePropertyInfo
            With objPropertyInfoStringValuePropertyInfo2
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.Add(objPropertyInfoStringValuePropertyInfo2)


            ' ChangedOn gets no default value, unlike AddedOn.
            objPropertyInfoDateValuePropertyInfo = New DateValuePropertyInfo
            With objPropertyInfoDateValuePropertyInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objPropertyInfoDateValuePropertyInfo)


            ' ConcurrencyId is an Int64 that starts at 0 and may go up to twelve nines,
            ' 999999999999.
            objPropertyInfoLongValuePropertyInfo = New LongValuePropertyInfo
            With objPropertyInfoLongValuePropertyInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .minValue = 0
                .maxValue = 999999999999
            End With
            objSchema.Add(objPropertyInfoLongValuePropertyInfo)

            ' The schema is registered only after every property has been added to it.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Resolves the concrete item type and looks for a public static PropertyDescriptors method
        ''' on it, including inherited static members because of FlattenHierarchy. If such a method
        ''' exists it is invoked with no instance and no arguments; otherwise TypeDescriptor
        ''' reflects the type's properties directly.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim ActualType As Type = GetAPITypeForInterface(GetType(PersonaSecurityGroupMember))
            Dim MyMethod As System.Reflection.MethodInfo = ActualType.GetMethod("PropertyDescriptors", _
              System.Reflection.BindingFlags.FlattenHierarchy Or _
              System.Reflection.BindingFlags.Static Or _
              System.Reflection.BindingFlags.Public)
            If MyMethod Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(ActualType)
            Else
                Return CType(MyMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
