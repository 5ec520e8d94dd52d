' Provides a typed, bindable collection of application schema definition records stored in the
' APP_SCHEMA_DEF table, built on the base business object collection. InitializeClass records the
' collection and item types, resolving each declared type to its concrete one through
' [Global].App. InitializeSchema then describes every column and registers that description in
' Schemas; it reads _List, so it depends on InitializeClass having run first. The typed Item, Add,
' Remove and Expand members delegate to the base and cast its results, while Find and FindAll
' apply a predicate to what Expand() returns. Fill(ObjectName) replaces the current filter with
' one condition on the key column before loading.
Namespace ApplicationInfo
<System.Serializable(), _
System.ComponentModel.Description("ApplicationSchemaDefinitions"),  _
System.ComponentModel.Bindable(True),  _
System.ComponentModel.ListBindable(True)>  _
Public Class ApplicationSchemaDefinitions
    Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' One logger shared by all instances; the members below use it only for Debug entry, exit and
    ''' execution messages.
    ''' </summary>
    Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor; it passes the stored info and context unchanged to the base.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the naming and type metadata that the base collection works from.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A non-empty name is kept, and only an empty one gets the class name as its default.
        If Name.Length = 0 Then
            Name = "ApplicationSchemaDefinitions"
        End If
        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
        _List = GetType(ApplicationSchemaDefinitions)
        ' _List and _Item keep the declared types, while _ListType and _ItemType keep the concrete
        ' types that GetAPITypeForInterface resolves for them.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub


    ''' <summary>
    ''' An index outside 0 to Count - 1 returns Nothing instead of throwing. With Count = 3, indexes
    ''' -1 and 3 both return Nothing, and index 2 returns the last item cast to the typed item.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition
        Get
            If nIndex >= 0 And nIndex < Count Then
                Return CType(MyBase.Item(nIndex), Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Searches the collection that Expand() returns rather than Me directly, and returns the first
    ''' item the predicate accepts or Nothing when none match.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition)) As Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationSchemaDefinition))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' The query is lazy, so FirstOrDefault stops invoking Match at the first hit and later
        ' items are not tested.
        Return (From item In Expand() Select schemaDef = CType(item, Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition) Where Match.Invoke(schemaDef)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Returns every item the predicate accepts, in the order Expand() yields them, as a new list,
    ''' which is empty when nothing matches.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition)) As List(Of Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationSchemaDefinition))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Return (From item In Expand() Select schemaDef = CType(item, Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition) Where Match.Invoke(schemaDef)).ToList()
    End Function

    ''' <summary>
    ''' Each Expand overload forwards to the base and casts the result with CType, which throws
    ''' InvalidCastException if the base returns a different collection type.
    ''' </summary>
    Public Overloads Function Expand() As Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinitions
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand, Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinitions)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinitions
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinitions)
    End Function

    ''' <summary>
    ''' The append flag is passed through unchanged; its meaning is defined by the base Expand.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinitions
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinitions)
    End Function

    ''' <summary>
    ''' Filter.Reset runs first so that conditions left by earlier calls do not narrow the load.
    ''' Only the ObjectName condition, which is the schema's key column, applies when the
    ''' parameterless Fill runs.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal ObjectName As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal ObjectName As String)")
        Filter.Reset()
        Filter.Add("ObjectName", ObjectName)
        Fill()
    End Sub


    ''' <summary>
    ''' Shadows hides the base Add overloads behind typed ones. The returned index is Count - 1
    ''' after the add, so it is correct only if the base appends at the end. For example, a list of
    ''' 4 items reports the new one at index 4.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationSchemaDefinition)")
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' The base creates the new item, and this overload casts it to the typed item.
    ''' </summary>
    Public Overridable Shadows Function Add() As Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition
        _logger.Debug(BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition)
    End Function

    Public Overridable Sub Remove(ByVal Item As Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationSchemaDefinition)")
        MyBase.Remove(Item)
    End Sub


    ''' <summary>
    ''' Builds the single Schema for this collection. Non-empty arguments override the default name,
    ''' which is _List.FullName, and the default caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim oSchema As New Milerel.API.Core.Schema
        ' Both Nothing and an empty string fall back to _List.FullName, so _List must already have
        ' been set by InitializeClass.
        If Not String.IsNullOrEmpty(strFullName) Then
            oSchema.Name = strFullName
        Else
            oSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            oSchema.ItemCaption = strItemCaption
        Else
            oSchema.ItemCaption = "Application Schema Definition"
        End If
        ' Maps the collection to a table, and UsePrimarySearchGroup is switched on for it.
        oSchema.TableName = "APP_SCHEMA_DEF"
        oSchema.UsePrimarySearchGroup = True
        oSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table


        ' Audit columns come first. AddedBy and AddedOn are required, but ChangedBy and ChangedOn
        ' below are not.
        Dim oAddedBy As New Milerel.API.Core.StringValuePropertyInfo
        With oAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 20
        End With
        oSchema.Add(oAddedBy)

        ' Dates use TypeRef "datetime" and set no MaxLength, while the string columns each set
        ' their own limit.
        Dim oAddedOn As New Milerel.API.Core.DateValuePropertyInfo
        With oAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oAddedOn)

        Dim oChangedBy As New Milerel.API.Core.StringValuePropertyInfo
        With oChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 20
        End With
        oSchema.Add(oChangedBy)

        Dim oChangedOn As New Milerel.API.Core.DateValuePropertyInfo
        With oChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oChangedOn)

        ' The concurrency column is an Int64 bounded from 0 to 999999999999, which is twelve
        ' digits and well inside the Int64 range.
        Dim oConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo
        With oConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        oSchema.Add(oConcurrencyId)

        ' A Boolean column whose TypeRef is "YES_NO".
        Dim oCustomFlag As New Milerel.API.Core.BooleanValuePropertyInfo
        With oCustomFlag
            .Name = "CustomFlag"
            .ColumnName = "CUSTOM_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Custom"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oSchema.Add(oCustomFlag)

        ' Set as required, with a limit of 255 characters.
        Dim oObjectDescription As New Milerel.API.Core.StringValuePropertyInfo
        With oObjectDescription
            .Name = "ObjectDescription"
            .ColumnName = "OBJECT_DESCR"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 255
        End With
        oSchema.Add(oObjectDescription)

        ' ObjectName is the only column given a KeyPosition, so it is the key that
        ' Fill(ObjectName) filters on.
        Dim oObjectName As New Milerel.API.Core.StringValuePropertyInfo
        With oObjectName
            .Name = "ObjectName"
            .ColumnName = "OBJECT_NAME"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Object Name"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "TABLE_VIEW_NAME"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 30
        End With
        oSchema.Add(oObjectName)

        ' A required code column whose values are limited to 24 characters.
        Dim oObjectType As New Milerel.API.Core.StringValuePropertyInfo
        With oObjectType
            .Name = "ObjectType"
            .ColumnName = "OBJECT_TYPE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Object Type"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_TYPE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 24
        End With
        oSchema.Add(oObjectType)

        ' A required column whose values are limited to 16 characters.
        Dim oPurpose As New Milerel.API.Core.StringValuePropertyInfo
        With oPurpose
            .Name = "Purpose"
            .ColumnName = "PURPOSE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Purpose"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "text"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 16
        End With
        oSchema.Add(oPurpose)

        ' A required column whose values are limited to 254 characters.
        Dim oUsedByModules As New Milerel.API.Core.StringValuePropertyInfo
        With oUsedByModules
            .Name = "UsedByModules"
            .ColumnName = "USED_BY_MODULES"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Used By"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MaxLength = 254
        End With
        oSchema.Add(oUsedByModules)


        ' The schema is registered only after every column has been added to it.
        Schemas.Add(oSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Finds the concrete item type and calls its public static PropertyDescriptors method,
    ''' including one inherited through FlattenHierarchy. If the type has no such method, it falls
    ''' back to TypeDescriptor.GetProperties on that type.
    ''' </summary>
    Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Const METHOD_NAME As String = "PropertyDescriptors"
        Dim moduleType As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ApplicationInfo.ApplicationSchemaDefinition))
        ' The lookup is by name only, so reflection throws AmbiguousMatchException if more than
        ' one overload matches.
        Dim objMethod As System.Reflection.MethodInfo = moduleType.GetMethod(METHOD_NAME, System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
        If objMethod Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(moduleType)
        End If
        ' The method is invoked with no target and no arguments, and its result is cast to a
        ' PropertyDescriptorCollection.
        Return CType(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
    End Function

End Class
End Namespace
