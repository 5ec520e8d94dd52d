' Defines a serializable, bindable collection of PersonaSecurityOrganizationMember objects mapped
' to the PSM_ORGUNIT_MEMBER table. InitializeClass resolves the list and item types through
' [Global].App, and InitializeSchema then builds one schema that maps each property to a column,
' with UserId, OrganizationId and OrganizationUnitId as a three-part key. Fill loads rows by that
' key through the inherited Filter. Find, FindAll and the Expand overloads give typed results over
' the base collection, while the indexer, Add and Remove wrap base members with typed signatures.
' PropertyDescriptors reports the item type's properties, preferring a static method on that type.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS.Enumerations
Imports TIMSS

Namespace PersonaSecurityInfo

    ''' <summary>
    '''<para>A collection of <see cref="PersonaSecurityOrganizationMember" /> business objects.</para>
    ''' </summary>
    <Global.System.Serializable(),
    System.ComponentModel.Description("PersonaSecurityOrganizationMembers"),
    System.ComponentModel.ListBindable(True),
    System.ComponentModel.Bindable(True)>
    Public Class PersonaSecurityOrganizationMembers
        Inherits BusinessObjectCollection
#Region " Constructors "

        ''' <summary>
        ''' One shared logger serves every instance; each public member logs its entry with the
        ''' business context.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Passes the user, organization and unit identifiers straight to the base constructor
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Passes the collection name and its owning business object to the base; a non-empty name
        ''' here is kept by InitializeClass.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Deserialization constructor that restores state through the base, matching the
        ''' Serializable attribute on the class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region 'Constructors

