#Region "Comments"
'---------------------------------------------------------------------------------------------------------------------------------------------------------------------------
' PRODUCT_RELATED_ROLE BusinessObjectCollection Class for BOD ProductInfo
' This Class is used to add development functions to the ProductRelatedRoles data bound collection.
'---------------------------------------------------------------------------------------------------------------------------------------------------------------------------
#End Region

Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Xml
Imports System.Reflection

Imports ci = Milerel.Common.Core
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ProductInfo
''' <summary>
''' ProductRelatedRoles Class
''' </summary>
<DescriptionAttribute("ProductRelatedRoles")> _
<BindableAttribute(True)> _
<ListBindableAttribute(True)> _
<Serializable()> _
Public Class ProductRelatedRoles
    Inherits BusinessObjectCollection

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Class Overrides"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    'Following method should contain all of the initializers for a collection. 
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' An explicit name given through the constructor is kept. The default is used only when
        ' the name is empty.
        If Name.Length = 0 Then Name = "ProductRelatedRoles"
        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
        _List = GetType(ProductRelatedRoles)
        ' The concrete types are resolved from the interface types through GetAPITypeForInterface,
        ' so _List and _Item must be assigned first.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ProductRelatedRole)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

#End Region

    ''' <summary>
    ''' Gets or Sets a ProductRelatedRole via the list index.
    ''' A key value is used to identify the specific ProductRelatedRole.
    ''' If the ProductRelatedRole is found, a reference is returned.
    ''' If the ProductRelatedRole is not found, a null value is returned.
    ''' </summary>
    Public Overloads Default ReadOnly Property Item(ByVal nIndex As Integer) As ProductRelatedRole
        Get
            ' An index below 0 or at or above Count returns Nothing instead of throwing. Callers
            ' must check the result for Nothing.
            If nIndex >= 0 And nIndex < MyBase.Count Then
                Return CType(MyBase.Item(nIndex), ProductRelatedRole)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Find the first ProductRelatedRole via a lambda expression.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of ProductRelatedRole)) As ProductRelatedRole
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductRelatedRole))")
        ' The check runs before Expand, so a null predicate never triggers a load.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' The match runs over the collection returned by Expand, so partly loaded entries are
        ' tested after they are loaded.
        Dim Objects As ProductRelatedRoles = Expand()

        ' With no match, or an empty collection, this returns Nothing.
        Return (From obj As ProductRelatedRole In Objects
               Where Match(obj)).FirstOrDefault()

    End Function

    ''' <summary>
    ''' Find all ProductRelatedRoles via a lambda expression.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of ProductRelatedRole)) As List(Of ProductRelatedRole)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductRelatedRole))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        Dim Objects As ProductRelatedRoles = Expand()

        ' This returns a new list, empty when nothing matches. Adding or removing items in it does
        ' not change this collection.
        Return (From obj As ProductRelatedRole In Objects
               Where Match(obj)).ToList()

    End Function

#Region "Base Class Call Overrides"

    ''' <summary>
    ''' Expand all the object instances in the collection.
    ''' This method will load all instance of the BusinessObject that are not currently loaded.  
    ''' If all objects are fully loaded, this method will do nothing.
    ''' </summary>
    Public Shadows Function Expand() As ProductRelatedRoles
        _logger.Debug(BusinessContext, "Executing Expand()")

        Return CType(MyBase.Expand(), ProductRelatedRoles)
    End Function

    ''' <summary>
    ''' Expand all the object instances in the collection using a user defined filter.
    ''' This method will load all instance of the BusinessObject that are not currently loaded.  
    ''' If all objects are fully loaded, this method will do nothing.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As ProductRelatedRoles
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

        Return CType(MyBase.Expand(newFilter), ProductRelatedRoles)
    End Function

    ''' <summary>
    ''' Expand all the object instances in the collection using a user defined filter.
    ''' </summary>
    ''' <remarks>
    ''' This method will load all instance of the BusinessObject that are not currently loaded.  
    ''' If the append Is False And all objects are fully loaded, this method will reset the object collection. 
    ''' If the append Is True And all objects are fully loaded, this method will do noting.
    ''' </remarks>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductRelatedRoles
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Return CType(MyBase.Expand(newFilter, append), ProductRelatedRoles)
    End Function


    ''' <summary>
    ''' Returns a collection of ProductRelatedRoles by ProductId and RoleCode via
    ''' the data listed in the accompanying xml Schema file.  This file defines
    ''' the standard data properties, filters and the accompanying host table/views.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal RoleCode As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal RoleCode As String)")

        ' The filter is reset before the two conditions are added, so the fill is meant to depend
        ' only on ProductId and RoleCode.
        Filter.Reset()
        ' The id is passed as text, e.g. 1234 becomes "1234".
        Filter.Add("ProductId", CStr(ProductId))
        Filter.Add("RoleCode", RoleCode)
        ' Fill must come after both conditions are in place, or it runs on an incomplete filter.
        Fill()

    End Sub
#End Region

