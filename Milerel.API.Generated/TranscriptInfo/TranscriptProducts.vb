' Holds a typed collection of transcript product records on top of the base business-object
' collection and describes their storage in table TRN_PRODUCT. InitializeClass sets the default
' name and namespace and resolves the list and item types through the application.
' InitializeSchema then declares the columns, with ProductId as key and an optional one-to-one
' link to a Product. Fill narrows the shared Filter to one ProductId before loading, and Find and
' FindAll search the result of Expand. Add, Remove and Expand pass to the base class and cast what
' it returns.
Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports Milerel.API.Generated.ProductInfo
Imports Milerel.API.Core

Namespace TranscriptInfo
  <Serializable, ComponentModel.Description("TranscriptProducts"), ComponentModel.Bindable(True), ComponentModel.ListBindable(True)>
  Public Class TranscriptProducts
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' A single shared logger serves every instance; all members only write debug traces through
    ''' it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit ids straight to the base collection.
    ''' </summary>
    Public Sub New(
      ByVal UserId As System.String,
      ByVal OrgId As System.String,
      ByVal OrgUnitId As System.String)
      MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Builds the collection as a named child of an existing business object.
    ''' </summary>
    Public Sub New(
      ByVal Name As System.String,
      ByVal ParentObject As Milerel.API.Core.BusinessObject)
      MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Rebuilds the collection from serialized data by handing info and context to the base.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub

    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")

      ' A name that is already set is kept; only an empty name gets the class default.
      If Me.Name.Length = 0 Then
        Me.Name = "TranscriptProducts"
      End If

      Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.TranscriptInfo

      ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever types
      ' the application maps them to, so the concrete types may differ from the declared ones.
      _List = GetType(TranscriptProducts)
      _ListType = [Global].App.GetAPITypeForInterface(_List)
      _Item = GetType(TranscriptProduct)
      _ItemType = [Global].App.GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' An index outside 0 to Count - 1 returns Nothing instead of throwing; with 3 items, indexes 3
    ''' and -1 both give Nothing.
    ''' </summary>
    Default Overloads Public ReadOnly Property Item(ByVal nIndex As Integer) As TranscriptProduct
      Get
        If nIndex >= 0 And nIndex < Me.Count Then
          Return DirectCast(MyBase.Item(nIndex), TranscriptProduct)
        Else
          Return Nothing
        End If
      End Get
    End Property

    Public Function Find(ByVal Match As Predicate(Of TranscriptProduct)) As TranscriptProduct
      _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of TranscriptProduct))")
      ' The argument is checked before Expand runs, so a missing predicate never triggers any
      ' expansion work.
      If (Match Is Nothing) Then
        Throw New ArgumentNullException("Match")
      End If

      ' The search runs over the collection returned by Expand rather than over this instance's
      ' items directly.
      Dim expPredicate = Me.Expand
      ' Returns the first item for which Match is true, or Nothing when no item matches.
      Return expPredicate.Select(Of TranscriptProduct)(Function(obj) DirectCast(obj, TranscriptProduct)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault
    End Function

    Public Function FindAll(ByVal Match As Predicate(Of TranscriptProduct)) As List(Of TranscriptProduct)
      _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of TranscriptProduct))")
      If (Match Is Nothing) Then
        Throw New ArgumentNullException("Match")
      End If

      Dim expPredicate = Me.Expand
      ' Always returns a new list, which is empty when nothing matches rather than Nothing.
      Return expPredicate.Select(Of TranscriptProduct)(Function(obj) DirectCast(obj, TranscriptProduct)).Where(Function(obj) Match.Invoke(obj)).ToList
    End Function

    ''' <summary>
    ''' Shadows the base Expand only to give a typed result; DirectCast throws InvalidCastException
    ''' if the base returns some other collection type.
    ''' </summary>
    Public Shadows Function Expand() As TranscriptProducts
      _logger.Debug(BusinessContext, "Executing Expand()")
      Return DirectCast(MyBase.Expand(), TranscriptProducts)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter) As TranscriptProducts
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
      Return DirectCast(MyBase.Expand(newFilter), TranscriptProducts)
    End Function

    ''' <summary>
    ''' The append flag is passed unchanged to the base Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As TranscriptProducts
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return DirectCast(MyBase.Expand(newFilter, append), TranscriptProducts)
    End Function

    Public Overridable Overloads Sub Fill(
      ByVal ProductId As System.Int64)
      _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long)")
      ' Reset clears earlier criteria, so the load is restricted by ProductId alone. For example,
      ' ProductId 42 leaves the single criterion ProductId = "42".
      Filter.Reset()
      Filter.Add("ProductId", CStr(ProductId))
      ' The parameterless base Fill loads records using the filter just built.
      Fill()
    End Sub

    Public Overridable Overloads Function Add(ByVal Item As TranscriptProduct) As Integer
      _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As TranscriptInfo.TranscriptProduct)")
      MyBase.Add(Item)

      ' Returns the last index after the base add; with 2 items beforehand, the result is 2.
      Return Me.Count - 1
    End Function

    Public Overridable Overloads Function Add() As TranscriptProduct
      _logger.Debug(BusinessContext, "Executing Add()")
      ' The base creates the new item, and the cast exposes it as a TranscriptProduct.
      Return DirectCast(MyBase.Add(), TranscriptProduct)
    End Function

    Public Overridable Overloads Sub Remove(ByVal Item As TranscriptProduct)
      _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As TranscriptInfo.TranscriptProduct)")
      MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Empty or Nothing arguments fall back to the list type's full name and the caption
    ''' "Transcript Product". _List must already be set by InitializeClass, because reading FullName
    ''' on Nothing would throw.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")

      Dim schema As New Schema

      If Not String.IsNullOrEmpty(strFullName) Then
        schema.Name = strFullName
      Else
        schema.Name = _List.FullName
      End If

      If Not String.IsNullOrEmpty(strItemCaption) Then
        schema.ItemCaption = strItemCaption
      Else
        schema.ItemCaption = "Transcript Product"
      End If

      schema.TableName = "TRN_PRODUCT"
      schema.UsePrimarySearchGroup = True
      schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

      ' ProductId is the required first key column, limited to 0 through 999999999999.
      Dim propProductId As New LongValuePropertyInfo
      With propProductId
        .Name = "ProductId"
        .ColumnName = "PRODUCT_ID"
        .Type = GetType(System.Int64)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Product Id"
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
      schema.Add(propProductId)

      ' OfficialTranscriptLimit and TimeLimitOnService share the same rules: required, default 0,
      ' range 0 through 99999.
      Dim propOfficialTranscriptLimit As New IntegerValuePropertyInfo
      With propOfficialTranscriptLimit
        .Name = "OfficialTranscriptLimit"
        .ColumnName = "OFFICIAL_TRANSCRIPT_LIMIT"
        .Type = GetType(System.Int32)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Official Transcript Limit"
        .IsValueType = True
        .IsRequired = True

        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COUNT_SMALL"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 99999
      End With
      schema.Add(propOfficialTranscriptLimit)

      Dim propTimeLimitOnService As New IntegerValuePropertyInfo
      With propTimeLimitOnService
        .Name = "TimeLimitOnService"
        .ColumnName = "TIME_LIMIT_ON_SERVICE"
        .Type = GetType(System.Int32)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Time Limit On Service"
        .IsValueType = True
        .IsRequired = True

        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COUNT_SMALL"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 99999
      End With
      schema.Add(propTimeLimitOnService)

      ' AddedBy and ChangedBy are audit user strings of up to 20 characters, stored without
      ' changing case.
      Dim propAddedBy As New StringValuePropertyInfo
      With propAddedBy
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
        .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
      End With
      schema.Add(propAddedBy)

      Dim propAddedOn As New DateValuePropertyInfo
      With propAddedOn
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

        ' The default is the server's date with the time part removed. It is read once when the
        ' schema is built, not each time a record is created.
        .DefaultValue = [Global].App.ServerDateTime.Date
      End With
      schema.Add(propAddedOn)

      Dim propChangedBy As New StringValuePropertyInfo
      With propChangedBy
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
        .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
      End With
      schema.Add(propChangedBy)

      ' Unlike AddedOn, ChangedOn has no default value.
      Dim propChangedOn As New DateValuePropertyInfo
      With propChangedOn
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
      schema.Add(propChangedOn)

      Dim propConcurrencyId As New LongValuePropertyInfo
      With propConcurrencyId
        .Name = "ConcurrencyId"
        .ColumnName = "CONCURRENCY_ID"
        .Type = GetType(System.Int64)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Concurrency Id"
        .IsValueType = True

        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CONCURRENCY_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        ' ConcurrencyId starts at 0 and has the same upper bound as ProductId.
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 999999999999
      End With
      schema.Add(propConcurrencyId)

      ' Links each transcript product to at most one Product, matched on ProductId. The Copy flag
      ' passes ProductId across that link.
      Dim propProduct As New ListPropertyInfo
      With propProduct
        .Name = "Product"
        .Type = GetType(Milerel.API.Generated.ProductInfo.Product)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
        .Caption = "Product"
        .IsValueType = False
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

        .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
        .Relationship.MinOccurs = 0
        .Relationship.MaxOccurs = 1
        .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
        .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
      End With
      schema.Add(propProduct)

      ' The schema takes effect only once it is added here, after all of its properties have been
      ' declared.
      Me.Schemas.Add(schema)
      _logger.Debug("Exiting InitializeSchema")
    End Sub

    Public Shared Shadows Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
      ' Descriptors come from the concrete item type the application maps TranscriptProduct to,
      ' not from the interface type itself.
      Dim GeneratedClassType = [Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.TranscriptInfo.TranscriptProduct))
      ' FlattenHierarchy lets a public static PropertyDescriptors method inherited from a base
      ' class be found.
      Dim mi As System.Reflection.MethodInfo = GeneratedClassType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
      If mi Is Nothing Then
        ' When no such method exists, the component model's descriptors for the concrete type are
        ' used instead.
        Return ComponentModel.TypeDescriptor.GetProperties(GeneratedClassType)
      Else
        Return DirectCast(mi.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
      End If
    End Function
  End Class
End Namespace
