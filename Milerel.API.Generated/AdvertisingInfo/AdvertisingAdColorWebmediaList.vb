Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Reflection

Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace AdvertisingInfo

''' <summary>
''' Typed collection over the ADV_AD_COLOR_WEBMEDIA table. Items are AdvertisingAdColorWebmedia
''' objects, and the schema built below names the columns, keys and defaults that searches and fills
''' use.
''' </summary>
<DescriptionAttribute("AdvertisingAdColorWebmediaList"), _
 Bindable(True), ListBindable(True), Serializable()> _
Public Class AdvertisingAdColorWebmediaList
    Inherits BusinessObjectCollection
    'readonly field to access the logger
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' default constructor of AdvertisingAdColorWebmediaList
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' constructor of AdvertisingAdColorWebmediaList
    ''' </summary>
    ''' <param name="UserId">UserId of ADV_AD_COLOR_WEBMEDIA</param>
    ''' <param name="OrgId">OrgId of ADV_AD_COLOR_WEBMEDIA</param>
    ''' <param name="OrgUnitId">OrgUnitId of ADV_AD_COLOR_WEBMEDIA</param>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' constructor of AdvertisingAdColorWebmediaList
    ''' </summary>
    ''' <param name="Name">Name of the AdvertisingAdColorWebmediaList</param>
    ''' <param name="ParentObject">pointer to business object containing this instance</param>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor with the signature the runtime calls for ISerializable types. It
    ''' passes the stored state to the base unchanged.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Loads all relations and set schema information into class property
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Only an empty name is replaced, so a name given through the Name/ParentObject
        ' constructor is kept.
        If Me.Name.Length = 0 Then
            Me.Name = "AdvertisingAdColorWebmediaList"
        End If
        Me.MilerelNamespace = 30
        _List = GetType(AdvertisingAdColorWebmediaList)
        ' _ListType and _ItemType are resolved from _List and _Item, so each pair must be assigned
        ' in this order.
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(AdvertisingAdColorWebmedia)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

#Region "Methods"
    ''' <summary>
    ''' returns AdvertisingAdColorWebmedia on the requested position in list
    ''' </summary>
    ''' <param name="nIndex">position of the requested AdvertisingAdColorWebmedia object</param>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingAdColorWebmedia
        Get
            ' An index out of range returns Nothing instead of throwing. Both -1 and Count give
            ' Nothing, so callers must check the result.
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), AdvertisingAdColorWebmedia)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Search the first item in this property search collection that satisfies a particular pattern, if any object in this collection satisfies the pattern.
    ''' </summary>
    ''' <param name="Match">The System.Predicate(Of BusinessObject) delegate that defines the pattern
    ''' to search for the item.</param>
    ''' <returns>
    ''' Returns a AdvertisingAdColorWebmedia.
    ''' </returns>
    ''' <exception cref="System.ArgumentNullException"><paramref name="Match"/> is null.</exception>
    Public Function Find(ByVal Match As Predicate(Of AdvertisingAdColorWebmedia)) As AdvertisingAdColorWebmedia
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingAdColorWebmedia))")

        ' The argument is checked before Expand runs, so a missing predicate never causes a fetch.
        If Match Is Nothing Then
            Throw (New System.ArgumentNullException("Match"))
        End If

        ' Each search first goes through Expand, so it covers whatever Expand returns rather than
        ' only the items held before the call.
        Dim objList As AdvertisingAdColorWebmediaList = Me.Expand()
        ' The cast is deferred and runs while Where enumerates. An element of another type throws
        ' InvalidCastException at that point.
        Dim selectedObjects As IEnumerable(Of AdvertisingAdColorWebmedia) = objList.Select(Function(obj) _
                                                                            CType(obj, AdvertisingAdColorWebmedia))

        ' Enumeration stops at the first match. An empty list or no match gives Nothing.
        Return selectedObjects.Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Retrieve all items in this business collection that satisfies a particular pattern.
    ''' </summary>
    ''' <param name="Match">The System.Predicate(Of BusinessObject) delegate that defines the pattern
    ''' to search for.</param>
    ''' <returns>
    ''' Returns System.Collections.Generic.List(Of AdvertisingAdColorWebmedia) that contain all AdvertisingAdColorWebmedia that match the pattern.
    ''' </returns>
    ''' <exception cref="System.ArgumentNullException"><paramref name="Match"/> is null.</exception>
    Public Function FindAll(ByVal Match As Predicate(Of AdvertisingAdColorWebmedia)) As List(Of AdvertisingAdColorWebmedia)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingAdColorWebmedia))")
        If Match Is Nothing Then
            Throw (New System.ArgumentNullException("Match"))
        End If

        Dim objList As AdvertisingAdColorWebmediaList = Me.Expand()

        Dim selectedObjects As IEnumerable(Of AdvertisingAdColorWebmedia) = objList.Select(Function(obj) _
                                                                                               CType(obj, AdvertisingAdColorWebmedia))
        ' ToList builds a new list, which is empty rather than Nothing when nothing matches.
        ' Removing from it does not remove from this collection.
        Return selectedObjects.Where(Function(obj) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Expands current AdvertisingAdColorWebmediaList Object by fetching current object from tier
    ''' </summary>
    Public Shadows Function Expand() As AdvertisingAdColorWebmediaList
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), AdvertisingAdColorWebmediaList)
    End Function

    ''' <summary>
    ''' AdvertisingAdColorWebmediaList override of Expand(ByVal newFilter As Filter), allowing users to filter current
    ''' AdvertisingAdColorWebmediaList collection
    ''' if one adds filter options then only the bosses must be returned that fulfil specified conditions
    ''' </summary>
    ''' <param name="newFilter">defines a filter on a collection, every object in collection that matches the conditions specified
    ''' in filter is loaded from tier into collection</param>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As AdvertisingAdColorWebmediaList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), AdvertisingAdColorWebmediaList)
    End Function

    ''' <summary>
    ''' AdvertisingAdColorWebmediaList override of Expand(ByVal newFilter As Filter), allowing users to filter current
    ''' AdvertisingAdColorWebmediaList collection
    ''' if one adds filter options then only the bosses must be returned that fulfil specified conditions
    ''' </summary>
    ''' <param name="newFilter">defines a filter on a collection, every object in collection that matches the conditions specified
    ''' in filter is loaded from tier into collection</param>
    ''' <param name="append">if append = true then the filter conditions are appended to the existing conditions of 
    ''' filter instance on the collection, otherwise existing filter conditions are removed before the new options
    ''' are added</param>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As AdvertisingAdColorWebmediaList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), AdvertisingAdColorWebmediaList)
    End Function

    ''' <summary>
    ''' Fill the AdvertisingAdColorWebmediaList for the supplied AdColorWebmediaCode.
    ''' AdvertisingAdColorWebmediaList filter collection will get changed based on the supplied code. 
    ''' </summary> 
    Public Overridable Overloads Sub Fill(ByVal AdColorWebmediaCode As String)
        ' The filter is reset before the code is added so a condition from an earlier fill cannot
        ' combine with this one. It must be set before the base Fill() call.
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal AdColorWebmediaCode As String)")
        'Reset the filter
        Me.Filter.Reset()

        'Add the filter items
        Me.Filter.Add("AdColorWebmediaCode", AdColorWebmediaCode)

        'Calling the base fill method
        Me.Fill()
    End Sub


    ''' <summary>
    ''' Adds object to business object collection this class represents
    ''' </summary>
    ''' <param name="Item">object which should be added to business object collection</param>
    ''' <returns>index of added business object</returns>
    Public Overridable Shadows Function Add(ByVal Item As AdvertisingAdColorWebmedia) As Int32
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingAdColorWebmedia)")
        MyBase.Add(Item)
        ' The index is taken from Count after adding, which assumes the item was appended at the
        ' end. With 3 items before, Count becomes 4 and 3 is returned.
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Adds new object to business object collection this class represents
    ''' </summary>
    ''' <returns>added AdvertisingAdColorWebmedia object</returns>
    Public Overridable Shadows Function Add() As AdvertisingAdColorWebmedia
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), AdvertisingAdColorWebmedia)
    End Function

    ''' <summary>
    ''' Removes the given AdvertisingAdColorWebmedia object from the collection
    ''' </summary>
    ''' <param name="Item">requested AdvertisingAdColorWebmedia instance</param>
    Public Overridable Shadows Sub Remove(ByVal Item As AdvertisingAdColorWebmedia)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingAdColorWebmedia)")
        ' The cast selects the base Remove overload that takes a BusinessObject.
        MyBase.Remove(CType(Item, BusinessObject))
    End Sub