#Region "ADD/REMOVE METHODS"

    ''' <summary>
    ''' Instantiate an ProductRelatedRole object and place it in the list collection, by type.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As ProductInfo.ProductRelatedRole) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductRelatedRole)")

        MyBase.Add(Item)
        ' The result is the count after the add, minus one. For example, adding to 3 items gives
        ' 3.
        Return MyBase.Count - 1

    End Function

    ''' <summary>
    ''' Instantiate an ProductRelatedRole object and place it in the list collection.
    ''' </summary>
    Public Overridable Overloads Function Add() As ProductRelatedRole
        _logger.Debug(BusinessContext, "Executing Add()")

        ' DirectCast throws InvalidCastException unless the base Add returns a ProductRelatedRole
        ' instance.
        Return DirectCast(MyBase.Add(), ProductRelatedRole)

    End Function


    ''' <summary>
    ''' Mark an ProductRelatedRole as deleted.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As ProductInfo.ProductRelatedRole)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductRelatedRole)")

        MyBase.Remove(Item)

    End Sub


#End Region

#Region "Schema Definition | Class Level Capabilities and Context"

    ''' <summary>
    ''' Initialize the schema table that define the class level Capabilities.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim TypeSchema As New Schema()
        ' The fallback reads _List, which is set only in InitializeClass, so that method must run
        ' before this one.
        If Not String.IsNullOrEmpty(strFullName) Then TypeSchema.Name = strFullName Else TypeSchema.Name = _List.FullName
        If Not String.IsNullOrEmpty(strItemCaption) Then TypeSchema.ItemCaption = strItemCaption Else TypeSchema.ItemCaption = "Product Related Role"

        TypeSchema.TableName = "PRODUCT_RELATED_ROLE"
        TypeSchema.UsePrimarySearchGroup = True
        TypeSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        '*** P R O P E R T I E S *** 
        Dim prop01 As New StringValuePropertyInfo With {.Name = "AddedBy", .ColumnName = "ADDOPER", .Type = GetType(String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Added By", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinLength = 0, .MaxLength = 20}
        TypeSchema.Add(prop01)
        ' Today is read once, when this schema is built, not when a record is added. A schema
        ' built before midnight keeps that day's date as the default.
        Dim prop02 As New DateValuePropertyInfo With {.Name = "AddedOn", .ColumnName = "ADDDATE", .Type = GetType(Date), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Added On", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .DefaultValue = DateTime.Today.Date}
        TypeSchema.Add(prop02)
        Dim prop03 As New StringValuePropertyInfo With {.Name = "ChangedBy", .ColumnName = "MODOPER", .Type = GetType(String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Changed By", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "USER_ID", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinLength = 0, .MaxLength = 20}
        TypeSchema.Add(prop03)
        Dim prop04 As New DateValuePropertyInfo With {.Name = "ChangedOn", .ColumnName = "MODDATE", .Type = GetType(Date), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Changed On", .IsValueType = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "datetime", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
        TypeSchema.Add(prop04)
        ' The range allows up to twelve digits either side of zero, from -999999999999 to
        ' 999999999999.
        Dim prop05 As New LongValuePropertyInfo With {.Name = "ConcurrencyId", .ColumnName = "CONCURRENCY_ID", .Type = GetType(Long), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Concurrency Id", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "CONCURRENCY_ID", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .DefaultValue = 0, .MinValue = -999999999999L, .MaxValue = 999999999999L}
        TypeSchema.Add(prop05)
        Dim prop06 As New StringValuePropertyInfo With {.Name = "Description", .ColumnName = "DESCRIPTION", .Type = GetType(String), .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, .Caption = "Description", .IsValueType = True, .IsRequired = True, .IsNumberGeneratedUpfront = False, .Unicode = False, .TypeRef = "COMMENTS_SHORT", .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, .MinLength = 0, .MaxLength = 100}
        TypeSchema.Add(prop06)
        Dim prop07 As New LongValuePropertyInfo
        With prop07
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product Id"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            ' ProductId and RoleCode, at key positions 1 and 2, form the record key, the same pair
            ' that Fill filters on. Both are marked read-only on update, so the key is set when a
            ' record is created.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The range is 0 to 999999999999, so a negative product id is out of range.
            .MinValue = 0L
            .MaxValue = 999999999999L
        End With
        TypeSchema.Add(prop07)
        Dim prop08 As New StringValuePropertyInfo
        With prop08
            .Name = "RoleCode"
            .ColumnName = "ROLE_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Role"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
        End With
        TypeSchema.Add(prop08)
        ' The schema is registered only after all eight properties have been added to it.
        Schemas.Add(TypeSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Returns a collection of ComponentModel.PropertyDescriptor objects corresponding 
    ''' to the filterable properties on the ProductRelatedRole class.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim apiObjType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductRelatedRole))
        ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class of
        ' the concrete type be found too. If none exists, every public property of that type is
        ' returned instead.
        Dim m As MethodInfo = apiObjType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
        If m Is Nothing Then
            Return TypeDescriptor.GetProperties(apiObjType)
        Else
            ' Invoke passes no instance and no arguments, so the method found must be static and
            ' take no parameters. Otherwise Invoke throws.
            Return CType(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

#End Region

End Class
End Namespace
