' Holds a typed collection of ProductMobileControl business objects stored in the
' PRODUCT_MOBILE_CONTROL table, built on BusinessObjectCollection. InitializeClass records the
' list and item interface types and resolves each to its concrete API type through App.
' InitializeSchema then describes the table's columns, its ProductId key and the optional link to
' a Product, and registers that schema. Its default schema name reads _List, so InitializeClass
' must run first. The typed members log, cast the base results to ProductMobileControl, or narrow
' the base return types, and Fill(ProductId) loads rows through the shared Filter before calling
' the base Fill.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core

Namespace ProductInfo

    ''' <summary>
    ''' Serializable goes with the (info, context) constructor below, which rebuilds an instance
    ''' during deserialization. Bindable and ListBindable mark the collection for component-model
    ''' data binding.
    ''' </summary>
    <Serializable(), Description("ProductMobileControls"), Bindable(True), ListBindable(True)>
    Public Class ProductMobileControls
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared, so every instance of this collection writes to the same class-level logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger
        ''' <summary>
        ''' Each of the four constructors passes its arguments to BusinessObjectCollection
        ''' unchanged. Any setup beyond that happens in the base class or in the overrides below.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Creates the collection as a named child of ParentObject. InitializeClass keeps a name
        ''' given here, because it only fills in Name when Name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Serialization constructor. Base state is restored from info, so this class keeps no
        ''' extra serialized fields.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A default name applies only when none was set, so a caller-supplied name survives
            ' initialization.
            If Me.Name.Length = 0 Then Me.Name = "ProductMobileControls"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
            ' _List and _Item hold the interface types, and _ListType and _ItemType hold the
            ' concrete types App maps to them. InitializeSchema uses _List.FullName as its default
            ' schema name.
            _List = GetType(ProductMobileControls)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ProductMobileControl)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductMobileControl
            Get
                ' An out-of-range index returns Nothing instead of throwing. For example, with
                ' Count = 3, the indexes -1 and 3 both give Nothing, and 0 to 2 return the cast
                ' item. Shadows hides the base indexer, so callers get ProductMobileControl
                ' without casting.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return DirectCast(MyBase.Item(nIndex), ProductMobileControl)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first element of Expand() that satisfies Match, or Nothing if none does. The
        ''' LINQ chain is lazy, so the predicate stops running at the first match. An element that
        ''' is not a ProductMobileControl makes DirectCast throw InvalidCastException.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of ProductMobileControl)) As ProductMobileControl
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductMobileControl))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Searches the collection returned by Expand(), not only the items currently held by
            ' Me.
            Return Me.Expand.Select(Function(obj) DirectCast(obj, ProductMobileControl)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function
        ''' <summary>
        ''' Same search as Find, but it collects every match into a new List. With no matches the
        ''' result is an empty list, not Nothing. Adding or removing list entries does not change
        ''' this collection.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of ProductMobileControl)) As List(Of ProductMobileControl)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductMobileControl))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Return Me.Expand.Select(Function(obj) DirectCast(obj, ProductMobileControl)).Where(Function(obj) Match(obj)).ToList
        End Function
        ''' <summary>
        ''' The three Expand overloads add logging and declare the result as ProductMobileControls.
        ''' Filtering and appending are left to the base Expand.
        ''' </summary>
        Public Overloads Function Expand() As ProductMobileControls
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function
        Public Overloads Function Expand(ByVal newFilter As Filter) As ProductMobileControls
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function
        ''' <summary>
        ''' The append flag is passed through unchanged. Its effect on existing items is decided by
        ''' the base Expand.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductMobileControls
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function
        ''' <summary>
        ''' Loads the controls for one product. The filter is reset first so that conditions from an
        ''' earlier Fill or Expand do not combine with the product condition. The filter takes
        ''' string values, so Fill(1024) adds ProductId = "1024" and then calls the parameterless
        ''' Fill.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ProductId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")
            Me.Filter.Reset()
            Me.Filter.Add("ProductId", CStr(ProductId))
            Fill()
        End Sub
        ''' <summary>
        ''' Returns Count - 1 after the add, which is the item's index when the base appends at the
        ''' end. For example, a collection with 2 items becomes 3 and returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As ProductInfo.ProductMobileControl) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductMobileControl)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function
        ''' <summary>
        ''' Asks the base collection to create and add a new item, and returns that item typed as
        ''' ProductMobileControl.
        ''' </summary>
        Public Overridable Overloads Function Add() As ProductInfo.ProductMobileControl
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function
        Public Overridable Overloads Sub Remove(ByVal Item As ProductInfo.ProductMobileControl)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductMobileControl)")
            MyBase.Remove(Item)
        End Sub
        ''' <summary>
        ''' Builds the single schema for this collection. A non-empty strFullName or strItemCaption
        ''' overrides the defaults; Nothing or an empty string falls back to _List.FullName and
        ''' "Product Mobile Control". Each column is described by one property-info object added in
        ''' turn, followed by the Product relationship.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim ProductMobileControlSchema As Schema = New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                ProductMobileControlSchema.Name = strFullName
            Else
                ProductMobileControlSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                ProductMobileControlSchema.ItemCaption = strItemCaption
            Else
                ProductMobileControlSchema.ItemCaption = "Product Mobile Control"
            End If
            ' Maps the schema to a database table, as DatabaseObjectType states, and sets
            ' UsePrimarySearchGroup for the schema.
            ProductMobileControlSchema.TableName = "PRODUCT_MOBILE_CONTROL"
            ProductMobileControlSchema.UsePrimarySearchGroup = True
            ProductMobileControlSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' ActiveFlag is an optional single-character varchar, because MaxLength is 1.
            Dim ActiveFlagProp As StringValuePropertyInfo = New StringValuePropertyInfo
            With ActiveFlagProp
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 1
            End With
            ProductMobileControlSchema.Add(ActiveFlagProp)

            ' Of the audit columns, AddedBy and AddedOn are required and ChangedBy and ChangedOn
            ' are not. Both user columns are limited to 20 characters.
            Dim AddedByProp As StringValuePropertyInfo = New StringValuePropertyInfo
            With AddedByProp
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            ProductMobileControlSchema.Add(AddedByProp)

            Dim AddedOnProp As DateValuePropertyInfo = New DateValuePropertyInfo
            With AddedOnProp
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Date.Today is read when InitializeSchema runs, so the default is the date the
                ' schema was built, not the date a row is added.
                .DefaultValue = Date.Today.Date
            End With
            ProductMobileControlSchema.Add(AddedOnProp)

            Dim ChangedByProp As StringValuePropertyInfo = New StringValuePropertyInfo
            With ChangedByProp
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            ProductMobileControlSchema.Add(ChangedByProp)

            Dim ChangedOnProp As DateValuePropertyInfo = New DateValuePropertyInfo
            With ChangedOnProp
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ProductMobileControlSchema.Add(ChangedOnProp)

            ' ConcurrencyId is required and held as a Long limited to ±999999999999.
            Dim ConcurrencyIdProp As LongValuePropertyInfo = New LongValuePropertyInfo
            With ConcurrencyIdProp
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            ProductMobileControlSchema.Add(ConcurrencyIdProp)

            ' MobileBeginDate is required, but MobileEndDate is optional. No check here ties the
            ' end date to the begin date.
            Dim MobileBeginDateProp As DateValuePropertyInfo = New DateValuePropertyInfo
            With MobileBeginDateProp
                .Name = "MobileBeginDate"
                .ColumnName = "MOBILE_BEGIN_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ProductMobileControlSchema.Add(MobileBeginDateProp)

            Dim MobileEndDateProp As DateValuePropertyInfo = New DateValuePropertyInfo
            With MobileEndDateProp
                .Name = "MobileEndDate"
                .ColumnName = "MOBILE_END_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ProductMobileControlSchema.Add(MobileEndDateProp)

            ' Unlike the other string columns, MobileLongText and MobileShortText set no MinLength
            ' or MaxLength.
            Dim MobileLongTextProp As StringValuePropertyInfo = New StringValuePropertyInfo
            With MobileLongTextProp
                .Name = "MobileLongText"
                .ColumnName = "MOBILE_LONG_TEXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Long Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ProductMobileControlSchema.Add(MobileLongTextProp)

            Dim MobileShortTextProp As StringValuePropertyInfo = New StringValuePropertyInfo
            With MobileShortTextProp
                .Name = "MobileShortText"
                .ColumnName = "MOBILE_SHORT_TEXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Short Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ProductMobileControlSchema.Add(MobileShortTextProp)

            ' ProductId is the only column with a KeyPosition, so it alone forms the key in this
            ' schema. It is required, limited to ±999999999999, and is the column Fill(ProductId)
            ' filters on.
            Dim ProductIdProp As LongValuePropertyInfo = New LongValuePropertyInfo
            With ProductIdProp
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            ProductMobileControlSchema.Add(ProductIdProp)

            ' ProductUrl is optional and limited to 150 characters.
            Dim ProductUrlProp As StringValuePropertyInfo = New StringValuePropertyInfo
            With ProductUrlProp
                .Name = "ProductUrl"
                .ColumnName = "PRODUCT_URL"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Url"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "URL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 150
            End With
            ProductMobileControlSchema.Add(ProductUrlProp)

            ' Product is a navigation property, not a column, so it has no ColumnName. It reaches
            ' at most one Product (MinOccurs 0, MaxOccurs 1) through the Products collection. The
            ' relationship is marked Prerequisite, and it joins ProductId to ProductId with the
            ' Copy propagation flag.
            Dim ProductProp As ListPropertyInfo = New ListPropertyInfo
            With ProductProp
                .Name = "Product"
                .Type = GetType(ProductInfo.Product)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Product"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            ProductMobileControlSchema.Add(ProductProp)

            ' The schema is registered only after every property has been added, so it is never
            ' registered half-built.
            Schemas.Add(ProductMobileControlSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared, so data-binding code can get item property descriptors without an instance. It
        ''' first resolves the concrete API type for ProductMobileControl. If that type exposes a
        ''' public static PropertyDescriptors method, including an inherited one because of
        ''' FlattenHierarchy, that method is invoked with no arguments. Otherwise the result falls
        ''' back to TypeDescriptor.GetProperties on the concrete type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim APIType As Type = App.GetAPITypeForInterface(GetType(ProductInfo.ProductMobileControl))
            Dim pdc As MethodInfo = APIType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If pdc Is Nothing Then
                Return ComponentModel.TypeDescriptor.GetProperties(APIType)
            Else
                Return DirectCast(pdc.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
            End If
        End Function


    End Class

End Namespace
