' A strongly typed collection of ProductKeyword items built on BusinessObjectCollection and mapped
' to the PRODUCT_KEYWORD table. InitializeClass records the list and item interface types and
' resolves their concrete API types through [Global].App. InitializeSchema then describes every
' column in a Schema added to Me.Schemas, and it reads _List, so it depends on InitializeClass
' having run first. Most other members log a debug message and delegate to the base class,
' narrowing return types to ProductKeyword or ProductKeywords. Find and FindAll filter the result
' of Expand, and Fill(Long) narrows the shared Filter before loading.
Imports System
Imports System.Collections.Generic
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace ProductInfo

    <System.Serializable(), _
     System.ComponentModel.Description(“ProductKeywords”), _
     System.ComponentModel.Bindable(True), _
     System.ComponentModel.ListBindable(True)> _
    Public Class ProductKeywords
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by all instances; each member logs its entry through it, mostly
        ''' with the instance's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger
        #Region "Constructors"

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor, matching the Serializable attribute; it hands the stored
        ''' state to the base class.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")
            ' A name already set, for example through the (Name, ParentObject) constructor, is
            ' kept; the default applies only when the name is empty.
            If Me.Name.Length = 0 Then Me.Name = "ProductKeywords"
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
            ' _List and _Item hold the interface types, while _ListType and _ItemType hold
            ' whatever concrete types the application maps them to at runtime.
            _List = GetType(ProductKeywords)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            _Item = GetType(ProductKeyword)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")

        End Sub

        #End Region

        #Region "Methods"
        ''' <summary>
        ''' Shadows the base indexer so callers get ProductKeyword without casting. An out-of-range
        ''' index returns Nothing instead of throwing: with Count = 3, index 3 or -1 yields Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductKeyword
            Get
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return CType(MyBase.Item(nIndex), ProductKeyword)
                End If

                Return Nothing
            End Get
        End Property


        ''' <summary>
        ''' Rejects a null predicate before any expansion is done. It searches the collection
        ''' returned by Expand, casting each element and returning the first match, or Nothing when
        ''' none matches.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of ProductKeyword)) As ProductKeyword
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductKeyword))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim items As ProductKeywords = Expand()
            Return items.Select(Function(obj) CType(obj, ProductKeyword)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Like Find, but it collects every match into a new List; the result is empty, not
        ''' Nothing, when nothing matches, and adding to or removing from that list does not change
        ''' this collection.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of ProductKeyword)) As List(Of ProductKeyword)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductKeyword))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim items As ProductKeywords = Expand()
            Return items.Select(Function(obj) CType(obj, ProductKeyword)).Where(Function(obj) Match(obj)).ToList()
        End Function


        ''' <summary>
        ''' The three Expand overloads differ only in the arguments they pass through; each one
        ''' returns the base result typed as ProductKeywords.
        ''' </summary>
        Public Shadows Function Expand() As ProductKeywords
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As ProductKeywords
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductKeywords
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed through unchanged to the base implementation.
            Return MyBase.Expand(newFilter, append)
        End Function

        Public Overridable Overloads Sub Fill(ByVal ProductKeywordId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductKeywordId As Long)")
            ' Reset clears earlier conditions so they do not combine with the id. The filter still
            ' holds only this condition after the call, so a later parameterless Fill reuses it.
            Me.Filter.Reset()
            ' ProductKeywordId is the property declared with KeyPosition 1 in InitializeSchema, so
            ' this filters on the key.
            Me.Filter.Add("ProductKeywordId", ProductKeywordId)
            Fill()
        End Sub

        Public Overridable Shadows Function Add(ByVal Item As ProductInfo.ProductKeyword) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductKeyword)")
            MyBase.Add(Item)
            ' Returns the position of the added item as Count - 1: with 2 items before the call,
            ' Count becomes 3 and 2 is returned.
            Return Me.Count - 1
        End Function

        Public Overridable Shadows Function Add() As ProductKeyword
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base class creates the new item, and it is returned typed as ProductKeyword.
            Return MyBase.Add
        End Function
        Public Overridable Sub Remove(ByVal Item As ProductInfo.ProductKeyword)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductKeyword)")
            MyBase.Remove(Item)
        End Sub

        #End Region

        #Region "Schema"

        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim schemaInfo As New Schema
            ' Nothing and empty strings both fall back to the defaults: the list type's full name
            ' and the caption "Product Keyword".
            If Not String.IsNullOrEmpty(strFullName) Then
                schemaInfo.Name = strFullName
            Else
                ' _List is assigned in InitializeClass, so that method must have run before this
                ' one.
                schemaInfo.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schemaInfo.ItemCaption = strItemCaption
            Else
                schemaInfo.ItemCaption = "Product Keyword"
            End If
            schemaInfo.TableName = "PRODUCT_KEYWORD"
            schemaInfo.UsePrimarySearchGroup = True
            schemaInfo.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' AddedBy and ChangedBy share the USER_ID type reference and a 20-character limit; of
            ' the two, only AddedBy is marked required.
            Dim addedByInfo As New StringValuePropertyInfo()
            With addedByInfo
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
                .MaxLength = 20
            End With
            schemaInfo.Add(addedByInfo)

            ' Unlike AddedBy, AddedOn sets no IsRequired flag.
            Dim addedOnInfo As New DateValuePropertyInfo()
            With addedOnInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schemaInfo.Add(addedOnInfo)

            Dim changedByInfo As New StringValuePropertyInfo()
            With changedByInfo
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
                .MaxLength = 20
            End With
            schemaInfo.Add(changedByInfo)

            Dim changedOnInfo As New DateValuePropertyInfo()
            With changedOnInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schemaInfo.Add(changedOnInfo)

            Dim concurrencyIdInfo As New LongValuePropertyInfo()
            With concurrencyIdInfo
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
                ' Ids and the concurrency value allow 0 through 999999999999, which is twelve
                ' decimal digits.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schemaInfo.Add(concurrencyIdInfo)

            ' Keyword is required, limited to 40 characters and stored as non-Unicode varchar.
            Dim keywordInfo As New StringValuePropertyInfo()
            With keywordInfo
                .Name = "Keyword"
                .ColumnName = "KEYWORD"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Keyword"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 40
            End With
            schemaInfo.Add(keywordInfo)

            ' ProductId is required and uses the same NUMERIC_ID type reference and range as the
            ' key.
            Dim productIdInfo As New LongValuePropertyInfo()
            With productIdInfo
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schemaInfo.Add(productIdInfo)

            ' Primary key at position 1. It is auto-numbered with the number generated upfront,
            ' and IsReadOnly.OnUpdate blocks changing it once the row exists.
            Dim productKeywordIdInfo As New LongValuePropertyInfo()
            With productKeywordIdInfo
                .Name = "ProductKeywordId"
                .ColumnName = "PRODUCT_KEYWORD_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Keyword ID"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schemaInfo.Add(productKeywordIdInfo)

            ' The schema is registered only after all seven property descriptions have been added
            ' to it.
            Me.Schemas.Add(schemaInfo)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Descriptors come from the concrete item type resolved at runtime, not from the
            ' ProductKeyword interface.
            Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(ProductKeyword))
            ' FlattenHierarchy lets a public static PropertyDescriptors method inherited from a
            ' base class of the item type be found.
            Dim mi As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                ' When the item type has no such method, the properties are read through
                ' TypeDescriptor instead.
                Return TypeDescriptor.GetProperties(t)
            End If
            ' The call passes Nothing as the target because the method is static, and Nothing as
            ' the arguments, so it works only for a parameterless PropertyDescriptors method.
            Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function
        #End Region
    End Class

End Namespace
