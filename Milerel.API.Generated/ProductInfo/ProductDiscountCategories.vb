' Defines a typed collection of ProductDiscountCategory items over the PRODUCT_DISCOUNT_CATEGORY
' table, built on BusinessObjectCollection. InitializeClass records the declared collection and
' item types and looks up their API types through [Global].App. InitializeSchema builds the
' metadata that maps each property to a column, with a four-part key: organization, organization
' unit, discount category code and product id. The typed Item, Find, FindAll, Expand, Add and
' Remove members cast base results to ProductDiscountCategory types. The Fill overload turns the
' four key values into filter entries before calling the base Fill, and PropertyDescriptors gets
' descriptors for the item type by reflection.
Imports Milerel.Logging

Namespace ProductInfo
<Global.System.Serializable(), _
 ComponentModel.Bindable(True), _
 ComponentModel.ListBindable(True), _
 ComponentModel.Description("ProductDiscountCategories")> _
Public Class ProductDiscountCategories
	Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' Shared logger for the debug traces that most members below write on entry.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Forwards the user, organization and organization unit ids unchanged to the base constructor.
    ''' </summary>
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(Name As String, ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

	''' <summary>
	''' Deserialization constructor for the Serializable attribute; it passes the serialized data
	''' straight to the base.
	''' </summary>
	Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, _
				   ByVal context As Runtime.Serialization.StreamingContext)
				   
		MyBase.New(info, context)
	End Sub
#End Region

#Region " InitializeClass "
    ''' <summary>
    ''' Only an empty Name is replaced with the class name, so a Name that is already set is kept.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If (Name.Length = 0) Then
            Name = "ProductDiscountCategories"
        End If

        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo

        ' The declared type and the type returned by [Global].App go into separate fields, so the
        ' API type in _ListType may differ from _List.
        _List = GetType(ProductDiscountCategories)
        _ListType = [Global].App.GetAPITypeForInterface(_List)

        ' Item types follow the same pattern as the list types: _Item keeps the declared type and
        ' _ItemType the looked-up one.
        _Item = GetType(ProductDiscountCategory)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub
#End Region

#Region " Collection Members "
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductDiscountCategory
        Get
            ' Out-of-range indexes, including negatives and Count itself, return Nothing instead
            ' of throwing; with Count = 3, index 2 gives the last item and index 3 gives Nothing.
            If nIndex >= 0 And nIndex < Count Then
                Return CType(MyBase.Item(nIndex), ProductDiscountCategory)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overloads Function Find(ByVal Match As Predicate(Of ProductDiscountCategory)) As ProductDiscountCategory
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductDiscountCategory))")
        ' A null predicate is rejected before Expand is called.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' The search runs over the collection returned by Expand, not over this instance directly;
        ' each element is cast to ProductDiscountCategory and the first match, or Nothing, is
        ' returned.
        Dim items As ProductDiscountCategories = Expand()
        Return items.Select(Function(obj) CType(obj, ProductDiscountCategory)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    Public Overloads Function FindAll(ByVal Match As Predicate(Of ProductDiscountCategory)) As List(Of ProductDiscountCategory)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductDiscountCategory))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' Same path as Find, but every match is kept, and an empty List is returned rather than
        ' Nothing when nothing matches.
        Dim items As ProductDiscountCategories = Expand()
        Return items.Select(Function(obj) CType(obj, ProductDiscountCategory)).Where(Function(obj) Match(obj)).ToList()
    End Function

    Public Shadows Function Expand() As ProductDiscountCategories
        _logger.Debug(BusinessContext, "Executing Expand()")
        ' Shadows the base Expand to return the typed collection; CType raises
        ' InvalidCastException if the base result is not a ProductDiscountCategories.
        Return CType(MyBase.Expand(), ProductDiscountCategories)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As ProductDiscountCategories
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), ProductDiscountCategories)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As ProductDiscountCategories
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag is passed through unchanged; only the result type differs from the base
        ' overload.
        Return CType(MyBase.Expand(newFilter, append), ProductDiscountCategories)
    End Function

    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal DiscountCategoryCode As String, ByVal ProductId As Long)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal DiscountCategoryCode As String,ByVal ProductId As Long)")
        ' The filter is reset before the four key columns are added, and they match KeyPosition 1
        ' to 4 in the schema; ProductId goes through CStr, so 42 is added as "42".
        Filter.Reset()
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("DiscountCategoryCode", DiscountCategoryCode)
        Filter.Add("ProductId", CStr(ProductId))
        Fill()
    End Sub

    Public Overridable Shadows Function Add(ByVal Item As ProductDiscountCategory) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductDiscountCategory)")
        ' The result is Count - 1 after the base Add: with 2 items before and one appended, the
        ' result is 2.
        MyBase.Add(Item)
        Return Count - 1
    End Function

    Public Overridable Shadows Function Add() As ProductDiscountCategory
        _logger.Debug(BusinessContext, "Executing Add()")
        ' Casts whatever the base Add returns to ProductDiscountCategory.
        Return CType(MyBase.Add(), ProductDiscountCategory)
    End Function

    Public Overridable Overloads Sub Remove(ByVal Item As ProductDiscountCategory)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductDiscountCategory)")
        MyBase.Remove(Item)
    End Sub
#End Region

#Region " InitializeSchema "

    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
		Dim schema = New Milerel.API.Core.Schema()

		' A caller-supplied name or caption overrides the default; an empty string or Nothing
		' falls back to the collection type's full name or the fixed caption.
		If Not String.IsNullOrEmpty(strFullName) Then
			schema.Name = strFullName
		Else
			schema.Name = _List.FullName
		End If

		If Not String.IsNullOrEmpty(strItemCaption) Then
			schema.ItemCaption = strItemCaption
		Else
			schema.ItemCaption = "Product Discount Category"
		End If

		schema.TableName = "PRODUCT_DISCOUNT_CATEGORY"
		schema.UsePrimarySearchGroup = True
		schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

		' property infos
		Dim activeFlagNewValidationProperty = New Milerel.API.Core.BooleanValuePropertyInfo With { _
			.Name = "ActiveFlag", _
			.ColumnName = "ACTIVE_FLAG", _
			.Type = GetType(Boolean), _
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
			.Caption = "Active", _
			.IsValueType = True, _
			.IsNumberGeneratedUpfront = False, _
			.Unicode = False, _
			.TypeRef = "YES_NO", _
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
            .DefaultValue = False}

		' ActiveFlag is the only Boolean column; it is not marked required and defaults to False.
		schema.Add(activeFlagNewValidationProperty)
		
		Dim addedByNewValidationValueProperty = New Milerel.API.Core.StringValuePropertyInfo With { _
			.Name = "AddedBy", _
			.ColumnName = "ADDOPER", _
			.Type = GetType(String), _
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
			.Caption = "Added By", _
			.IsValueType = True, _
			.IsRequired = True, _
			.IsNumberGeneratedUpfront = False, _
			.Unicode = False, _
			.TypeRef = "USER_ID", _
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
			.MinLength = 0, _
			.MaxLength = 20}
			
		' AddedBy is required and limited to 20 characters, typed against USER_ID.
		schema.Add(addedByNewValidationValueProperty)
		
		Dim addedOnNewValidationValueProperty = New Milerel.API.Core.DateValuePropertyInfo With { _
			.Name = "AddedOn", _
			.ColumnName = "ADDDATE", _
			.Type = GetType(Date), _
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
			.Caption = "Added On", _
			.IsValueType = True, _
			.IsRequired = True, _
			.IsNumberGeneratedUpfront = False, _
			.Unicode = False, _
			.TypeRef = "datetime", _
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
			.DefaultValue = Date.Today.Date}
			
		' The AddedOn default, Date.Today.Date, is evaluated once, when this schema is built.
		schema.Add(addedOnNewValidationValueProperty)
		
		Dim changedByNewValidationValueProperty = New Milerel.API.Core.StringValuePropertyInfo With { _
			.Name = "ChangedBy", _
			.ColumnName = "MODOPER", _
			.Type = GetType(String), _
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
			.Caption = "Changed By", _
			.IsValueType = True, _
			.IsNumberGeneratedUpfront = False, _
			.Unicode = False, _
			.TypeRef = "USER_ID", _
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
			.MinLength = 0, _
			.MaxLength = 20}
			
		' ChangedBy has the same 20-character USER_ID shape as AddedBy, but unlike AddedBy it is
		' not marked required.
		schema.Add(changedByNewValidationValueProperty)
		
		Dim changedOnNewValidationValueProperty = New Milerel.API.Core.DateValuePropertyInfo With { _
			.Name = "ChangedOn", _
			.ColumnName = "MODDATE", _
			.Type = GetType(Date), _
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
			.Caption = "Changed On", _
			.IsValueType = True, _
			.IsNumberGeneratedUpfront = False, _
			.Unicode = False, _
			.TypeRef = "datetime", _
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public}
			
		' ChangedOn, unlike AddedOn, is neither required nor given a default.
		schema.Add(changedOnNewValidationValueProperty)
		
		Dim concurrencyIdNewValidationValueProperty = New Milerel.API.Core.LongValuePropertyInfo With { _
			.Name = "ConcurrencyId", _
			.ColumnName = "CONCURRENCY_ID", _
			.Type = GetType(Long), _
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
			.Caption = "Concurrency Id", _
			.IsValueType = True, _
			.IsRequired = True, _
			.IsNumberGeneratedUpfront = False, _
			.Unicode = False, _
			.TypeRef = "CONCURRENCY_ID", _
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
			.DefaultValue = 0, _
			.MinValue = -999999999999, _
			.MaxValue = 999999999999}
			
		' ConcurrencyId is required, defaults to 0 and is bounded to twelve digits on either side
		' of zero, -999999999999 to 999999999999, well inside the Long range.
		schema.Add(concurrencyIdNewValidationValueProperty)
		
		Dim discountCategoryCodeNewValidationValueProperty = New Milerel.API.Core.StringValuePropertyInfo With { _
			.Name = "DiscountCategoryCode", _
			.ColumnName = "DISCOUNT_CATEGORY_CODE", _
			.Type = GetType(String), _
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
			.Caption = "Discount Category", _
			.IsValueType = True, _
			.IsRequired = True, _
			.KeyPosition = 3, _
			.IsNumberGeneratedUpfront = False, _
			.Unicode = False, _
			.TypeRef = "varchar", _
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
			.MinLength = 0, _
			.MaxLength = 24}
			
		' DiscountCategoryCode is key position 3 of 4 and allows up to 24 characters.
		schema.Add(discountCategoryCodeNewValidationValueProperty)
		
		Dim organizationIdNewValidationValueProperty = New Milerel.API.Core.StringValuePropertyInfo With { _
			.Name = "OrganizationId", _
			.ColumnName = "ORG_ID", _
			.Type = GetType(String), _
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
			.Caption = "Organization Id", _
			.IsValueType = True, _
			.IsRequired = True, _
			.KeyPosition = 1, _
			.IsNumberGeneratedUpfront = False, _
			.Unicode = False, _
			.TypeRef = "ORG", _
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
			.MinLength = 0, _
			.MaxLength = 8}
			
		' OrganizationId and OrganizationUnitId are key positions 1 and 2; both allow up to 8
		' characters and both are typed against ORG.
		schema.Add(organizationIdNewValidationValueProperty)
		
		Dim organizationUnitIdNewValidationValueProperty = New Milerel.API.Core.StringValuePropertyInfo With { _
			.Name = "OrganizationUnitId", _
			.ColumnName = "ORG_UNIT_ID", _
			.Type = GetType(String), _
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
			.Caption = "Organization Unit Id", _
			.IsValueType = True, _
			.IsRequired = True, _
			.KeyPosition = 2, _
			.IsNumberGeneratedUpfront = False, _
			.Unicode = False, _
			.TypeRef = "ORG", _
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
			.MinLength = 0, _
			.MaxLength = 8}
			
		schema.Add(organizationUnitIdNewValidationValueProperty)
		
		Dim productIdNewValidationValueProperty = New Milerel.API.Core.LongValuePropertyInfo With { _
			.Name = "ProductId", _
			.ColumnName = "PRODUCT_ID", _
			.Type = GetType(Long), _
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
			.Caption = "Product Id", _
			.IsValueType = True, _
			.IsRequired = True, _
			.KeyPosition = 4, _
			.IsNumberGeneratedUpfront = False, _
			.Unicode = False, _
			.TypeRef = "NUMERIC_ID", _
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
			.MinValue = -999999999999, _
			.MaxValue = 999999999999}
			
		' ProductId completes the key at position 4, with the same twelve-digit range as
		' ConcurrencyId but no default value.
		schema.Add(productIdNewValidationValueProperty)
		
        ' The finished schema is added to the base Schemas collection only after all ten property
        ' infos are in it.
        MyBase.Schemas.Add(schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
#End Region

#Region "PropertyDescriptors"
    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
        ' The item type is looked up through [Global].App, so descriptors come from the returned
        ' API type rather than the declared one.
        Dim objectType As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ProductInfo.ProductDiscountCategory))
        ' FlattenHierarchy also finds a public static PropertyDescriptors method that is inherited
        ' from a base class.
        Dim method = objectType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

        If method Is Nothing Then
            ' If no such method exists, the standard TypeDescriptor properties of the resolved
            ' type are returned; otherwise the method is invoked with no target and no arguments,
            ' and its result is cast.
            Return ComponentModel.TypeDescriptor.GetProperties(objectType)
        Else
            Return CType(method.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
#End Region

End Class
End Namespace
