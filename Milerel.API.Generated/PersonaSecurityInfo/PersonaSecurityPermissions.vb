' Provides a typed collection of PersonaSecurityPermission items on top of
' BusinessObjectCollection, together with the schema that maps those items to the PSM_PERMISSION
' table. InitializeClass records the list and item interface types and resolves their concrete API
' types through Global.App. InitializeSchema builds one schema from eight property descriptions,
' with ApplicationTypeCode and PermissionCode as key positions 1 and 2. Find and FindAll search
' the result of Expand rather than the collection itself. Fill(ApplicationTypeCode,
' PermissionCode) rebuilds the base Filter from those two values before calling the parameterless
' Fill.
Imports Milerel.Logging
Imports Milerel.API.Core


Namespace PersonaSecurityInfo
<Serializable(), System.ComponentModel.Description("PersonaSecurityPermissions"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>  _
Public Class PersonaSecurityPermissions 
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by every instance; each public member writes a debug line to it before
    ''' doing its work.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
    ''' <summary>
    ''' Public default no-arg constructor
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Public Constructor.  Creates a BusinessObjectCollection for the specified 
    ''' user, organization and organization unit
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, _
                                ByVal OrgUnitId As String)
        ' The user, organization and organization unit identifiers are handed to the base
        ' constructor unchanged.
        MyBase.New(UserId, OrgId, OrgUnitId)

    End Sub
    ''' <summary>
    ''' Public Constructor.  Creates a BusinessObjectCollection and parents it to the 
    ''' specified business object
    ''' </summary>
    ''' <remarks>This Constructor can be used to create a child collection of a parent 
    ''' business object</remarks>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        ' The name and parent are passed straight to the base, so the parent link is kept entirely
        ' by BusinessObjectCollection.
        MyBase.new(Name, ParentObject)

    End Sub
    ''' <summary>
    ''' Constructor for deserialization
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' The serialized state goes to the base unchanged, because this class declares no instance
        ' fields of its own to restore.
        MyBase.New(info, context)
    End Sub
    ''' <summary>
    ''' Initializes this instance.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name that is already set is kept, and only an empty name is replaced by the class
        ' name.
        If Me.Name.Length = 0 Then
            Me.Name = "PersonaSecurityPermissions"
        End If
        MyBase.MilerelNamespace = 32
        ' _List and _Item hold the interface types, while _ListType and _ItemType hold the
        ' concrete types that Global.App maps them to. InitializeSchema falls back to
        ' _List.FullName, so _List must be set before schema set-up runs.
        _List = GetType(PersonaSecurityPermissions)
        _ListType = [Global].App.GetAPITypeForInterface(_List)

        _Item = GetType(PersonaSecurityPermission)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub
    ''' <summary>
    ''' Gets a reference of PersonaSecurityPermission By the specified index in the collection
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityPermission
        Get
            ' Out-of-range indexes return Nothing instead of throwing. With Count = 3, index 3 and
            ' index -1 both return Nothing, while index 2 returns the last item.
            If (nIndex >= 0) And (nIndex < Me.Count) Then
                Return CType(MyBase.Item(nIndex), PersonaSecurityPermission)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Finds the first PersonaSecurityPermission that matches the specified predicate
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of PersonaSecurityPermission)) as PersonaSecurityPermission                  
             _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityPermission))") 
             ' A missing predicate is rejected before Expand is called, so no expansion work is
             ' done for a bad call.
             If Match Is Nothing Then  Throw new ArgumentNullException("Match") 
             Dim collCast As PersonaSecurityPermissions = CType(Me.Expand, PersonaSecurityPermissions) 
             ' The typed range variable casts each element to PersonaSecurityPermission.
             ' FirstOrDefault returns Nothing when no element matches, and the search stops at the
             ' first match.
             Dim firstItem As PersonaSecurityPermission = (From item As PersonaSecurityPermission In collCast Where Match(item)).FirstOrDefault 
             Return firstItem 
    End Function
    ''' <summary>
    ''' Returns a list of PersonaSecurityPermission based on the match function
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of PersonaSecurityPermission)) as List(Of PersonaSecurityPermission)
             _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityPermission))") 
             If Match Is Nothing Then  Throw new ArgumentNullException("Match") 
             Dim collCast As PersonaSecurityPermissions = CType(Me.Expand, PersonaSecurityPermissions) 
             ' ToList builds a new list that is empty when nothing matches. Adding items to it or
             ' removing items from it does not change this collection's membership.
             Dim listItems As List(Of PersonaSecurityPermission) = (From item As PersonaSecurityPermission In collCast Where Match(item)).ToList 
             Return listItems 
    End Function
    ''' <summary>
    ''' Expands the collection
    ''' </summary>
    Public Shadows Function Expand() As PersonaSecurityPermissions
             _logger.Debug(Me.BusinessContext, "Executing Expand()") 
             Return MyBase.Expand 
    End Function
    ''' <summary>
    ''' Expands the collection
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As PersonaSecurityPermissions
             _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)") 
             ' The filter is passed through unchanged, and the base result is returned as this
             ' collection type.
             Return MyBase.Expand(newFilter) 
    End Function
    ''' <summary>
    ''' Expands the collection
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As PersonaSecurityPermissions
             _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)") 
             ' Both the filter and the append flag are forwarded as given, and the result is
             ' returned as this collection type.
             Return MyBase.Expand(newFilter, append) 
    End Function
    ''' <summary>
    ''' Fills the collection by application type code and permission code
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal ApplicationTypeCode As String, ByVal PermissionCode As String)
             _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ApplicationTypeCode As String,ByVal PermissionCode As String)") 
             ' The filter is reset first, then the two criteria are added, then the parameterless
             ' Fill runs. The names "ApplicationTypeCode" and "PermissionCode" match the property
             ' names declared in InitializeSchema, which are the two key columns.
             MyBase.Filter.Reset() 
             MyBase.Filter.Add("ApplicationTypeCode", ApplicationTypeCode) 
             MyBase.Filter.Add("PermissionCode", PermissionCode) 
             Fill() 
    End Sub
    ''' <summary>
    ''' Add a new item to the collection
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As PersonaSecurityPermission) as Integer
             _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityPermission)") 
             MyBase.Add(Item) 
             ' The returned index is computed as Count - 1 after the add, which is the position of
             ' the last item. For example, with 4 items before an append, the method returns 4.
             Return Me.Count - 1 
    End Function
    ''' <summary>
    ''' Add a new item to the collection
    ''' </summary>
    Public Overridable Shadows Function Add() As PersonaSecurityPermission
             _logger.Debug(Me.BusinessContext, "Executing Add()") 
             ' Whatever the base parameterless Add returns is handed back as a
             ' PersonaSecurityPermission.
             Return MyBase.Add 
    End Function
    ''' <summary>
    ''' Removes an item from the collection
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As PersonaSecurityPermission)
             _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityPermission)") 
             ' Removal is delegated entirely to the base collection.
             MyBase.Remove(Item) 
    End Sub
    ''' <summary>
    ''' Initializes the schema based on the specified name.
    ''' </summary>
    ''' <param name="strFullName">Full name of the schema.</param>
    ''' <param name="strItemCaption">Caption of an item.</param>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

        ' Builds one schema and registers it in Me.Schemas. A non-empty strFullName or
        ' strItemCaption overrides the defaults, and an empty or missing argument falls back to
        ' _List.FullName or the fixed caption.
        _logger.Debug("Entering InitializeSchema")
        Dim objSchema As Milerel.API.Core.Schema
        objSchema = New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = Me._List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Persona Security Permission"
        End If
        ' The schema maps to the PSM_PERMISSION table as a table object, with the primary search
        ' group enabled.
        objSchema.TableName = "PSM_PERMISSION"
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
        Dim objPropInfo As Milerel.API.Core.PropertyInfo
        ' PermissionCode is key position 2 of the composite key. Values may be up to 24 characters
        ' and follow the upper-case capitalization rule.
        Dim objStringPropInfo = New StringValuePropertyInfo
        With objStringPropInfo
            .Name = "PermissionCode"
            .ColumnName = "PERMISSION_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Permission Code"
            .IsValueType = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With

        objSchema.Add(objStringPropInfo)

        ' The description allows up to 50 characters and follows the upper-case capitalization
        ' rule like the codes.
        objPropInfo = New Milerel.API.Core.StringValuePropertyInfo
        With CType(objPropInfo, Milerel.API.Core.StringValuePropertyInfo)
            .Name = "PermissionDescription"
            .ColumnName = "PERMISSION_DESCR"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Permission Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema.Add(objPropInfo)

        ' The next four properties are audit columns: ADDOPER and MODOPER hold user identifiers of
        ' up to 20 characters, and ADDDATE and MODDATE hold date-times.
        objPropInfo = New Milerel.API.Core.StringValuePropertyInfo
        With CType(objPropInfo, Milerel.API.Core.StringValuePropertyInfo)
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema.Add(objPropInfo)

        objPropInfo = New Milerel.API.Core.DateValuePropertyInfo
        With CType(objPropInfo, Milerel.API.Core.DateValuePropertyInfo)
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The default is read from Global.App.ServerDateTime once, at the moment this schema
            ' is built, and that single value is stored in the property info. ChangedOn below gets
            ' no default.
            .DefaultValue = [Global].App.ServerDateTime
        End With
        objSchema.Add(objPropInfo)

        objPropInfo = New Milerel.API.Core.StringValuePropertyInfo
        With CType(objPropInfo, Milerel.API.Core.StringValuePropertyInfo)
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema.Add(objPropInfo)

        objPropInfo = New Milerel.API.Core.DateValuePropertyInfo
        With CType(objPropInfo, Milerel.API.Core.DateValuePropertyInfo)
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objPropInfo)

        ' ConcurrencyId is a Long that defaults to 0 and is limited to 0 through 999999999999,
        ' which is twelve nines.
        objPropInfo = New Milerel.API.Core.LongValuePropertyInfo
        With CType(objPropInfo, Milerel.API.Core.LongValuePropertyInfo)
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        objSchema.Add(objPropInfo)


        ' ApplicationTypeCode is the only code-type property in this schema and is key position 1.
        ' Its values are described by the CodeMasterCode lookup named ApplicationTypeCodeLookup,
        ' and unlike the string properties it sets no length or capitalization limits.
        objPropInfo = New Milerel.API.Core.CodePropertyInfo
        With CType(objPropInfo, Milerel.API.Core.CodePropertyInfo)
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeMasterCode
            .LookupName = "ApplicationTypeCodeLookup"
            .Name = "ApplicationTypeCode"
            .ColumnName = "APPLICATION_TYPE_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Application Type Code"
            .IsValueType = True
            .KeyPosition = 1
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(objPropInfo)
        ' The schema is added once per call with all eight property descriptions in place.
        Me.Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")

    End Sub

    ''' <summary>
    ''' Resolves the concrete item type through Global.App and looks for a public static
    ''' PropertyDescriptors method on it; FlattenHierarchy lets an inherited static method match. If
    ''' one is found, it is invoked with no instance and no arguments. Otherwise the descriptors
    ''' come from TypeDescriptor.GetProperties on that type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim apiType As System.Type
        apiType = [Global].App.GetAPITypeForInterface(GetType(PersonaSecurityPermission))
        Dim method As System.Reflection.MethodInfo
        method = apiType.GetMethod("PropertyDescriptors", (System.Reflection.BindingFlags.Static Or (System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)))
        If method Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(apiType)
        Else
            Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
End Class
End Namespace
