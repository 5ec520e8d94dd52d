' Defines a typed collection of ProductRelatedLink business objects built on the shared
' BusinessObjectCollection base. InitializeClass sets the default name, the namespace and the list
' and item types, with the concrete types resolved through Global.App. InitializeSchema then maps
' each property to a column of the PRODUCT_RELATED_LINK table. Its fallback name comes from _List,
' so InitializeClass must run first. The typed Item, Find, FindAll, Expand, Fill, Add and Remove
' members narrow or forward to the base so callers receive ProductRelatedLink values without
' casting.
Namespace ProductInfo
  ''' <summary>
  ''' Provides the functionality to manage ProductRelatedLink
  ''' </summary>
  <Serializable(), ComponentModel.Description("ProductRelatedLinks"), ComponentModel.Bindable(True), ComponentModel.ListBindable(True)> _
  Public Class ProductRelatedLinks
    Inherits Milerel.API.Core.BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by every instance of the class and records Debug-level entry, exit
        ''' and execution trace messages.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    #Region "Constructors"

    ''' <summary>
    ''' The constructors do no work of their own; each passes its arguments to the matching base
    ''' constructor, and the base holds any user, organisation or parent state.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
      MyBase.New(Name, ParentObject)
    End Sub


    ''' <summary>
    ''' Hands the serialization data and context to the base so that a serialized collection can be
    ''' rebuilt.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

    Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
      ' The default name is applied only when none is set yet, so a name given through the
      ' Name/ParentObject constructor is kept.
      If Me.Name.Length = 0 Then
        Me.Name = "ProductRelatedLinks"
      End If

      Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo

      ' _List and _Item hold the declared collection and item types, and _ListType and _ItemType
      ' hold whatever types Global.App maps them to. InitializeSchema later reads _List.FullName
      ' as its default schema name.
      _List = GetType(ProductRelatedLinks)
      _ListType = [Global].App.GetAPITypeForInterface(_List)

      _Item = GetType(ProductRelatedLink)
      _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
    End Sub
    #End Region

    #Region "Standard BusinessObject relationship methods. Add, Find, FindAll, Expand, etc."
    Default Public Shadows ReadOnly Property Item(nIndex As Integer) As ProductRelatedLink
      Get
        ' An out-of-range index returns Nothing instead of throwing. With three items, indexes 0
        ' to 2 return items, while 3 or -1 return Nothing.
        If (nIndex >= 0 And nIndex < Me.Count) Then
          Return DirectCast(MyBase.Item(nIndex), ProductRelatedLink)
        Else
          Return Nothing
        End If
      End Get
    End Property

    ''' <summary>
    ''' Searches the collection returned by Expand rather than only the items already held. It
    ''' returns the first item the predicate accepts, or Nothing when none match, and throws
    ''' ArgumentNullException for a null predicate.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of ProductRelatedLink)) As ProductRelatedLink
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductRelatedLink))")
      If Match Is Nothing Then
        Throw New ArgumentNullException("Match")
      End If
      Return (From obj In Me.Expand() _
              Let Item = DirectCast(obj, ProductRelatedLink) _
              Where Match(Item) _
              Select Item).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Uses the same Expand-based search as Find, but collects every match into a new List in
    ''' enumeration order. When nothing matches the list is empty, never Nothing.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of ProductRelatedLink)) As List(Of ProductRelatedLink)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductRelatedLink))")
      If Match Is Nothing Then
        Throw New ArgumentNullException("Match")
      End If
      Return (From obj In Me.Expand() _
              Let Item = DirectCast(obj, ProductRelatedLink) _
              Where Match(Item) _
              Select Item).ToList()
    End Function

    ''' <summary>
    ''' The three Expand overloads only log and forward to the base, returning the result typed as
    ''' this collection so callers can chain typed members.
    ''' </summary>
    Public Overloads Function Expand() As ProductRelatedLinks
            _logger.Debug(BusinessContext, "Executing Expand()")
      Return MyBase.Expand()
    End Function

    Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As ProductRelatedLinks
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
      Return MyBase.Expand(newFilter)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As ProductRelatedLinks
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return MyBase.Expand(newFilter, append)
    End Function


    ''' <summary>
    ''' Reset clears earlier conditions so that they cannot combine with the new ones. Conditions
    ''' are then added on the two columns that the schema marks as key positions 1 and 2, and the
    ''' parameterless Fill loads the data. For example, Fill(5, 42) filters on ProductRelatedLinkId
    ''' 5 and ProductId 42.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal ProductRelatedLinkId As Long, ByVal ProductId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductRelatedLinkId As Long,ByVal ProductId As Long)")
      Me.Filter.Reset()
      Me.Filter.Add("ProductRelatedLinkId", ProductRelatedLinkId)
      Me.Filter.Add("ProductId", ProductId)
      Fill()
    End Sub

    ''' <summary>
    ''' The cast to BusinessObject makes the call bind to the base-typed Add rather than back into
    ''' this overload. The returned index is Count - 1 after the add, so a collection holding two
    ''' items returns 2.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As ProductInfo.ProductRelatedLink) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductRelatedLink)")
      Me.Add(DirectCast(Item, Milerel.API.Core.BusinessObject))
      Return Me.Count - 1
    End Function

    ''' <summary>
    ''' The base creates and adds the new item, and the result is returned typed as
    ''' ProductRelatedLink.
    ''' </summary>
    Public Overridable Overloads Function Add() As ProductRelatedLink
            _logger.Debug(BusinessContext, "Executing Add()")
      Return MyBase.Add()
    End Function

    ''' <summary>
    ''' The cast selects the base Remove that takes a BusinessObject.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As ProductInfo.ProductRelatedLink)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductRelatedLink)")
      MyBase.Remove(DirectCast(Item, Milerel.API.Core.BusinessObject))
    End Sub

    #End Region

    ''' <summary>
    ''' A null or empty strFullName falls back to _List.FullName, and a null or empty strItemCaption
    ''' falls back to "Product Related Link". One Schema is built with a property-info entry per
    ''' column and then registered in Schemas.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
      Dim objSchema As New Milerel.API.Core.Schema()
      If Not String.IsNullOrEmpty(strFullName) Then
        objSchema.Name = strFullName
      Else
        objSchema.Name = _List.FullName
      End If

      If Not String.IsNullOrEmpty(strItemCaption) Then
        objSchema.ItemCaption = strItemCaption
      Else
        objSchema.ItemCaption = "Product Related Link"
      End If
      objSchema.TableName = "PRODUCT_RELATED_LINK"

      objSchema.UsePrimarySearchGroup = True

      objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

      ' ActiveFlag defaults to True, so new links start active. WebEnabledFlag, further down,
      ' defaults to False.
      Dim oActiveFlagPropertyInfo As New Milerel.API.Core.BooleanValuePropertyInfo()
      With oActiveFlagPropertyInfo
        .Name = "ActiveFlag"
        .ColumnName = "ACTIVE_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Active"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .DefaultValue = True
      End With
      objSchema.Add(oActiveFlagPropertyInfo)

      ' AddedBy and ChangedBy share the USER_ID type and a limit of 20 characters, but only
      ' AddedBy is required.
      Dim oAddedByPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo()
      With oAddedByPropertyInfo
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
      objSchema.Add(oAddedByPropertyInfo)

      ' Both audit dates use DateValuePropertyInfo with the datetime type reference. Neither sets
      ' IsRequired or a default value.
      Dim oAddedOnPropertyInfo As New Milerel.API.Core.DateValuePropertyInfo()
      With oAddedOnPropertyInfo
        .Name = "AddedOn"
        .ColumnName = "ADDDATE"
        .Type = GetType(DateTime)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Added On"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(oAddedOnPropertyInfo)

      Dim oChangedByPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo()
      With oChangedByPropertyInfo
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
      objSchema.Add(oChangedByPropertyInfo)

      Dim oChangedOnPropertyInfo As New Milerel.API.Core.DateValuePropertyInfo()
      With oChangedOnPropertyInfo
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
      objSchema.Add(oChangedOnPropertyInfo)

      ' ConcurrencyId is a required string of at most 9 characters.
      Dim oConcurrencyIdPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo()
      With oConcurrencyIdPropertyInfo
        .Name = "ConcurrencyId"
        .ColumnName = "CONCURRENCY_ID"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Concurrency Id"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CONCURRENCY_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 9
      End With
      objSchema.Add(oConcurrencyIdPropertyInfo)

      ' Description allows up to 255 characters and is optional, while DisplayLabel is required
      ' and limited to 50.
      Dim oDescriptionPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo()
      With oDescriptionPropertyInfo
        .Name = "Description"
        .ColumnName = "DESCRIPTION"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Description"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "LONG_DESCRIPTION"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 255
      End With
      objSchema.Add(oDescriptionPropertyInfo)

      Dim oDisplayLabelPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo()
      With oDisplayLabelPropertyInfo
        .Name = "DisplayLabel"
        .ColumnName = "DISPLAY_LABEL"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Display Label"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "MEDIUM_DESCRIPTION"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 50
      End With
      objSchema.Add(oDisplayLabelPropertyInfo)

      ' ProductId is the second part of a two-column key with ProductRelatedLinkId, and these are
      ' the same two values that Fill(Long, Long) filters on.
      Dim oProductIdPropertyInfo As New Milerel.API.Core.LongValuePropertyInfo()
      With oProductIdPropertyInfo
        .Name = "ProductId"
        .ColumnName = "PRODUCT_ID"
        .Type = GetType(Long)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Product Id"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 2
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(oProductIdPropertyInfo)

      ' ProductRelatedLinkId is key position 1. It is the only property in this schema with
      ' IsAutoNumbered or IsNumberGeneratedUpfront set to True.
      Dim oProductRelatedLinkIdPropertyInfo As New Milerel.API.Core.LongValuePropertyInfo()
      With oProductRelatedLinkIdPropertyInfo
        .Name = "ProductRelatedLinkId"
        .ColumnName = "PRODUCT_RELATED_LINK_ID"
        .Type = GetType(Long)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Product Related Link Id"
        .IsAutoNumbered = True
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 1
        .IsNumberGeneratedUpfront = True
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(oProductRelatedLinkIdPropertyInfo)

      ' SortOrder is an optional Integer with no default value.
      Dim oSortOrderPropertyInfo As New Milerel.API.Core.IntegerValuePropertyInfo()
      With oSortOrderPropertyInfo
        .Name = "SortOrder"
        .ColumnName = "SORT_ORDER"
        .Type = GetType(Integer)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Sort Order"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      End With
      objSchema.Add(oSortOrderPropertyInfo)

      ' UrlPath is required and limited to 150 characters.
      Dim oUrlPathPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo()
      With oUrlPathPropertyInfo
        .Name = "UrlPath"
        .ColumnName = "URL_PATH"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Url Path"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "URL"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 150
      End With
      objSchema.Add(oUrlPathPropertyInfo)

      Dim oWebEnabledFlagPropertyInfo As New Milerel.API.Core.BooleanValuePropertyInfo()
      With oWebEnabledFlagPropertyInfo
        .Name = "WebEnabledFlag"
        .ColumnName = "WEB_ENABLED_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Web Enabled"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .DefaultValue = False
      End With
      objSchema.Add(oWebEnabledFlagPropertyInfo)

      ' PlacementCode is a Code property rather than a plain value. Its allowed values come from
      ' the AppCodeLookup, narrowed by the Subsystem and Type parameters added below.
      Dim oPlacementCodePropertyInfo As New Milerel.API.Core.CodePropertyInfo()
      With oPlacementCodePropertyInfo
        .LookupType = Core.LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppCodeLookup"

        .Name = "PlacementCode"
        .ColumnName = "PLACEMENT_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
        .Caption = "Placement"
        .IsValueType = True
        .IsRequired = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MTG"))
        .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PLACEMENT"))
      End With
      objSchema.Add(oPlacementCodePropertyInfo)

      ' UrlType follows the same lookup pattern as PlacementCode but passes different Subsystem
      ' and Type parameters, so the two codes draw from separate value lists.
      Dim oUrlTypePropertyInfo As New Milerel.API.Core.CodePropertyInfo()
      With oUrlTypePropertyInfo
        .LookupType = Core.LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppCodeLookup"

        .Name = "UrlType"
        .ColumnName = "URL_TYPE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
        .Caption = "Url Type"
        .IsValueType = True
        .IsRequired = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ORD"))
        .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "URL_TYPE"))
      End With
      objSchema.Add(oUrlTypePropertyInfo)

      ' The schema only takes effect once it is added to Schemas. Properties configured above but
      ' not added through objSchema.Add are not part of it.
      Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Resolves the concrete item type mapped to the ProductRelatedLink interface and looks for a
    ''' public static PropertyDescriptors method on it. FlattenHierarchy lets inherited static
    ''' methods count as well.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
      Dim publicItemType = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ProductInfo.ProductRelatedLink))
      Dim mi = publicItemType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
      ' When no such method exists, the descriptors come from TypeDescriptor.GetProperties on the
      ' concrete type. Otherwise the static method is invoked with no target and no arguments, and
      ' its result is cast to a PropertyDescriptorCollection.
      If mi Is Nothing Then
        Return ComponentModel.TypeDescriptor.GetProperties(publicItemType)
      Else
        Return DirectCast(mi.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
      End If
    End Function

  End Class
End Namespace
