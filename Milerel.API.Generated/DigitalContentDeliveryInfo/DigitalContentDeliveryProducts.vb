' A typed collection of digital content delivery product records, built on the generic business
' object collection base. InitializeClass records the declared list and item types and resolves
' the concrete API type for each. InitializeSchema then maps eight properties onto columns of the
' ECD_PRODUCT table. Find and FindAll call Expand and search the collection it returns.
' Fill(ProductId) narrows the collection's Filter to a single product before loading. The typed
' Item, Add, Remove and Expand members wrap the base members and cast between BusinessObject and
' DigitalContentDeliveryProduct.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports TIMSS.Data
Namespace DigitalContentDeliveryInfo
    <System.Serializable()> _
    <System.ComponentModel.Description("DigitalContentDeliveryProducts")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class DigitalContentDeliveryProducts
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' Shared by every instance of the class, so all collections of this type write to one
        ''' class logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Passes the three identity strings to the base constructor unchanged; this class adds no
        ''' handling of its own.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds a collection tied to a parent object under the given name; InitializeClass keeps
        ''' a name that is already set.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <exclude/>
        ''' <summary>
        ''' Deserialization constructor.
        ''' </summary>
        ''' <param name="info">SerializationInfo</param>
        ''' <param name="context">StreamContext</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Pairs with the Serializable attribute; the base constructor restores the
            ' collection's state from the serialization data.
            MyBase.New(info, context)
        End Sub
