' Holds a typed list of PersonaSecurityPersona business objects on top of
' BusinessObjectCollection, mapped to the PSM_PERSONA table. InitializeClass stores the declared
' list and item types and the types [Global].App resolves for them. InitializeSchema builds the
' column map, naming the list by _List, so it depends on InitializeClass having set that field
' first. Fill puts the three key values into the shared Filter and then loads through the base
' Fill. Find and FindAll search the result of Expand(), and the indexer, Add, Remove and Expand
' overloads wrap base members so callers get PersonaSecurityPersona types without casting.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace PersonaSecurityInfo
    <Serializable()>
    <Description("PersonaSecurityPersonas")>
    <Bindable(True), ListBindable(True)>
    Public Class PersonaSecurityPersonas
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance; most methods log through the BusinessContext
        ''' overload, while InitializeClass and InitializeSchema log without it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger
        #Region "Constructors/Initializers"
        ''' <summary>
        ''' Public New
        ''' </summary>
        Public Sub New()
            ' All setup is left to the base constructor; this class adds nothing of its own here.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Public New
        ''' </summary>
        ''' <param name="UserId"></param>
        ''' <param name="OrgId"></param>
        ''' <param name="OrgUnitId"></param>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            ' The user, organization and organization unit values go straight to the base
            ' constructor, which decides how they are kept.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates a new instance of PersonaSecurityPersonas object given its parent
        ''' </summary>
        ''' <param name="Name"></param>
        ''' <param name="ParentObject"></param>
        ''' <remarks></remarks>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            ' Builds the collection as a named child of an existing business object; the name and
            ' parent are handled by the base class.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the constructor signature .NET serialization uses to rebuild an object from
        ''' SerializationInfo; it works with the Serializable attribute on the class, and all
        ''' restored state comes from the base.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        ''' <summary>
        ''' Sets type of the list and type of the list item
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name that is already set is kept; the class name is used only when Name is empty.
            If Name.Length = 0 Then Name = "PersonaSecurityPersonas"
            MilerelNamespace = NamespaceEnum.PersonaSecurityInfo
            ' The declared types are kept in _List and _Item, and the types returned by
            ' GetAPITypeForInterface go in _ListType and _ItemType, which need not be the declared
            ' ones. InitializeSchema later reads _List.FullName, so these assignments must come
            ' before a schema is built without an explicit name.
            _List = GetType(PersonaSecurityPersonas)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(PersonaSecurityPersona)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        #End Region

        #Region "Indexer"

        ''' <summary>
        ''' 	Default property for collection class. Use it to retrieve items from the collection by index.
        ''' </summary>
        ''' <param name="nIndex"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Shadows ReadOnly Property Item(nIndex As Integer) As PersonaSecurityPersona
            Get
                ' An index outside the list gives Nothing instead of throwing: with Count = 3,
                ' indexes 0 to 2 return items, while 3 or -1 return Nothing. Callers must
                ' therefore check the result.
                If nIndex >= 0 And nIndex < Count Then
                    ' The base indexer returns the base item type; CType throws an
                    ' InvalidCastException if the stored element is not a PersonaSecurityPersona.
                    Return CType(MyBase.Item(nIndex), PersonaSecurityPersona)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        #End Region

        #Region "Public Functions"
        #Region "Find"
        ''' <summary>
        '''   Searches for an item that matches conditions specified by delegate
        ''' </summary>
        ''' <param name="Match">Delegate that spacifies conditions</param>
        ''' <returns>Matching Item or Nothing if no item found</returns>
        ''' <remarks></remarks>
        Public Shadows Function Find(Match As Predicate(Of PersonaSecurityPersona)) As PersonaSecurityPersona
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityPersona))")
            ' The predicate is checked before Expand runs, so a null argument never triggers an
            ' expansion.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the collection returned by Expand(), not directly over the
            ' items currently held in this instance.
            Dim objList = Expand()
            ' Items are tested in list order and evaluation stops at the first match; if none
            ' matches, FirstOrDefault returns Nothing.
            Return objList.Select(Function(obj) DirectCast(obj, PersonaSecurityPersona)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        '''  Retrieves all the elements in a collection that match the specified predicate.
        ''' </summary>
        ''' <param name="Match">  The Predicate(Of T) delegate that defines the conditions of the elements to search for.</param>
        ''' <returns> List(Of T) Containing all the elements that match the conditions defined by the specified predicate.</returns>
        ''' <remarks></remarks>
        Public Shadows Function FindAll(Match As Predicate(Of PersonaSecurityPersona)) As List(Of PersonaSecurityPersona)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityPersona))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim objList = Expand()
            ' ToList builds a new List on each call, so adding to or removing from it does not
            ' change this collection; when nothing matches, the list is empty rather than Nothing.
            Return objList.Select(Function(obj) DirectCast(obj, PersonaSecurityPersona)).Where(Function(obj) Match(obj)).ToList()
        End Function
        #End Region

        #Region "Expand"
        Public Shadows Function Expand() As PersonaSecurityPersonas
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' DirectCast needs the base result to be this class or a subclass, otherwise it
            ' throws. Because the method is Shadows, a call through a reference typed as the base
            ' class reaches the base Expand and skips this logging.
            Return DirectCast(MyBase.Expand(), PersonaSecurityPersonas)
        End Function

        Public Shadows Function Expand(newFilter As Filter) As PersonaSecurityPersonas
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The filter is passed through unchanged; how it is applied is decided by the base
            ' Expand.
            Return DirectCast(MyBase.Expand(newFilter), PersonaSecurityPersonas)
        End Function

        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As PersonaSecurityPersonas
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is handed to the base as given; what it does to existing items is
            ' defined there.
            Return DirectCast(MyBase.Expand(newFilter, append), PersonaSecurityPersonas)
        End Function
        #End Region

        #Region "Fill"
        ''' <summary>
        ''' Fills collection of the Persona Security Personas based on the passed parameters
        ''' </summary>
        ''' <param name="PersonaCode"></param>
        ''' <param name="OrganizationId"></param>
        ''' <param name="OrganizationUnitId"></param>
        Public Overridable Overloads Sub Fill(PersonaCode As String, OrganizationId As String, OrganizationUnitId As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal PersonaCode As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
            ' The Filter is shared collection state, so it is reset first; otherwise criteria from
            ' an earlier call would still be part of this query.
            Filter.Reset()
            ' The three filter names match the schema properties that have KeyPosition 1, 2 and 3,
            ' so the query is built on the full composite key.
            Filter.Add("PersonaCode", PersonaCode)
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            ' The parameterless base Fill runs with the filter set above; since this method is
            ' Overridable, a subclass can replace that sequence.
            Fill()
        End Sub
        #End Region

        #Region "Add"
        Public Overridable Shadows Function Add(Item As PersonaSecurityPersona) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityPersona)")
            MyBase.Add(Item)
            ' The index is worked out as Count - 1, which assumes the base Add appends at the end:
            ' a list holding two items returns 2 for the newly added one.
            Return Count - 1
        End Function

        Public Overridable Shadows Function Add() As PersonaSecurityPersona
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base Add() creates the new element itself; DirectCast only narrows the returned
            ' type and throws if the created object is of another type.
            Return DirectCast(MyBase.Add(), PersonaSecurityPersona)
        End Function
        #End Region

        #Region "Remove"
        Public Overridable Shadows Sub Remove(Item As PersonaSecurityPersona)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityPersona)")
            ' Only logging is added here; the actual removal is done by MyBase.Remove.
            MyBase.Remove(Item)
        End Sub

        #End Region

        #End Region

        #Region "Schema"
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema()
            ' An explicit full name takes precedence; otherwise _List.FullName is used, and _List
            ' has a value only after InitializeClass has run.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                ' Without a caller-supplied caption, every item is captioned with this fixed text.
                objSchema.ItemCaption = "Persona Security Persona"
            End If

            objSchema.TableName = "PSM_PERSONA"
            ' If no key is defined then use primary keys
            objSchema.UsePrimarySearchGroup = True
            ' The schema is bound to a table; the property definitions below map each property
            ' name to one column of PSM_PERSONA.
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' Properties
            Dim PersonaCode_def As New StringValuePropertyInfo() With {
                .Name = "PersonaCode",
                .ColumnName = "PERSONA_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Persona Code",
                .IsValueType = True,
                .KeyPosition = 1,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 24,
                .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            ' KeyPosition 1 makes PersonaCode the first part of the three-part key, together with
            ' OrganizationId (2) and OrganizationUnitId (3); values are limited to 24 characters
            ' and stored upper-case.
            objSchema.Add(PersonaCode_def)
            Dim PersonaDescription_def As New StringValuePropertyInfo() With {
                .Name = "PersonaDescription",
                .ColumnName = "PERSONA_DESCR",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Persona Description",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "MEDIUM_DESCRIPTION",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 50,
                .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(PersonaDescription_def)
            Dim ActiveFlag_def As New BooleanValuePropertyInfo() With {
                .Name = "ActiveFlag",
                .ColumnName = "ACTIVE_FLAG",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Active Flag",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public,
                .DefaultValue = True
            }
            ' Through DefaultValue, ActiveFlag starts as True, unlike the two other YES_NO flags
            ' further down, which start as False.
            objSchema.Add(ActiveFlag_def)
            Dim AddedBy_def As New StringValuePropertyInfo() With {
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
            objSchema.Add(AddedBy_def)
            ' The added-by and changed-by user columns each allow up to 20 characters and share
            ' the USER_ID type reference.
            Dim AddedOn_def As New DateValuePropertyInfo() With {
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
            ' ServerDateTime is read once, at the moment this schema is built, so the default
            ' stored here is that single time and not a fresh value for each new row.
            objSchema.Add(AddedOn_def)
            Dim ChangedBy_def As New StringValuePropertyInfo() With {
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
            objSchema.Add(ChangedBy_def)
            Dim ChangedOn_def As New DateValuePropertyInfo() With {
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
            ' ChangedOn is given no default value, so it starts unset, unlike AddedOn.
            objSchema.Add(ChangedOn_def)
            Dim ConcurrencyId_def As New LongValuePropertyInfo() With {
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
            ' ConcurrencyId starts at 0 and is limited to the range 0 through 999999999999.
            objSchema.Add(ConcurrencyId_def)
            Dim OrganizationId_def As New StringValuePropertyInfo() With {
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
                .DefaultValue = "STARTUP",
                .MinLength = 0,
                .MaxLength = 8,
                .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            ' OrganizationId is the second key part, defaults to the literal "STARTUP" and is
            ' limited to 8 upper-case characters.
            objSchema.Add(OrganizationId_def)
            Dim OrganizationUnitId_def As New StringValuePropertyInfo() With {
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
                .DefaultValue = "STARTUP",
                .MinLength = 0,
                .MaxLength = 8,
                .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            ' OrganizationUnitId is the third key part and uses the same default, length limit and
            ' ORG type reference as OrganizationId.
            objSchema.Add(OrganizationUnitId_def)
            Dim DashboardUrl_def As New StringValuePropertyInfo() With {
                .Name = "DashboardUrl",
                .ColumnName = "DASHBOARD_URL",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Dashboard Url",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "FILE_PATH",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 200,
                .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            ' DashboardUrl and the two dashboard fields after it share the FILE_PATH type
            ' reference, a maximum of 200 characters and upper-case capitalization.
            objSchema.Add(DashboardUrl_def)
            Dim BoDashboardName_def As New StringValuePropertyInfo() With {
                .Name = "BoDashboardName",
                .ColumnName = "BO_DASHBOARD_NAME",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Bo Dashboard Name",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "FILE_PATH",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 200,
                .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(BoDashboardName_def)
            Dim BoDashboardPath_def As New StringValuePropertyInfo() With {
                .Name = "BoDashboardPath",
                .ColumnName = "BO_DASHBOARD_PATH",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Bo Dashboard Path",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "FILE_PATH",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 200,
                .Capitalization = CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(BoDashboardPath_def)
            Dim UseSimpleCuscentralFlag_def As New BooleanValuePropertyInfo() With {
                .Name = "UseSimpleCuscentralFlag",
                .ColumnName = "USE_SIMPLE_CUSCENTRAL_FLAG",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Use Simple Cuscentral Flag",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public,
                .DefaultValue = False
            }
            objSchema.Add(UseSimpleCuscentralFlag_def)
            Dim SuppressTaskFlag_def As New BooleanValuePropertyInfo() With {
                .Name = "SuppressTaskFlag",
                .ColumnName = "SUPPRESS_TASK_FLAG",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Suppress Task Flag",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public,
                .DefaultValue = False
            }
            ' Both flags above default to False.
            objSchema.Add(SuppressTaskFlag_def)
            Dim HomePageType_def As New CodePropertyInfo() With {
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup,
                .LookupName = "AppCodeLookup",
                .Name = "HomePageType",
                .ColumnName = "HOME_PAGE_TYPE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Home Page Type",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
            ' The HomePageType lookup is fixed by two literal parameters, Subsystem "APP" and Type
            ' "HOME_PAGE_TYPE", both flagged False.
            HomePageType_def.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "APP", False))
            HomePageType_def.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "HOME_PAGE_TYPE", False))
            objSchema.Add(HomePageType_def)
            Dim HomePage_def As New CodePropertyInfo() With {
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup,
                .LookupName = "AppSubcodeLookup",
                .Name = "HomePage",
                .ColumnName = "HOME_PAGE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Home Page",
                .IsValueType = True,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
            }
            ' This is the only parameter flagged True, and its value names the HomePageType
            ' property instead of a literal. That ties the HomePage subcode lookup to the
            ' HomePageType property, while Subsystem and Type stay the same as for HomePageType.
            HomePage_def.Parameters.Add(New Milerel.API.Core.CodeParameter("Code", "HomePageType", True))
            HomePage_def.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "APP", False))
            HomePage_def.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "HOME_PAGE_TYPE", False))
            objSchema.Add(HomePage_def)
            ' The definitions built above have no effect until the finished schema is added to
            ' Schemas.
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <summary>
        '''  Gets static property descriptors for this type's properties.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' The item type is resolved with the same GetAPITypeForInterface call used in
            ' InitializeClass, so descriptors come from the type the application maps
            ' PersonaSecurityPersona to.
            Dim t = [Global].App.GetAPITypeForInterface(GetType(PersonaSecurityPersona))
            ' FlattenHierarchy lets a public shared PropertyDescriptors declared on a base class
            ' of the resolved type be found as well. GetMethod with a name and flags throws
            ' AmbiguousMatchException if more than one such overload exists.
            Dim propDescriptorsMethod = t.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If propDescriptorsMethod Is Nothing Then
                ' When the type offers no such method, the descriptors come from standard
                ' TypeDescriptor reflection on that type.
                Return TypeDescriptor.GetProperties(t)
            End If

            ' Invoke is called with no target and no arguments, so the method found must be shared
            ' and take no parameters; its result is cast directly, and the cast throws if the
            ' result is not a PropertyDescriptorCollection.
            Return DirectCast(propDescriptorsMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function
        #End Region
    End Class

End Namespace
