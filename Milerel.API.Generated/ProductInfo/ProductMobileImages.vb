' Holds a typed collection of product mobile image records on top of the base business-object
' collection, and describes the PRODUCT_MOBILE_IMAGE table through a schema. InitializeClass
' records the list and item types and resolves each one to an implementation type through the
' application's interface lookup. InitializeSchema registers a schema that maps each property to
' its column, with ProductId as the first key column. Typed wrappers around the base indexer, Add,
' Remove and Expand cast results to ProductMobileImage or ProductMobileImages. Fill(ProductId)
' replaces the filter with a single product condition before loading, and Find and FindAll search
' the expanded collection with a caller's predicate.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.Common.Core

Namespace ProductInfo
''' <summary>
''' Serializable works together with the SerializationInfo constructor below, and the bindable
''' attributes mark the collection as usable as a list data source.
''' </summary>
<Serializable, ComponentModel.Description("ProductMobileImages"), ComponentModel.Bindable(True), ComponentModel.ListBindable(True)> _
Public Class ProductMobileImages
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger per class traces entry into each member at debug level.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    'Constructors
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal UserId As System.String, ByVal OrgId As System.String, ByVal OrgUnitId As System.String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor; the base rebuilds the collection's state from the serialized
    ''' info.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' The name defaults to "ProductMobileImages" only when it is empty, so a name that is already
    ''' set is kept. _List and _Item hold the declared types, while _ListType and _ItemType hold
    ''' whatever GetAPITypeForInterface returns for them.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        '----------------------------------------------
        _logger.Debug("Entering InitializeClass()")
        If Name.Length = 0 Then Name = "ProductMobileImages"
        MilerelNamespace = NamespaceEnum.ProductInfo
        _List = GetType(ProductMobileImages)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ProductMobileImage)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
        '----------------------------------------------
    End Sub

    'Public Properties
    Default ReadOnly Property Item(ByVal nIndex As Integer) As ProductMobileImage
        Get
            ' An index outside the range returns Nothing instead of throwing; with 3 items,
            ' indexes -1 and 3 both give Nothing, and 0 to 2 return the cast item.
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), ProductMobileImage)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' A null predicate throws ArgumentNullException. The search runs over the result of the typed
    ''' Expand(), casting each element to ProductMobileImage, and returns the first match, or
    ''' Nothing when nothing matches or the collection is empty.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of ProductMobileImage)) As ProductMobileImage
        '----------------------------------------------
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductMobileImage))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Return (From obj As BusinessObject In Me.Expand Select CType(obj, ProductMobileImage)).Where(Function(obj) Match(obj)).FirstOrDefault

        '----------------------------------------------
    End Function

    ''' <summary>
    ''' Same as Find, except that every match is collected into a new List, which is empty rather
    ''' than Nothing when there are no matches.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of ProductMobileImage)) As List(Of ProductMobileImage)
        '----------------------------------------------
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductMobileImage))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Return (From obj As BusinessObject In Me.Expand Select CType(obj, ProductMobileImage)).Where(Function(obj) Match(obj)).ToList
        '----------------------------------------------
    End Function

    ''' <summary>
    ''' Each Expand overload only logs and casts the base result; CType throws InvalidCastException
    ''' if the base returns anything that is not a ProductMobileImages.
    ''' </summary>
    Public Overloads Function Expand() As ProductMobileImages
        '----------------------------------------------    
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand, ProductMobileImages)
        '----------------------------------------------
    End Function

    Public Overloads Function Expand(ByVal newFilter As Filter) As ProductMobileImages
        '----------------------------------------------    
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), ProductMobileImages)
        '----------------------------------------------
    End Function

    ''' <summary>
    ''' The append flag is passed to the base unchanged.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductMobileImages
        '----------------------------------------------    
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), ProductMobileImages)
        '----------------------------------------------
    End Function

    ''' <summary>
    ''' Reset clears any earlier filter conditions, so the load that follows is limited to this one
    ''' product. The id is passed as text, so 42 becomes "42" under the "ProductId" property name,
    ''' which the schema maps to PRODUCT_ID.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal ProductId As Long)
        '----------------------------------------------   
        _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long)")
        Filter.Reset()
        Filter.Add("ProductId", CStr(ProductId))

        ' The parameterless base Fill performs the load, using the filter that was just set.
        Fill()
        '----------------------------------------------
    End Sub

    ''' <summary>
    ''' Returns Count - 1 after the base add. This is the new item's index when the base appends at
    ''' the end; for example, with 2 items beforehand it returns 2.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As ProductMobileImage) As Integer
        '----------------------------------------------
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductMobileImage)")
        MyBase.Add(Item)
        Return Me.Count - 1
        '----------------------------------------------
    End Function

    ''' <summary>
    ''' The base creates the new item, and the result is cast to the typed item.
    ''' </summary>
    Public Overridable Overloads Function Add() As ProductMobileImage
        '----------------------------------------------
        _logger.Debug(BusinessContext, "Executing Add()")
        Return CType(MyBase.Add, ProductMobileImage)
        '----------------------------------------------
    End Function

    Public Overridable Overloads Sub Remove(ByVal Item As ProductMobileImage)
        '----------------------------------------------
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductMobileImage)")
        MyBase.Remove(Item)
        '----------------------------------------------
    End Sub

    ''' <summary>
    ''' A non-empty strFullName or strItemCaption overrides the defaults; Nothing or an empty string
    ''' falls back to the list type's full name and the fixed caption. Each property info pairs a
    ''' property Name with its ColumnName, type, caption, TypeRef and limits, and the finished
    ''' schema is added to Schemas only after every property is in it.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        '----------------------------------------------
        _logger.Debug("Entering InitializeSchema")
        Dim objSchema As Schema = New Schema()

        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Product Mobile Image"
        End If

        objSchema.TableName = "PRODUCT_MOBILE_IMAGE"
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        ' The audit user columns accept from 0 to 20 characters and are not marked required.
        Dim property_AddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
        With property_AddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        objSchema.Add(property_AddedBy)
            
        Dim property_AddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
        With property_AddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            ' AddedOn is required. Its default is today's date at midnight, taken when this schema
            ' is built and not when a row is added.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = CDate(Date.Today.Date)
        End With
        objSchema.Add(property_AddedOn)
            
        Dim property_BitmapLargeImage As ObjectValuePropertyInfo = New ObjectValuePropertyInfo()
        With property_BitmapLargeImage
            .Name = "BitmapLargeImage"
            .ColumnName = "BITMAP_LARGE_IMAGE"
            .Type = GetType(System.Object)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Bitmap Large Image"
            .IsValueType = True
            ' Both bitmap columns are required and typed as Object with the "image" TypeRef, so
            ' the schema applies no length or range limits to them.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "image"
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(property_BitmapLargeImage)
            
        Dim property_BitmapSmallImage As ObjectValuePropertyInfo = New ObjectValuePropertyInfo()
        With property_BitmapSmallImage
            .Name = "BitmapSmallImage"
            .ColumnName = "BITMAP_SMALL_IMAGE"
            .Type = GetType(System.Object)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Bitmap Small Image"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "image"
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(property_BitmapSmallImage)
            
        Dim property_ChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
        With property_ChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        objSchema.Add(property_ChangedBy)
            
        ' ChangedOn has neither a default nor a required flag, unlike AddedOn.
        Dim property_ChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
        With property_ChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        objSchema.Add(property_ChangedOn)
            
        Dim property_ConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
        With property_ConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.Int64)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            ' The range allows up to twelve digits either way, from -999999999999 to 999999999999;
            ' the same bounds apply to ProductId below.
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        objSchema.Add(property_ConcurrencyId)
            
        Dim property_ProductId As LongValuePropertyInfo = New LongValuePropertyInfo()
        With property_ProductId
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(System.Int64)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Id"
            .IsValueType = True
            .IsRequired = True
            ' KeyPosition 1 makes ProductId the first key column. It is the same property that
            ' Fill(ProductId) filters on.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        objSchema.Add(property_ProductId)
            

        Me.Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")
        '----------------------------------------------   
    End Sub

    ''' <summary>
    ''' Resolves the item's implementation type and looks for a public static PropertyDescriptors
    ''' method on it, with FlattenHierarchy so that inherited static methods are found too. If such
    ''' a method exists, it is invoked with no instance and no arguments and its result is cast.
    ''' Otherwise the descriptors come from TypeDescriptor.GetProperties for that type.
    ''' </summary>
    Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(ProductMobileImage))
        Dim mi As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        If mi Is Nothing Then
            Return TypeDescriptor.GetProperties(t)
        Else
            Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
