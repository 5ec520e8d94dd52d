' Typed collection of ProductFile business objects over the PRODUCT_FILE table, built on
' BusinessObjectCollection. InitializeClass records the list and item types, and InitializeSchema
' builds the column metadata, including a three-part key of ProductId, FileTypeCode and FileSpec.
' The default schema name comes from _List, which InitializeClass sets, so that name needs
' InitializeClass to have run first. Fill puts the key values into the shared Filter and then
' loads through the base Fill. Find and FindAll call Expand first and then scan the result, and
' the other members pass calls to the base and cast the results to ProductFile or ProductFiles.
Imports Milerel.API.Core
Imports System.Linq
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace ProductInfo

''' <summary>
''' The Serializable attribute and the deserialization constructor below go together, so the
''' collection can be serialized with its base state. The Bindable and ListBindable attributes mark
''' it for data binding as a list.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("ProductFiles")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class ProductFiles
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by all instances, and every public operation writes a Debug entry to
    ''' it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

    ''' <summary>
    ''' Constructor for the ProductFiles
    ''' </summary>     
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructor for the ProductFiles
    ''' </summary>
    ''' <param name="UserId">See <see cref="Core.BusinessContext.UserId"/> for information on when to supply this value.</param>
    ''' <param name="OrgId">See <see cref="Core.BusinessContext.OrgId"/> for information on when to supply this value.</param>
    ''' <param name="OrgUnitId">See <see cref="Core.BusinessContext.OrgUnitId"/> for information on when to supply this value.</param>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        ' The three context identifiers are passed to the base constructor without being checked
        ' here.
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Constructor for the ProductFiles that sets the parent object.
    ''' </summary>
    ''' <param name="Name">The name of this collection while it is part of the object tree.</param>
    ''' <param name="ParentObject">The parent object of this collection in the object tree.</param>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        ' Use this overload when the collection hangs under a parent business object. The name
        ' given here is kept by InitializeClass, which only replaces an empty name.
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization Constructor for ProductFiles
    ''' </summary>     
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        'Standard Deserialization constructor
        MyBase.New(info, context)
    End Sub
#End Region

