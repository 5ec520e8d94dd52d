' Defines a typed, data-bindable collection of ApplicationResource items whose schema maps item
' properties to columns of the APP_RESOURCE table. InitializeClass records the list and item types
' and stores the types that [Global].App resolves for them. InitializeSchema builds one Schema
' with the table, columns, captions, lengths, defaults, key and code lookups, and registers it
' with the base class; when no name is passed it relies on the list type that InitializeClass has
' already set. Fill(ResourceId) narrows the filter to one ResourceId before the base Fill runs,
' and Find and FindAll apply a caller's predicate to the collection that Expand returns. The
' indexer, Add, Remove and Expand overloads wrap base members and cast their results to the
' ApplicationResource types.
Imports System.ComponentModel
Imports TIMSS
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Milerel.Common.Core

Namespace ApplicationInfo
<Serializable()> <Description("ApplicationResources")> <Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class ApplicationResources
    Inherits BusinessObjectCollection
    
    ''' <summary>
    ''' One logger is shared by every instance because the field is Shared, and
    ''' GetCurrentClassLogger gives it this class's name for its log entries.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Constructors
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New
    End Sub
    Public Sub New (ByVal UserId As String, ByVal OrgId as String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    Public Sub New(Name as String, ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' This constructor takes SerializationInfo and StreamingContext, so a serialized instance of
    ''' this Serializable class can be rebuilt through the base class.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)        
    End Sub
    ''' <summary>
    ''' Iniitialize the Class
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeClass
        _logger.Debug("Entering InitializeClass()")
        ' A name passed in through a constructor is kept, and the default is applied only when the
        ' name is empty.
        If me.name.Length = 0 then me.name = "ApplicationResources"
        Me.MilerelNamespace = NamespaceEnum.ApplicationInfo
        ' _List must be set before InitializeSchema runs with an empty strFullName, because that
        ' method then takes the schema name from _List.FullName.
        _List = GetType(ApplicationResources)
        ' The declared list type is passed to [Global].App.GetAPITypeForInterface, and the type
        ' that comes back is stored separately in _ListType, so the two fields can name different
        ' types.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ApplicationResource)
        ' The item type is resolved the same way as the list type. PropertyDescriptors below
        ' resolves it again on its own, because it is Shared and cannot read these instance
        ' fields.
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
    ''' <summary>
    ''' Public value based index. 
    ''' </summary>
    ''' <param name="nIndex">Index</param>
    ''' <value>ApplicationResource based on index</value>
    ''' <returns>ApplicationResource</returns>
    ''' <remarks></remarks>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationResource
        Get
            ' An index out of range returns Nothing instead of throwing. With Count 3, indexes 0
            ' to 2 return items, while -1 or 3 return Nothing, so callers must check the result
            ' for Nothing.
            If nIndex >= 0 And nIndex < Me.Count Then
                ' DirectCast needs the stored object to really be an ApplicationResource or
                ' derived from it; any other type throws InvalidCastException instead of giving
                ' Nothing.
                Return DirectCast(MyBase.Item(nIndex), ApplicationResource)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Finds the first matching ApplicationResource based on the predicate parameter
    ''' </summary>
    ''' <param name="Match">Predicates to match</param>
    ''' <returns>ApplicationResource that matches the predicate</returns>
    ''' <remarks></remarks>
    Public Function Find(ByVal Match As Predicate(Of ApplicationResource)) As ApplicationResource
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationResource))")
        ' The null check runs before Expand, so a missing predicate fails at once with the
        ' parameter name and Expand is never called.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' The predicate runs over the collection that Expand returns, not over Me directly, so the
        ' result depends on what Expand yields.
        Dim currentCollection As ApplicationResources = Me.Expand()
        ' FirstOrDefault returns the first match in enumeration order, or Nothing when no item
        ' matches or the collection is empty.
        Return (From obj As ApplicationResource In currentCollection Where Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Finds all matching ApplicationResource objects based upon the predicate
    ''' </summary>
    ''' <param name="Match">Predicate used to match objects</param>
    ''' <returns>List of all ApplicationResource that match the predicate</returns>
    ''' <remarks></remarks>
    Public Function FindAll(ByVal Match As Predicate(Of ApplicationResource)) As List(Of ApplicationResource)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationResource))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' FindAll searches the same Expand result as Find, so the first element of its list is the
        ' item Find would return for the same predicate.
        Dim currentCollection As ApplicationResources = Me.Expand()
        ' ToList builds a new List, so adding to or removing from the returned list leaves this
        ' collection unchanged; an empty list, not Nothing, means no match.
        Return (From obj As ApplicationResource In currentCollection Where Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Each Expand overload forwards its arguments to the base overload of the same shape and casts
    ''' the result back to ApplicationResources. Find and FindAll depend on that cast succeeding.
    ''' </summary>
    Public Overloads Function Expand() As ApplicationResources
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), ApplicationResources)
    End Function
    Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationResources
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), ApplicationResources)
    End Function
    ''' <summary>
    ''' The append flag is passed to the base Expand unchanged; this class gives it no meaning of
    ''' its own.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As boolean) As ApplicationResources
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), ApplicationResources)
    End Function
	''' <summary>
    ''' Perform a query to populate the collection based upon the input parameters
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overridable Overloads Sub Fill(ByVal ResourceId As String) 
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ResourceId As String)")
        ' The filter is reset before the ResourceId condition is added, so conditions added
        ' earlier are not combined into this query.
        Me.Filter.Reset()
        ' ResourceId is the key property of the schema (KeyPosition 1 below), so this filter
        ' targets records by their key value.
        Me.Filter.Add("ResourceId", ResourceId)
        ' The parameterless Fill runs with the filter set on the line above, so the filter must be
        ' prepared before this call.
        Me.Fill()
    End Sub
	''' <summary>
    ''' Add a ApplicationInfo.ApplicationResource object to the collection
    ''' </summary>
    ''' <param name="Item">The ApplicationInfo.ApplicationResource object to add to the collection</param>
    ''' <returns>The count of elements in the list</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overridable Overloads Function Add(ByVal Item As ApplicationResource) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationResource)")
        MyBase.Add(Item)
        ' Count - 1 is the index of the last element after the add. For example, adding to an
        ' empty collection gives Count 1 and returns 0.
        Return Me.Count - 1
    End Function
	''' <summary>
    ''' Adds a new ApplicationInfo.ApplicationResource object to the collection
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overridable Overloads Function Add() As ApplicationResource
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base Add creates the new object, and DirectCast gives it back typed; it throws if
        ' the base creates some other type.
        Return DirectCast(MyBase.Add(), ApplicationResource)
    End Function
	''' <summary>
    ''' Remove the specified ApplicationInfo.ApplicationResource object from the collection
    ''' </summary>
    ''' <param name="Item">The ApplicationInfo.ApplicationResource object to remove from the collection</param>
    ''' <remarks>
    ''' </remarks>
    Public Overridable Overloads Sub Remove(ByVal Item As ApplicationResource)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationResource)")
        MyBase.Remove(Item)
    End Sub
    ''' <summary>
    ''' Iniitialize the Schema information
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional strItemCaption As String = "")
        ' Each call builds a new Schema and adds it to MyBase.Schemas at the end of the method;
        ' the shown code does not check whether a schema was already added.
        _logger.Debug("Entering InitializeSchema")
        Dim s As New Schema
        ' String.IsNullOrEmpty treats Nothing and an empty string the same, so both fall back to
        ' the list type's full name.
        If Not String.IsNullOrEmpty(strFullName) Then
            s.Name = strFullName
        Else
            ' _List.FullName needs InitializeClass to have run first; if _List were still Nothing,
            ' this line would throw NullReferenceException.
            s.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            s.ItemCaption = strItemCaption
        Else
            s.ItemCaption = "Application Resource"
        End If
        ' APP_RESOURCE is the table that every ColumnName below refers to, except the two
        ' properties at the end, which have no column.
        s.TableName = "APP_RESOURCE"
        s.UsePrimarySearchGroup = True
        s.DatabaseObjectType = DatabaseObjectTypeEnum.Table


        ' Each property follows the same pattern: create the matching PropertyInfo subtype, set
        ' its name, column, type, caption, flags and limits, then add it to the schema. The order
        ' of the s.Add calls sets the order of properties in the schema.
        Dim AddedByProp As New StringValuePropertyInfo
        With AddedByProp
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Protected
            .MinLength = 0
            .MaxLength = 20
        End With
        s.Add(AddedByProp)

        Dim AddedOnProp As New DateValuePropertyInfo
        With AddedOnProp
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Protected
            ' Date.Today.Date is evaluated when this method runs, so the default is the date the
            ' schema was built, not the date a record is created. A schema built on one day keeps
            ' that date as the default on later days.
            .DefaultValue = Date.Today.Date
        End With
        s.Add(AddedOnProp)

        Dim ChangedByProp As New StringValuePropertyInfo
        With ChangedByProp
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Protected
            .MinLength = 0
            .MaxLength = 20
        End With
        s.Add(ChangedByProp)

        Dim ChangedOnProp As New DateValuePropertyInfo
        With ChangedOnProp
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Protected
        End With
        s.Add(ChangedOnProp)

        Dim CommandProp As New StringValuePropertyInfo
        With CommandProp
            .Name = "Command"
            .ColumnName = "COMMAND"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Command"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SQLSTATEMENT"
            .AccessModifier = AccessModifiers.Protected
            .MinLength = 0
            ' MaxLength is 0 here, unlike the other string columns, whose limits run from 9 to
            ' 255.
            .MaxLength = 0
        End With
        s.Add(CommandProp)

        Dim ConcurrencyIdProp As New StringValuePropertyInfo
        With ConcurrencyIdProp
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Protected
            ' ConcurrencyId is required and its default is the string "0", so a new record has a
            ' value before anything else sets it.
            .DefaultValue = "0"
            .MinLength = 0
            .MaxLength = 9
        End With
        s.Add(ConcurrencyIdProp)

        Dim DescriptionProp As New StringValuePropertyInfo
        With DescriptionProp
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"
            .AccessModifier = AccessModifiers.Protected
            .MinLength = 0
            .MaxLength = 255
        End With
        s.Add(DescriptionProp)

        Dim FileNameProp As New StringValuePropertyInfo
        With FileNameProp
            .Name = "FileName"
            .ColumnName = "FILE_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "File Name"
            .IsValueType = True
            .IsRequired = True
            ' FileName, Subfolder, UploadRoot and ResourceId set IsReadOnly.OnUpdate, so their
            ' values are marked read-only for updates even though they can be set at first.
            .IsReadOnly.OnUpdate = True
            ' PropertySequenceNumber is set on only six properties, with values 1 to 6 across
            ' UploadRoot, Subfolder, FileName, UserFriendlyName, ResourceTypeCode and
            ' ImageResizeCode; the others leave it unset.
            .PropertySequenceNumber = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FILE_PATH"
            .AccessModifier = AccessModifiers.Protected
            .MinLength = 0
            .MaxLength = 200
        End With
        s.Add(FileNameProp)

        Dim FixedNameFlagProp As New BooleanValuePropertyInfo
        With FixedNameFlagProp
            .Name = "FixedNameFlag"
            .ColumnName = "FIXED_NAME_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Fixed Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Protected
            .DefaultValue = False
        End With
        s.Add(FixedNameFlagProp)

        Dim OverridableFlagProp As New BooleanValuePropertyInfo
        With OverridableFlagProp
            .Name = "OverridableFlag"
            .ColumnName = "OVERRIDABLE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Overridable"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Protected
            .DefaultValue = False
        End With
        s.Add(OverridableFlagProp)

        Dim ResourceIdProp As New StringValuePropertyInfo
        With ResourceIdProp
            .Name = "ResourceId"
            .ColumnName = "RESOURCE_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Resource Id"
            ' ResourceId is the only property here marked auto-numbered with
            ' IsNumberGeneratedUpfront True; every other column that sets IsNumberGeneratedUpfront
            ' sets it to False.
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            ' KeyPosition 1 makes ResourceId the first and only key column of this schema.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Protected
            .MinLength = 0
            .MaxLength = 9
        End With
        s.Add(ResourceIdProp)

        Dim SubfolderProp As New StringValuePropertyInfo
        With SubfolderProp
            .Name = "Subfolder"
            .ColumnName = "SUBFOLDER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subfolder"
            .IsValueType = True
            .IsReadOnly.OnUpdate = True
            .PropertySequenceNumber = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FILE_PATH"
            .AccessModifier = AccessModifiers.Protected
            .MinLength = 0
            .MaxLength = 200
        End With
        s.Add(SubfolderProp)

        Dim SystemFlagProp As New BooleanValuePropertyInfo
        With SystemFlagProp
            .Name = "SystemFlag"
            .ColumnName = "SYSTEM_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "System"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Protected
            .DefaultValue = False
        End With
        s.Add(SystemFlagProp)

        Dim TooltipTextProp As New StringValuePropertyInfo
        With TooltipTextProp
            .Name = "TooltipText"
            .ColumnName = "TOOLTIP_TEXT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Tooltip Text"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"
            .AccessModifier = AccessModifiers.Protected
            .MinLength = 0
            .MaxLength = 255
        End With
        s.Add(TooltipTextProp)

        Dim UploadRootProp As New StringValuePropertyInfo
        With UploadRootProp
            .Name = "UploadRoot"
            .ColumnName = "UPLOAD_ROOT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            ' The caption "Upload Resource Type" differs from the property name UploadRoot, so UI
            ' labels and code names do not match here.
            .Caption = "Upload Resource Type"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .PropertySequenceNumber = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Protected
            .MinLength = 0
            .MaxLength = 30
        End With
        s.Add(UploadRootProp)

        Dim UserFriendlyNameProp As New StringValuePropertyInfo
        With UserFriendlyNameProp
            .Name = "UserFriendlyName"
            .ColumnName = "USER_FRIENDLY_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "User Friendly Name"
            .IsValueType = True
            .PropertySequenceNumber = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FILE_PATH"
            .AccessModifier = AccessModifiers.Protected
            .MinLength = 0
            .MaxLength = 200
        End With
        s.Add(UserFriendlyNameProp)

        Dim ImageResizeCodeProp As New CodePropertyInfo
        With ImageResizeCodeProp
            ' Both code properties use the AppCodeLookup lookup with Subsystem "APP" and differ
            ' only in the Type parameter: IMAGE_RESIZE here and RESOURCE_TYPE for
            ' ResourceTypeCode. The third CodeParameter argument is False in all four parameters.
            .LookupType = LookupEnums.LookupConfigType.GET
            .LookupName = "AppCodeLookup"
            .Name = "ImageResizeCode"
            .ColumnName = "IMAGE_RESIZE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Image Resize"
            .IsValueType = True
            .PropertySequenceNumber = 6
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Protected
            .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
            .Parameters.Add(New CodeParameter("Type", "IMAGE_RESIZE", False))
        End With
        s.Add(ImageResizeCodeProp)

        Dim ResourceTypeCodeProp As New CodePropertyInfo
        With ResourceTypeCodeProp
            .LookupType = LookupEnums.LookupConfigType.GET
            .LookupName = "AppCodeLookup"
            .Name = "ResourceTypeCode"
            .ColumnName = "RESOURCE_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Resource Type"
            .IsValueType = True
            ' ResourceTypeCode is required, while ImageResizeCode above is not, so a record must
            ' have a resource type but can have no image resize code.
            .IsRequired = True
            .PropertySequenceNumber = 5
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Protected
            .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
            .Parameters.Add(New CodeParameter("Type", "RESOURCE_TYPE", False))
        End With
        s.Add(ResourceTypeCodeProp)

        ' FullLocalPath and IsFileUploadRequired set no ColumnName, TypeRef or length, unlike
        ' every earlier property, so they are not tied to a column of APP_RESOURCE.
        Dim FullLocalPathProp As New StringValuePropertyInfo
        With FullLocalPathProp
            .Name = "FullLocalPath"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Full Local Path"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Protected
        End With
        s.Add(FullLocalPathProp)

        Dim IsFileUploadRequiredProp As New BooleanValuePropertyInfo
        With IsFileUploadRequiredProp
            .Name = "IsFileUploadRequired"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Is File Upload Required"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Protected
            .DefaultValue = False
        End With
        s.Add(IsFileUploadRequiredProp)

        ' The schema is registered only after all properties have been added, so it is complete
        ' before the base class can read it.
        MyBase.Schemas.Add(s)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
    
    ''' <summary>
    ''' Returns a collection of client data bindable PropertyDescriptor objects 
    ''' </summary>
    ''' <returns>A collection of Property Descriptors</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' The type is resolved through [Global].App on every call because this Shared method
        ' cannot use the instance fields set in InitializeClass.
        Dim _type As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationResource))
        ' FlattenHierarchy together with Static and Public also finds a public static
        ' PropertyDescriptors method declared on a base class of the resolved type.
        Dim _mi As System.Reflection.MethodInfo = _type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        If _mi Is Nothing Then
            ' If the resolved type has no such method, TypeDescriptor.GetProperties gives its
            ' standard property descriptors instead.
            Return TypeDescriptor.GetProperties(_type)
        Else
            ' The method is static, so it is invoked with Nothing as the target and no arguments.
            ' CType throws if it returns something other than a PropertyDescriptorCollection.
            Return CType(_mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
End Class
End Namespace
