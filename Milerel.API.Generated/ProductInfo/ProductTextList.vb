' Provides a typed collection of ProductText records stored in the PRODUCT_TEXT table, built on
' BusinessObjectCollection. InitializeClass records the list and item interface types and resolves
' each to a concrete API type through App, and InitializeSchema describes every column with its
' key, lookup and range rules. The public members wrap base-class calls and cast their results to
' ProductTextList or ProductText. Find and FindAll call the parameterless Expand before they
' filter. Fill replaces the current filter with a ProductTextId and Language pair and then loads
' through the base Fill.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.Logging

Namespace ProductInfo

   <Serializable()>
   <Description("ProductTextList")> _
   <Bindable(True)>
   <ListBindable(True)>
   Public Class ProductTextList
      Inherits BusinessObjectCollection

#Region "Public Methods"

      ''' <summary>
      ''' One shared logger serves every instance, so each method logs its entry under this class's
      ''' name.
      ''' </summary>
      Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

      Public Sub New()
         MyBase.New()
      End Sub

      ''' <summary>
      ''' Forwards the user and organisation identifiers to the base collection unchanged.
      ''' </summary>
      Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
         MyBase.New(UserId, OrgId, OrgUnitId)
      End Sub

      ''' <summary>
      ''' Creates the list as a named child of ParentObject, with the naming and ownership handled
      ''' by the base class.
      ''' </summary>
      Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
         MyBase.New(Name, ParentObject)
      End Sub

      ''' <summary>
      ''' The serializer uses this constructor when it rebuilds an instance of this Serializable
      ''' class, and all restoring is left to the base.
      ''' </summary>
      Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)

      End Sub

      ''' <summary>
      ''' Sets the default name only when Name is empty, so a name that is already set is kept.
      ''' </summary>
      Protected Overrides Sub InitializeClass()
         _logger.Debug("Entering InitializeClass()")
         If (Me.Name.Length = 0) Then Me.Name = "ProductTextList"
         Me.MilerelNamespace = NamespaceEnum.ProductInfo
         ' _List and _Item hold the interface types, and the matching _ListType and _ItemType hold
         ' the concrete types that App resolves for them. InitializeSchema falls back to
         ' _List.FullName, so that name depends on _List being set here.
         _List = GetType(ProductTextList)
         _ListType = App.GetAPITypeForInterface(_List)
         _Item = GetType(ProductText)
         _ItemType = App.GetAPITypeForInterface(_Item)
         _logger.Debug("Exiting InitializeClass()")
      End Sub

#End Region

#Region "Public Properties"

      ''' <summary>
      '''   Gets the item at the specified index.
      ''' </summary>
      ''' <param name="nIndex">The index.</param>
      ''' <value></value>
      ''' <returns>ProductText.</returns>
      ''' <remarks>
      ''' </remarks>
      Public Default ReadOnly Property Item(ByVal nIndex As Integer) As ProductText
         Get
            ' An index outside 0 to Count-1 returns Nothing rather than throwing. For example,
            ' with Count = 3, index 3 or -1 yields Nothing. Both comparisons are evaluated because
            ' And does not short-circuit, but neither can fail.
            If nIndex >= 0 And nIndex < Me.Count Then
               Return DirectCast(MyBase.Item(nIndex), ProductText)
            Else
               Return Nothing
            End If
         End Get
      End Property

#End Region