#End Region


#Region "ISearchable Implementation"

    ''' <summary>
    ''' Builds the schema for this list: table name, search settings, and each column with its key,
    ''' length, range and default rules.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

        _logger.Debug("Entering InitializeSchema")

        Dim objSchema As Milerel.API.Core.Schema
        objSchema = New Milerel.API.Core.Schema

        ' A caller-supplied name or caption wins only when it is non-empty; Nothing or "" falls
        ' back. The fallback reads _List, so InitializeClass must have set it first, or FullName
        ' is read from Nothing.
        objSchema.Name = If(Not String.IsNullOrEmpty(strFullName), strFullName, Me._List.FullName)
        objSchema.ItemCaption = If(Not String.IsNullOrEmpty(strItemCaption), strItemCaption, "Advertising Ad Color Webmedia")

        objSchema.TableName = "ADV_AD_COLOR_WEBMEDIA"
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
        Dim prop As Milerel.API.Core.StringValuePropertyInfo
        Dim boolProp As Milerel.API.Core.BooleanValuePropertyInfo
        Dim dateProp As Milerel.API.Core.DateValuePropertyInfo
        Dim longProp As Milerel.API.Core.LongValuePropertyInfo
        prop = New Milerel.API.Core.StringValuePropertyInfo
        With prop
            .Name = "AdColorWebmediaCode"
            .ColumnName = "AD_COLOR_WEBMEDIA_CODE"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Ad Color Webmedia Code"
            .IsValueType = True
            .IsRequired = True
            ' The code is the first key part and is read-only on update, so a saved row keeps its
            ' code.
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public

            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = CapitalizationRuleEnum.NoChange
            ' Accepts 1 to 6 letters, digits, underscores or slashes. For example, "RED_1" and
            ' "A/B" match, while "" and "RED-1" do not.
            .ValidationExpression = "^[a-zA-Z0-9_/]{1,6}$"
        End With
        objSchema.Add(prop)

        prop = New Milerel.API.Core.StringValuePropertyInfo
        With prop
            .Name = "Description"
            .ColumnName = "DESCR"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public

            .MinLength = 0
            .MaxLength = 50
            .Capitalization = CapitalizationRuleEnum.NoChange
        End With
        objSchema.Add(prop)

        boolProp = New Milerel.API.Core.BooleanValuePropertyInfo
        With boolProp
            .Name = "EnableForPrintProductFlag"
            .ColumnName = "ENABLE_FOR_PRINT_PRODUCT_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable For Print Product Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public

            ' New rows start with print and web flags off. All-products and active flags default
            ' to on below.
            .DefaultValue = False
        End With
        objSchema.Add(boolProp)

        boolProp = New Milerel.API.Core.BooleanValuePropertyInfo
        With boolProp
            .Name = "EnableForWebProductFlag"
            .ColumnName = "ENABLE_FOR_WEB_PRODUCT_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable For Web Product Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public

            .DefaultValue = False
        End With
        objSchema.Add(boolProp)

        boolProp = New Milerel.API.Core.BooleanValuePropertyInfo
        With boolProp
            .Name = "EnableForAllProductsFlag"
            .ColumnName = "ENABLE_FOR_ALL_PRODUCTS_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable For All Products Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public

            .DefaultValue = True
        End With
        objSchema.Add(boolProp)

        boolProp = New Milerel.API.Core.BooleanValuePropertyInfo
        With boolProp
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Active Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public

            .DefaultValue = True
        End With
        objSchema.Add(boolProp)

        prop = New Milerel.API.Core.StringValuePropertyInfo
        With prop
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
            .Capitalization = CapitalizationRuleEnum.NoChange
        End With
        objSchema.Add(prop)

        dateProp = New Milerel.API.Core.DateValuePropertyInfo
        With dateProp
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public

            ' The default is read once, when this schema is built, and holds only the server date
            ' with time 00:00. Items created later in the same session get that same date, not the
            ' current one.
            .DefaultValue = App.ServerDateTime.Date
        End With
        objSchema.Add(dateProp)

        prop = New Milerel.API.Core.StringValuePropertyInfo
        With prop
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
            .Capitalization = CapitalizationRuleEnum.NoChange
        End With
        objSchema.Add(prop)

        dateProp = New Milerel.API.Core.DateValuePropertyInfo
        With dateProp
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
        ' Changed On has no default, unlike Added On.
        objSchema.Add(dateProp)

        longProp = New Milerel.API.Core.LongValuePropertyInfo
        With longProp
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.Int64)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public

            ' The range is 0 to 999999999999 (twelve nines). That exceeds Integer, so the literal
            ' is a Long and fits Int64.
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        objSchema.Add(longProp)

        ' The schema takes effect only once added here. Each call to this method adds another
        ' schema to Schemas.
        Me.Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")

    End Sub

#End Region

#Region "PropertySchema Methods"

    ''' <summary>
    ''' Returns PropertyDescriptorCollection of the AdvertisingAdColorWebmedia class. 
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Descriptors come from the concrete type that GetAPITypeForInterface returns, not from
        ' the interface type itself.
        Dim classType As Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingAdColorWebmedia))
        ' FlattenHierarchy lets a public static PropertyDescriptors method inherited from a base
        ' class be found as well. Without it, only one declared on the type itself would count.
        Dim propertyDescriptorsMethod As MethodInfo = classType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
        If (propertyDescriptorsMethod Is Nothing) Then
            ' With no such method, the standard TypeDescriptor properties of the resolved type are
            ' returned instead.
            Return TypeDescriptor.GetProperties(classType)
        End If
        ' Invoked as a static method with no arguments. A found method that takes parameters
        ' throws on Invoke, and a result of another type throws on the cast.
        Return CType(propertyDescriptorsMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
    End Function

#End Region
End Class

End Namespace
