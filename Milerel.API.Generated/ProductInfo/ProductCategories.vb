' Holds a typed collection of ProductCategory business objects on top of BusinessObjectCollection,
' which supplies the storage, filtering, expansion and loading. InitializeClass records the
' declared list and item types and the API types that App.GetAPITypeForInterface resolves for
' them. InitializeSchema reads _List from that step and describes how each item property maps onto
' a column of the PRODUCT_CATEGORY table. The Item, Add, Remove and Expand members pass their
' calls to the base class and cast the results to ProductCategory. Find and FindAll apply a
' predicate to the expanded collection, and Fill(id) replaces the filter before it loads.
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Namespace ProductInfo
    <Serializable()> _
    <Description("ProductCategories")> _
    <Bindable(True)> _
    <ComponentModel.ListBindable(True)> _
    Public Class ProductCategories
        Inherits Milerel.API.Core.BusinessObjectCollection
    
        ''' <summary>
        ''' Shared by every instance of the class, so all collections write to one logger.
        ''' </summary>
        private shared readonly _logger As Logger =  LogManager.GetCurrentClassLogger
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        
        ''' <summary>
        ''' Forwards a caller-supplied name, which InitializeClass keeps when it is non-empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.new(Name, ParentObject)
        End Sub
        
        ''' <summary>
        ''' Deserialization constructor that passes the serialized state to the base type's matching
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' The default name is set only when the name is empty, so a name given through the
            ' constructor survives.
            If Me.Name.Length = 0 Then
                Me.Name = "ProductCategories"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
            Me._List = GetType(ProductCategories)
            ' Stores the declared interface type and its resolved API type side by side, for both
            ' the list and the item. Each pair is passed through App.GetAPITypeForInterface.
            Me._ListType = App.GetAPITypeForInterface(Me._List)
            Me._Item = GetType(ProductCategory)
            Me._ItemType = App.GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        
        ''' <summary>
        ''' An out-of-range index returns Nothing instead of throwing. With three items, both -1 and
        ''' 3 return Nothing, and 0 to 2 return the cast item.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ProductCategory
            Get
                If ((nIndex >= 0)  _
                            And (nIndex < Me.Count)) Then
                    Return CType(MyBase.Item(nIndex),ProductCategory)
                End If
                Return Nothing
            End Get
        End Property
        
        Public Overloads Function Find( ByVal Match As Predicate(Of ProductCategory) ) As ProductCategory
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductCategory))")
            ' A null predicate fails at once, before any expansion takes place.
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            ' Searches the collection that Expand returns, not Me directly, and casts each element
            ' with CType. An element that is not a ProductCategory would raise
            ' InvalidCastException. FirstOrDefault returns Nothing when no element matches.
            With Me.Expand()
                Return .Select(Of ProductCategory)(Function(obj as BusinessObject) ctype(obj,ProductCategory)).Where(function(obj as ProductCategory) Match(obj)).FirstOrDefault
            End With
        End Function
        
        Public Overloads Function FindAll( ByVal Match As Predicate(Of ProductCategory) ) As System.Collections.Generic.List(Of ProductCategory)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductCategory))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            With Me.Expand()
                ' Builds a new List with ToList, which is empty when nothing matches. Adding to it
                ' or removing from it leaves the collection unchanged.
                Return .Select(Of ProductCategory)(Function(obj as BusinessObject) ctype(obj,ProductCategory)).Where(function(obj as ProductCategory) Match(obj)).ToList
            End With
        End Function
        
        ''' <summary>
        ''' Each Expand overload calls the matching base overload and only narrows the return type
        ''' by a cast.
        ''' </summary>
        Public Overloads Function [Expand]() As ProductCategories
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand,ProductCategories)
        End Function
        
        Public Overloads Function [Expand]( ByVal newFilter As Filter) As ProductCategories
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter),ProductCategories)
        End Function
        
        ''' <summary>
        ''' The append flag is passed unchanged to the base Expand together with the filter.
        ''' </summary>
        Public Overloads Function [Expand]( ByVal newFilter As Filter,  ByVal append As Boolean) As ProductCategories
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter,append),ProductCategories)
        End Function
        
        Public Overridable Overloads Sub Fill( ByVal ProductCategoryId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductCategoryId As Long)")
            ' Resets the filter first, so conditions set earlier are not kept alongside the id
            ' condition. The id is then added as a string, so 42 becomes "42", and the
            ' parameterless Fill loads using that filter.
            Me.Filter.Reset
            Me.Filter.Add("ProductCategoryId", CStr(ProductCategoryId))
            Me.Fill
        End Sub
        
        Public Overridable Overloads Function Add( ByVal Item As ProductCategory) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductCategory)")
            ' The returned index is computed as Count - 1 after the base Add. Adding to a 3-item
            ' collection makes Count 4 and returns 3, which is the item's position when the base
            ' Add appends at the end.
            MyBase.Add(Item)
            Return (Me.Count - 1)
        End Function
        
        Public Overloads Overridable Function [Add]() As ProductCategory
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The parameterless Add returns the item the base class creates, cast to
            ' ProductCategory.
            Return CType(MyBase.Add,ProductCategory)
        End Function
        
        Public Overridable Overloads Sub Remove( ByVal Item As ProductCategory)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductCategory)")
            MyBase.Remove(Item)
        End Sub
        
        ''' <summary>
        ''' Both optional arguments override defaults only when non-empty. An empty or Nothing name
        ''' falls back to _List.FullName, which is set in InitializeClass, and an empty caption
        ''' falls back to "Product Category".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional  ByVal strFullName As String = "",Optional  ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim schema As Schema = New Schema
            If Not (String.IsNullOrEmpty(strFullName)) Then
                schema.Name = strFullName
            Else
                schema.Name = _List.FullName
            End If
            If Not (String.IsNullOrEmpty(strItemCaption)) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Product Category"
            End If
            schema.TableName = "PRODUCT_CATEGORY"
            ' Every property below is added to this one schema, which is registered on the
            ' collection at the end.
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' Each property info maps a property Name to its ColumnName, with TypeRef naming the
            ' domain type and MaxLength or MinValue/MaxValue giving limits. AddedBy is required
            ' and limited to 20 characters.
            Dim propInfo As StringValuePropertyInfo = New StringValuePropertyInfo
            With propInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = true
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            schema.Add(propInfo)
            ' AddedOn, ChangedBy and ChangedOn follow the same pattern. Of these, only ChangedBy
            ' is limited to 20 characters, and none is marked required.
            Dim propInfo_1 As DateValuePropertyInfo = New DateValuePropertyInfo
            With propInfo_1
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(propInfo_1)
            Dim propInfo_2 As StringValuePropertyInfo = New StringValuePropertyInfo
            With propInfo_2
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            schema.Add(propInfo_2)
            Dim propInfo_3 As DateValuePropertyInfo = New DateValuePropertyInfo
            With propInfo_3
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(propInfo_3)
            ' ConcurrencyId is a long constrained to the range 0 to 999999999999.
            Dim propInfo_4 As LongValuePropertyInfo = New LongValuePropertyInfo
            With propInfo_4
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schema.Add(propInfo_4)
            Dim propInfo_5 As LongValuePropertyInfo = New LongValuePropertyInfo
            ' ProductCategoryId is the first key column, at KeyPosition 1. It is auto-numbered
            ' with the number generated upfront, required, and read-only on update, so its value
            ' is fixed once created. Fill(id) filters on this property name.
            With propInfo_5
                .Name = "ProductCategoryId"
                .ColumnName = "PRODUCT_CATEGORY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Category ID"
                .IsAutoNumbered = True
                .IsValueType = true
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
            schema.Add(propInfo_5)
            ' ProductId is required and uses the same numeric range as the key. ResourceId is
            ' optional and has no range set.
            Dim propInfo_6 As LongValuePropertyInfo = New LongValuePropertyInfo
            With propInfo_6
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = true
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            schema.Add(propInfo_6)
            Dim propInfo_7 As LongValuePropertyInfo = New LongValuePropertyInfo
            With propInfo_7
                .Name = "ResourceId"
                .ColumnName = "RESOURCE_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Resource Id"
                .IsValueType = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(propInfo_7)
            ' Category is a code property. Its values come from the app-defined AppCodeLookup,
            ' scoped by the Subsystem "ORD" and Type "PRODUCT_CATEGORY" parameters. Like the key,
            ' it is required and read-only on update.
            Dim propInfo_8 As CodePropertyInfo = New CodePropertyInfo
            With propInfo_8
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppDefined
                .LookupName = "AppCodeLookup"
                .Name = "Category"
                .ColumnName = "CATEGORY"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Category"
                .IsValueType = true
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ORD", false))
                .Parameters.Add(New CodeParameter("Type", "PRODUCT_CATEGORY", false))
            End With
            schema.Add(propInfo_8)
            ' ImageURL is the only property in this schema without a ColumnName, TypeRef, Unicode
            ' or IsNumberGeneratedUpfront setting.
            Dim propInfo_9 As StringValuePropertyInfo = New StringValuePropertyInfo
            With propInfo_9
                .Name = "ImageURL"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Image URL"
                .IsValueType = true
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(propInfo_9)
            ' Registers the finished schema on the collection's Schemas.
            Me.Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        
        ''' <summary>
        ''' Resolves the API type for ProductCategory and looks for a public static
        ''' PropertyDescriptors method on it. FlattenHierarchy means an inherited static method also
        ''' counts. When the method is found, it is invoked with no instance and no arguments.
        ''' Otherwise the descriptors come from TypeDescriptor.GetProperties on the resolved type.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim _apiType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductCategory))
            Dim getMetadata As System.Reflection.MethodInfo = _apiType.GetMethod("PropertyDescriptors", (System.Reflection.BindingFlags.FlattenHierarchy _
                            Or (System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)))
            If (getMetadata Is Nothing) Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(_apiType)
            Else
                Return CType(getMetadata.Invoke(Nothing, Nothing),System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