#Region "Public Methods"

      ''' <summary>
      ''' Search all items within the list, returning the first item that matches specified conditions.
      ''' </summary>
      ''' <param name="Match"></param>
      ''' <returns></returns>
      ''' <remarks>
      '''   This method does NOT fetch items from the database. It only searches the current
      '''   list of items that may have been previously loaded.
      ''' </remarks>
      Public Function Find(ByVal Match As Predicate(Of ProductText)) As ProductText
         _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductText))")
         ' The null check runs before Expand, so a missing predicate triggers no expansion.
         If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
         Dim list = Expand()
         ' Each item is cast with DirectCast, so an item that is not a ProductText throws
         ' InvalidCastException. FirstOrDefault returns Nothing when the list is empty or nothing
         ' matches.
         Return list.Select(Function(obj) DirectCast(obj, ProductText)).Where(Function(obj) Match(obj)).FirstOrDefault()
      End Function

      ''' <summary>
      ''' Search all items within the list, returning all items that match specified conditions.
      ''' </summary>
      ''' <param name="Match"></param>
      ''' <returns></returns>
      ''' <remarks>
      '''   This method does NOT fetch items from the database. It only searches the current
      '''   list of items that may have been previously loaded.
      ''' </remarks>
      Public Function FindAll(ByVal Match As Predicate(Of ProductText)) As List(Of ProductText)
         _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductText))")
         If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
         Dim list = Expand()
         ' ToList builds a new list that is empty when nothing matches, so adding to or removing
         ' from it does not change this collection.
         Return list.Select(Function(obj) DirectCast(obj, ProductText)).Where(Function(obj) Match(obj)).ToList()
      End Function
      ''' <summary>
      '''   Inflates the Entire collection, removes any existing data filters.
      ''' </summary>
      ''' <remarks>
      ''' </remarks>
      Public Shadows Function Expand() As ProductTextList
         ' Shadows hides the base Expand, and the cast assumes that the base returns a
         ' ProductTextList.
         _logger.Debug(Me.BusinessContext, "Executing Expand()")
         Return DirectCast(MyBase.Expand, ProductTextList)
      End Function

      ''' <summary>
      '''   Inflates the collection.
      ''' </summary>
      ''' <param name="newFilter">new filter to be applied</param>
      ''' <remarks>
      '''   This operation removes any existing data filters if more than
      '''   one filter exists in the collection.  Ths operation also
      '''   clears the existing collection
      ''' </remarks>
      Public Shadows Function Expand(ByVal newFilter As Filter) As ProductTextList
         ' Passes newFilter straight to the base overload and only narrows the return type.
         _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
         Return DirectCast(MyBase.Expand(newFilter), ProductTextList)
      End Function

      ''' <summary>
      '''   Inflates the collection.
      ''' </summary>
      ''' <param name="newFilter">new filter to be applied</param>
      ''' <param name="append">Specifies if the existing filter
      '''   is to be appended.  If True the new filter is
      '''   appended.  If False the new filter replaces
      '''   the current filter.</param>
      ''' <remarks>
      '''   This operation removes any existing data filters if more than
      '''   one filter exists in the collection. The collection is also cleared.
      ''' </remarks>
      Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductTextList
         ' append decides whether newFilter joins the current filter or replaces it, and the base
         ' class applies that choice.
         _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
         Return DirectCast(MyBase.Expand(newFilter, append), ProductTextList)
      End Function

      ''' <summary>
      '''   Resets the filter and fills the collection with the
      '''   product text of the given id and language.
      ''' </summary>
      ''' <remarks>
      ''' </remarks>
      Public Overridable Overloads Sub Fill(ByVal ProductTextId As Long, ByVal Language As String)
         ' Reset runs first, so conditions left from earlier calls cannot narrow the load. CStr
         ' turns an id such as 42 into "42" because filter values are added as strings. The two
         ' conditions match the key columns defined in InitializeSchema, so at most one row should
         ' match.
         _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductTextId As Long,ByVal Language As String)")
         Me.Filter.Reset()
         Me.Filter.Add("ProductTextId", CStr(ProductTextId))
         Me.Filter.Add("Language", Language)
         Me.Fill()
      End Sub

      ''' <summary>
      '''   Adds the specified Item to the collection.
      ''' </summary>
      ''' <remarks>
      ''' </remarks>
      Public Overridable Overloads Function Add(ByVal Item As ProductText) As Integer
         ' The returned index is Count - 1 after the base Add, which assumes the base appends at
         ' the end. For example, a list of 4 becomes 5 and the call returns 4.
         _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductText)")
         MyBase.Add(Item)
         Return Me.Count - 1
      End Function

      ''' <summary>
      '''   Creates a new Item.
      ''' </summary>
      ''' <remarks>
      ''' </remarks>
      Public Overridable Overloads Function Add() As ProductText
         _logger.Debug(Me.BusinessContext, "Executing Add()")
         ' The base class creates the new item, and the cast gives callers the typed ProductText.
         Return DirectCast(MyBase.Add(), ProductText)
      End Function

      ''' <summary>
      '''   Removes the Item from the collection
      ''' </summary>
      ''' <param name="Item"></param>
      ''' <remarks>
      ''' </remarks>
      Public Overridable Overloads Sub Remove(ByVal Item As ProductText)
         ' Passes the item to the base Remove, and any removal logic is left to the base class.
         _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductText)")
         MyBase.Remove(Item)
      End Sub

#End Region

