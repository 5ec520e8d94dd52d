' Holds a typed collection of product relation records on top of BusinessObjectCollection and
' describes how each record maps onto the PRODUCT_RELATION table. InitializeClass fixes the
' collection name and namespace, and records the list and item types together with the concrete
' types resolved for them. InitializeSchema then builds a single Schema from those settings and
' registers it. Fill loads rows by narrowing the shared Filter to the four key columns. Find and
' FindAll run a predicate over the result of Expand(). The shared PropertyDescriptors resolves
' item metadata without needing an instance.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports System.Xml.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ProductInfo
<Global.System.Serializable(),  _
 System.ComponentModel.Description("ProductRelations"),  _
 Global.System.ComponentModel.Bindable(true),  _
 Global.System.ComponentModel.ListBindable(true)>  _
Public Class ProductRelations
    Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' A single logger is shared by every instance. Most members write a Debug entry on entry so
    ''' calls can be traced.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' All four constructors only forward to the base class; this class adds no state of its own.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal UserId As System.String, ByVal OrgId As System.String, ByVal OrgUnitId As System.String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As System.String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Rebuilds an instance from SerializationInfo, which fits the Serializable attribute on the
    ''' class.
    ''' </summary>
    Public Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' The default name is applied only when Name is empty, so a name that was already set is
        ' kept.
        If Me.Name.Length = 0 Then Me.Name = "ProductRelations"
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
        ' InitializeSchema falls back to _List.FullName for the schema name, so this assignment
        ' must happen before a schema is built with an empty strFullName.
        Me._List = GetType(ProductRelations)
        ' _ListType and _ItemType hold whatever concrete types GetAPITypeForInterface returns for
        ' the declared list and item types.
        Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
        Me._Item = GetType(ProductRelation)
        Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Shadows the base indexer so it returns a ProductRelation and gives Nothing instead of
    ''' failing when the index is out of range. With Count = 3, indexes 0 to 2 return items, while 3
    ''' or -1 return Nothing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductRelation
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), ProductRelation)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Shadows Function Find(ByVal Match As System.Predicate(Of ProductRelation)) As ProductRelation
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductRelation))")
        
        ' A Nothing predicate is rejected up front rather than failing inside the lambda.
        If Match Is Nothing Then
            Throw New System.ArgumentNullException("Match")
        End If
        
        ' Scans the collection returned by Expand(), not Me directly, and casts each element on
        ' the way. Because the sequence is lazy, scanning stops at the first match, and the result
        ' is Nothing when no element matches.
        Return Expand().Select(Function(obj) CType(obj, ProductRelation)).Where(Function(obj) Match(obj)).FirstOrDefault()
        
    End Function

    Public Shadows Function FindAll(ByVal Match As System.Predicate(Of ProductRelation)) As System.Collections.Generic.List(Of ProductRelation)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductRelation))")
        
        If Match Is Nothing Then
            Throw New System.ArgumentNullException("Match")
        End If
        
        ' ToList enumerates every element, so the result is a new list that is empty rather than
        ' Nothing when no element matches.
        Return Expand().Select(Function(obj) CType(obj, ProductRelation)).Where(Function(obj) Match(obj)).ToList()
        
    End Function


    ''' <summary>
    ''' The three Expand overloads forward their arguments unchanged and only retype the base
    ''' result. CType throws if the base returns anything other than a ProductRelations.
    ''' </summary>
    Public Shadows Function Expand() As ProductRelations
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand, ProductRelations)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As ProductRelations
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), ProductRelations)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As ProductRelations
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), ProductRelations)
    End Function

    Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal RelatedProductId As Long, ByVal RelationTypeCode As System.String, ByVal StartDate As System.DateTime)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal RelatedProductId As Long,ByVal RelationTypeCode As String,ByVal StartDate As Date)")
        ' Reset clears earlier criteria, so conditions from a previous Fill or query do not
        ' combine with these.
        Me.Filter.Reset()
        ' The four criteria match the schema key positions 1 to 4 (ProductId, RelatedProductId,
        ' RelationTypeCode, StartDate), so a Fill with all four normally targets one relation.
        Me.Filter.Add("ProductId", CStr(ProductId))
        Me.Filter.Add("RelatedProductId", CStr(RelatedProductId))
        Me.Filter.Add("RelationTypeCode", RelationTypeCode)
        ' CStr formats the date in the current culture and leaves out the time when it is
        ' midnight, so the filter text depends on the culture.
        Me.Filter.Add("StartDate", CStr(StartDate))
        ' The base Fill runs with the filter just built.
        Me.Fill()
    End Sub

    Public Overridable Overloads Function Add(ByVal Item As ProductInfo.ProductRelation) As System.Int32
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductRelation)")
        ' The returned index is read from Count after the add, which is the last position. For
        ' example, a collection holding two items returns 2.
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    Public Overridable Overloads Function Add() As ProductRelation
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base creates and adds the new item; the result is only cast to ProductRelation.
        Return CType(MyBase.Add(), ProductRelation)
    End Function

    Public Overridable Sub Remove(ByVal Item As ProductInfo.ProductRelation)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductRelation)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Non-empty arguments override the default schema name and item caption; empty or Nothing
    ''' falls back to _List.FullName and "Product Relation".
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim newSchema As New Milerel.API.Core.Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            newSchema.Name = strFullName
        Else
            newSchema.Name = Me._List.FullName
            
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            newSchema.ItemCaption = strItemCaption
        Else
            newSchema.ItemCaption = "Product Relation"
        End If
        ' Every property below maps a public name to a column of this table through ColumnName.
        newSchema.TableName = "PRODUCT_RELATION"
        newSchema.UsePrimarySearchGroup = True
        newSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
        
        ' These four audit properties (AddedBy, AddedOn, ChangedBy, ChangedOn) map ADDOPER/ADDDATE
        ' and MODOPER/MODDATE. Only AddedBy is marked required, and both user fields are limited
        ' to 20 characters.
        Dim AddedBy_On_Property As New Milerel.API.Core.StringValuePropertyInfo
        With AddedBy_On_Property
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
        newSchema.Add(AddedBy_On_Property)

        Dim AddedOn_On_Property As New Milerel.API.Core.DateValuePropertyInfo
        With AddedOn_On_Property
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With			
        newSchema.Add(AddedOn_On_Property)

        Dim ChangedBy_On_Property As New Milerel.API.Core.StringValuePropertyInfo
        With ChangedBy_On_Property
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
        newSchema.Add(ChangedBy_On_Property)

        Dim ChangedOn_On_Property As New Milerel.API.Core.DateValuePropertyInfo
        With ChangedOn_On_Property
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
        newSchema.Add(ChangedOn_On_Property)

        ' The ID-like Long properties share the range 0 to 999999999999, which is twelve nines.
        Dim ConcurrencyId_On_Property As New Milerel.API.Core.LongValuePropertyInfo
        With ConcurrencyId_On_Property
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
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
        newSchema.Add(ConcurrencyId_On_Property)

        Dim ExpirationDate_On_Property As New Milerel.API.Core.DateValuePropertyInfo
        With ExpirationDate_On_Property
            .Name = "ExpirationDate"
            .ColumnName = "EXPIRATION_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Valid thru"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With			
        newSchema.Add(ExpirationDate_On_Property)

        ' ProductId is key position 1. Unlike the other key parts, it is not flagged read-only on
        ' update.
        Dim ProductId_On_Property As New Milerel.API.Core.LongValuePropertyInfo
        With ProductId_On_Property
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product ID"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With			
        newSchema.Add(ProductId_On_Property)

        Dim RelatedProductId_On_Property As New Milerel.API.Core.LongValuePropertyInfo
        With RelatedProductId_On_Property
            .Name = "RelatedProductId"
            .ColumnName = "RELATED_PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Related Product ID"
            .IsValueType = True
            .IsRequired = True
            ' RelatedProductId and RelationTypeCode are key parts marked read-only on update, so
            ' changing either one means a different relation rather than an edit.
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With			
        newSchema.Add(RelatedProductId_On_Property)

        Dim StartDate_On_Property As New Milerel.API.Core.DateValuePropertyInfo
        With StartDate_On_Property
            .Name = "StartDate"
            .ColumnName = "START_DATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Valid from"
            .IsValueType = True
            .IsRequired = True
            ' Key position 4 completes the composite key, so the same product pair and type can
            ' appear again with a different StartDate.
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The default is read once, when the schema is built: the server's current date with
            ' the time removed by .Date. It is not re-read for each new item.
            .DefaultValue = [Global].App.ServerDateTime.Date
        End With			
        newSchema.Add(StartDate_On_Property)

        Dim TextId_On_Property As New Milerel.API.Core.LongValuePropertyInfo
        With TextId_On_Property
            .Name = "TextId"
            .ColumnName = "TEXT_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Text"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With			
        newSchema.Add(TextId_On_Property)

        ' A code property whose value comes from the AppCodeLookup. The two parameters narrow that
        ' lookup to subsystem ORD and type RELATION_TYPE.
        Dim RelationTypeCode_On_Property As New Milerel.API.Core.CodePropertyInfo
        With RelationTypeCode_On_Property
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
            .LookupName = "AppCodeLookup"
            .Name = "RelationTypeCode"
            .ColumnName = "RELATION_TYPE_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Relation Type"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 3
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "RELATION_TYPE", False))
        End With			
        newSchema.Add(RelationTypeCode_On_Property)

        ' Exactly one schema is built and added on each call.
        Me.Schemas.Add(newSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Shared, so callers can get item metadata without an instance. It resolves the concrete item
    ''' type, then prefers a public static PropertyDescriptors method on that type, including
    ''' inherited ones through FlattenHierarchy, and calls it with no target or arguments. When no
    ''' such method exists, it falls back to plain TypeDescriptor reflection.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim fItemType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductRelation))
        Dim propInfo As MethodInfo = fItemType.GetMethod("PropertyDescriptors", (BindingFlags.FlattenHierarchy Or (BindingFlags.Static Or BindingFlags.Public)))
        If propInfo Is Nothing Then
            Return TypeDescriptor.GetProperties(fItemType)
        Else
            Return CType(propInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function


End Class
End Namespace
