' Defines a typed collection of OrderExhibitionBoothProduct items on top of
' BusinessObjectCollection, narrowing the base class's untyped members to that item type through
' casts. InitializeClass records the list and item types and resolves their concrete API types
' through App.GetAPITypeForInterface. InitializeSchema then builds a Schema that maps each item
' property to a column of the ORDER_XBT_BOOTH_PRODUCT table and registers it in Schemas. Find and
' FindAll run a caller predicate over the collection returned by Expand, and Fill(Long) loads rows
' for one key by rewriting the shared Filter. PropertyDescriptors exposes the item properties for
' data binding, and debug entries go to one shared class logger.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.Runtime.Serialization

Namespace OrderInfo

     ''' <summary>
     ''' Serializable lets instances take part in runtime serialization, and the Bindable and
     ''' ListBindable attributes mark the collection as usable as a bound list source in
     ''' component-model data binding.
     ''' </summary>
     <Serializable()> _
     <System.ComponentModel.Description("OrderExhibitionBoothProducts")> _
     <System.ComponentModel.Bindable(True)> _
     <System.ComponentModel.ListBindable(True)> _
     Public Class OrderExhibitionBoothProducts
          Inherits Milerel.API.Core.BusinessObjectCollection
          ''' <summary>
          ''' Shared and ReadOnly, so every instance of the collection writes to the same logger,
          ''' created once when the class is first used.
          ''' </summary>
          Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

          ''' <summary>
          ''' Each constructor only forwards its arguments to the matching BusinessObjectCollection
          ''' constructor; any setup, such as InitializeClass, is left to the base class.
          ''' </summary>
          Public Sub New()
               MyBase.New()
          End Sub

          Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
               MyBase.New(UserId, OrgId, OrgUnitId)
          End Sub

          ''' <summary>
          ''' Used when the collection belongs to another business object, with Name identifying it
          ''' under ParentObject.
          ''' </summary>
          Public Sub New(ByVal Name As String, _
                         ByVal ParentObject As Milerel.API.Core.BusinessObject)
               MyBase.New(Name, ParentObject)
          End Sub

          ''' <summary>
          ''' This signature is the form the runtime serializer calls when rebuilding an
          ''' ISerializable object, so it must stay in place for deserialization to keep working.
          ''' </summary>
          Public Sub New(info As SerializationInfo, context As StreamingContext)
               MyBase.New(info, context)
          End Sub

#Region " Initialization "

          ''' <summary>
          ''' Sets the identity fields that later members depend on: InitializeSchema reads
          ''' _List.FullName, so this must run before a schema is built without an explicit name.
          ''' </summary>
          Protected Overrides Sub InitializeClass()
               _logger.Debug("Entering InitializeClass()")

               ' A name supplied through a constructor is kept; only an empty name falls back to
               ' the class name.
               If Name.Length = 0 Then Name = "OrderExhibitionBoothProducts"

               MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo

               ' The declared types go into _List and _Item, while the types returned by
               ' App.GetAPITypeForInterface go into _ListType and _ItemType, which may differ from
               ' the declared ones.
               _List = GetType(OrderExhibitionBoothProducts)
               _ListType = App.GetAPITypeForInterface(_List)

               _Item = GetType(OrderExhibitionBoothProduct)
               _ItemType = App.GetAPITypeForInterface(_Item)

               _logger.Debug("Exiting InitializeClass()")
          End Sub

#End Region

          ''' <summary>
          ''' Shadows the base indexer with a typed one; an index outside 0 to Count - 1 returns
          ''' Nothing rather than throwing, so with 3 items both -1 and 3 yield Nothing and callers
          ''' must check the result.
          ''' </summary>
          Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderExhibitionBoothProduct
               Get
                    If nIndex >= 0 And nIndex < Count Then
                         Return CType(MyBase.Item(nIndex), OrderExhibitionBoothProduct)
                    Else
                         Return Nothing
                    End If
               End Get
          End Property

          ''' <summary>
          ''' Returns the first item of the expanded collection that satisfies Match, or Nothing
          ''' when no item does; a null predicate is rejected before any expansion happens.
          ''' </summary>
          Public Function Find(ByVal Match As Predicate(Of OrderExhibitionBoothProduct)) As OrderExhibitionBoothProduct
               _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderExhibitionBoothProduct))")
               If Match Is Nothing Then
                    Throw New ArgumentNullException("Match")
               End If

               ' The search runs over the collection returned by Expand rather than over the
               ' current contents directly, and each element is cast to the item type before the
               ' predicate sees it.
               Return Expand().Select(Of OrderExhibitionBoothProduct)(Function(obj) CType(obj, OrderExhibitionBoothProduct)).Where(Function(obj) Match(obj)).FirstOrDefault()
          End Function

          ''' <summary>
          ''' Same search as Find, but collects every match into a new List, which is empty rather
          ''' than Nothing when nothing matches.
          ''' </summary>
          Public Function FindAll(ByVal Match As Predicate(Of OrderExhibitionBoothProduct)) As System.Collections.Generic.List(Of OrderExhibitionBoothProduct)
               _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderExhibitionBoothProduct))")
               If Match Is Nothing Then
                    Throw New ArgumentNullException("Match")
               End If

               Return Expand().Select(Of OrderExhibitionBoothProduct)(Function(obj) CType(obj, OrderExhibitionBoothProduct)).Where(Function(obj) Match(obj)).ToList()
          End Function

          ''' <summary>
          ''' The three Expand overloads shadow the base versions only to cast the result back to
          ''' this collection type, so callers can keep using the typed members.
          ''' </summary>
          Public Shadows Function Expand() As OrderExhibitionBoothProducts
               _logger.Debug(BusinessContext, "Executing Expand()")
               Return CType(MyBase.Expand, OrderExhibitionBoothProducts)
          End Function

          Public Shadows Function Expand(newFilter As Milerel.API.Core.Filter) As OrderExhibitionBoothProducts
               _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
               Return CType(MyBase.Expand(newFilter), OrderExhibitionBoothProducts)
          End Function

          ''' <summary>
          ''' The append flag is passed through unchanged, so its effect on existing items is
          ''' whatever the base Expand(Filter, Boolean) does.
          ''' </summary>
          Public Shadows Function Expand(newFilter As Milerel.API.Core.Filter, append As Boolean) As OrderExhibitionBoothProducts
               _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
               Return CType(MyBase.Expand(newFilter, append), OrderExhibitionBoothProducts)
          End Function

          ''' <summary>
          ''' Loads the collection for a single key value by replacing the current filter and then
          ''' calling the parameterless Fill.
          ''' </summary>
          Public Overridable Overloads Sub Fill(ByVal OrderExhibitionBoothProductId As Long)
               _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderExhibitionBoothProductId As Long)")

               ' Reset comes first, so any filter conditions set earlier are discarded and only
               ' the key condition below applies.
               Filter.Reset()
               ' The filter takes the value as a string, so a key of 42 is added as "42" against
               ' the property name OrderExhibitionBoothProductId defined in the schema.
               Filter.Add("OrderExhibitionBoothProductId", CStr(OrderExhibitionBoothProductId))
               Fill()
          End Sub

          ''' <summary>
          ''' The returned value is Count - 1 read after the base Add, that is, the index of the
          ''' last item; with 2 items before the call it returns 2.
          ''' </summary>
          Public Overridable Overloads Function Add(ByVal Item As OrderExhibitionBoothProduct) As Integer
               _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderExhibitionBoothProduct)")

               MyBase.Add(Item)
               Return Me.Count - 1
          End Function

          ''' <summary>
          ''' Lets the base collection create the new item, then casts it to
          ''' OrderExhibitionBoothProduct for the caller.
          ''' </summary>
          Public Overridable Overloads Function Add() As OrderExhibitionBoothProduct
               _logger.Debug(BusinessContext, "Executing Add()")

               Return CType(MyBase.Add(), OrderExhibitionBoothProduct)
          End Function

          Public Overridable Overloads Sub Remove(ByVal Item As OrderExhibitionBoothProduct)
               _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderExhibitionBoothProduct)")

               MyBase.Remove(Item)
          End Sub

          ''' <summary>
          ''' Builds the table mapping for the item type; the optional arguments override the schema
          ''' name and item caption, and an empty or null argument falls back to _List.FullName and
          ''' the fixed caption.
          ''' </summary>
          Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
               _logger.Debug("Entering InitializeSchema")

               Dim schema As Milerel.API.Core.Schema
               schema = New Milerel.API.Core.Schema()

               If Not String.IsNullOrEmpty(strFullName) Then
                    schema.Name = strFullName
               Else
                    schema.Name = _List.FullName
               End If

               If Not String.IsNullOrEmpty(strItemCaption) Then
                    schema.ItemCaption = strItemCaption
               Else
                    schema.ItemCaption = "Order Exhibition Booth Product"
               End If

               ' Items map to rows of this table as a plain table object, and every property added
               ' below names one of its columns.
               schema.TableName = "ORDER_XBT_BOOTH_PRODUCT"
               schema.UsePrimarySearchGroup = True
               schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

               ' The four audit properties come first: who added and when, who modified and when;
               ' only AddedBy is marked required, and both user fields are limited to 20
               ' characters.
               Dim propStrAdded As StringValuePropertyInfo
               propStrAdded = New StringValuePropertyInfo()
               With propStrAdded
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
               schema.Add(propStrAdded)

               Dim propDtAdded As DateValuePropertyInfo
               propDtAdded = New DateValuePropertyInfo()
               With propDtAdded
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
               schema.Add(propDtAdded)

               Dim propStrChanged As StringValuePropertyInfo
               propStrChanged = New StringValuePropertyInfo()
               With propStrChanged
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
                    ' ChangedBy sets an explicit minimum length of 0, so an empty value stays
                    ' within its length range.
                    .MinLength = 0
                    .MaxLength = 20
               End With
               schema.Add(propStrChanged)

               Dim propDtChanged As DateValuePropertyInfo
               propDtChanged = New DateValuePropertyInfo()
               With propDtChanged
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
               schema.Add(propDtChanged)

               ' ConcurrencyId is required, starts at 0 and must stay within plus or minus
               ' 999999999999, so a value of 1000000000000 is out of range.
               Dim propLngConcurrencyId As LongValuePropertyInfo
               propLngConcurrencyId = New LongValuePropertyInfo()
               With propLngConcurrencyId
                    .Name = "ConcurrencyId"
                    .ColumnName = "CONCURRENCY_ID"
                    .Type = GetType(Long)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Concurrency ID"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CONCURRENCY_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .DefaultValue = 0
                    .MinValue = -999999999999
                    .MaxValue = 999999999999
               End With
               schema.Add(propLngConcurrencyId)

               ' The property is named CustomerProductId but maps to CUS_PRODUCT_ID; it is
               ' optional and limited to 0 through 999999999999.
               Dim propLngProductId As LongValuePropertyInfo
               propLngProductId = New LongValuePropertyInfo()
               With propLngProductId
                    .Name = "CustomerProductId"
                    .ColumnName = "CUS_PRODUCT_ID"
                    .Type = GetType(Long)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Cus Product ID"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "NUMERIC_ID"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinValue = 0
                    .MaxValue = 999999999999
               End With
               schema.Add(propLngProductId)

               ' Holds up to 2000 characters, the largest text field in this schema, and is
               ' optional.
               Dim propStrDirectoryDescription As StringValuePropertyInfo
               propStrDirectoryDescription = New StringValuePropertyInfo()
               With propStrDirectoryDescription
                    .Name = "DirectoryDescription"
                    .ColumnName = "DIRECTORY_DESCRIPTION"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Directory Description"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "COMMENTS_LONG"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 2000
               End With
               schema.Add(propStrDirectoryDescription)

               ' The only property with a KeyPosition, making it the single-column primary key; it
               ' is auto-numbered but not generated upfront, and Fill(Long) filters on this
               ' property name.
               Dim OrderExhibitionBoothProductId As LongValuePropertyInfo
               OrderExhibitionBoothProductId = New LongValuePropertyInfo()
               With OrderExhibitionBoothProductId
                    .Name = "OrderExhibitionBoothProductId"
                    .ColumnName = "ORDER_XBT_BOOTH_PRODUCT_ID"
                    .Type = GetType(Long)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Booth Product ID"
                    .IsAutoNumbered = True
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
               schema.Add(OrderExhibitionBoothProductId)

               ' The order line is a required integer limited to -999 through 999, so 1000 falls
               ' outside the allowed range.
               Dim propIntOrderLineNumber As IntegerValuePropertyInfo
               propIntOrderLineNumber = New IntegerValuePropertyInfo()
               With propIntOrderLineNumber
                    .Name = "OrderLineNumber"
                    .ColumnName = "ORDER_LINE_NO"
                    .Type = GetType(Integer)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Line"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "numeric"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MinValue = -999
                    .MaxValue = 999
               End With
               schema.Add(propIntOrderLineNumber)

               ' OrderNumber is required and capped at 10 characters; together with
               ' OrderLineNumber it ties each booth product to an order line.
               Dim propStrOrderNumber As StringValuePropertyInfo
               propStrOrderNumber = New StringValuePropertyInfo()
               With propStrOrderNumber
                    .Name = "OrderNumber"
                    .ColumnName = "ORDER_NO"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Order Number"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "ORDER_NO"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 10
               End With
               schema.Add(propStrOrderNumber)

               ' The brand name is optional free text of up to 200 characters.
               Dim propStrBrandName As StringValuePropertyInfo
               propStrBrandName = New StringValuePropertyInfo()
               With propStrBrandName
                    .Name = "ProductBrandName"
                    .ColumnName = "PRODUCT_BRAND_NAME"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Brand Name"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "varchar"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 200
               End With
               schema.Add(propStrBrandName)

               ' The category code is required while the subcode below is optional; both are
               ' capped at 24 characters and share the CODE_CODE type reference.
               Dim propStrProductCategoryCode As StringValuePropertyInfo
               propStrProductCategoryCode = New StringValuePropertyInfo()
               With propStrProductCategoryCode
                    .Name = "ProductCategoryCode"
                    .ColumnName = "PRODUCT_CATEGORY_CODE"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Product Category"
                    .IsValueType = True
                    .IsRequired = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CODE_CODE"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 24
               End With
               schema.Add(propStrProductCategoryCode)

               Dim propStrProductCategorySubcode As StringValuePropertyInfo
               propStrProductCategorySubcode = New StringValuePropertyInfo()
               With propStrProductCategorySubcode
                    .Name = "ProductCategorySubcode"
                    .ColumnName = "PRODUCT_CATEGORY_SUBCODE"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Sub-Category"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CODE_CODE"
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                    .MaxLength = 24
               End With
               schema.Add(propStrProductCategorySubcode)

               ' The schema has no effect until it is added to Schemas, so all properties must be
               ' added before this call.
               Schemas.Add(schema)
               _logger.Debug("Exiting InitializeSchema")

          End Sub

          ''' <summary>
          ''' Shared, so property descriptors can be obtained without an instance, for example by a
          ''' binding designer that only knows the list type.
          ''' </summary>
          Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
               ' Resolves the concrete API type behind the item type and looks for a public static
               ' PropertyDescriptors method on it, including ones declared on its base classes
               ' because of FlattenHierarchy.
               Dim staticType As Type = App.GetAPITypeForInterface(GetType(OrderExhibitionBoothProduct))
               Dim methInfo As System.Reflection.MethodInfo = staticType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
               ' When the item type offers no such method, the descriptors come from standard
               ' component-model reflection over the concrete type.
               If methInfo Is Nothing Then
                    Return System.ComponentModel.TypeDescriptor.GetProperties(staticType)
               Else
                    ' The static method is invoked with no target and no arguments, and its result
                    ' is cast to PropertyDescriptorCollection.
                    Return CType(methInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
               End If
          End Function

     End Class

End Namespace
