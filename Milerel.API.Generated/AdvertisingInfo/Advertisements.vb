' Defines a bindable, serializable collection of Advertisement business objects over the
' ADV_ADVERTISEMENT table, built on BusinessObjectCollection. InitializeClass records the
' collection and item types, each resolved through App.GetAPITypeForInterface. InitializeSchema
' then builds one Schema that describes every column: property name, database column, .NET type,
' limits, defaults and code lookups. It registers that schema in Schemas, and when no schema name
' is passed it reads _List, so InitializeClass must have run before it. Typed wrappers around the
' base Find, Expand, Fill, Add and Remove calls log each entry and cast results back to
' Advertisements or Advertisement. The shared PropertyDescriptors function gives data-binding code
' the property descriptors of the resolved item type.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace AdvertisingInfo
''' <summary>
''' Serializable pairs with the SerializationInfo/StreamingContext constructor below, which rebuilds
''' the collection through the base class. Bindable and ListBindable mark the collection as usable
''' as a data-binding list source.
''' </summary>
<Serializable(), Description("Advertisements"), Bindable(True), ListBindable(True)> _
Public Class Advertisements
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by all instances. Every public method writes a debug trace through it
    ''' on entry, most of them tagged with the instance's BusinessContext so traces can be tied to a
    ''' caller.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region "Constructors"
    ''' <summary>
    ''' All four constructors only forward to the matching base constructor. Names, types and schema
    ''' are set up in InitializeClass and InitializeSchema, not here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Forwards the user, organization and organization unit identifiers unchanged to the base
    ''' collection. This class adds no state of its own.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Forwards a collection name and the owning business object, for a collection that hangs under
    ''' a parent object.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor: all restored state comes from the base class, because this
    ''' class declares no instance fields of its own.
    ''' </summary>
    Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region
#Region "Utility methods"
    ''' <summary>
    ''' Sets the identity the framework needs before the schema is built: a default name, the
    ''' namespace, and the list and item types with their resolved API types. InitializeSchema reads
    ''' _List, so this must run first.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name already given, for example through the Name/ParentObject constructor, is kept;
        ' only an empty name is replaced. Name must not be Nothing here, since its Length is read
        ' directly.
        If Me.Name.Length = 0 Then Me.Name = "Advertisements"


        ' Tags the collection with the AdvertisingInfo namespace value from the shared
        ' enumeration.
        Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.AdvertisingInfo
        'this is how the framework finds out about what the collection of items is.
        _List = GetType(Advertisements)
        ' The stored API type is whatever App.GetAPITypeForInterface maps the declared type to, so
        ' a registered replacement type can stand in for Advertisements at runtime.
        _ListType = App.GetAPITypeForInterface(_List)
        'and this is how the framework finds out what the actual item is.
        _Item = GetType(Advertisement)
        ' The item type goes through the same lookup, so objects the base creates for this list
        ' can be a mapped subtype of Advertisement. PropertyDescriptors below resolves the item
        ' type the same way.
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Typed indexer that shadows the base one. An index outside 0..Count-1 returns Nothing instead
    ''' of throwing. With Count = 3, indexes 0, 1 and 2 return items, while 3 or -1 return Nothing.
    ''' Callers must check for Nothing rather than catch an exception.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Advertisement
        Get
            ' Both bounds are tested with And, so both comparisons are always evaluated. That is
            ' harmless here, since neither has side effects.
            If nIndex >= 0 And nIndex < Me.Count Then
                ' The stored element is cast to Advertisement. An element of another type would
                ' raise InvalidCastException rather than return Nothing.
                Return CType(MyBase.Item(nIndex), Advertisement)
            End If
            Return Nothing

        End Get
    End Property