#Region "Private Methods"


      ''' <summary>
      ''' Builds the table and column metadata for this list. Non-empty strFullName and
      ''' strItemCaption override the defaults, and an empty or missing argument falls back to
      ''' _List.FullName and "Product Text".
      ''' </summary>
      Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
         _logger.Debug("Entering InitializeSchema")
         Dim schemaInfo As Milerel.API.Core.Schema = New Milerel.API.Core.Schema
         If Not String.IsNullOrEmpty(strFullName) Then
            schemaInfo.Name = strFullName
         Else
            schemaInfo.Name = _List.FullName
         End If
         If Not String.IsNullOrEmpty(strItemCaption) Then
            schemaInfo.ItemCaption = strItemCaption
         Else
            schemaInfo.ItemCaption = "Product Text"
         End If
         ' Maps the list to the PRODUCT_TEXT table as a plain table and turns on the primary
         ' search group.
         schemaInfo.TableName = "PRODUCT_TEXT"
         schemaInfo.UsePrimarySearchGroup = True
         schemaInfo.DatabaseObjectType = DatabaseObjectTypeEnum.Table



         ' AddedBy is required, holds at most 20 characters and shares the USER_ID type reference
         ' with ChangedBy.
         Dim addedByInfo As New StringValuePropertyInfo
         With addedByInfo
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 20
         End With
         schemaInfo.Add(addedByInfo)

         ' AddedOn, unlike AddedBy, is not marked required.
         Dim addedOnInfo As New DateValuePropertyInfo
         With addedOnInfo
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
         schemaInfo.Add(addedOnInfo)

         ' ChangedBy mirrors AddedBy on MODOPER, but it is not marked required.
         Dim changedByInfo As New StringValuePropertyInfo
         With changedByInfo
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
         schemaInfo.Add(changedByInfo)

         Dim changedOnInfo As New DateValuePropertyInfo
         With changedOnInfo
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
         schemaInfo.Add(changedOnInfo)

         ' ConcurrencyId ranges from 0 to 999999999999, the twelve-digit limit shared by every
         ' Long column here.
         Dim concurrencyIdInfo As New LongValuePropertyInfo
         With concurrencyIdInfo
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
         schemaInfo.Add(concurrencyIdInfo)

         ' ProductId is required and read-only on update, so a text row cannot move to another
         ' product once saved.
         Dim productIdInfo As New LongValuePropertyInfo
         With productIdInfo
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product ID"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
         End With
         schemaInfo.Add(productIdInfo)

         ' ProductTextId is the first key column. It is auto-numbered and its number is generated
         ' upfront, which sets it apart from every other column here, where
         ' IsNumberGeneratedUpfront is False or left unset.
         Dim productTextIdInfo As New LongValuePropertyInfo
         With productTextIdInfo
            .Name = "ProductTextId"
            .ColumnName = "PRODUCT_TEXT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Text ID"
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
         End With
         schemaInfo.Add(productTextIdInfo)

         ' Text is required and sets no MaxLength, unlike the 20-character user columns.
         Dim textInfo As New StringValuePropertyInfo
         With textInfo
            .Name = "Text"
            .ColumnName = "TEXT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Text"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
         End With
         schemaInfo.Add(textInfo)

         ' Language is the second key column and is validated against AppLanguageLookup. With
         ' ProductTextId it forms the key that Fill filters on.
         Dim languageInfo As New CodePropertyInfo
         With languageInfo
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Lookup
            .LookupName = "AppLanguageLookup"
            .Name = "Language"
            .ColumnName = "LANGUAGE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Language"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 2
            .Unicode = False
            .TypeRef = "LANGUAGE_CODE"
            .AccessModifier = AccessModifiers.Public
         End With
         schemaInfo.Add(languageInfo)

         ' TextTypeCode values come from AppCodeLookup and are narrowed by two parameters,
         ' Subsystem "ORD" and Type "TEXT_TYPE". This column and Language are both read-only on
         ' update.
         Dim textTypeCodeInfo As New CodePropertyInfo
         With textTypeCodeInfo
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Lookup
            .LookupName = "AppCodeLookup"
            .Name = "TextTypeCode"
            .ColumnName = "TEXT_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Text Type"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
            .Parameters.Add(New CodeParameter("Type", "TEXT_TYPE", False))
         End With
         schemaInfo.Add(textTypeCodeInfo)

         ' The finished schema is stored only once this call adds it to Schemas, so columns added
         ' to schemaInfo after this line would be lost.
         Schemas.Add(schemaInfo)
         _logger.Debug("Exiting InitializeSchema")
      End Sub

      ''' <summary>
      ''' Looks for a public static PropertyDescriptors method on the concrete ProductText type, and
      ''' FlattenHierarchy lets an inherited static method match. When none exists, the descriptors
      ''' come from TypeDescriptor.GetProperties for that type.
      ''' </summary>
      Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
         Dim apiType As Type = App.GetAPITypeForInterface(GetType(ProductText))
         Dim MI As MethodInfo = apiType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
         If MI Is Nothing Then Return TypeDescriptor.GetProperties(apiType)
         ' Invoke receives Nothing as its target because the method is static, and Nothing as its
         ' arguments because it takes none. The result is cast, so any other return type throws.
         Return DirectCast(MI.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
      End Function

#End Region

   End Class
End Namespace