#End Region
        ''' <exclude/>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name already given to the collection is kept.
            If Name.Length = 0 Then Name = "DigitalContentDeliveryProducts"
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.DigitalContentDeliveryInfo
            ' InitializeSchema reads _List.FullName when no schema name is passed, so _List must
            ' be set before the schema is built.
            _List = GetType(DigitalContentDeliveryProducts)
            ' The declared type is kept alongside the API type resolved for it;
            ' PropertyDescriptors resolves the item type the same way.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(DigitalContentDeliveryProduct)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As DigitalContentDeliveryProduct
            Get
                ' An out-of-range index returns Nothing instead of throwing. For example, with
                ' Count 3, indexes 0 to 2 return items, while 3 and -1 return Nothing.
                If (nIndex >= 0 And nIndex < Count) Then
                    ' The stored item is cast to the typed product, so callers get the typed
                    ' object without casting it themselves.
                    Return CType(MyBase.Item(nIndex), DigitalContentDeliveryProduct)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <exclude/>
        ''' <param name="Match">Predicate(Of DigitalContentDeliveryProduct)</param>
        ''' <returns>DigitalContentDeliveryProduct</returns>
        ''' <remarks></remarks>
        Public Overloads Function Find(ByVal Match As Predicate(Of DigitalContentDeliveryProduct)) As DigitalContentDeliveryProduct
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DigitalContentDeliveryProduct))")
            ' The predicate is checked first, so a null argument fails before any expansion work
            ' is done.
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            Dim list As DigitalContentDeliveryProducts
            ' The search runs over the collection returned by Expand, not directly over the items
            ' currently held by this instance.
            list = Me.Expand()
            ' Each element is typed as DigitalContentDeliveryProduct in the query. The first match
            ' in collection order is returned, or Nothing when no item matches or the collection
            ' is empty.
            Return (From businessObject As DigitalContentDeliveryProduct In list
                    Where Match(businessObject)).FirstOrDefault()
        End Function  '' Find
        ''' <exclude/>
        ''' <param name="Match">Predicate(Of DigitalContentDeliveryProduct)</param>
        ''' <returns>List(Of DigitalContentDeliveryProduct)</returns>
        ''' <remarks></remarks>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of DigitalContentDeliveryProduct)) As List(Of DigitalContentDeliveryProduct)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DigitalContentDeliveryProduct))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            Dim list As DigitalContentDeliveryProducts
            list = Me.Expand()
            ' ToList builds a new list, so an empty list, not Nothing, means no match. Adding to
            ' or removing from that list does not change this collection.
            Return (From businessObject As DigitalContentDeliveryProduct In list
                    Where Match(businessObject)).ToList()
        End Function  '' FindAll
        ''' <exclude/>
        ''' <remarks></remarks>
        Public Shadows Function Expand() As DigitalContentDeliveryProducts
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' Shadows hides the base Expand only for callers using this type; a call through a
            ' base-typed reference runs the base method and gets the untyped result.
            Return CType(MyBase.Expand(), DigitalContentDeliveryProducts)
        End Function
        ''' <exclude/>
        ''' <param name="newFilter">Filter</param>
        ''' <remarks></remarks>
        Public Shadows Function Expand(ByVal newFilter As Filter) As DigitalContentDeliveryProducts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The filter is handed to the base Expand unchanged, and the result is cast back to
            ' this collection type.
            Return CType(MyBase.Expand(newFilter), DigitalContentDeliveryProducts)
        End Function
        ''' <exclude/>
        ''' <param name="newFilter">Filter</param>
        ''' <param name="append">Boolean</param>
        ''' <remarks></remarks>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DigitalContentDeliveryProducts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed through as given; this class adds no behavior for either
            ' value.
            Return CType(MyBase.Expand(newFilter, append), DigitalContentDeliveryProducts)
        End Function
        ''' <exclude/>
        ''' <param name="ProductId">Long</param>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Fill(ByVal ProductId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")
            ' The order matters here: the filter is reset, the ProductId criterion is added, and
            ' only then does the parameterless Fill run, so the load uses this filter.
            Me.Filter.Reset()
            ' The key is matched by its schema property name, ProductId, and its value is passed
            ' as text. For example, 42 becomes "42".
            Me.Filter.Add("ProductId", CStr(ProductId))
            Fill()
        End Sub
        ''' <exclude/>
        ''' <param name="Item">DigitalContentDeliveryInfo.DigitalContentDeliveryProduct</param>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Overridable Overloads Function Add(ByVal Item As DigitalContentDeliveryProduct) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As DigitalContentDeliveryInfo.DigitalContentDeliveryProduct)")
            ' The item is stored through the base Add as a plain BusinessObject.
            MyBase.Add(CType(Item, BusinessObject))
            ' The index is taken as the last position. For example, if Count is 4 after the add,
            ' this returns 3.
            Return Me.Count - 1
        End Function
        ''' <exclude/>
        ''' <returns>DigitalContentDeliveryProduct</returns>
        ''' <remarks></remarks>
        Public Overridable Overloads Function Add() As DigitalContentDeliveryProduct
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base creates the new item; the cast lets callers set typed properties on it
            ' right away.
            Return CType(MyBase.Add(), DigitalContentDeliveryProduct)
        End Function

        ''' <exclude/>
        ''' <param name="Item">DigitalContentDeliveryInfo.DigitalContentDeliveryProduct</param>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Remove(ByVal Item As DigitalContentDeliveryProduct)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As DigitalContentDeliveryInfo.DigitalContentDeliveryProduct)")
            ' Removal is delegated to the base after the item is upcast to BusinessObject.
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub  '' Remove
        ''' <exclude/>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds one Schema that describes eight properties and their column mappings, then
            ' registers it in Schemas.
            Dim objSchema As Schema
            Dim objProductId As LongValuePropertyInfo
            Dim objISBN As StringValuePropertyInfo
            Dim objAddedBy As StringValuePropertyInfo
            Dim objAddedOn As DateValuePropertyInfo
            Dim objChangedBy As StringValuePropertyInfo
            Dim objChangedOn As DateValuePropertyInfo
            Dim objConcurrencyId As LongValuePropertyInfo
            Dim objPreorderAvailableDate As DateValuePropertyInfo
            _logger.Debug("Entering InitializeSchema")

            objSchema = New Schema
            ' A caller-supplied name wins; otherwise the full name of the list type set in
            ' InitializeClass is used.
            If (Not (String.IsNullOrEmpty(strFullName))) Then
                objSchema.Name = (strFullName)
            Else
                objSchema.Name = _List.FullName
            End If

            ' The caption follows the same rule: a supplied value is used, and an empty or missing
            ' one falls back to the fixed caption.
            If (Not (String.IsNullOrEmpty(strItemCaption))) Then
                objSchema.ItemCaption = (strItemCaption)
            Else
                objSchema.ItemCaption = "Digital Content Delivery Products"
            End If

            ' Every property below maps to a column of this table, which is declared as a table
            ' rather than another kind of database object.
            objSchema.TableName = "ECD_PRODUCT"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
            ' ProductId is the only property given a KeyPosition, so it forms a single-column key.
            ' Its values are bounded from 0 to 999999999999999999, which is eighteen nines.
            objProductId = New LongValuePropertyInfo
            With objProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .MinValue = CType(0&, Long)
                .MaxValue = 999999999999999999
                .Caption = "Product Id"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objProductId)
            ' ISBN is limited to 20 characters and uses the uppercase capitalization rule.
            objISBN = New StringValuePropertyInfo
            With objISBN
                .Name = "ISBN"
                .ColumnName = "ISBN"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .MinLength = 0
                .MaxLength = 20
                .Caption = "ISBN"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objISBN)
            ' AddedBy and ChangedBy share the USER_ID type reference, the 20-character limit and
            ' the uppercase rule.
            objAddedBy = New StringValuePropertyInfo
            With objAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .MinLength = 0
                .MaxLength = 20
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objAddedBy)
            objAddedOn = New DateValuePropertyInfo
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                ' The default is computed once, when this schema is built: the server date with
                ' its time part set to midnight. It does not change per row.
                .DefaultValue = CType([Global].App.ServerDateTime.Date, DateTime)
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objAddedOn)
            objChangedBy = New StringValuePropertyInfo
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .MinLength = 0
                .MaxLength = 20
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objChangedBy)
            ' Unlike AddedOn, ChangedOn is given no default value.
            objChangedOn = New DateValuePropertyInfo
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objChangedOn)
            ' ConcurrencyId defaults to 0 and is bounded from 0 to 999999999999, a narrower upper
            ' limit than ProductId.
            objConcurrencyId = New LongValuePropertyInfo
            With objConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .DefaultValue = 0
                .MinValue = CType(0&, Long)
                .MaxValue = 999999999999
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objConcurrencyId)
            ' PreorderAvailableDate has no default, so it stays unset until a value is assigned.
            objPreorderAvailableDate = New DateValuePropertyInfo
            With objPreorderAvailableDate
                .Name = "PreorderAvailableDate"
                .ColumnName = "PREORDER_AVAILABLE_DATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Preorder Available Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            objSchema.Add(objPreorderAvailableDate)
            ' The schema takes effect only once it is added here, after all eight properties have
            ' been attached to it.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <exclude/>
        ''' <returns>PropertyDescriptorCollection</returns>
        ''' <remarks></remarks>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim result As PropertyDescriptorCollection
            Dim mi As Reflection.MethodInfo
            ' The descriptors describe the resolved API type for the item, not the collection
            ' type.
            Dim apiType As Type = App.GetAPITypeForInterface(GetType(DigitalContentDeliveryProduct))

            ' Looks for a public static PropertyDescriptors method, including ones inherited from
            ' base types because of FlattenHierarchy.
            mi = apiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                ' If no such method exists, the collection falls back to the standard descriptors
                ' that TypeDescriptor reports for the API type.
                Return TypeDescriptor.GetProperties(apiType)
            End If
            ' The method is static and takes no arguments, so it is invoked with no target and no
            ' parameters; its result is cast to the descriptor collection.
            result = CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            Return result
        End Function '' PropertyDescriptors
    End Class
End Namespace