#End Region
#Region "Advertisement methods"
#Region "Generated from Collection.BusinessMethods"
    ''' <summary>
    ''' Searches for an element matching the conditions defined by Match and returns the first occurrence within the Advertisements.
    ''' </summary>
    Public Function Find(Match As Predicate(Of Advertisement)) As Advertisement
        ' Every call is traced with the business context, even when the argument check below then
        ' throws.
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of Advertisement))")
        ' The null check comes before Expand, so a missing predicate fails at once without
        ' touching the data.
        If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
        ' The search runs over the collection returned by Expand, not over whatever happens to be
        ' loaded now. Each call to Find therefore goes through the base expansion first.
        Dim coll As Advertisements = Me.Expand()
        ' Each element is cast to Advertisement, tested lazily, and the first match is returned.
        ' For items A, B and C where only B and C match, B is returned. With no match,
        ' FirstOrDefault yields Nothing.
        Return coll.Select(Of Advertisement)(Function(obj) CType(obj, Advertisement)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Search for all elements matching the conditions defined by Match and returns as a List(Of Advertisement).
    ''' </summary>
    Public Function FindAll(Match As Predicate(Of Advertisement)) As List(Of Advertisement)
        ' Traced like Find; the argument check and the expansion follow in the same order.
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of Advertisement))")
        If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
        ' As in Find, matching runs over the expanded collection rather than the current contents.
        Dim coll As Advertisements = Me.Expand()
        ' ToList builds a new List that holds the same Advertisement references in collection
        ' order. It is empty, never Nothing, when nothing matches. Adding to it or removing from
        ' it does not change this collection.
        Return coll.Select(Of Advertisement)(Function(obj) CType(obj, Advertisement)).Where(Function(obj) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Expands all child sub-objects.
    ''' This method forces the object to be re-filled from the database.
    ''' </summary>
    Public Shadows Function Expand() As AdvertisingInfo.Advertisements
        ' Shadows the base Expand only to narrow the return type, so calls can be chained without
        ' casts.
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        ' The base result is cast back to Advertisements; the base is expected to return this
        ' collection or a mapped subtype of it.
        Return CType(MyBase.Expand(), Advertisements)
    End Function
    ''' <summary>
    ''' Expands all child sub-objects to the given filter.
    ''' This method forces the collection to be re-filled from the database if the new filter is not a subset of the current filter.
    ''' </summary>
    ''' <param name="newFilter">A filter to be used to constrain expansion of collections underneath this one.</param>
    ''' <returns>This; so that you can set a filter and then get a list of the object back on a single line.</returns>
    ''' <example>
    ''' 'Set the filter on a collection before filling it.
    ''' MyAdvertisements.Expand(New Filter("Status", "A")).ToList(Of MyBusinessObject)().ForEach(Sub (obj) [do stuff] obj.Save())
    ''' </example>
    Public Shadows Function Expand(ByVal newFilter As API.Core.Filter) As AdvertisingInfo.Advertisements
        ' Passes the filter straight to the base and narrows the result. Whether a reload happens
        ' depends on the base comparing the new filter with the current one.
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), Advertisements)
    End Function
    ''' <summary>
    ''' Expands all child sub-objects to the given filter.
    ''' This method forces the collection to be re-filled from the database if the new filter is not a subset of the current filter.
    ''' </summary>
    ''' <param name="newFilter">A filter to be used to constrain expansion of collections underneath this one.</param>
    ''' <returns>This; so that you can set a filter and then get a list of the object back on a single line.</returns>
    ''' <example>
    ''' 'Set the filter on a collection before filling it.
    ''' MyAdvertisements.Expand(New Filter("Status", "A")).ToList(Of MyBusinessObject)().ForEach(Sub (obj) [do stuff] obj.Save())
    ''' </example>
    Public Shadows Function Expand(ByVal newFilter As API.Core.Filter, ByVal append As Boolean) As AdvertisingInfo.Advertisements
        ' Traced separately so logs show which overload ran.
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag is forwarded unchanged; how it combines with the current contents is
        ' decided by the base Expand.
        Return CType(MyBase.Expand(newFilter, append), Advertisements)
    End Function
    ''' <summary>
    ''' Fills the Advertisements with all matching Advertisements.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal AdvertisementId As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal AdvertisementId As Long)")
        ' Clearing first is what makes this an exact key lookup. Without the reset, earlier
        ' criteria would stay in the filter and combine with the id.
        Me.Filter.Reset()
        ' The key is sent as text. Fill(42) adds the criterion AdvertisementId = "42", and the
        ' property name must match the AdvertisementId entry defined in InitializeSchema.
        Me.Filter.Add("AdvertisementId", CStr(AdvertisementId))
        ' The base Fill reads the filter just built, so it must follow the two lines above.
        Me.Fill()
    End Sub
    ''' <summary>
    ''' Appends Item to the end of the Advertisements and returns the index of the appended item.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As Advertisement) As Integer
        ' Adds an existing item and returns its position. The log text differs from the method
        ' name.
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.Advertisement)")
        ' Casting Me to List(Of BusinessObject) calls the generic list's own Add directly, so this
        ' path only appends the reference and does not go through the base collection's Add
        ' overloads.
        CType(Me, List(Of BusinessObject)).Add(Item)
        ' The new item is last, so its index is Count - 1. If the list held 4 items before the
        ' call, it now holds 5 and 4 is returned.
        Return CType(Me, List(Of BusinessObject)).Count - 1
    End Function

    ''' <summary>
    ''' Constructs a new Advertisement object and appends it to the end of the Advertisements collection.
    ''' </summary>
    Public Overridable Overloads Function Add() As Advertisement
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base Add builds the new item, using the item type recorded in InitializeClass, and
        ' this wrapper casts it to Advertisement for the caller.
        Return CType(MyBase.Add(), Advertisement)
    End Function

    ''' <summary>
    ''' Removes an object from the Advertisements collection.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As Advertisement)
        ' Traced with the context before removal.
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.Advertisement)")
        ' Removal is delegated entirely to the base collection; this overload only enforces the
        ' Advertisement parameter type.
        MyBase.Remove(Item)
    End Sub
#End Region
#End Region

#Region "Schema and PropertyDescriptors"

    ''' <summary>
    ''' Builds the single schema for this collection. It sets table-level settings, then creates one
    ''' PropertyInfo per column in a fixed order, adds each one to the schema, and finally registers
    ''' the schema in Schemas. Passing a full name or item caption overrides the defaults.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        ' The schema is built up locally and only becomes visible through Schemas.Add at the end,
        ' so nothing sees a half-filled schema.
        Dim newSchema As Schema = New Schema()
        ' First if ScheamFullName is set in subclass then use it 
        If Not String.IsNullOrEmpty(strFullName) Then
            newSchema.Name = strFullName
        Else
            ' Without an explicit name, the schema is named after the declared collection type set
            ' in InitializeClass, not the mapped API type.
            newSchema.Name = _List.FullName
        End If
        ' First if SchemaItemCaption is set in subclass then use it 
        If Not String.IsNullOrEmpty(strItemCaption) Then
            newSchema.ItemCaption = strItemCaption
        Else
            ' Default caption for one row when the caller supplies none.
            newSchema.ItemCaption = "Advertisement"
        End If
        ' All column names below refer to this table; DatabaseObjectType marks it as a table
        ' rather than another kind of database object.
        newSchema.TableName = "ADV_ADVERTISEMENT"
        newSchema.UsePrimarySearchGroup = True
        newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        ' A single variable is reused for every column. Each block assigns a fresh instance before
        ' setting it, so no settings carry over from one property to the next.
        Dim pi As PropertyInfo
        ' Primary key column: it is the only entry here with a KeyPosition, it is auto-numbered,
        ' required, and read-only on update.
        pi = New LongValuePropertyInfo()
        With CType(pi, LongValuePropertyInfo)
            .Name = "AdvertisementId"
            .ColumnName = "ADVERTISEMENT_ID"
            .Type = GetType(Long)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Advertisement Id"
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsAvailableforAdvancedSearch = True
            ' IsNumberGeneratedUpfront is False on every value property in this schema, including
            ' this auto-numbered key.
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            ' The range is eighteen nines in each direction, which still fits in a Long. For
            ' example, 999999999999999999 is accepted and 1000000000000000000 falls outside
            ' MaxValue.
            .MinValue = -999999999999999999
            .MaxValue = 999999999999999999
        End With
        ' The schema is used as a PropertyInfoList here, and the order of the Add calls sets the
        ' order of the properties in the list.
        CType(newSchema, PropertyInfoList).Add(pi)

        ' Organization and organization unit columns share the ORG type reference and an
        ' 8-character limit. Like every string column in this schema, they are marked for
        ' upper-case capitalization.
        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            ' CUSTOMER_AD_KEY_ID and the other varchar columns allow up to 8000 characters, with a
            ' minimum length of 0 so empty text is permitted.
            .Name = "CustomerAdKeyId"
            .ColumnName = "CUSTOMER_AD_KEY_ID"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Customer Ad Key Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' Flag columns use the YES_NO type reference. ActiveFlag is the only flag defaulting to
        ' True; every other flag in this schema defaults to False.
        pi = New BooleanValuePropertyInfo()
        With CType(pi, BooleanValuePropertyInfo)
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Active Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = True
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New BooleanValuePropertyInfo()
        With CType(pi, BooleanValuePropertyInfo)
            .Name = "HouseAdFlag"
            .ColumnName = "HOUSE_AD_FLAG"
            .Type = GetType(Boolean)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "House Ad Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New BooleanValuePropertyInfo()
        With CType(pi, BooleanValuePropertyInfo)
            .Name = "PsaAdFlag"
            .ColumnName = "PSA_AD_FLAG"
            .Type = GetType(Boolean)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Psa Ad Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' The advertiser customer pair (master id plus sub id) is required and read-only on
        ' update, so it must be set when the row is created.
        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "AdvertiserMasterCustomerId"
            .ColumnName = "ADVERTISER_MAST_CUST_ID"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Advertiser Master Customer Id"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' The maximum length comes from the CUS application parameter CUSTOMER_ID_LENGTH, read
            ' through the global cache with a fresh BusinessContext while the schema is built. If
            ' the parameter value is "10", MaxLength becomes 10. A value CInt cannot convert
            ' raises an exception and stops schema initialization.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' Sub customer ids are Integers limited to 0 through 999 under the SUB_SEQUENCE type
        ' reference.
        pi = New IntegerValuePropertyInfo()
        With CType(pi, IntegerValuePropertyInfo)
            .Name = "AdvertiserSubCustomerId"
            .ColumnName = "ADVERTISER_SUB_CUST_ID"
            .Type = GetType(Integer)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Advertiser Sub Customer Id"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' The agency customer pair mirrors the advertiser pair's types and limits, including the
        ' cached length, but it is neither required nor read-only on update.
        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "AgencyMasterCustomerId"
            .ColumnName = "AGENCY_MAST_CUST_ID"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Agency Master Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New IntegerValuePropertyInfo()
        With CType(pi, IntegerValuePropertyInfo)
            .Name = "AgencySubCustomerId"
            .ColumnName = "AGENCY_SUB_CUST_ID"
            .Type = GetType(Integer)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Agency Sub Customer Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' Date columns use DateTime with the datetime type reference. Apart from AddedOn, none of
        ' them has a default value.
        pi = New DateValuePropertyInfo()
        With CType(pi, DateValuePropertyInfo)
            .Name = "ReceivedDate"
            .ColumnName = "RECEIVED_DATE"
            .Type = GetType(DateTime)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Received Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New DateValuePropertyInfo()
        With CType(pi, DateValuePropertyInfo)
            ' First and last used dates are read-only on update, like the key and advertiser
            ' columns.
            .Name = "FirstUsedDate"
            .ColumnName = "FIRST_USED_DATE"
            .Type = GetType(DateTime)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "First Used Date"
            .IsValueType = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New DateValuePropertyInfo()
        With CType(pi, DateValuePropertyInfo)
            .Name = "LastUsedDate"
            .ColumnName = "LAST_USED_DATE"
            .Type = GetType(DateTime)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Last Used Date"
            .IsValueType = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New DateValuePropertyInfo()
        With CType(pi, DateValuePropertyInfo)
            .Name = "DoNotDisposeRequestDate"
            .ColumnName = "DO_NOT_DISPOSE_REQUEST_DATE"
            .Type = GetType(DateTime)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Do Not Dispose Request Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New DateValuePropertyInfo()
        With CType(pi, DateValuePropertyInfo)
            .Name = "MaterialDisposalDate"
            .ColumnName = "MATERIAL_DISPOSAL_DATE"
            .Type = GetType(DateTime)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Material Disposal Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "AdSearchKeyword"
            .ColumnName = "AD_SEARCH_KEYWORD"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Ad Search Keyword"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "AdSubject"
            .ColumnName = "AD_SUBJECT"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Ad Subject"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "AdCaption"
            .ColumnName = "AD_CAPTION"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Ad Caption"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "AdTagLine"
            .ColumnName = "AD_TAG_LINE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Ad Tag Line"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New BooleanValuePropertyInfo()
        With CType(pi, BooleanValuePropertyInfo)
            .Name = "CameraReadyFlag"
            .ColumnName = "CAMERA_READY_FLAG"
            .Type = GetType(Boolean)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Camera Ready Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' FileSize and ImageSize are stored as text of at most 50 characters (MEDIUM_DESCRIPTION),
        ' not as numbers.
        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "FileSize"
            .ColumnName = "FILE_SIZE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "File Size"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "ImageSize"
            .ColumnName = "IMAGE_SIZE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Image Size"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "DimensionsDescription"
            .ColumnName = "DIMENSIONS_DESCR"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Dimensions Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "Fonts"
            .ColumnName = "FONTS"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Fonts"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "BleedInstructions"
            .ColumnName = "BLEED_INSTRUCTIONS"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Bleed Instructions"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            ' The URL column allows 150 characters and, like the other strings here, is marked
            ' upper case.
            .Name = "AdvertisingUrl"
            .ColumnName = "ADV_URL"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Advertising Url"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "URL"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 150
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' UnitQuantity is a Long because its maximum of 9999999999 (ten nines) is above the
        ' Integer range. Values from 0 through that maximum are allowed.
        pi = New LongValuePropertyInfo()
        With CType(pi, LongValuePropertyInfo)
            .Name = "UnitQuantity"
            .ColumnName = "UNIT_QTY"
            .Type = GetType(Long)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Unit Quantity"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "QUANTITY"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 9999999999
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New BooleanValuePropertyInfo()
        With CType(pi, BooleanValuePropertyInfo)
            .Name = "RequiresBlindBoxFlag"
            .ColumnName = "REQUIRES_BLIND_BOX_FLAG"
            .Type = GetType(Boolean)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Requires Blind Box Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New BooleanValuePropertyInfo()
        With CType(pi, BooleanValuePropertyInfo)
            .Name = "RequiresVoiceMailFlag"
            .ColumnName = "REQUIRES_VOICE_MAIL_FLAG"
            .Type = GetType(Boolean)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Requires Voice Mail Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = False
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "WebRichMediaDescription"
            .ColumnName = "WEB_RICH_MEDIA_DESCR"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Web Rich Media Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "WebAnimationCycles"
            .ColumnName = "WEB_ANIMATION_CYCLES"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Web Animation Cycles"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' ADDOPER and MODOPER hold user ids of up to 20 characters under the USER_ID type
        ' reference.
        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New DateValuePropertyInfo()
        With CType(pi, DateValuePropertyInfo)
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            ' The default is computed once, while this schema is built, as the date part of the
            ' server time with the time of day dropped. Rows created later in the same session get
            ' that same date.
            .DefaultValue = App.ServerDateTime.Date
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New DateValuePropertyInfo()
        With CType(pi, DateValuePropertyInfo)
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' ConcurrencyId starts at 0 by default and ranges from 0 to 999999999999 (twelve nines).
        pi = New LongValuePropertyInfo()
        With CType(pi, LongValuePropertyInfo)
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "AdCampaign"
            .ColumnName = "AD_CAMPAIGN"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Ad Campaign"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "ColorKeyComments"
            .ColumnName = "COLOR_KEY_COMMENTS"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Color Key Comments"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            ' Color key comments use the COMMENTS_SHORT type reference with a 100-character limit,
            ' twice the 50 of the MEDIUM_DESCRIPTION columns.
            .TypeRef = "COMMENTS_SHORT"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 100
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New StringValuePropertyInfo()
        With CType(pi, StringValuePropertyInfo)
            .Name = "Description"
            .ColumnName = "DESCR"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New DateValuePropertyInfo()
        With CType(pi, DateValuePropertyInfo)
            .Name = "DigitalFileReceivedDate"
            .ColumnName = "DIGITAL_FILE_RECEIVED_DATE"
            .Type = GetType(DateTime)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Digital File Received Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New DateValuePropertyInfo()
        With CType(pi, DateValuePropertyInfo)
            .Name = "ArtReceivedDate"
            .ColumnName = "ART_RECEIVED_DATE"
            .Type = GetType(DateTime)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Art Received Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New DateValuePropertyInfo()
        With CType(pi, DateValuePropertyInfo)
            .Name = "CopyReceivedDate"
            .ColumnName = "COPY_RECEIVED_DATE"
            .Type = GetType(DateTime)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Copy Received Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New DateValuePropertyInfo()
        With CType(pi, DateValuePropertyInfo)
            .Name = "CameraReadyReceivedDate"
            .ColumnName = "CAMERA_READY_RECEIVED_DATE"
            .Type = GetType(DateTime)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Camera Ready Received Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' Code columns use CodePropertyInfo with the general AppCodeLookup. The Subsystem
        ' parameter is always ADV, and the Type parameter names the code set. Of these columns,
        ' only AdvertisementTypeCode is required and available for advanced search.
        pi = New CodePropertyInfo()
        With CType(pi, CodePropertyInfo)
            .LookupType = API.Core.LookupEnums.LookupConfigType.General
            .LookupName = "AppCodeLookup"
            .Name = "AdvertisementTypeCode"
            .ColumnName = "ADVERTISEMENT_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Advertisement Type Code"
            .IsValueType = True
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            ' Both lookup parameters are added with False as the third argument, and every code
            ' property in this schema follows the same pattern.
            .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
            .Parameters.Add(New CodeParameter("Type", "ADVERTISEMENT_TYPE", False))
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New CodePropertyInfo()
        With CType(pi, CodePropertyInfo)
            .LookupType = API.Core.LookupEnums.LookupConfigType.General
            .LookupName = "AppCodeLookup"
            .Name = "AdCategoryCode"
            .ColumnName = "AD_CATEGORY_CODE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Ad Category Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
            .Parameters.Add(New CodeParameter("Type", "AD_CATEGORY", False))
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' Material type, PC/Mac, application type and file type codes follow the same lookup
        ' pattern; only the Type parameter changes.
        pi = New CodePropertyInfo()
        With CType(pi, CodePropertyInfo)
            .LookupType = API.Core.LookupEnums.LookupConfigType.General
            .LookupName = "AppCodeLookup"
            .Name = "MaterialTypeCode"
            .ColumnName = "MATERIAL_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Material Type Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
            .Parameters.Add(New CodeParameter("Type", "MATERIAL_TYPE", False))
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New CodePropertyInfo()
        With CType(pi, CodePropertyInfo)
            .LookupType = API.Core.LookupEnums.LookupConfigType.General
            .LookupName = "AppCodeLookup"
            .Name = "PcMacCode"
            .ColumnName = "PC_MAC_CODE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Pc Mac Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
            .Parameters.Add(New CodeParameter("Type", "PC_MAC", False))
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New CodePropertyInfo()
        With CType(pi, CodePropertyInfo)
            .LookupType = API.Core.LookupEnums.LookupConfigType.General
            .LookupName = "AppCodeLookup"
            .Name = "ApplicationTypeCode"
            .ColumnName = "APPLICATION_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Application Type Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
            .Parameters.Add(New CodeParameter("Type", "APPLICATION_TYPE", False))
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New CodePropertyInfo()
        With CType(pi, CodePropertyInfo)
            .LookupType = API.Core.LookupEnums.LookupConfigType.General
            .LookupName = "AppCodeLookup"
            .Name = "FileTypeCode"
            .ColumnName = "FILE_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "File Type Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
            .Parameters.Add(New CodeParameter("Type", "FILE_TYPE", False))
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New CodePropertyInfo()
        With CType(pi, CodePropertyInfo)
            .LookupType = API.Core.LookupEnums.LookupConfigType.General
            .LookupName = "AppCodeLookup"
            .Name = "ColorKeyCode"
            .ColumnName = "COLOR_KEY_CODE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Color Key Code"
            .IsValueType = True
            .Unicode = False
            ' Unlike the other code columns, which use CODE_CODE, ColorKeyCode carries
            ' MEDIUM_DESCRIPTION as its type reference.
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
            .Parameters.Add(New CodeParameter("Type", "COLOR_KEY", False))
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New CodePropertyInfo()
        With CType(pi, CodePropertyInfo)
            .LookupType = API.Core.LookupEnums.LookupConfigType.General
            .LookupName = "AppCodeLookup"
            .Name = "UnitCode"
            .ColumnName = "UNIT_CODE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Unit Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
            .Parameters.Add(New CodeParameter("Type", "UNIT", False))
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' Media section and page orientation codes complete the code columns; their values come
        ' from the MEDIA_SECTION and PAGE_ORIENTATION sets under ADV.
        pi = New CodePropertyInfo()
        With CType(pi, CodePropertyInfo)
            .LookupType = API.Core.LookupEnums.LookupConfigType.General
            .LookupName = "AppCodeLookup"
            .Name = "MediaSectionCode"
            .ColumnName = "MEDIA_SECTION_CODE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Media Section Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
            .Parameters.Add(New CodeParameter("Type", "MEDIA_SECTION", False))
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        pi = New CodePropertyInfo()
        With CType(pi, CodePropertyInfo)
            .LookupType = API.Core.LookupEnums.LookupConfigType.General
            .LookupName = "AppCodeLookup"
            .Name = "PageOrientationCode"
            .ColumnName = "PAGE_ORIENTATION_CODE"
            .Type = GetType(String)
            .PropertyType =  _
                Global.TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Page Orientation Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
            .Parameters.Add(New CodeParameter("Type", "PAGE_ORIENTATION", False))
        End With
        CType(newSchema, PropertyInfoList).Add(pi)

        ' Only after every property is added is the schema registered, so this must remain the
        ' last step of the method.
        Schemas.Add(newSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
    ''' <summary>
    ''' Returns the property descriptors of the mapped Advertisement type. It prefers that type's
    ''' own shared PropertyDescriptors function and falls back to standard TypeDescriptor reflection
    ''' when the type has none.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
        ' Allow for shared inheritance i.e. this class might be inherited as is, and not overridden
        Dim t As Type = App.GetAPITypeForInterface(GetType(Advertisement))
        ' FlattenHierarchy together with Static and Public finds a public shared
        ' PropertyDescriptors declared on the type or inherited from a base class. If several
        ' overloads share the name, GetMethod raises an ambiguous-match exception.
        Dim mi As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)

        If mi Is Nothing Then
            ' With no such function, the descriptors come from ordinary component-model reflection
            ' over the resolved type.
            Return ComponentModel.TypeDescriptor.GetProperties(t)
        Else
            ' The method is invoked as shared with no arguments, so it must take no parameters.
            ' Its result must be a PropertyDescriptorCollection, or the CType fails.
            Return CType(mi.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

#End Region
End Class
End Namespace