#Region " Protected Overrides "

        ''' <summary>
        ''' Sets the collection's identity and resolves the concrete list and item types, which
        ''' InitializeSchema and PropertyDescriptors rely on.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only fills in a default name, so a name supplied through a constructor is preserved.
            If Me.Name.Length = 0 Then Me.Name = "PersonaSecurityOrganizationMembers"
            Me.MilerelNamespace = NamespaceEnum.MilerelCore
            _List = GetType(PersonaSecurityOrganizationMembers)
            ' The concrete list type comes from [Global].App.GetAPITypeForInterface rather than
            ' from the declared type itself.
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            _Item = GetType(PersonaSecurityOrganizationMember)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub
        ''' <summary>
        ''' Builds the column map for the table; both arguments are optional, and an empty or null
        ''' value falls back to a default.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim schema As New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                ' The fallback reads _List, which is assigned in InitializeClass, so that method
                ' must have run before this one.
                schema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Persona Security Organization Member"
            End If

            ' Every column added below belongs to this table, read directly as a table rather than
            ' as another database object type.
            schema.TableName = "PSM_ORGUNIT_MEMBER"
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Key position 1 of 3; values are uppercased and may be 0 to 20 characters long.
            Dim spi As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                .Name = "UserId",
                .ColumnName = "USER_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "User Id",
                .IsValueType = True,
                .KeyPosition = 1,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 20,
                .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            schema.Add(spi)

            ' Key position 2; organization codes are limited to 8 characters, and this column
            ' shares the ORG type reference with the unit column.
            spi = New StringValuePropertyInfo With _
            {
                .Name = "OrganizationId",
                .ColumnName = "ORG_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Organization Id",
                .IsValueType = True,
                .KeyPosition = 2,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "ORG",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 8,
                .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            schema.Add(spi)

            ' Key position 3, completing the UserId, OrganizationId, OrganizationUnitId key that
            ' Fill filters on.
            spi = New StringValuePropertyInfo With _
            {
                .Name = "OrganizationUnitId",
                .ColumnName = "ORG_UNIT_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Organization Unit Id",
                .IsValueType = True,
                .KeyPosition = 3,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "ORG",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 8,
                .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            schema.Add(spi)

            ' A YES_NO column exposed as a Boolean that starts as False.
            Dim bpi As BooleanValuePropertyInfo = New BooleanValuePropertyInfo With _
            {
                .Name = "DefaultFlag",
                .ColumnName = "DEFAULT_FLAG",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Default Flag",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public,
                .DefaultValue = False
            }
            schema.Add(bpi)

            ' Audit column for the creating user, with the same USER_ID type and 20-character
            ' limit as UserId.
            spi = New StringValuePropertyInfo With _
            {
                .Name = "AddedBy",
                .ColumnName = "ADDOPER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Added By",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 20,
                .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            schema.Add(spi)

            ' The default server time is read once, when this schema is built, not separately for
            ' each new row.
            Dim dpi As DateValuePropertyInfo = New DateValuePropertyInfo With _
           {
               .Name = "AddedOn",
               .ColumnName = "ADDDATE",
               .Type = GetType(DateTime),
               .PropertyType = PropertyTypeEnum.Value,
               .Caption = "Added On",
               .IsValueType = True,
               .IsNumberGeneratedUpfront = False,
               .Unicode = False,
               .TypeRef = "datetime",
               .AccessModifier = AccessModifiers.Public,
               .DefaultValue = [Global].App.ServerDateTime
           }
            schema.Add(dpi)

            ' Audit column for the last modifying user, shaped like AddedBy.
            spi = New StringValuePropertyInfo With _
            {
                .Name = "ChangedBy",
                .ColumnName = "MODOPER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Changed By",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 20,
                .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            schema.Add(spi)

            ' Unlike AddedOn, this date column has no default value.
            dpi = New DateValuePropertyInfo With _
           {
               .Name = "ChangedOn",
               .ColumnName = "MODDATE",
               .Type = GetType(DateTime),
               .PropertyType = PropertyTypeEnum.Value,
               .Caption = "Changed On",
               .IsValueType = True,
               .IsNumberGeneratedUpfront = False,
               .Unicode = False,
               .TypeRef = "datetime",
               .AccessModifier = AccessModifiers.Public
           }
            schema.Add(dpi)

            ' Concurrency counter starting at 0 and bounded to 0 through 999999999999, the largest
            ' 12-digit value.
            Dim lpi As LongValuePropertyInfo = New LongValuePropertyInfo With _
            {
               .Name = "ConcurrencyId",
               .ColumnName = "CONCURRENCY_ID",
               .Type = GetType(Long),
               .PropertyType = PropertyTypeEnum.Value,
               .Caption = "Concurrency Id",
               .IsValueType = True,
               .IsNumberGeneratedUpfront = False,
               .Unicode = False,
               .TypeRef = "CONCURRENCY_ID",
               .AccessModifier = AccessModifiers.Public,
               .DefaultValue = 0,
               .MinValue = 0,
               .MaxValue = 999999999999
           }
            schema.Add(lpi)

            ' Free-text user column allowing up to 8000 characters, still uppercased.
            spi = New StringValuePropertyInfo With _
            {
               .Name = "BoUser",
               .ColumnName = "BO_USER",
               .Type = GetType(String),
               .PropertyType = PropertyTypeEnum.Value,
               .Caption = "Bo User",
               .IsValueType = True,
               .IsNumberGeneratedUpfront = False,
               .Unicode = False,
               .TypeRef = "varchar",
               .AccessModifier = AccessModifiers.Public,
               .MinLength = 0,
               .MaxLength = 8000,
               .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            schema.Add(spi)

            ' The finished schema is added to this collection's Schemas only after all eleven
            ' columns are in place.
            Me.Schemas.Add(schema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region 'Protected Overrides

#Region " Public Click Action Methods "

        ''' <summary>
        ''' Returns Nothing instead of throwing when the index is out of range; with Count 3,
        ''' indexes 0 to 2 return items while -1 or 3 return Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityOrganizationMember
            Get
                ' Read as (nIndex < 0) = False, meaning nIndex is at least 0, combined with nIndex
                ' below Count.
                If nIndex < 0 = False And nIndex < Me.Count = True Then
                    Return DirectCast(MyBase.Item(nIndex), PersonaSecurityOrganizationMember)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item that satisfies Match, or Nothing when none do.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of PersonaSecurityOrganizationMember)) As PersonaSecurityOrganizationMember
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityOrganizationMember))")

            ' A null predicate is rejected before Expand is called.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' The search runs over the collection returned by Expand, not directly over the
            ' current items.
            Dim o As PersonaSecurityOrganizationMembers = Me.Expand
            Return o.Select(Function(obj) DirectCast(obj, PersonaSecurityOrganizationMember)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function
        ''' <summary>
        ''' Like Find, but returns every match as a new list, which is empty rather than Nothing
        ''' when nothing matches.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of PersonaSecurityOrganizationMember)) As List(Of PersonaSecurityOrganizationMember)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityOrganizationMember))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            Dim o As PersonaSecurityOrganizationMembers = Me.Expand
            Return o.Select(Function(obj) DirectCast(obj, PersonaSecurityOrganizationMember)).Where(Function(obj) Match(obj)).ToList
        End Function
        ''' <summary>
        ''' Typed wrapper that returns the base Expand result as this collection type.
        ''' </summary>
        Public Overloads Function Expand() As PersonaSecurityOrganizationMembers
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand
        End Function
        ''' <summary>
        ''' Passes the given filter to the base Expand and returns the result typed as this
        ''' collection.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As PersonaSecurityOrganizationMembers
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function
        ''' <summary>
        ''' Same as the filter overload, also passing the append flag through to the base unchanged.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As PersonaSecurityOrganizationMembers
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function
        ''' <summary>
        ''' Loads members matching all three key columns, in the order they hold in the schema.
        ''' </summary>
        Public Overridable Overloads Sub Fill(
                                                    ByVal UserId As String,
                                                    ByVal OrganizationId As String,
                                                    ByVal OrganizationUnitId As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal UserId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")

            ' The filter is reset before the three key values are added, and the parameterless
            ' Fill then runs with that filter.
            Filter.Reset()
            Filter.Add("UserId", UserId)
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)

            Me.Fill()

        End Sub
        ''' <summary>
        ''' Returns Count - 1 read after the base Add; for a list of 2 items the count becomes 3 and
        ''' 2 is returned.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As PersonaSecurityOrganizationMember) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityOrganizationMember)")

            MyBase.Add(Item)
            Return Me.Count - 1
        End Function
        ''' <summary>
        ''' Lets the base create and add a new item, returned typed as a
        ''' PersonaSecurityOrganizationMember.
        ''' </summary>
        Public Overridable Overloads Function Add() As PersonaSecurityOrganizationMember
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return MyBase.Add
        End Function
        ''' <summary>
        ''' Typed wrapper that hands the item to the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As PersonaSecurityOrganizationMember)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityOrganizationMember)")

            MyBase.Remove(Item)
        End Sub
        ''' <summary>
        ''' Describes the item type's properties without needing an instance, for example for
        ''' binding.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim _type As Global.System.Type = [Global].App.GetAPITypeForInterface(GetType(PersonaSecurityOrganizationMember))

            ' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
            ' class of the item type be found too.
            Dim _methodInfo = _type.GetMethod(
              "PropertyDescriptors",
               Global.System.Reflection.BindingFlags.Public _
               Or Global.System.Reflection.BindingFlags.Static _
               Or Global.System.Reflection.BindingFlags.FlattenHierarchy)


            ' If the item type has no such method, TypeDescriptor describes it instead.
            If _methodInfo Is Nothing Then

                Return Global.System.ComponentModel.TypeDescriptor.GetProperties(_type)
            Else
                ' Invoked as a static method with no arguments, so a matching method must take no
                ' parameters.
                Return _methodInfo.Invoke(Nothing, Nothing)
            End If
        End Function
#End Region 'Public Click Action Methods

    End Class 'PersonaSecurityOrganizationMembers

End Namespace 'Milerel.API.Generated.PersonaSecurityInfo