#Region "Class Methods"
    ''' <summary>
    ''' Code to initialize the collection.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        ' Called by the base class during set-up, not by callers.
        _logger.Debug("Entering InitializeClass()")
        ' A name already given through the Name/ParentObject constructor is kept, and only an
        ' empty name falls back to "ProductFiles".
        If Me.Name.Length = 0 Then
            Me.Name = "ProductFiles"
        End If
        Me.MilerelNamespace = NamespaceEnum.ProductInfo
        ' Both the declared type and the type that [Global].App.GetAPITypeForInterface returns for
        ' it are stored, for the list and for the item. InitializeSchema later reads
        ' _List.FullName as its default schema name.
        _List = GetType(ProductFiles)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ProductFile)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Shadows the base indexer with a typed one. An out-of-range index returns Nothing instead of
    ''' throwing, so with 3 items Item(3) and Item(-1) both give Nothing.
    ''' </summary>
    Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductFile

        Get
            ' And, unlike AndAlso, evaluates both comparisons, but both are plain integer tests,
            ' so the result is the same.
            If ((nIndex >= 0) And (nIndex < MyBase.Count)) Then
                Return DirectCast(MyBase.Item(nIndex), ProductFile)
            End If
            Return Nothing
        End Get

    End Property

    ''' <summary>
    ''' Returns the first expanded item the predicate accepts, or Nothing when none match or the
    ''' expanded collection is empty.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of ProductFile)) As ProductFile
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductFile))")

        ' A null predicate is rejected up front instead of failing inside the query.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' The search runs over the collection returned by Expand, not over the items currently
        ' held in Me.
        Dim expandedCollection As ProductFiles = Me.Expand
        Return (From BusinessObj In expandedCollection Where Match(DirectCast(BusinessObj, ProductFile)) Select DirectCast(BusinessObj, ProductFile)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Same search as Find, but collects every match into a new List. When nothing matches, the
    ''' list is empty, never Nothing.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of ProductFile)) As List(Of ProductFile)

        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductFile))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        Dim expandedCollection As ProductFiles = Me.Expand
        Return (From BusinessObj In expandedCollection Where Match(DirectCast(BusinessObj, ProductFile)) Select DirectCast(BusinessObj, ProductFile)).ToList
    End Function


    ''' <summary>
    ''' The three Expand overloads add no logic of their own. They log, call the matching base
    ''' Expand and cast the result with DirectCast, which throws InvalidCastException if the base
    ''' returns anything other than a ProductFiles.
    ''' </summary>
    Public Shadows Function Expand() As ProductFiles
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand, ProductFiles)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter) As ProductFiles
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), ProductFiles)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductFiles
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), ProductFiles)
    End Function

    '************************************************************************
    ' Fill Functions
    '************************************************************************
    Public Overridable Overloads Sub Fill(ProductId As Long, FileTypeCode As String, FileSpec As String)
        ' Loads the collection by its full composite key, in the same order as the schema's
        ' KeyPosition values 1, 2 and 3.
        _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal FileTypeCode As String,ByVal FileSpec As String)")

        ' The reset clears any criteria left in the shared Filter, so the parameterless Fill below
        ' uses only these three.
        Me.Filter.Reset()
        ' Filter values are strings, so the Long id is converted first, for example 42 becomes
        ' "42".
        Me.Filter.Add("ProductId", CStr(ProductId))
        Me.Filter.Add("FileTypeCode", FileTypeCode)
        Me.Filter.Add("FileSpec", FileSpec)
        Me.Fill()
    End Sub

    '************************************************************************
    ' Add Functions
    '************************************************************************
    Public Overridable Shadows Function Add(ByVal Item As ProductFile) As Integer
        ' Returns Count - 1 read after the base add, so adding to a collection of 3 items returns
        ' 3.
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductFile)")
        MyBase.Add(CType(Item, BusinessObject))
        Return (Me.Count - 1)
    End Function

    ''' <summary>
    ''' Asks the base to create and add a new item, then casts it to ProductFile.
    ''' </summary>
    Public Overridable Shadows Function Add() As ProductFile
        _logger.Debug(BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add, ProductFile)
    End Function


    '************************************************************************
    ' Remove Functions
    '************************************************************************
    Public Overridable Overloads Sub Remove(ByVal Item As ProductFile)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductFile)")
        ' Widened to BusinessObject so the base Remove overload is the one called.
        MyBase.Remove(DirectCast(Item, BusinessObject))
    End Sub

    '************************************************************************
    ' Schema Initialization
    '************************************************************************
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        ' Builds a single Schema for PRODUCT_FILE and adds it to Me.Schemas. The optional
        ' arguments override the schema name and the item caption, and an empty or Nothing value
        ' falls back to the defaults.
        _logger.Debug("Entering InitializeSchema")
        Dim schema As New Core.Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            schema.Name = strFullName
        Else
            ' _List must already be set by InitializeClass, or this line fails on a null
            ' reference.
            schema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = strItemCaption
        Else
            schema.ItemCaption = "Product File"
        End If
        schema.TableName = "PRODUCT_FILE"
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


        Dim propInfo As LongValuePropertyInfo

        propInfo = New LongValuePropertyInfo
        With propInfo
            .Name = "AbstractSubmissionFileId"
            .ColumnName = "ABS_SUBMISSION_FILE_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Abstract Submission FileId"
            .IsValueType = True
            ' Read-only on both insert and update, so this column is never written through this
            ' schema.
            .IsReadOnly.OnInsert = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            ' The numeric id columns share the range 0 to 999999999999, which fits in a Long.
            .MaxValue = 999999999999
        End With
        schema.Add(propInfo)

        Dim oPropInfo As BooleanValuePropertyInfo
        oPropInfo = New BooleanValuePropertyInfo
        With oPropInfo
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Active"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            ' New rows start with ActiveFlag set to True unless a value is supplied.
            .DefaultValue = True
        End With
        schema.Add(oPropInfo)

        Dim stPropInfo As StringValuePropertyInfo
        stPropInfo = New StringValuePropertyInfo
        With stPropInfo
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            ' AddedBy is required. The matching ChangedBy column below is not.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 20
        End With
        schema.Add(stPropInfo)

        Dim dtPropInfo As DateValuePropertyInfo
        dtPropInfo = New DateValuePropertyInfo
        With dtPropInfo
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(dtPropInfo)

        stPropInfo = New StringValuePropertyInfo
        With stPropInfo
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 20
        End With
        schema.Add(stPropInfo)

        dtPropInfo = New DateValuePropertyInfo
        With dtPropInfo
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        schema.Add(dtPropInfo)

        ' ConcurrencyId has the same 0 to 999999999999 range as the id columns but uses its own
        ' CONCURRENCY_ID type reference.
        propInfo = New LongValuePropertyInfo
        With propInfo
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        schema.Add(propInfo)

        stPropInfo = New StringValuePropertyInfo
        With stPropInfo
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 255
        End With
        schema.Add(stPropInfo)

        stPropInfo = New StringValuePropertyInfo
        With stPropInfo
            .Name = "DisplayName"
            .ColumnName = "DISPLAY_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Display Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 40
        End With
        schema.Add(stPropInfo)


        stPropInfo = New StringValuePropertyInfo
        With stPropInfo
            .Name = "FileSpec"
            .ColumnName = "FILE_SPEC"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "File Spec"
            .IsValueType = True
            .IsRequired = True
            ' FileSpec is key position 3 and is read-only on update, so it can be set only when
            ' the row is inserted. It allows up to 8000 characters.
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        schema.Add(stPropInfo)

        propInfo = New LongValuePropertyInfo
        With propInfo
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product ID"
            .IsValueType = True
            .IsRequired = True
            ' ProductId is key position 1 and is required. Unlike FileSpec and FileTypeCode, it is
            ' not marked read-only on update.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        schema.Add(propInfo)

        Dim intPropInfo As IntegerValuePropertyInfo
        intPropInfo = New IntegerValuePropertyInfo
        With intPropInfo
            .Name = "SortOrder"
            .ColumnName = "SORT_ORDER"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "int"
            .AccessModifier = AccessModifiers.Public
            ' SortOrder is required, defaults to 1 and is capped at 99999. It has no caption set.
            .DefaultValue = 1
            .MaxValue = 99999
        End With
        schema.Add(intPropInfo)

        stPropInfo = New StringValuePropertyInfo
        With stPropInfo
            .Name = "UNCPath"
            .ColumnName = "UNC_PATH"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "UNC Path"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FILE_PATH"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 200
        End With
        schema.Add(stPropInfo)


        oPropInfo = New BooleanValuePropertyInfo
        With oPropInfo
            .Name = "WebEnabledFlag"
            .ColumnName = "WEB_ENABLED_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Web Enabled"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            ' WebEnabledFlag follows ActiveFlag: a YES_NO column that defaults to True.
            .DefaultValue = True
        End With
        schema.Add(oPropInfo)


        ' FileTypeCode is a code property resolved through the AppCodeLookup. It is key position 2
        ' and, like FileSpec, read-only on update.
        Dim cdPropInfo As CodePropertyInfo
        cdPropInfo = New CodePropertyInfo
        With cdPropInfo
            .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "FileTypeCode"
            .ColumnName = "FILE_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "File Type"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 2
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            ' The two fixed parameters, Subsystem "ORD" and Type "FILE_TYPE_CODE", narrow the
            ' lookup to one code list.
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New CodeParameter("Type", "FILE_TYPE_CODE", False))
        End With
        schema.Add(cdPropInfo)

        ' Properties are added in the order written above, and that list becomes this collection's
        ' schema.
        Me.Schemas.Add(schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Gets the property descriptors for the concrete item type behind the ProductFile interface,
    ''' for binding without an instance.
    ''' </summary>
    Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(ProductFile))
        ' FlattenHierarchy lets a public static PropertyDescriptors method inherited from a base
        ' class of the item type be found too.
        Dim method As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' When the item type has no such method, the descriptors come from
        ' TypeDescriptor.GetProperties instead.
        If method Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(type)
        Else
            ' The static method is invoked with no target and no arguments, and its result is cast
            ' to PropertyDescriptorCollection.
            Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
#End Region

End Class
End Namespace
